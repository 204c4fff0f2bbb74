' Saves an edited cost line from this form. GravarDocItemCusto validates the inputs and fills 29
' named parameters from the form's controls and loaded records (object, operator, article,
' currency, cost centre or client). It then updates the matching Cadap row. Only if that update
' succeeds does it sync the attached document links through GravarDocumentos, recalculate the
' object's indicators, refresh the item value and operating times, and rewrite the selected row of
' the RegDocCusto list. GravarDocumentos relies on Documentos and the Tag values in LVDocumentos
' to decide which links to insert and which to delete.
Imports WindowsControl.UserButtons
Imports System.Windows.Forms

Imports System.Data.SqlClient
Imports ObsaRen.Parametros
Imports WindowsControl
Imports System.Drawing
Imports WindowsControl.View.CtrCtrlSearch

Imports GalteTra.Database.SqlClient
Imports GalteTra
Imports ObsaRen
Imports TabAcesso.Permissões
Imports ObsaRen.Constructors.Contexts
Imports WindowsControl.View


Partial Public Class RegAbast
    Inherits System.Windows.Forms.Form

#Region "Declarações"

#End Region

#Region "Gravar Documento"

    'grava o documento de custo
    Public Function GravarDocItemCusto() As Boolean

        ' When ValidarDados fails, nothing is written and the function falls through to return
        ' False.
        If ValidarDados() Then

            ' Dim Parambd(28) gives 29 slots, indexes 0 to 28, and every slot is filled below
            ' before the update.
            Dim Parambd(28) As Functions.Param

            Parambd(0).Campo = "CodGastos"
            Parambd(0).Tipo = DbType.String
            Parambd(0).Valor = Me.CodIntDocCusto

            Parambd(1).Campo = "FlgArmaze"
            Parambd(1).Tipo = DbType.Boolean
            Parambd(1).Valor = OPSaidaArmazem.Checked

            Parambd(2).Campo = "CodObjeto"
            Parambd(2).Tipo = DbType.String
            Parambd(2).Valor = CodObjecto.Tag

            Parambd(3).Campo = "CodSistem"
            Parambd(3).Tipo = DbType.String
            Parambd(3).Valor = Me.RegObjecto.CodSistema

            Parambd(4).Campo = "CodFunCnr"
            Parambd(4).Tipo = DbType.String
            Parambd(4).Valor = CodOperador.Tag

            Parambd(5).Campo = "CodEspCld"
            Parambd(5).Tipo = DbType.String
            Parambd(5).Valor = Me.RegFuncionario.CodEspecialidade

            Parambd(6).Campo = "CodArtigo"
            Parambd(6).Tipo = DbType.String
            Parambd(6).Valor = CodArtigo.Tag

            Parambd(7).Campo = "DatAptReg"
            Parambd(7).Tipo = DbType.DateTime
            ' The date and the time text are joined into one string and sent with DbType DateTime.
            Parambd(7).Valor = Data.DateValue & " " & Hora.Text

            Parambd(8).Campo = "ObjRegAtu"
            Parambd(8).Tipo = DbType.Double
            Parambd(8).Valor = RegTotal.Tag

            Parambd(9).Campo = "ObjRegPar"
            Parambd(9).Tipo = DbType.Double
            Parambd(9).Valor = RegParcial.Tag

            Parambd(10).Campo = "QtdArtigo"
            Parambd(10).Tipo = DbType.Double
            ' For a storage exit, the quantity comes from QuantSaidaArmazem instead of the
            ' Quantidade field.
            Parambd(10).Valor = If(OPSaidaArmazem.Checked, Me.QuantSaidaArmazem, Quantidade.Tag)

            Parambd(11).Campo = "CstArtigo"
            Parambd(11).Tipo = DbType.Double
            ' Each monetary value is stored twice, once converted with ConverterMoedaGlobal and
            ' once with ConverterMoedaLocal, both using RegMoeda.
            Parambd(11).Valor = ConverterMoedaGlobal(CDbl(CustoUnitario.Tag), Me.RegMoeda)

            Parambd(12).Campo = "CstArtigoLoc"
            Parambd(12).Tipo = DbType.Double
            Parambd(12).Valor = ConverterMoedaLocal(CDbl(CustoUnitario.Tag), Me.RegMoeda)

            Parambd(13).Campo = "ValAptReg"
            Parambd(13).Tipo = DbType.Double
            ' The line value is quantity times unit cost before conversion; for example, 4 × 2.5
            ' gives 10. This uses Quantidade.Tag even when the storage exit option is checked.
            Parambd(13).Valor = ConverterMoedaGlobal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag), Me.RegMoeda)

            Parambd(14).Campo = "ValAptRegLoc"
            Parambd(14).Tipo = DbType.Double
            Parambd(14).Valor = ConverterMoedaLocal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag), Me.RegMoeda)

            Parambd(15).Campo = "CodTaxIva"
            Parambd(15).Tipo = DbType.Double
            Parambd(15).Valor = TXIVA.Text

            Parambd(16).Campo = "ValIvaReg"
            Parambd(16).Tipo = DbType.Double
            Parambd(16).Valor = ConverterMoedaGlobal(CDbl(CustoTotal.Tag), Me.RegMoeda)

            Parambd(17).Campo = "ValIvaRegLoc"
            Parambd(17).Tipo = DbType.Double
            Parambd(17).Valor = ConverterMoedaLocal(CDbl(CustoTotal.Tag), Me.RegMoeda)

            Parambd(18).Campo = "ValVliReg"
            Parambd(18).Tipo = DbType.Double
            ' The VAT amount is quantity × unit cost × rate / 100; for example, 4 × 2.5 × 23 / 100
            ' = 2.3. TXIVA.Text must convert with CDbl, or the call throws.
            Parambd(18).Valor = ConverterMoedaGlobal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * (CDbl(TXIVA.Text) / 100), Me.RegMoeda)

            Parambd(19).Campo = "ValVliRegLoc"
            Parambd(19).Tipo = DbType.Double
            Parambd(19).Valor = ConverterMoedaLocal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * (CDbl(TXIVA.Text) / 100), Me.RegMoeda)

            Parambd(20).Campo = "FlgTipEnt"
            Parambd(20).Tipo = DbType.String
            ' The entry type is "E" when CenCusto.Tag is "Cliente" and "I" for any other tag.
            Parambd(20).Valor = If(CenCusto.Tag = "Cliente", "E", "I")

            Parambd(21).Campo = "CodCenCst"
            Parambd(21).Tipo = DbType.String
            ' The cost centre comes from RegCentroCusto only when the tag is "CenCusto"; any other
            ' tag takes the client record's cost centre.
            Parambd(21).Valor = If(CenCusto.Tag = "CenCusto", Me.RegCentroCusto.CodCenCusto, Me.RegCliente.CodCenCst)

            Parambd(22).Campo = "CodCliNte"
            Parambd(22).Tipo = DbType.String
            ' Non-client entries store an empty client code.
            Parambd(22).Valor = If(CenCusto.Tag = "Cliente", Me.RegCliente.CodCliente, "")

            Parambd(23).Campo = "CodConta_"
            Parambd(23).Tipo = DbType.String
            Parambd(23).Valor = CodRubrica.Tag

            Parambd(24).Campo = "ObsAptReg"
            Parambd(24).Tipo = DbType.String
            Parambd(24).Valor = Observações.Text

            Parambd(25).Campo = "CodMoeda_"
            Parambd(25).Tipo = DbType.String
            Parambd(25).Valor = Me.RegMoeda.CodMoeda

            Parambd(26).Campo = "VlrMoeda_"
            Parambd(26).Tipo = DbType.Double
            Parambd(26).Valor = Me.RegMoeda.Valor

            Parambd(27).Campo = "CodUpdFun"
            Parambd(27).Tipo = DbType.String
            Parambd(27).Valor = Utilizador.CodFuncionario

            Parambd(28).Campo = "DatUpdFun"
            Parambd(28).Tipo = DbType.DateTime
            Parambd(28).Valor = Now

            ' The update is limited to the row whose UltAptReg equals CodReg, and every follow-up
            ' step runs only if it succeeds.
            If Funções.BDActualizar("Cadap", Parambd, "UltAptReg = " & CodReg) Then

                GravarDocumentos()

                ' For an entry in year Y, year Y is always recalculated. Y−1 is also recalculated
                ' when the object's date falls in Y−1 or earlier, and Y+1 when the current year
                ' has reached Y+1.
                If Me.RegObjecto.DatObjecto.Year <= CDate(Data.DateValue).Year - 1 Then Indicadores.CalcularRegFuncObjecto(Me.RegObjecto.CodObjecto, CDate(Data.DateValue).Year - 1, True)
                Indicadores.CalcularRegFuncObjecto(Me.RegObjecto.CodObjecto, CDate(Data.DateValue).Year, True)

                If Now.Year >= CDate(Data.DateValue).Year + 1 Then Indicadores.CalcularRegFuncObjecto(Me.RegObjecto.CodObjecto, CDate(Data.DateValue).Year + 1, True)

                ActualizarValorItemCusto(Me.CodReg)
                CalcularTemposFuncionamento()

                ' Requires a selected item in RegDocCusto; that item is rewritten in place, not
                ' added.
                With RegDocCusto.ListView.SelectedItems.Item(0)

                    ' The row caption is total register, article code, unit when one exists, and
                    ' quantity, separated by " - ".
                    .Text = CDbl(RegTotal.Text).ToString("#,##0") & " - " & CodArtigo.Text & If(RegArtigo.UndArtigo <> "", " - " & RegArtigo.UndArtigo, "") & " - " & CDbl(Quantidade.Tag).ToDecimal
                    .SubItems(1).Tag = CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag)
                    .SubItems(1).Text = CDbl(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag)).ToDecimal
                    .SubItems(2).Text = CDate(Data.DateValue).ToString(Propriedades.DateFormat)
                    .SubItems(3).Text = ""
                    .SubItems(4).Text = If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, "")
                    .SubItems(5).Text = If(Not String.IsNullOrEmpty(CodCenCusto.Tag), CodCenCusto.Tag, "")
                    .SubItems(6).Text = If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, "")

                    ' Storage-exit rows show grey with image 6; other rows use the default text
                    ' colour and image 5.
                    .ForeColor = If(OPSaidaArmazem.Checked, System.Drawing.Color.Gray, System.Drawing.SystemColors.ControlText)
                    .ImageIndex = If(OPSaidaArmazem.Checked, 6, 5)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With

                ' Marks the parent list as changed so its owner knows a line was modified.
                RegDocCusto.RegAlterado = True

                Return True

            End If

        End If

        ' Reached when validation or the database update fails.
        Return False

    End Function

    'grava os documentos de custo
    Public Sub GravarDocumentos()
        ' Collects the ids of removed documents as a comma-separated list for one delete.
        Dim strUltAptDoc As String = String.Empty

        Dim ParamDocs(1) As Functions.Param
        For Each Item As ListViewItem In LVDocumentos.Items

            ' A Tag of -1 marks a document added on this form that has no LinksCadap row yet.
            If Item.Tag = -1 Then

                ParamDocs(0).Campo = "UltAptReg"
                ParamDocs(0).Tipo = DbType.Double
                ParamDocs(0).Valor = CodReg

                ParamDocs(1).Campo = "NomDocMto"
                ParamDocs(1).Tipo = DbType.String
                ParamDocs(1).Valor = Item.Text

                ' Each new link stores CodReg and the item text as the document name.
                Funções.BDInserir("LinksCadap", ParamDocs)

            End If

        Next

        ' Any id in Documentos with no list item carrying that Tag is treated as removed; for
        ' example, removing ids 3 and 7 builds "3, 7".
        For Each ctg In Documentos
            If LVDocumentos.Items.Cast(Of ListViewItem).FirstOrDefault(Function(x) x.Tag = ctg) Is Nothing Then

                strUltAptDoc &= If(String.IsNullOrEmpty(strUltAptDoc), ctg, ", " & ctg)

            End If

        Next

        ' The delete is skipped when nothing was removed, so no empty IN () list is sent.
        If Not String.IsNullOrEmpty(strUltAptDoc) Then

            Funções.BDDelete("DELETE FROM LinksCadap WHERE UltAptDoc IN (" & strUltAptDoc & ")")

        End If

    End Sub

#End Region

End Class
