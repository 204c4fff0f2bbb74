' Loads one stored record from table Cadap, picked by CodIntMovimento, into this form, and offers
' pickers that refill its fields. LerSaidaArmazem reads the record, and LerSaidaPedidoIncluir
' prefills a new record from a row of RegPedidoMat.LVArtReq. Both mostly write a code into a
' control's Tag and then call the matching Carregar method to resolve it, so the order of those
' pairs matters. Each Seleccionar method sets up a shared selection dialog, shows it, and on OK
' stores the chosen code in a Tag and calls the same Carregar method.
Imports Mww5G.Principal

Partial Public Class RegArt
    Inherits System.Windows.Forms.Form

#Region "Saída Armazem"

#Region "Métodos Ler"

    Public Sub LerSaidaArmazem()

        ' Declaração de variáveis
        Dim Datarow As DataRow
        Dim StrSQL As String = String.Empty

        ' Alterar is False during every assignment below and is set back to True only after the
        ' reads at the end.
        Alterar = False

        ' The LEFT JOINs keep the Cadap row even when no Movimentos or Gastos row matches. Those
        ' joined columns then come back Null and are handled by the IsNull checks below.
        ' CodIntMovimento is concatenated into the text as a number.
        StrSQL = "SELECT " _
               + "Cadap.UltAptReg, " _
               + "Cadap.UltRqcEnc, " _
               + "Cadap.CodGastos, " _
               + "Cadap.CodTipMov, " _
               + "Cadap.CodRefere, " _
               + "Cadap.CodForNcd, " _
               + "Cadap.CodDocCst, " _
               + "Cadap.DatAptReg, " _
               + "Movimentos.CodFunCnr, " _
               + "Cadap.UltReqInt, " _
               + "Cadap.CodArtigo, " _
               + "Cadap.QtdArtigo, " _
               + "Movimentos.CodLotArt, " _
               + "Cadap.QtdArtDev, " _
               + "Cadap.CstArtigo, " _
               + "Cadap.CstArtigoLoc, " _
               + "Cadap.CodTaxIva, " _
               + "Cadap.ValIvaReg, " _
               + "Cadap.ValIvaRegLoc, " _
               + "Cadap.FlgTipEnt, " _
               + "Cadap.CodOrdClb, " _
               + "Cadap.CodObjeto, " _
               + "Cadap.CodSistem, " _
               + "Cadap.CodCenCst, " _
               + "Cadap.CodCliNte, " _
               + "Cadap.CodConta_, " _
               + "Cadap.ObsAptReg, " _
               + "Gastos.FlgActivo, " _
               + "Cadap.CodMoeda_, " _
               + "Cadap.VlrMoeda_ " _
               + "FROM ((Cadap LEFT JOIN Movimentos ON Cadap.UltAptReg = Movimentos.UltAptReg) LEFT JOIN Gastos ON Cadap.CodGastos = Gastos.CodGastos) " _
               + "WHERE Cadap.UltMovMto = " + CodIntMovimento.ToString

        Using DataSet As DataSet = Funções.BDSelect(StrSQL)

            ' Rows.Count is converted to Boolean here, so any non-zero count passes. Only the
            ' first row is used.
            If DataSet.Tables.Count <> 0 AndAlso DataSet.Tables(0).Rows.Count Then
                Try
                    Datarow = DataSet.Tables(0).Rows(0)

                    ' -1 marks a missing register or order id.
                    CodReg = If(Not Datarow.IsNull("UltAptReg"), CType(Datarow.Item("UltAptReg"), Integer), -1)
                    CodIntEncomenda = If(Not Datarow.IsNull("UltRqcEnc"), CType(Datarow.Item("UltRqcEnc"), Integer), -1)

                    CodIntDocCustoBD = If(Not Datarow.IsNull("CodGastos"), CType(Datarow.Item("CodGastos"), String), "")
                    ' CodIntDocCustoBD keeps the value as read. CodIntDocCusto can later be
                    ' changed by SeleccionarDocumentoCusto.
                    CodIntDocCusto = CodIntDocCustoBD

                    CodDocCusto.Tag = If(Not Datarow.IsNull("CodTipMov"), Datarow.Item("CodTipMov"), "")
                    CarregarTipoDocumento()

                    RefDocumento.Text = If(Not Datarow.IsNull("CodRefere"), CType(Datarow.Item("CodRefere"), String), "")

                    CodFornecedor.Tag = If(Not Datarow.IsNull("CodForNcd"), Datarow.Item("CodForNcd"), "")
                    CarregarFornecedor()

                    ' Runs after the document type and the supplier have been loaded, and before
                    ' CodDocumentoCusto is assigned.
                    VerificarDocumentoCusto()

                    CodDocumentoCusto = If(Not Datarow.IsNull("CodDocCst"), CType(Datarow.Item("CodDocCst"), String), "")

                    DesactivarArtigo(True)

                    CodFuncionario.Tag = If(Not Datarow.IsNull("CodFunCnr"), Datarow.Item("CodFunCnr"), "")
                    CarregarFuncionario()

                    ' Both -1 and 0 show as blank. Any other id is zero-padded to seven digits, so
                    ' 42 becomes "0000042".
                    PedArmazem.Text = If(Not Datarow.IsNull("UltReqInt"),
                                         If(CType(Datarow.Item("UltReqInt"), Integer) <> -1 AndAlso
                                            CType(Datarow.Item("UltReqInt"), Integer) <> 0, CType(Datarow.Item("UltReqInt"), Integer).ToString("0000000"), ""), "")

                    CodArtigo.Tag = If(Not Datarow.IsNull("CodArtigo"), Datarow.Item("CodArtigo"), "")
                    CarregarArtigoArmazem()

                    ' The lot is loaded only after the article above has been loaded.
                    CodLote.Tag = If(Not Datarow.IsNull("CodLotart"), Datarow.Item("CodLotArt"), "")
                    CarregarLote()

                    ' Date and hour both come from DatAptReg. A Null leaves both fields blank.
                    Data.DateValue = If(Not Datarow.IsNull("DatAptReg"), CType(Datarow.Item("DatAptReg"), DateTime).ToString(Propriedades.DateFormat), "")
                    Hora.Text = If(Not Datarow.IsNull("DatAptReg"), CType(Datarow.Item("DatAptReg"), DateTime).ToString("HH:mm"), "")

                    ' QuantSaidaArmazem keeps the quantity as read. The Tag holds the Double and
                    ' the Text holds its string form.
                    QuantSaidaArmazem = If(Not Datarow.IsNull("QtdArtigo"), CType(Datarow.Item("QtdArtigo"), Double), 0)
                    Quantidade.Tag = QuantSaidaArmazem
                    Quantidade.Text = CStr(Quantidade.Tag)

                    ' The local-currency column is used only when MoedaLocal is set and differs
                    ' from MoedaGlobal. With MoedaLocal empty, the global column is read. The
                    ' total below follows the same rule.
                    If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                        CustoUnitario.Tag = If(Not Datarow.IsNull("CstArtigoLoc"), Datarow.Item("CstArtigoLoc"), 0)
                        CustoUnitario.Text = CType(CustoUnitario.Tag, Double).ToString("#,##0.000")
                    Else
                        CustoUnitario.Tag = If(Not Datarow.IsNull("CstArtigo"), Datarow.Item("CstArtigo"), 0)
                        CustoUnitario.Text = CType(CustoUnitario.Tag, Double).ToString("#,##0.000")
                    End If

                    ' If the rate text exists exactly in the list, it is selected. Otherwise it is
                    ' typed in as free text. A Null rate leaves TXIVA unchanged.
                    If Not Datarow.IsNull("CodTaxIva") Then
                        If TXIVA.FindStringExact(CType(Datarow.Item("CodTaxIva"), Double).ToDecimal) <> -1 Then
                            TXIVA.SelectedIndex = TXIVA.FindStringExact(CType(Datarow.Item("CodTaxIva"), Double).ToDecimal)
                        Else
                            TXIVA.Text = CType(Datarow.Item("CodTaxIva"), Double).ToDecimal
                        End If
                    End If

                    If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                        ' The total is the stored total with VAT, as CalcularCustoTotal works it
                        ' out. For example, 4 × 2.5 at 23 = 12.3. A Null total gives 0.
                        CustoTotal.Tag = If(Not Datarow.IsNull("ValIvaRegLoc"), Datarow.Item("ValIvaRegLoc"), 0)
                        CustoTotal.Text = CType(CustoTotal.Tag, Double).ToDecimal
                    Else
                        CustoTotal.Tag = If(Not Datarow.IsNull("ValIvaReg"), Datarow.Item("ValIvaReg"), 0)
                        CustoTotal.Text = CType(CustoTotal.Tag, Double).ToDecimal
                    End If

                    CodOT.Tag = If(Not Datarow.IsNull("CodOrdClb"), Datarow.Item("CodOrdClb"), "")
                    CarregarOT()
                    ' The record is locked only when the loaded OT has state "HI". The currency
                    ' pickers below check RegBloqueado before enabling Aplicar.
                    RegBloqueado = RegOT1.EstadoOT = "HI"

                    CodObjecto.Tag = If(Not Datarow.IsNull("CodObjeto"), Datarow.Item("CodObjeto"), "")
                    CarregarObjecto()

                    CodSistema = If(Not Datarow.IsNull("CodSistem"), CType(Datarow.Item("CodSistem"), String), "")

                    ' The comparison ignores case. "E" selects a client. "I", any other value or
                    ' Null selects a cost centre. VerificarOrigem runs after the Tag is set and
                    ' before the code is loaded.
                    If Not Datarow.IsNull("FlgTipEnt") AndAlso Datarow.Item("FlgTipEnt").ToString.ToUpper = "I" Then
                        CenCusto.Tag = "CenCusto"
                    ElseIf Not Datarow.IsNull("FlgTipEnt") AndAlso Datarow.Item("FlgTipEnt").ToString.ToUpper = "E" Then
                        CenCusto.Tag = "Cliente"
                    Else
                        CenCusto.Tag = "CenCusto"
                    End If
                    VerificarOrigem()

                    ' CodCenCusto holds either a cost-centre code or a client code, depending on
                    ' CenCusto.Tag.
                    If CenCusto.Tag = "CenCusto" Then
                        CodCenCusto.Tag = If(Not Datarow.IsNull("CodCenCst"), Datarow.Item("CodCenCst"), "")
                        CarregarCentroCusto()
                    ElseIf CenCusto.Tag = "Cliente" Then
                        CodCenCusto.Tag = If(Not Datarow.IsNull("CodCliNte"), Datarow.Item("CodCliNte"), "")
                        CarregarCliente()
                    End If

                    CodRubrica.Tag = If(Not Datarow.IsNull("CodConta_"), Datarow.Item("CodConta_"), "")
                    CarregarRubrica()

                    Observacoes.Text = If(Not Datarow.IsNull("ObsAptReg"), CType(Datarow.Item("ObsAptReg"), String), "")

                    ' This is the inverse of Gastos.FlgActivo. When no Gastos row joined (Null),
                    ' the document counts as not archived.
                    DocCustoArquivado = If(Not Datarow.IsNull("FlgActivo"), Not CType(Datarow.Item("FlgActivo"), Boolean), False)

                    RegMoeda.CodMoeda = If(Not Datarow.IsNull("CodMoeda_"), CType(Datarow.Item("CodMoeda_"), String), "")
                    ' A Null exchange value defaults to 1.
                    RegMoeda.Valor = If(Not Datarow.IsNull("VlrMoeda_"), CType(Datarow.Item("VlrMoeda_"), Double), 1)

                Catch Ex As Exception
                    ' Any exception while reading the row or inside a Carregar call is shown in an
                    ' error dialog. Fields not yet reached keep their previous values, and the
                    ' method still continues to VerificarBotões and LerDocumentos.
                    With New ObsaRen.Erro
                        .Produto = Produto
                        .CodErro.Text = Ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If

            DataSet.Clear()
        End Using

        ' Runs whether or not a row was found.
        VerificarBotões()

        LerDocumentos()

        Alterar = True

    End Sub

    ''' <summary>
    ''' Works on row Reg of LVArtReq. It prefills only when the row's Tag is 0, it has an article
    ''' code, and its ImageIndex is not 2. Otherwise setting DialogResult to Cancel closes the form
    ''' when it is shown modally.
    ''' </summary>
    Public Sub LerSaidaPedidoIncluir()

        With RegPedidoMat.LVArtReq
            ' The article and its code box are disabled afterwards, so the user cannot change the
            ' requested article.
            If .Items(Reg).Tag = 0 AndAlso .Items(Reg).SubItems(1).Tag <> "" AndAlso .Items(Reg).ImageIndex <> 2 Then
                CodIntPedidoMatArt = CType(.Items(Reg).Text, Integer)
                CodArtigo.Tag = .Items(Reg).SubItems(1).Tag
                CarregarArtigoArmazem()
                Artigo.Enabled = False
                CodArtigo.Enabled = False
                Data.DateValue = Now.Date.ToString(Propriedades.DateFormat)
                Hora.Text = Now.ToString("HH:mm")
                ' QuantPedRequisitada keeps the full requested amount from SubItems(2). The
                ' proposed quantity is that amount minus SubItems(4), so 10 and 4 give 6. If
                ' either text is not numeric, both values are 0.
                QuantPedRequisitada = If(IsNumeric(.Items(Reg).SubItems(2).Text) And IsNumeric(.Items(Reg).SubItems(4).Text), CType(.Items(Reg).SubItems(2).Text, Double), 0)
                Quantidade.Tag = If(IsNumeric(.Items(Reg).SubItems(2).Text) And IsNumeric(.Items(Reg).SubItems(4).Text), CType(.Items(Reg).SubItems(2).Text, Double) - CType(.Items(Reg).SubItems(4).Text, Double), 0)
                Quantidade.Text = If(IsNumeric(.Items(Reg).SubItems(2).Text) And IsNumeric(.Items(Reg).SubItems(4).Text), CType(.Items(Reg).SubItems(2).Text, Double) - CType(.Items(Reg).SubItems(4).Text, Double), 0)
                ' A zero cost is set only when CarregarArtigoArmazem left no unit cost in the Tag.
                ' That way CalcularCustoTotal always gets a number.
                If String.IsNullOrEmpty(CType(CustoUnitario.Tag, String)) Then
                    CustoUnitario.Tag = 0
                    CustoUnitario.Text = CDbl(0).ToString("#,##0.000")
                End If
                CalcularCustoTotal()
                ActiveControl = Quantidade
            Else
                DialogResult = DialogResult.Cancel
            End If
        End With

    End Sub

#End Region

#Region "Métodos Seleccionar"

    ''' <summary>
    ''' The current warehouse is preselected. The warehouse is reloaded only when the chosen code
    ''' differs, and an OK result assumes a list item is selected.
    ''' </summary>
    Public Sub SeleccionarArmazem()

        With SelArmazens
            .Parametrização = False
            .ValidarArmazem = True

            If CodArmazem.Tag <> "" Then
                .Item = CType(CodArmazem.Tag, String)
            End If

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                If CodArmazem.Tag <> .LVParam.SelectedItems(0).Text Then
                    CodArmazem.Tag = .LVParam.SelectedItems(0).Text
                    CarregarArmazem()
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' The article list is narrowed to the current OT and object. Empty tags pass as "".
    ''' </summary>
    Public Sub SeleccionarArtigo()

        With SelArtigos
            .MultiArtigos = False
            .CodigoOT = If(Not String.IsNullOrEmpty(CType(CodOT.Tag, String)), CodOT.Tag, "")
            .CodObjecto.Tag = If(Not String.IsNullOrEmpty(CType(CodObjecto.Tag, String)), CodObjecto.Tag, "")
            .CodObjecto.Text = If(Not String.IsNullOrEmpty(CType(CodObjecto.Tag, String)), CodObjecto.Text, "")
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodArtigo.Tag = .LVParam.SelectedItems(0).Tag
                CarregarArtigo()
            End If
        End With

    End Sub

    Public Sub SeleccionarArtigoArmazem()

        With SelArtigosArmazem
            .Armazem = CType(CodArmazem.Tag, String)
            ' SelArmazem is True only when this form's Tag is neither "AbrirSaidaArmazem" nor
            ' "IncluirSaidaArmazem".
            .SelArmazem = (Tag = "AbrirSaidaArmazem" Or Tag = "IncluirSaidaArmazem") = False
            .MultiArtigos = False
            .CodigoOT = If(Not String.IsNullOrEmpty(CType(CodOT.Tag, String)), CodOT.Tag, "")
            .CódigoObjecto = If(Not String.IsNullOrEmpty(CType(CodObjecto.Tag, String)), CodObjecto.Tag, "")
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The warehouse comes from the dialog's CodObjecto.Tag and is loaded before the
                ' article. The article is the main list's Tag or the substitute list's Text,
                ' depending on which list was active. If neither list was active, CodArtigo is
                ' kept and simply reloaded.
                CodArmazem.Tag = .CodObjecto.Tag
                CarregarArmazem()
                If .ObjPrincipal = .LVParam.Name Then
                    CodArtigo.Tag = .LVParam.SelectedItems(0).Tag
                ElseIf .ObjPrincipal = .LVSubstitutos.Name Then
                    CodArtigo.Tag = .LVSubstitutos.SelectedItems(0).Text
                End If
                CarregarArtigoArmazem()
            End If
        End With

    End Sub

    ''' <summary>
    ''' The current cost centre is passed as Nível1 so the tree opens on it. The result is the
    ''' selected node's Tag.
    ''' </summary>
    Public Sub SeleccionarCentroCusto()

        With SelCentrosCusto
            .Filtro = True
            .MultiCentrosCusto = False
            .Parametrização = False
            If CodCenCusto.Tag <> "" Then
                .Nível1 = CType(CodCenCusto.Tag, String)
            End If
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodCenCusto.Tag = .TVParam.SelectedNode.Tag
                CarregarCentroCusto()
            End If
        End With

    End Sub

    ''' <summary>
    ''' The chosen client code goes into CodCenCusto, the same control that holds cost centres.
    ''' </summary>
    Public Sub SeleccionarCliente()

        With SelCliente
            .Filtro = True
            .MultiCliente = False
            .Parametrização = False
            If CodCenCusto.Tag <> "" Then
                .Item = CType(CodCenCusto.Tag, String)
            End If
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodCenCusto.Tag = CType(.LVParam.SelectedItems(0).Text, String)
                CarregarCliente()
            End If
        End With

    End Sub

    ''' <summary>
    ''' NaoFornecedor is the inverse of OPAplDirecta. Picking a tree node sets the document type.
    ''' Picking a list item replaces CodIntDocCusto only when it differs from the current one.
    ''' </summary>
    Public Sub SeleccionarDocumentoCusto()

        With SelDocumentosCusto
            .NaoFornecedor = Not OPAplDirecta.Checked
            .VaiParaInactivo = False
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                If .ObjPrincipal = .TVParam.Name Then
                    CodDocCusto.Tag = .TVParam.SelectedNode.Tag
                    CarregarTipoDocumento()
                ElseIf CodIntDocCusto <> .LVParam.SelectedItems(0).Tag Then
                    CodIntDocCusto = CType(.LVParam.SelectedItems(0).Tag, String)
                    CarregarDocumentoCusto()
                End If
            End If
        End With

    End Sub

    Public Sub SeleccionarFornecedor()

        With SelFornecedor
            .MultiFornecedor = False
            .Parametrização = False
            If CodFornecedor.Tag <> "" Then
                .Item = CType(CodFornecedor.Tag, String)
            End If
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Compares against the loaded RegFornecedor code, not the Tag, before reloading.
                If RegFornecedor.CodFornecedor <> .LVParam.SelectedItems(0).Text Then
                    CodFornecedor.Tag = .LVParam.SelectedItems(0).Text
                    CarregarFornecedor()
                End If
            End If
        End With

    End Sub

    Public Sub SeleccionarFuncionario()

        With SelFuncionarios
            .MultiFuncionarios = False
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodFuncionario.Tag = .LVParam.SelectedItems(0).Text
                CarregarFuncionario()
            End If
        End With

    End Sub

    ''' <summary>
    ''' The lot list is limited to the current warehouse and article, so both should be set first.
    ''' </summary>
    Public Sub SeleccionarLote()

        With SelLotes
            .CodArmazem = CType(CodArmazem.Tag, String)
            .CodArtigo = CType(CodArtigo.Tag, String)
            If CodLote.Tag <> "" Then
                .Item = CType(CodLote.Tag, String)
            End If
            .Parametrização = False
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodLote.Tag = .LVParam.SelectedItems(0).Text
                CarregarLote()
            End If
        End With

    End Sub

    ''' <summary>
    ''' The converter opens just below the total, shifted left by a quarter of its width. It starts
    ''' from the record's currency and rate, and it is read-only when the total box is disabled.
    ''' </summary>
    Public Sub SeleccionarMoedaCustoTotal()

        Using Conversor As New ConversorMoeda
        With Conversor
            .Location = New Point(CustoTotal.PointToScreen(Point.Empty).X - .Width / 4, CustoTotal.PointToScreen(Point.Empty).Y + 20)
            With .CodMoeda
                .CodMoeda = RegMoeda.CodMoeda
                .Valor = RegMoeda.Valor
            End With
            .Valor = CustoTotal.Text
            .RegBloqueado = Not CustoTotal.Enabled

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                If IsNumeric(.ValorFinal.Text) Then

                    CustoTotal.Tag = .ValorFinal.Text
                    CustoTotal.Text = .ValorFinal.Text

                    ' The unit cost is worked back from the total as total / ((1 + VAT/100) ×
                    ' quantity). For example, 12.3 / ((1 + 23/100) × 4) = 12.3 / 4.92 = 2.5. A
                    ' zero or non-numeric quantity, or a non-numeric VAT, gives 0.
                    CustoUnitario.Tag = If(IsNumeric(Quantidade.Tag) And CType(Quantidade.Tag, Double) <> 0 And IsNumeric(TXIVA.Text), CType(CustoTotal.Tag, Double) / ((1 + CType(TXIVA.Text, Double) / 100) * CType(Quantidade.Tag, Double)), 0)
                    CustoUnitario.Text = CType(CustoUnitario.Tag, Double).ToString("#,##0.000")

                    ' Aplicar is enabled only when the record is neither locked by its OT nor tied
                    ' to an archived cost document.
                    If RegBloqueado = False And DocCustoArquivado = False Then
                        Aplicar.Enabled = True
                    End If

                End If
            End If
        End With
        End Using

        ' Focus returns to the total after the popup closes, whatever the dialog result.
        CustoTotal.Focus()

    End Sub

    ''' <summary>
    ''' Mirrors SeleccionarMoedaCustoTotal for the unit cost. Here the total is recomputed forward
    ''' by CalcularCustoTotal instead of the unit cost being worked back.
    ''' </summary>
    Public Sub SeleccionarMoedaCustoUnitario()

        Using Conversor As New ConversorMoeda
        With Conversor
            .Location = New Point(CustoUnitario.PointToScreen(Point.Empty).X - .Width / 4, CustoUnitario.PointToScreen(Point.Empty).Y + 20)
            With .CodMoeda
                .CodMoeda = RegMoeda.CodMoeda
                .Valor = RegMoeda.Valor
            End With
            .Valor = CustoUnitario.Text
            .RegBloqueado = Not CustoUnitario.Enabled
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                If IsNumeric(.ValorFinal.Text) Then
                    CustoUnitario.Tag = .ValorFinal.Text
                    CustoUnitario.Text = .ValorFinal.Text
                    CalcularCustoTotal()
                    If RegBloqueado = False And DocCustoArquivado = False Then
                        Aplicar.Enabled = True
                    End If
                End If
            End If
        End With
        End Using

        CustoUnitario.Focus()

    End Sub

    Public Sub SeleccionarObjecto()

        With SelObjectos
            .MultiObjectos = False
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodObjecto.Tag = .LVParam.SelectedItems(0).Text
                CarregarObjecto()
            End If
        End With

    End Sub

    ''' <summary>
    ''' The OT is chosen through SelTiposTrabalho. The chosen code goes to CodOT.Tag and is resolved
    ''' by CarregarOT.
    ''' </summary>
    Public Sub SeleccionarOT()

        With SelTiposTrabalho
            .MultiOTS = False
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodOT.Tag = .LVParam.SelectedItems(0).Text
                CarregarOT()
            End If
        End With

    End Sub

    ''' <summary>
    ''' RubApontamento restricts the list. The current heading is passed as Nível1 so the tree opens
    ''' on it.
    ''' </summary>
    Public Sub SeleccionarRubrica()

        With SelRubricas
            .MultiRubricas = False
            .Parametrização = False
            .RubApontamento = True
            If CodRubrica.Tag <> "" Then
                .Nível1 = CType(CodRubrica.Tag, String)
            End If
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodRubrica.Tag = .TVParam.SelectedNode.Tag
                CarregarRubrica()
            End If
        End With

    End Sub

#End Region

#End Region

End Class
