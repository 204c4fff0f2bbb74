' Saves an edited record to the Cadap table and, when needed, first creates a matching cost
' document row in Gastos. GravarRegisto validates the form and may call IncluirDocCusto. It then
' builds the column parameters from control Tags and Text and updates the existing Cadap row. Only
' after that update succeeds does it save documents, recompute indicators, refresh whichever list
' opened the form and update the cost document. IncluirDocCusto sets the shared fields
' CodIntDocCusto and CodDocumentoCusto, so it must run before GravarRegisto reads them into its
' parameters.
Imports ObsaRen

Partial Public Class RegAbast
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Guarda as alterações realizadas ao registo.
    ''' </summary>
    ''' <returns>True se o registo for gravado correctamente, False se não for possível gravar o registo.</returns>
    Public Function GravarRegisto() As Boolean
        ' Param(33) gives 34 slots, indices 0 to 33, one per column written; adding a column means
        ' raising this bound and filling the new slot.
        Dim Param(33) As Functions.Param

        ' When validation fails nothing is written and the Else branch returns False.
        If ValidarDados() Then

            ' VerificarDocumentoCusto runs only while the cost document group is enabled, and it
            ' runs before the CodIntDocCusto check below.
            If GBDocCusto.Enabled = True Then
                VerificarDocumentoCusto()
            End If

            ' Or evaluates both sides. A new cost document is created only when this condition
            ' holds and CodIntDocCusto is still empty, so an existing document code is reused.
            If Propriedades.TipoCusto = True Or (Modulo = "Custos" And Principal.TipoCusto = "Item") Then
                If CodIntDocCusto = "" Then
                    ' AndAlso checks access only if the licence check passes; if either check
                    ' fails the save stops here with False, before Cadap is touched.
                    If Licenciamento.VerificarCORC(Principal.Utilizador, True) = True AndAlso Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) = True Then
                        'Se a opção não tiver seleccionado introduz o documento de custo
                        IncluirDocCusto()
                        ' Once the document has been inserted its description box is disabled, so
                        ' the stored description no longer follows later edits.
                        DscDocCusto.Enabled = False
                    Else
                        Return False
                    End If
                End If

            End If

            'Actualiza a tabela de actividade
            Param(0).Campo = "CodTipReg"
            Param(0).Tipo = DbType.String
            Param(0).Valor = "A"

            Param(1).Campo = "CodGastos"
            Param(1).Tipo = DbType.String
            ' CodIntDocCusto and CodDocumentoCusto may have just been set by IncluirDocCusto,
            ' which is why the parameters are built only after that call.
            Param(1).Valor = CodIntDocCusto

            Param(2).Campo = "CodDocCst"
            Param(2).Tipo = DbType.String
            Param(2).Valor = CodDocumentoCusto

            Param(3).Campo = "CodTipMov"
            Param(3).Tipo = DbType.String
            Param(3).Valor = CodDocCusto.Tag

            Param(4).Campo = "CodRefere"
            Param(4).Tipo = DbType.String
            Param(4).Valor = RefDocumento.Text

            Param(5).Campo = "CodForNcd"
            Param(5).Tipo = DbType.String
            Param(5).Valor = CodFornecedor.Tag

            Param(6).Campo = "FlgArmaze"
            Param(6).Tipo = DbType.Boolean
            Param(6).Valor = OPSaidaArmazem.Checked

            Param(7).Campo = "CodObjeto"
            Param(7).Tipo = DbType.String
            Param(7).Valor = CodObjecto.Tag

            Param(8).Campo = "CodSistem"
            Param(8).Tipo = DbType.String
            Param(8).Valor = RegObjecto.CodSistema

            Param(9).Campo = "CodFunCnr"
            Param(9).Tipo = DbType.String
            Param(9).Valor = CodOperador.Tag
            Param(10).Campo = "CodEspCld"
            Param(10).Tipo = DbType.String
            Param(10).Valor = RegFuncionario.CodEspecialidade

            Param(11).Campo = "CodArtigo"
            Param(11).Tipo = DbType.String
            Param(11).Valor = CodArtigo.Tag

            Param(12).Campo = "DatAptReg"
            Param(12).Tipo = DbType.DateTime
            ' Date and time are joined as text, "date time", and passed as a DateTime value, so
            ' the two parts must form a string that parses as a date.
            Param(12).Valor = Data.DateValue & " " & Hora.Text

            Param(13).Campo = "ObjRegAtu"
            Param(13).Tipo = DbType.Double
            Param(13).Valor = RegTotal.Tag

            Param(14).Campo = "ObjRegPar"
            Param(14).Tipo = DbType.Double
            Param(14).Valor = RegParcial.Tag

            Param(15).Campo = "QtdArtigo"
            Param(15).Tipo = DbType.Double
            ' With OPSaidaArmazem checked the stored quantity comes from QuantSaidaArmazem; the
            ' value columns below are computed from Quantidade.Tag in both cases.
            Param(15).Valor = If(OPSaidaArmazem.Checked, QuantSaidaArmazem, Quantidade.Tag)

            Param(16).Campo = "CstArtigo"
            Param(16).Tipo = DbType.Double
            ' Each amount is written twice, once through ConverterMoedaGlobal and once through
            ' ConverterMoedaLocal, both with RegMoeda; the Loc columns hold the second result.
            Param(16).Valor = ConverterMoedaGlobal(CDbl(CustoUnitario.Tag), RegMoeda)

            Param(17).Campo = "CstArtigoLoc"
            Param(17).Tipo = DbType.Double
            Param(17).Valor = ConverterMoedaLocal(CDbl(CustoUnitario.Tag), RegMoeda)

            Param(18).Campo = "ValAptReg"
            Param(18).Tipo = DbType.Double
            ' Value is quantity times unit cost before conversion, for example 10 × 2.5 = 25.
            Param(18).Valor = ConverterMoedaGlobal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag), RegMoeda)
            Param(19).Campo = "ValAptRegLoc"
            Param(19).Tipo = DbType.Double
            Param(19).Valor = ConverterMoedaLocal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag), RegMoeda)

            Param(20).Campo = "CodTaxIva"
            Param(20).Tipo = DbType.Double
            Param(20).Valor = TXIVA.Text

            Param(21).Campo = "ValIvaReg"
            Param(21).Tipo = DbType.Double
            ' ValIvaReg takes CustoTotal.Tag as it stands, while ValVliReg below applies the rate:
            ' with 10 × 2.5 and TXIVA 23 it is 25 × 23 / 100 = 5.75.
            Param(21).Valor = ConverterMoedaGlobal(CDbl(CustoTotal.Tag), RegMoeda)
            Param(22).Campo = "ValIvaRegLoc"
            Param(22).Tipo = DbType.Double
            Param(22).Valor = ConverterMoedaLocal(CDbl(CustoTotal.Tag), RegMoeda)

            Param(23).Campo = "ValVliReg"
            Param(23).Tipo = DbType.Double
            Param(23).Valor = ConverterMoedaGlobal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * (CDbl(TXIVA.Text) / 100), RegMoeda)
            Param(24).Campo = "ValVliRegLoc"
            Param(24).Tipo = DbType.Double
            Param(24).Valor = ConverterMoedaLocal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * (CDbl(TXIVA.Text) / 100), RegMoeda)

            Param(25).Campo = "FlgTipEnt"
            Param(25).Tipo = DbType.String
            ' The CenCusto Tag chooses the entity: "Cliente" gives "E" and fills CodCliNte, and
            ' any other Tag gives "I" and an empty client code. CodCenCst uses the cost centre
            ' code only when the Tag is "CenCusto" and otherwise takes RegCliente.CodCenCst.
            Param(25).Valor = If(CType(CenCusto, Control).Tag = "Cliente", "E", "I")

            Param(26).Campo = "CodCenCst"
            Param(26).Tipo = DbType.String
            Param(26).Valor = If(CType(CenCusto, Control).Tag = "CenCusto", RegCentroCusto.CodCenCusto, RegCliente.CodCenCst)
            Param(27).Campo = "CodCliNte"
            Param(27).Tipo = DbType.String
            Param(27).Valor = If(CType(CenCusto, Control).Tag = "Cliente", RegCliente.CodCliente, "")

            Param(28).Campo = "CodConta_"
            Param(28).Tipo = DbType.String
            Param(28).Valor = CodRubrica.Tag

            Param(29).Campo = "ObsAptReg"
            Param(29).Tipo = DbType.String
            Param(29).Valor = Observações.Text

            Param(30).Campo = "CodMoeda_"
            Param(30).Tipo = DbType.String
            Param(30).Valor = RegMoeda.CodMoeda
            Param(31).Campo = "VlrMoeda_"
            Param(31).Tipo = DbType.Double
            Param(31).Valor = RegMoeda.Valor

            Param(32).Campo = "CodUpdFun"
            Param(32).Tipo = DbType.String
            Param(32).Valor = Principal.Utilizador.CodFuncionario

            Param(33).Campo = "DatUpdFun"
            Param(33).Tipo = DbType.DateTime
            Param(33).Valor = Now

            ' This only updates the row whose UltAptReg equals CodReg, so the row must already
            ' exist. If BDActualizar returns False, nothing below runs and the function returns
            ' its default False.
            If Funções.BDActualizar("Cadap", Param, "UltAptReg = " & CodReg) Then

                ' Documents are saved only after the Cadap row update has succeeded.
                GravarDocumentos()

                ' For a record in year Y, year Y is always recalculated. Y-1 is recalculated when
                ' the object's date falls in or before Y-1, and Y+1 when the current year has
                ' reached Y+1.
                If RegObjecto.DatObjecto.Year <= CDate(Data.DateValue).Year - 1 Then
                    Indicadores.CalcularRegFuncObjecto(RegObjecto.CodObjecto, CDate(Data.DateValue).Year - 1, True, Nothing)
                End If
                Indicadores.CalcularRegFuncObjecto(RegObjecto.CodObjecto, CDate(Data.DateValue).Year, True, Nothing)
                If Now.Year >= CDate(Data.DateValue).Year + 1 Then
                    Indicadores.CalcularRegFuncObjecto(RegObjecto.CodObjecto, CDate(Data.DateValue).Year + 1, True, Nothing)
                End If

                ' The cost item value and the running times are recomputed after the indicators,
                ' using the row that has just been saved.
                ActualizarValorItemCusto(CodReg)
                CalcularTemposFuncionamento()

                ' Actualizar a imagem 
                If Me.Tag = "AbrirItemCusto" Then
                    ' This path reads the first selected item of the Principal list, so that list
                    ' must still have a selection.
                    With Principal.ListView.SelectedItems.Item(0)
                        .Text = CodDocumentoCusto
                        ' The text joins the total formatted "#,##0", the article text, the unit
                        ' only when RegArtigo.UndArtigo is not empty, and the quantity.
                        .SubItems(1).Text = CDbl(RegTotal.Text).ToString("#,##0") & " - " & CodArtigo.Text & If(RegArtigo.UndArtigo <> "", " - " & RegArtigo.UndArtigo, "") & " - " & CDbl(Quantidade.Tag).ToDecimal()
                        .SubItems(2).Text = (CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag)).ToDecimal()
                        .SubItems(3).Text = CDate(Data.DateValue).ToString(Propriedades.DateFormat)
                        .SubItems(4).Text = "" ' Hora
                        .SubItems(5).Text = If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, "")
                        .SubItems(6).Text = If(Not String.IsNullOrEmpty(CodCenCusto.Tag), CodCenCusto.Tag, "")
                        .SubItems(7).Text = If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, "")
                        .ForeColor = If(OPSaidaArmazem.Checked, Color.Gray, SystemColors.ControlText)
                        ' The icon and grey colour follow OPSaidaArmazem, matching the quantity
                        ' source chosen for QtdArtigo.
                        .ImageIndex = If(OPSaidaArmazem.Checked, ListViewIcons.Small.ItemAbastecimento, ListViewIcons.Small.ItemAbastecer)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With

                End If

                If Me.Tag = "AbrirRegisto" Then
                    ' Reg is the row index in RegAbastecimento's list. This layout has twelve text
                    ' columns, and its value column uses CustoUnitario.Tag.
                    With RegAbastecimento.ListView.Items.Item(Reg)
                        .Text = CodDocumentoCusto
                        .SubItems(1).Text = If(Not String.IsNullOrEmpty(CodArtigo.Tag), CodArtigo.Tag, "")
                        .SubItems(2).Text = RegArtigo.DscArtigo
                        .SubItems(3).Text = CDate(Data.DateValue & " " & Hora.Text).ToString(Propriedades.DateFormat & " HH:mm")
                        .SubItems(4).Text = Funções.FormatarNumero(CDbl(RegTotal.Tag))
                        .SubItems(5).Text = RegObjecto.UndFuncionamento
                        .SubItems(6).Text = CDbl(Quantidade.Tag).ToDecimal()
                        .SubItems(7).Text = RegArtigo.UndArtigo
                        .SubItems(8).Text = (CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag)).ToDecimal()
                        .SubItems(9).Text = If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, "")
                        .SubItems(10).Text = If(Not String.IsNullOrEmpty(CodCenCusto.Tag), CodCenCusto.Tag, "")
                        .SubItems(11).Text = If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, "")
                        .ForeColor = If(OPSaidaArmazem.Checked, Color.Gray, SystemColors.ControlText)
                        ' Here the image indexes are literal numbers, 1 or 0, rather than
                        ' ListViewIcons values.
                        .ImageIndex = If(OPSaidaArmazem.Checked, 1, 0)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                If Me.Tag = "AbrirSaidaArmazem" Then
                    ' Reg indexes MovArmazem's list. This layout adds the operator code as the
                    ' first subitem, so the later columns sit one place further right.
                    With MovArmazem.ListView.Items.Item(Reg)
                        .Text = CodDocumentoCusto
                        .SubItems(1).Text = CodOperador.Tag
                        .SubItems(2).Text = CodArtigo.Tag
                        .SubItems(3).Text = RegArtigo.DscArtigo
                        .SubItems(4).Text = CDate(Data.DateValue & " " & Hora.Text).ToString(Propriedades.DateFormat & " HH:mm")
                        .SubItems(5).Text = Funções.FormatarNumero(CDbl(RegTotal.Tag))
                        .SubItems(6).Text = RegObjecto.UndFuncionamento
                        .SubItems(7).Text = CDbl(Quantidade.Tag).ToDecimal()
                        .SubItems(8).Text = RegArtigo.UndArtigo
                        ' This value column multiplies by RegArtigo.CstArtigo rather than
                        ' CustoUnitario.Tag, so it can differ from the value written to Cadap.
                        .SubItems(9).Text = (CDbl(Quantidade.Tag) * RegArtigo.CstArtigo).ToDecimal()
                        .SubItems(10).Text = CodObjecto.Tag
                        .SubItems(11).Text = If(Not String.IsNullOrEmpty(CodCenCusto.Tag), CodCenCusto.Tag, "")
                        .SubItems(12).Text = If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, "")
                        ' Rows in this list are always grey with the ItemSaidaArmazem icon,
                        ' whatever OPSaidaArmazem holds.
                        .ForeColor = Color.Gray
                        .ImageIndex = ListViewIcons.Small.ItemSaidaArmazem
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                'Verifica se tem de actualizar o doc de custo
                If Propriedades.TipoCusto = True Or CodIntDocCusto <> "" Then
                    ' The cost document is updated when the cost-type property is on or a document
                    ' code is held; Or evaluates both sides.
                    ActualizarDocumentoCusto()
                End If

                ' CodIntDocCustoBD takes the code just written to Cadap. This happens only on the
                ' successful path.
                CodIntDocCustoBD = CodIntDocCusto

                ' The tax rate box is reloaded after saving, so TXIVA must not be read for this
                ' record's values beyond this point.
                Funções.CarregarIVACadap(TXIVA)

                GravarRegisto = True
            End If
        Else
            GravarRegisto = False
        End If

    End Function

    ''' <summary>
    ''' Inclui o documento de custo associado ao registo.
    ''' </summary>
    Public Sub IncluirDocCusto()
        ' Param(20) gives 21 slots, indices 0 to 20, one per Gastos column.
        Dim Param(20) As Functions.Param

        ' Each call computes a new internal code and inserts a new Gastos row, so calling it twice
        ' for one record creates two documents.
        CodIntDocCusto = Funções.CalcularCódigoDocCusto()
        ' The document code is the movement type Tag, a hyphen and the reference, for example "FT"
        ' and "123" give "FT-123".
        CodDocumentoCusto = CodDocCusto.Tag & "-" & RefDocumento.Text

        Param(0).Campo = "CodGastos"
        Param(0).Tipo = DbType.String
        Param(0).Valor = CodIntDocCusto
        Param(1).Campo = "FixGastos"
        Param(1).Tipo = DbType.Boolean
        ' FixGastos is True for document type Tipo0. For that type the value, tax and net columns
        ' are written as 0, while ImpGastos still gets quantity times unit cost.
        Param(1).Valor = RegTipoDocumento.TipoDocumento = Parametros.TipoDocumento.Tipos.Tipo0
        Param(2).Campo = "DscGastos"
        Param(2).Tipo = DbType.String
        Param(2).Valor = DscDocCusto.Text
        Param(3).Campo = "DatGastos"
        Param(3).Tipo = DbType.DateTime
        Param(3).Valor = Data.DateValue
        Param(4).Campo = "VlrGastos"
        Param(4).Tipo = DbType.Double
        Param(4).Valor = If(RegTipoDocumento.TipoDocumento = Parametros.TipoDocumento.Tipos.Tipo0, 0, ConverterMoedaGlobal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag), RegMoeda))
        Param(5).Campo = "VlrGastosLoc"
        Param(5).Tipo = DbType.Double
        Param(5).Valor = If(RegTipoDocumento.TipoDocumento = Parametros.TipoDocumento.Tipos.Tipo0, 0, ConverterMoedaLocal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag), RegMoeda))
        Param(6).Campo = "IvaGastos"
        Param(6).Tipo = DbType.Double
        Param(6).Valor = If(RegTipoDocumento.TipoDocumento = Parametros.TipoDocumento.Tipos.Tipo0, 0, ConverterMoedaGlobal(CDbl(CustoTotal.Tag), RegMoeda))
        Param(7).Campo = "IvaGastosLoc"
        Param(7).Tipo = DbType.Double
        Param(7).Valor = If(RegTipoDocumento.TipoDocumento = Parametros.TipoDocumento.Tipos.Tipo0, 0, ConverterMoedaLocal(CDbl(CustoTotal.Tag), RegMoeda))
        Param(8).Campo = "VliGastos"
        Param(8).Tipo = DbType.Double
        ' Same formula as ValVliReg in Cadap: quantity × unit cost × TXIVA / 100, converted both
        ' ways.
        Param(8).Valor = If(RegTipoDocumento.TipoDocumento = Parametros.TipoDocumento.Tipos.Tipo0, 0, ConverterMoedaGlobal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * (CDbl(TXIVA.Text) / 100), RegMoeda))
        Param(9).Campo = "VliGastosLoc"
        Param(9).Tipo = DbType.Double
        Param(9).Valor = If(RegTipoDocumento.TipoDocumento = Parametros.TipoDocumento.Tipos.Tipo0, 0, ConverterMoedaLocal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * (CDbl(TXIVA.Text) / 100), RegMoeda))
        Param(10).Campo = "ImpGastos"
        Param(10).Tipo = DbType.Double
        Param(10).Valor = ConverterMoedaGlobal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag), RegMoeda)
        Param(11).Campo = "ImpGastosLoc"
        Param(11).Tipo = DbType.Double
        Param(11).Valor = ConverterMoedaLocal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag), RegMoeda)
        Param(12).Campo = "CodDocCst"
        Param(12).Tipo = DbType.String
        Param(12).Valor = CodDocumentoCusto
        Param(13).Campo = "CodTipMov"
        Param(13).Tipo = DbType.String
        Param(13).Valor = CodDocCusto.Tag
        Param(14).Campo = "CodRefere"
        Param(14).Tipo = DbType.String
        Param(14).Valor = RefDocumento.Text
        Param(15).Campo = "CodForNcd"
        Param(15).Tipo = DbType.String
        Param(15).Valor = CodFornecedor.Tag
        Param(16).Campo = "UltRqcEnc"
        Param(16).Tipo = DbType.Double
        Param(16).Valor = -1
        Param(17).Campo = "CodRef01_"
        Param(17).Tipo = DbType.String
        Param(17).Valor = Ref01.Text
        Param(18).Campo = "CodRef02_"
        Param(18).Tipo = DbType.String
        Param(18).Valor = Ref02.Text
        Param(19).Campo = "CodFunCnr"
        Param(19).Tipo = DbType.String
        ' CodFunCnr here holds the logged-in user's employee code, while the Cadap row stores
        ' CodOperador.Tag in the same column name.
        Param(19).Valor = Principal.Utilizador.CodFuncionario
        Param(20).Campo = "FlgActivo"
        Param(20).Tipo = DbType.Boolean
        Param(20).Valor = True

        ' Nothing here reads a result from BDInserir, and GravarRegisto goes on to write
        ' CodIntDocCusto into Cadap once this returns.
        Funções.BDInserir("Gastos", Param)

    End Sub

End Class
