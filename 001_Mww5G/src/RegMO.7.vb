' Saves the record shown on the form by updating its row in the "Cadap" table, creating a row in
' "Gastos" first when a cost document is required but has no internal code yet. GravarRegisto
' validates, calls IncluirDocCusto if needed, and builds the 36 field values from form controls.
' After a successful update it refreshes linked work-order data and rewrites the list row of
' whichever screen opened the form, chosen by Me.Tag. It then updates the cost document and queues
' an indicator entry for a background worker. IncluirDocCusto must run before the field list is
' built, because it sets CodIntDocCusto and CodDocumentoCusto, which that list reads.
Imports ObsaRen

Partial Public Class RegMO
    Inherits System.Windows.Forms.Form

#Region " Variaveis "

    'Atributos

#End Region

    ''' <summary>
    ''' Gravar alterações ao registo
    ''' </summary>
    Public Function GravarRegisto() As Boolean
        ' VB array bounds are upper indexes, so this holds 36 entries, 0 to 35, and every one is
        ' filled below before the update.
        Dim param(35) As ObsaRen.Functions.Param

        'Validar dados
        If ValidarDados() Then

            'Gravar dados
            If GBDocCusto.Enabled Then VerificarDocumentoCusto()

            ' And binds tighter than Or, so this reads TipoCusto Or (module "Custos" And cost type
            ' "Item"). Either way, a document is created only when no internal code exists yet.
            If (Propriedades.TipoCusto Or Principal.Modulo = "Custos" And Principal.TipoCusto = "Item") AndAlso CodIntDocCusto = "" Then
                'Inserir o documento de custo
                If Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
                    ' Sets CodIntDocCusto and CodDocumentoCusto, which param(01) and param(02)
                    ' below pick up.
                    IncluirDocCusto()
                    ' Once the document row exists, its description can no longer be edited from
                    ' this form.
                    DscDocCusto.Enabled = False
                Else
                    ' Failing the licence or CST001 access check leaves without saving anything,
                    ' and the function returns Boolean's default, False.
                    Exit Function
                End If
            End If

            param(00).Campo = "CodTipReg"
            param(00).Tipo = DbType.String
            param(00).Valor = "H"

            param(01).Campo = "CodGastos"
            param(01).Tipo = DbType.String
            param(01).Valor = CodIntDocCusto

            param(02).Campo = "CodDocCst"
            param(02).Tipo = DbType.String
            param(02).Valor = CodDocumentoCusto

            param(03).Campo = "CodTipMov"
            param(03).Tipo = DbType.String
            param(03).Valor = CodDocCusto.Tag

            param(04).Campo = "CodRefere"
            param(04).Tipo = DbType.String
            param(04).Valor = RefDocumento.Text

            param(05).Campo = "CodForNcd"
            param(05).Tipo = DbType.String
            param(05).Valor = CodFornecedor.Tag

            param(06).Campo = "CodFunCnr"
            param(06).Tipo = DbType.String
            param(06).Valor = CodFuncionario.Tag

            param(07).Campo = "CodEspCld"
            param(07).Tipo = DbType.String
            param(07).Valor = RegFuncionario.CodEspecialidade

            param(08).Campo = "DatAptReg"
            param(08).Tipo = DbType.DateTime
            param(08).Valor = Data.DateValue

            param(09).Campo = "HorIniMab"
            param(09).Tipo = DbType.Double
            ' The date and the time text are joined and parsed so hour and minute can be stored
            ' separately; a start of 08:30 gives hour 8 here and minute 30 below.
            param(09).Valor = CDate(Data.DateValue & " " & HoraInicio.Text).Hour

            param(10).Campo = "MinIniMab"
            param(10).Tipo = DbType.Double
            param(10).Valor = CDate(Data.DateValue & " " & HoraInicio.Text).Minute

            param(11).Campo = "HorFimMab"
            param(11).Tipo = DbType.Double
            param(11).Valor = CDate(Data.DateValue & " " & HoraFim.Text).Hour

            param(12).Campo = "MinFimMab"
            param(12).Tipo = DbType.Double
            param(12).Valor = CDate(Data.DateValue & " " & HoraFim.Text).Minute

            param(13).Campo = "CodFactor"
            param(13).Tipo = DbType.Double
            param(13).Valor = Factor.Text

            param(14).Campo = "TotMaobra"
            param(14).Tipo = DbType.Double
            param(14).Valor = MobHH.Tag

            param(15).Campo = "CstMaobra"
            param(15).Tipo = DbType.Double
            param(15).Valor = ConverterMoedaGlobal(CustoHH.Tag, RegMoeda)

            param(16).Campo = "CstMaobraLoc"
            param(16).Tipo = DbType.Double
            param(16).Valor = ConverterMoedaLocal(CustoHH.Tag, RegMoeda)

            param(17).Campo = "ValAptReg"
            param(17).Tipo = DbType.Double
            param(17).Valor = ConverterMoedaGlobal(CustoTotal.Tag, RegMoeda)

            param(18).Campo = "ValAptRegLoc"
            param(18).Tipo = DbType.Double
            param(18).Valor = ConverterMoedaLocal(CustoTotal.Tag, RegMoeda)

            param(19).Campo = "CodTaxIva"
            param(19).Tipo = DbType.Double
            param(19).Valor = 0

            param(20).Campo = "ValIvaReg"
            param(20).Tipo = DbType.Double
            param(20).Valor = ConverterMoedaGlobal(CustoTotal.Tag, RegMoeda)

            param(21).Campo = "ValIvaRegLoc"
            param(21).Tipo = DbType.Double
            param(21).Valor = ConverterMoedaLocal(CustoTotal.Tag, RegMoeda)

            param(22).Campo = "ValVliReg"
            param(22).Tipo = DbType.Double
            param(22).Valor = 0

            param(23).Campo = "ValVliRegLoc"
            param(23).Tipo = DbType.Double
            param(23).Valor = 0

            param(24).Campo = "FlgTipEnt"
            param(24).Tipo = DbType.String
            ' Only the "Cliente" tag marks the entry as external ("E"); any other tag gives "I".
            param(24).Valor = If(CenCusto.Tag = "Cliente", "E", "I")

            param(25).Campo = "CodOrdClb"
            param(25).Tipo = DbType.String
            param(25).Valor = CodOT.Tag

            param(26).Campo = "CodObjeto"
            param(26).Tipo = DbType.String
            param(26).Valor = CodObjecto.Tag

            param(27).Campo = "CodSistem"
            param(27).Tipo = DbType.String
            param(27).Valor = CodSistema

            param(28).Campo = "CodCenCst"
            param(28).Tipo = DbType.String
            ' The "CenCusto" tag takes the selected cost centre's code; any other tag takes the
            ' client's cost centre code.
            param(28).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, RegCliente.CodCenCst)

            param(29).Campo = "CodCliNte"
            param(29).Tipo = DbType.String
            ' A client code is stored only for client entries; otherwise an empty string.
            param(29).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")

            param(30).Campo = "CodConta_"
            param(30).Tipo = DbType.String
            param(30).Valor = CodRubrica.Tag

            param(31).Campo = "ObsAptReg"
            param(31).Tipo = DbType.String
            param(31).Valor = Observações.Text

            param(32).Campo = "CodMoeda_"
            param(32).Tipo = DbType.String
            param(32).Valor = RegMoeda.CodMoeda

            param(33).Campo = "VlrMoeda_"
            param(33).Tipo = DbType.Double
            param(33).Valor = RegMoeda.Valor

            param(34).Campo = "CodUpdFun"
            param(34).Tipo = DbType.String
            param(34).Valor = Principal.Utilizador.CodFuncionario

            param(35).Campo = "DatUpdFun"
            param(35).Tipo = DbType.DateTime
            param(35).Valor = Now

            ' Updates only the rows whose UltAptReg equals CodReg. If the update fails, every step
            ' below is skipped and the function returns False.
            If Funções.BDActualizar("Cadap", param, "UltAptReg = " & CodReg) Then

                'Gravar/Alterar Documentos
                GravarDocumentos()

                'Estado milestones OTs ligadas
                If Me.Tag <> "AbrirRegistoOT" And String.IsNullOrEmpty(CodOT.Tag) = False Then
                    ' Runs only for a record linked to a work order that was not opened from the
                    ' work-order screen. When it was opened from there, RegOT.RegAlterado is set
                    ' further down.
                    Trabalhos.ActualizarOTDatasExecucao(CodOT.Tag)
                    Trabalhos.CalcularOTTempos(CodOT.Tag)
                    ActualizarOrdemTrabalho(CodOT.Tag)
                End If

                ' Reloads the factor choices after the save, so Factor.Text has already been read
                ' into param(13) by this point.
                Funções.CarregarFactoresCadap(Factor)

                ActualizarValorItemCusto(CodReg)

                'Listar item do ListView
                If Me.Tag = "AbrirItemCusto" Then
                    ' Opened from the main list, so the first selected row there is taken to be
                    ' this record's row. SelectedItems.Item(0) throws if nothing is selected.
                    With Principal.ListView.SelectedItems.Item(0)
                        .Text = CodDocumentoCusto
                        ' The factor is shown without decimals through the "##0" format, and the
                        ' hours value goes through the same ToDecimal formatting as the cost
                        ' column.
                        .SubItems(1).Text = RegFuncionario.Texto & " - " & CDbl(MobHH.Tag).ToDecimal & " - " & CDbl(Factor.Text).ToString("##0")
                        .SubItems(2).Text = CDbl(CustoTotal.Tag).ToDecimal
                        .SubItems(3).Text = CDate(Data.DateValue).ToString(Propriedades.DateFormat)
                        .SubItems(4).Text = If(Not String.IsNullOrEmpty(CodOT.Tag), CodOT.Tag, "")
                        .SubItems(5).Text = If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, "")
                        .SubItems(6).Text = If(Not String.IsNullOrEmpty(CodCenCusto.Tag), CodCenCusto.Tag, "")
                        .SubItems(7).Text = If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, "")
                        ' Icon index 22 of the main list's image list marks the row as a labour
                        ' cost item.
                        .ImageIndex = 22
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                'Listar item do ListView
                If Me.Tag = "AbrirRegisto" Then
                    ' Reg holds the row index of this record in the labour list, so the row is
                    ' addressed directly rather than through the selection.
                    With RegMaoObra.ListView.Items.Item(Reg)
                        .Text = CodDocumentoCusto
                        .SubItems(1).Text = CodFuncionario.Tag
                        .SubItems(2).Text = CDate(Data.DateValue).ToString(Propriedades.DateFormat)
                        .SubItems(3).Text = CDbl(MobHH.Tag).ToDecimal
                        .SubItems(4).Text = CDbl(Factor.Text).ToString("##0")
                        .SubItems(5).Text = CDbl(CustoTotal.Tag).ToDecimal
                        .SubItems(6).Text = If(Not String.IsNullOrEmpty(CodOT.Tag), CodOT.Tag, "")
                        .SubItems(7).Text = If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, "")
                        .SubItems(8).Text = If(Not String.IsNullOrEmpty(CodCenCusto.Tag), CodCenCusto.Tag, "")
                        .SubItems(9).Text = If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, "")
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                If Me.Tag = "AbrirRegistoOT" Then
                    ' Updates the selected row of the work order's second list, which shows fewer
                    ' columns than the labour list.
                    With RegOT.LV2.SelectedItems.Item(0)
                        .Text = CodDocumentoCusto
                        .SubItems(1).Text = If(Not String.IsNullOrEmpty(CodFuncionario.Tag), CodFuncionario.Tag, "")
                        .SubItems(2).Text = CDate(Data.DateValue).ToString(Propriedades.DateFormat)
                        .SubItems(3).Text = CDbl(MobHH.Tag).ToDecimal
                        .SubItems(4).Text = CDbl(Factor.Text).ToString("##0")
                        .SubItems(5).Text = CDbl(CustoTotal.Tag).ToDecimal
                        .SubItems(6).Text = If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, "")
                        .ImageIndex = 3
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                    ' Tells the work-order form that its data changed, in place of the work-order
                    ' recalculation skipped above.
                    RegOT.RegAlterado = True
                End If

                ' Runs after the record is saved, so the cost document update sees the record as
                ' now stored.
                If Propriedades.TipoCusto Or CodIntDocCusto <> "" Then

                    'Actualizar o codigo interno
                    ActualizarDocumentoCusto()

                End If

                ' Keeps the internal cost-document code that is now persisted, so later
                ' comparisons can tell it apart from the on-screen value.
                CodIntDocCustoBD = CodIntDocCusto

                'Incluir indicadores
                If Me.Tag <> "AbrirRegistoOT" Then
                    ' Indicator input is built only outside the work-order screen, keyed by the
                    ' year of the record date plus object and system.
                    Dim Entidade As New InputIndicador
                    With Entidade
                        .Ano = CDate(Data.DateValue).Year
                        .CodObjeto = CodObjecto.Tag
                        .CodSistema = CodSistema
                    End With

                    If CenCusto.Tag = "CenCusto" Then
                        Entidade.FlgTipEntidade = "I"
                        Entidade.CodEntidade = RegCentroCusto.CodCenCusto
                    ElseIf CenCusto.Tag = "Cliente" Then
                        Entidade.FlgTipEntidade = "E"
                        Entidade.CodEntidade = RegCliente.CodCliente
                    Else
                        ' A tag that is neither value falls back to an internal cost-centre
                        ' entity, the same as "CenCusto".
                        Entidade.FlgTipEntidade = "I"
                        Entidade.CodEntidade = RegCentroCusto.CodCenCusto
                    End If

                    ' Entries are appended to a list shared with the background worker.
                    Principal.FAguardarIndicadores.InputIndCustos.Add(Entidade)

                    ' RunWorkerAsync throws InvalidOperationException while the worker is busy, so
                    ' it is started only when idle.
                    If Not Principal.FAguardarIndicadores.BWIndCustos.IsBusy Then
                        Principal.FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                    End If
                End If

                'Registo gravado com sucesso
                Return True

            End If

        End If

        'Registo não gravado
        Return False

    End Function

    ''' <summary>
    ''' Incluir documento de custo
    ''' </summary>
    Sub IncluirDocCusto()
        ' 21 entries, 0 to 20, one for each column written to "Gastos".
        Dim param(20) As ObsaRen.Functions.Param

        ' A new internal code is computed for every call, so calling this twice for one record
        ' would create two documents.
        CodIntDocCusto = Funções.CalcularCódigoDocCusto()

        ' The visible document code joins movement type and reference; a type tag "FT" with
        ' reference "123" gives "FT-123".
        CodDocumentoCusto = CodDocCusto.Tag & "-" & RefDocumento.Text

        param(00).Campo = "CodGastos"
        param(00).Tipo = DbType.String
        param(00).Valor = CodIntDocCusto

        param(01).Campo = "FixGastos"
        param(01).Tipo = DbType.Boolean
        ' Budget documents (Orcamento) are flagged here, and their value and VAT fields below are
        ' stored as 0.
        param(01).Valor = (RegTipoDocumento.TipoDocumento = TiposDocumento.Orcamento)

        param(02).Campo = "DscGastos"
        param(02).Tipo = DbType.String
        param(02).Valor = DscDocCusto.Text

        param(03).Campo = "DatGastos"
        param(03).Tipo = DbType.DateTime
        param(03).Valor = Data.DateValue

        param(04).Campo = "VlrGastos"
        param(04).Tipo = DbType.Double
        param(04).Valor = If(RegTipoDocumento.TipoDocumento = TiposDocumento.Orcamento, 0, ConverterMoedaGlobal(CustoTotal.Tag, RegMoeda))

        param(05).Campo = "VlrGastosLoc"
        param(05).Tipo = DbType.Double
        param(05).Valor = If(RegTipoDocumento.TipoDocumento = TiposDocumento.Orcamento, 0, ConverterMoedaLocal(CustoTotal.Tag, RegMoeda))

        param(06).Campo = "IvaGastos"
        param(06).Tipo = DbType.Double
        param(06).Valor = If(RegTipoDocumento.TipoDocumento = TiposDocumento.Orcamento, 0, ConverterMoedaGlobal(CustoTotal.Tag, RegMoeda))

        param(07).Campo = "IvaGastosLoc"
        param(07).Tipo = DbType.Double
        param(07).Valor = If(RegTipoDocumento.TipoDocumento = TiposDocumento.Orcamento, 0, ConverterMoedaLocal(CustoTotal.Tag, RegMoeda))

        param(08).Campo = "VliGastos"
        param(08).Tipo = DbType.Double
        param(08).Valor = 0

        param(09).Campo = "VliGastosLoc"
        param(09).Tipo = DbType.Double
        param(09).Valor = 0

        param(10).Campo = "ImpGastos"
        param(10).Tipo = DbType.Double
        ' Unlike the fields above, this amount keeps the record's converted total even for budget
        ' documents.
        param(10).Valor = ConverterMoedaGlobal(CustoTotal.Tag, RegMoeda)

        param(11).Campo = "ImpGastosLoc"
        param(11).Tipo = DbType.Double
        param(11).Valor = ConverterMoedaLocal(CustoTotal.Tag, RegMoeda)

        param(12).Campo = "CodDocCst"
        param(12).Tipo = DbType.String
        param(12).Valor = CodDocumentoCusto

        param(13).Campo = "CodTipMov"
        param(13).Tipo = DbType.String
        param(13).Valor = CodDocCusto.Tag

        param(14).Campo = "CodRefere"
        param(14).Tipo = DbType.String
        param(14).Valor = RefDocumento.Text

        param(15).Campo = "CodForNcd"
        param(15).Tipo = DbType.String
        param(15).Valor = CodFornecedor.Tag

        param(16).Campo = "UltRqcEnc"
        param(16).Tipo = DbType.Double
        ' -1 is written for this field on every document created here.
        param(16).Valor = -1

        param(17).Campo = "CodRef01_"
        param(17).Tipo = DbType.String
        param(17).Valor = Ref01.Text

        param(18).Campo = "CodRef02_"
        param(18).Tipo = DbType.String
        param(18).Valor = Ref02.Text

        param(19).Campo = "CodFunCnr"
        param(19).Tipo = DbType.String
        ' The current user is recorded as the document's owner, not the worker on the record.
        param(19).Valor = Principal.Utilizador.CodFuncionario

        param(20).Campo = "FlgActivo"
        param(20).Tipo = DbType.Boolean
        param(20).Valor = True

        ' Creates the row with the code computed above; GravarRegisto then stores that same code
        ' in the record's CodGastos field.
        Funções.BDInserir("Gastos", param)

    End Sub

End Class
