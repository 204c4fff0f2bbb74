' Handles events on the main form. They keep the shared navigation state in step with the user's
' clicks. Dashboard labels set the shared Modulo and reload the tree and list views in a fixed
' order. Status check boxes copy their state into shared status records and, for orders, into the
' filter dialog. The list toolbar labels refresh, filter or clear the listing for whichever Modulo
' and subtype (TipoMaterial, TipoCusto) are current, reading and writing the per-module condition
' strings and parameter lists. Help menu items open web pages, and a painted rounded border frames
' the list panel.
Imports System.ComponentModel
Imports BrightIdeasSoftware

Partial Public Class Principal
    Inherits Form

#Region "Eventos Dashboard"
    ''' <summary>
    ''' The Tag text "Alterar" acts as a gate: a selection change rebuilds the header and reloads
    ''' the materials only while the Tag holds that value, so any other Tag value lets the combo be
    ''' filled without triggering reloads.
    ''' </summary>
    Private Sub CBDashboardArmazem_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBDashboardArmazem.SelectedIndexChanged
        If CBDashboardArmazem.SelectedIndex <> -1 And CBDashboardArmazem.Tag.ToString = "Alterar" Then
            ' Armazens is indexed by the combo's SelectedIndex, so its order must match the combo
            ' items. The Count > 2 guard ensures column index 2 exists. With CodMoeda "EUR", the
            ' header becomes the loaded text followed by " (EUR)".
            If LVDashboardMateriaisValStock.Columns.Count > 2 AndAlso Armazens.Count <> 0 AndAlso Armazens(CBDashboardArmazem.SelectedIndex).CodMoeda <> "" Then
                LVDashboardMateriaisValStock.Columns(2).Text = Funções.LoadString("F0128") & " (" & Armazens(CBDashboardArmazem.SelectedIndex).CodMoeda & ")"
            ElseIf LVDashboardMateriaisValStock.Columns.Count > 2 Then
                ' Resetting to the bare text stops the previous warehouse's currency code from
                ' staying in the header when the new one has none.
                LVDashboardMateriaisValStock.Columns(2).Text = Funções.LoadString("F0128")
            End If
            ' The reload runs after the header update, so the refreshed values appear under the
            ' matching currency label.
            CarregarDashboardMateriais()
        End If
    End Sub
#End Region

#Region "Eventos Encomendas"
    ''' <summary>
    ''' Each order-status box writes its state both to EstEncomenda and to the matching box in
    ''' FiltroEncomendas, so the toolbar and the filter dialog agree. Grey text marks an unchecked
    ''' status. When the filter dialog later copies its boxes back here, a value that is already
    ''' equal raises no CheckedChanged, so the two sides do not loop.
    ''' </summary>
    Private Sub CBEncDraft_CheckedChanged(sender As Object, e As EventArgs) Handles CBEncDraft.CheckedChanged
        EstEncomenda.EmPreparacao = CBEncDraft.Checked
        FiltroEncomendas.EncPreparacao.Checked = CBEncDraft.Checked
        CBEncDraft.ForeColor = If(CBEncDraft.Checked, SystemColors.ControlText, Color.Gray)
    End Sub

    Private Sub CBEncEmitidas_CheckedChanged(sender As Object, e As EventArgs) Handles CBEncEmitidas.CheckedChanged
        EstEncomenda.Emitidas = CBEncEmitidas.Checked
        FiltroEncomendas.EncEmitida.Checked = CBEncEmitidas.Checked
        CBEncEmitidas.ForeColor = If(CBEncEmitidas.Checked, SystemColors.ControlText, Color.Gray)
    End Sub

    Private Sub CBEncPrep_CheckedChanged(sender As Object, e As EventArgs) Handles CBEncPrep.CheckedChanged
        EstEncomenda.Preparadas = CBEncPrep.Checked
        FiltroEncomendas.EncPreparadas.Checked = CBEncPrep.Checked
        CBEncPrep.ForeColor = If(CBEncPrep.Checked, SystemColors.ControlText, Color.Gray)
    End Sub

    Private Sub CBEncRecPar_CheckedChanged(sender As Object, e As EventArgs) Handles CBEncRecPar.CheckedChanged
        EstEncomenda.RecebidasPar = CBEncRecPar.Checked
        FiltroEncomendas.EncRecPar.Checked = CBEncRecPar.Checked
        CBEncRecPar.ForeColor = If(CBEncRecPar.Checked, SystemColors.ControlText, Color.Gray)
    End Sub

    Private Sub CBEncRecTot_CheckedChanged(sender As Object, e As EventArgs) Handles CBEncRecTot.CheckedChanged
        EstEncomenda.RecebidasTot = CBEncRecTot.Checked
        FiltroEncomendas.EncRecTotal.Checked = CBEncRecTot.Checked
        CBEncRecTot.ForeColor = If(CBEncRecTot.Checked, SystemColors.ControlText, Color.Gray)
    End Sub
#End Region

#Region "Eventos TrabalhosListView"
    ''' <summary>
    ''' Work-order status boxes update only EstOT. FiltroTrabalhos is brought back in line with them
    ''' when the filter is cleared in LBLVLimpar_MouseUp.
    ''' </summary>
    Private Sub CBOTAprovada_CheckedChanged(sender As Object, e As EventArgs) Handles CBOTAprovada.CheckedChanged
        EstOT.Aprovada = CBOTAprovada.Checked
        CBOTAprovada.ForeColor = If(CBOTAprovada.Checked, SystemColors.ControlText, Color.Gray)
    End Sub

    Private Sub CBOTEmCurso_CheckedChanged(sender As Object, e As EventArgs) Handles CBOTEmCurso.CheckedChanged
        EstOT.Curso = CBOTEmCurso.Checked
        CBOTEmCurso.ForeColor = If(CBOTEmCurso.Checked, SystemColors.ControlText, Color.Gray)
    End Sub

    Private Sub CBOTEncerrada_CheckedChanged(sender As Object, e As EventArgs) Handles CBOTEncerrada.CheckedChanged
        EstOT.Encerrada = CBOTEncerrada.Checked
        CBOTEncerrada.ForeColor = If(CBOTEncerrada.Checked, SystemColors.ControlText, Color.Gray)
    End Sub

    Private Sub CBOTExecutada_CheckedChanged(sender As Object, e As EventArgs) Handles CBOTExecutada.CheckedChanged
        EstOT.Executada = CBOTExecutada.Checked
        CBOTExecutada.ForeColor = If(CBOTExecutada.Checked, SystemColors.ControlText, Color.Gray)
    End Sub

    Private Sub CBOTNaoRealizada_CheckedChanged(sender As Object, e As EventArgs) Handles CBOTNaoRealizada.CheckedChanged
        EstOT.NaoRealizada = CBOTNaoRealizada.Checked
        CBOTNaoRealizada.ForeColor = If(CBOTNaoRealizada.Checked, SystemColors.ControlText, Color.Gray)
    End Sub

    Private Sub CBOTProgramada_CheckedChanged(sender As Object, e As EventArgs) Handles CBOTProgramada.CheckedChanged
        EstOT.Programada = CBOTProgramada.Checked
        CBOTProgramada.ForeColor = If(CBOTProgramada.Checked, SystemColors.ControlText, Color.Gray)
    End Sub

    Private Sub CBOTTerminada_CheckedChanged(sender As Object, e As EventArgs) Handles CBOTTerminada.CheckedChanged
        EstOT.Terminada = CBOTTerminada.Checked
        CBOTTerminada.ForeColor = If(CBOTTerminada.Checked, SystemColors.ControlText, Color.Gray)
    End Sub
#End Region

#Region "CondextMenuStrip AjudaMWW"
    Private Sub CMAjudaAcerca_Click(sender As Object, e As EventArgs) Handles CMAjudaAcerca.Click
        AcercaTorneLin()
    End Sub

    Private Sub CMAjudaActualizar_Click(sender As Object, e As EventArgs) Handles CMAjudaActualizar.Click
        VerificarActualizacoes()
    End Sub

    Private Sub CMAjudaComprar_Click(sender As Object, e As EventArgs) Handles CMAjudaComprar.Click
        ' Process.Start opens the page through the system's default handler. Any exception it
        ' throws is shown in an ObsaRen.Erro dialog carrying the exception message, instead of
        ' escaping the click handler.
        Try
            ' A Produto other than "MWW" or "MWWE" opens no page. TXTPT selects the Portuguese
            ' page.
            If Produto = "MWW" Then
                System.Diagnostics.Process.Start(If(Propriedades.Idioma = IdiomasExtraPT.TXTPT, "https://www.cmms-vendor.example/pt/software-de-manutencao/", "https://www.cmms-vendor.example/cmms-software/"))
            ElseIf Produto = "MWWE" Then
                System.Diagnostics.Process.Start(If(Propriedades.Idioma = IdiomasExtraPT.TXTPT, "https://www.cmms-vendor.example/pt/registo-gratuito-direto/", "https://www.cmms-vendor.example/free-register-direct/"))
            End If
        Catch ex As Exception
            Dim Erro As New ObsaRen.Erro
            Erro.Produto = Produto
            Erro.CodErro.Text = ex.Message
            Erro.ShowDialog()
        End Try
    End Sub

    Private Sub CMAjudaLegEstados_Click(sender As Object, e As EventArgs) Handles CMAjudaLegEstados.Click
        LegendaEstados()
    End Sub

    Private Sub CMAjudaTorneLin_Click(sender As Object, e As EventArgs) Handles CMAjudaTorneLin.Click
        Try
            ' Same product and language test as the purchase item, but the second product value
            ' leads to a different page here than in the purchase handler.
            If Produto = "MWW" Then
                System.Diagnostics.Process.Start(If(Propriedades.Idioma = IdiomasExtraPT.TXTPT, "https://www.cmms-vendor.example/pt/software-de-manutencao/", "https://www.cmms-vendor.example/cmms-software/"))
            ElseIf Produto = "MWWE" Then
                System.Diagnostics.Process.Start(If(Propriedades.Idioma = IdiomasExtraPT.TXTPT, "https://www.cmms-vendor.example/pt/software-de-manutencao-gratuito/", "https://www.cmms-vendor.example/free-cmms-software/"))
            End If
        Catch ex As Exception
            Dim Erro As New ObsaRen.Erro
            Erro.Produto = Produto
            Erro.CodErro.Text = ex.Message
            Erro.ShowDialog()
        End Try
    End Sub

    Private Sub CMAjudaTutoriais_Click(sender As Object, e As EventArgs) Handles CMAjudaTutoriais.Click
        Try
            ' Unlike the two items above, the page depends only on the interface language, not on
            ' Produto.
            System.Diagnostics.Process.Start(If(Propriedades.Idioma = IdiomasExtraPT.TXTPT, "https://www.cmms-vendor.example/pt/assistente-de-implementacao/", "https://www.cmms-vendor.example/cmms-implementation-guide/"))
        Catch ex As Exception
            Dim Erro As New ObsaRen.Erro
            Erro.Produto = Produto
            Erro.CodErro.Text = ex.Message
            Erro.ShowDialog()
        End Try
    End Sub
#End Region

#Region "ContextMenu"

    Private Sub CMEntidadeCenCustoMenuItem_Click(sender As Object, e As EventArgs) Handles CMEntidadeCenCustoMenuItem.Click
        ' The entity type is stored in ParqueEntidade.Tag before VerificarTipoEntidade runs, so
        ' that call sees the new choice.
        ParqueEntidade.Tag = "CenCusto"
        VerificarTipoEntidade()
    End Sub

    Private Sub CMEntidadeClienteMenuItem_Click(sender As Object, e As EventArgs) Handles CMEntidadeClienteMenuItem.Click
        ParqueEntidade.Tag = "Cliente"
        VerificarTipoEntidade()
    End Sub

    Private Sub CMLogOutSair_Click(sender As Object, e As EventArgs) Handles CMLogOutSair.Click
        Sair()
    End Sub

    Private Sub CMTVPrincipal_Opening(sender As Object, e As CancelEventArgs) Handles CMTVPrincipal.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        ' MousePosition is in screen coordinates, which Show(x, y) expects. The Static flag stays
        ' True only while Show runs, so the nested Opening returns at once without cancelling. The
        ' flag is cleared afterwards so the next right-click repositions the menu again.
        CType(sender, ContextMenuStrip).Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub
#End Region

#Region "Eventos TimerInactividade"
    ''' <summary>
    ''' Stopping and starting the timer restarts its countdown, so the inactivity tick fires only
    ''' after a full interval with no reported activity.
    ''' </summary>
    Private Sub IActivity_OnAction() Handles IActivity.OnAction
        TInactividade.Stop()
        TInactividade.Start()
    End Sub
#End Region

#Region "Eventos Dashboard"
    Private Sub LBDashboardCustos_MouseClick(sender As Object, e As MouseEventArgs) Handles LBDashboardCustos.MouseClick
        ' On a refused access check nothing changes and the current module stays on screen.
        If VerificarAcesso(Utilizador, "CST010", True) Then
            Modulo = "Custos"
            ' Defaulting TipoCusto to "Documento" means the refresh, filter and clear handlers,
            ' which select on TipoCusto, always find a matching case for costs.
            If TipoCusto = "" Then TipoCusto = "Documento"
            ' Order matters: the list and tree are cleared first, then ActualizarModulo runs, then
            ' the tree, the list, and LoadListView are loaded. Every dashboard module click
            ' repeats this sequence.
            LVPrincipal.Clear()
            TVPrincipal.Nodes.Clear()
            ActualizarModulo()
            CarregarTreeView()
            CarregarListView()
            LoadListView()
        End If
    End Sub
    ''' <summary>
    ''' One handler serves all five dashboard labels and shows a hand cursor while the mouse is over
    ''' any of them.
    ''' </summary>
    Private Sub LBDashboardCustos_MouseEnter(sender As Object, e As EventArgs) Handles LBDashboardCustos.MouseEnter, LBDashboardEncomendas.MouseEnter, LBDashboardMateriais.MouseEnter, LBDashboardParque.MouseEnter,
        LBDashboardTrabalhos.MouseEnter
        Me.Cursor = Cursors.Hand
    End Sub
    Private Sub LBDashboardCustos_MouseLeave(sender As Object, e As EventArgs) Handles LBDashboardCustos.MouseLeave, LBDashboardEncomendas.MouseLeave, LBDashboardMateriais.MouseLeave, LBDashboardParque.MouseLeave,
        LBDashboardTrabalhos.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub LBDashboardEncomendas_MouseClick(sender As Object, e As MouseEventArgs) Handles LBDashboardEncomendas.MouseClick
        If VerificarAcesso(Utilizador, "ENC007", True) Then
            Modulo = "Encomendas"
            LVPrincipal.Clear()
            TVPrincipal.Nodes.Clear()
            ActualizarModulo()
            CarregarTreeView()
            CarregarListView()
            LoadListView()
        End If
    End Sub

    ''' <summary>
    ''' Materials and the next two modules switch without any access check, unlike costs and orders.
    ''' </summary>
    Private Sub LBDashboardMateriais_MouseClick(sender As Object, e As MouseEventArgs) Handles LBDashboardMateriais.MouseClick
        Modulo = "Materiais"
        ' An empty TipoMaterial defaults to "MestreArtigos" so the materials handlers below have a
        ' subtype to branch on.
        If TipoMaterial = "" Then TipoMaterial = "MestreArtigos"
        LVPrincipal.Clear()
        TVPrincipal.Nodes.Clear()
        ActualizarModulo()
        CarregarTreeView()
        CarregarListView()
        LoadListView()
    End Sub

    Private Sub LBDashboardParque_MouseClick(sender As Object, e As MouseEventArgs) Handles LBDashboardParque.MouseClick
        Modulo = "Parque"
        LVPrincipal.Clear()
        TVPrincipal.Nodes.Clear()
        ActualizarModulo()
        CarregarTreeView()
        CarregarListView()
        LoadListView()
    End Sub

    Private Sub LBDashboardTrabalhos_MouseClick(sender As Object, e As MouseEventArgs) Handles LBDashboardTrabalhos.MouseClick
        Modulo = "Trabalhos"
        LVPrincipal.Clear()
        TVPrincipal.Nodes.Clear()
        ActualizarModulo()
        CarregarTreeView()
        CarregarListView()
        LoadListView()
    End Sub
#End Region

#Region "Eventos LBLV"
    Private Sub LBLVActualizar_MouseEnter(sender As Object, e As EventArgs) Handles LBLVActualizar.MouseEnter, LBLVConjunto.MouseEnter, LBLVLimpar.MouseEnter
        ' Shared hover highlight for the three toolbar labels. Leaving restores the colour of the
        ' LBLVPrincipal header, so all three blend back into it.
        CType(sender, Label).BackColor = Color.FromArgb(238, 240, 242)
    End Sub
    Private Sub LBLVActualizar_MouseLeave(sender As Object, e As EventArgs) Handles LBLVActualizar.MouseLeave, LBLVConjunto.MouseLeave, LBLVLimpar.MouseLeave
        CType(sender, Label).BackColor = LBLVPrincipal.BackColor
    End Sub
    Private Sub LBLVActualizar_MouseUp(sender As Object, e As MouseEventArgs) Handles LBLVActualizar.MouseUp
        ' Only a left-button release refreshes. Modulo, and for materials and costs the subtype,
        ' picks which listing is reloaded. A value with no matching case does nothing.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Select Case Modulo
                Case "Dashboard"
                    ' The dashboard refresh passes True, while the filter path below passes False
                    ' after the filter dialog is accepted.
                    CarregarDashboard(True)
                Case "Parque"
                    ActualizarListagemObjectos()
                Case "Trabalhos"
                    ActualizarListagemOT()
                Case "Materiais"
                    Select Case TipoMaterial
                        Case "Armazem"
                            ActualizarListagemArtigosArmazem()
                        Case "MestreArtigos"
                            ActualizarListagemArtigosMestreArtigos()
                    End Select
                Case "Encomendas"
                    ActualizarListagemEncomendas()
                Case "Custos"
                    Select Case TipoCusto
                        Case "Documento"
                            ActualizarListagemDocumentosCusto()
                        Case "Item"
                            ActualizarListagemItensCusto()
                    End Select
            End Select
        End If
    End Sub

    Private Sub LBLVConjunto_MouseUp(sender As Object, e As MouseEventArgs) Handles LBLVConjunto.MouseUp
        ' Each module opens its own filter dialog. On OK the clear label is enabled, Filtro is
        ' set, and the module is reloaded with the dialog's condition and True. Cancelling leaves
        ' the current listing untouched.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Select Case Modulo
                Case "Dashboard"
                    If FiltroDashboard.ShowDialog = DialogResult.OK Then
                        LBLVLimpar.Enabled = True
                        Filtro = True
                        CarregarDashboard(False)
                    End If
                Case "Parque"
                    With FiltroObjectos
                        ' The dialog's Tag is emptied before showing. CarregamentoObjectos is set
                        ' to 3 here and reset to 0 when the filter is cleared.
                        .Tag = ""
                        If .ShowDialog = DialogResult.OK Then
                            CarregamentoObjectos = 3
                            LBLVLimpar.Enabled = True
                            Filtro = True
                            ' The current view mode chooses between the list and tree loaders. A
                            ' mode other than "Lista" or "Arvore" loads nothing after the dialog
                            ' closes.
                            If ModoVisualizacaoObjectos = "Lista" Then
                                CarregarObjectosListView(.Condição, True)
                            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                                CarregarObjectosTreeView(.Condição, True)
                            End If
                        End If
                    End With
                Case "Trabalhos"
                    CarregarConjuntoTrabalhos()
                Case "Materiais"
                    Select Case TipoMaterial
                        Case "Armazem"
                            ' Warehouse filtering needs a chosen warehouse. Its code and text are
                            ' copied into the dialog's RegArmazem first. With no code, a message
                            ' is shown and focus goes back to the picker.
                            If MateriaisArmazem.CodeText <> "" Then
                                With FiltroMateriaisArmazem
                                    .ModoVisualizacaoArtigosTV = "NormaMateriais"
                                    .RegArmazem.CodArmazem = MateriaisArmazem.CodeText
                                    .RegArmazem.Texto = MateriaisArmazem.ValueText
                                    If .ShowDialog = DialogResult.OK Then
                                        LBLVLimpar.Enabled = True
                                        Filtro = True
                                        CarregarArtigosArmazem(.Condicao, True)
                                    End If
                                End With
                            Else
                                MsgBox(LoadString("F1942"), MsgBoxStyle.Information, LoadString("F0020"))
                                MateriaisArmazem.Focus()
                            End If
                        Case "MestreArtigos"
                            With FiltroMateriaisMestreArtigos
                                .ModoVisualizacaoArtigosTV = "NormaMateriais"
                                If .ShowDialog = DialogResult.OK Then
                                    LBLVLimpar.Enabled = True
                                    Filtro = True
                                    CarregarArtigosMestreArtigos(.Condicao, True)
                                End If
                            End With
                    End Select
                Case "Encomendas"
                    If FiltroEncomendas.ShowDialog = DialogResult.OK Then
                        LBLVLimpar.Enabled = True
                        Filtro = True
                        ' The dialog's status choices are copied back to the toolbar boxes, whose
                        ' own handlers then update EstEncomenda. The reload uses the shared
                        ' CondEncomenda rather than a value read from the dialog here.
                        CBEncDraft.Checked = FiltroEncomendas.EncPreparacao.Checked
                        CBEncPrep.Checked = FiltroEncomendas.EncPreparadas.Checked
                        CBEncEmitidas.Checked = FiltroEncomendas.EncEmitida.Checked
                        CBEncRecPar.Checked = FiltroEncomendas.EncRecPar.Checked
                        CBEncRecTot.Checked = FiltroEncomendas.EncRecTotal.Checked
                        CarregarEncomendas(CondEncomenda, True)
                    End If
                Case "Custos"
                    Select Case TipoCusto
                        Case "Documento"
                            If FiltroDocCusto.ShowDialog = DialogResult.OK Then
                                LBLVLimpar.Enabled = True
                                Filtro = True
                                ' The form's parameter lists are emptied and refilled with the
                                ' dialog's items rather than replaced, so the form keeps its own
                                ' list objects.
                                FDocCustoParam.Clear()
                                FDocCustoParam.AddRange(FiltroDocCusto.FDocCustoParam)
                                FDocCustoValor.Clear()
                                FDocCustoValor.AddRange(FiltroDocCusto.FDocCustoValor)
                                FDocCusto = FiltroDocCusto.FDocCusto
                                ' The condition starts from the login-based base returned by
                                ' FiltroLoginDocCusto(True), and the dialog's condition is then
                                ' appended.
                                CondiçãoDocCusto = FiltroLoginDocCusto(True)
                                ' Substring(5) drops five characters, the length of "WHERE". For a
                                ' dialog condition "WHERE A=1 " and a base already containing
                                ' WHERE, this appends "AND  A=1 " and then "OR (Gastos.StaDocCst =
                                ' 'N' AND  A=1 ) ". Without WHERE in the base, the whole dialog
                                ' condition is appended first.
                                If FiltroDocCusto.Condicao <> "" Then CondiçãoDocCusto += If(CondiçãoDocCusto.Contains("WHERE"), "AND " & FiltroDocCusto.Condicao.Substring(5), FiltroDocCusto.Condicao) + "OR (Gastos.StaDocCst = 'N' AND " & FiltroDocCusto.Condicao.Substring(5) & ") "
                                ' The print condition is built separately and uses {Table.Field}
                                ' references instead of SQL column names.
                                CondiçãoImpDocCusto += FiltroDocCusto.CondicaoImp.Trim + ") OR ({Gastos.StaDocCst} = 'N' " + FiltroDocCusto.CondicaoImp.Trim + ") "
                                CarregarDocumentosCusto(CondiçãoDocCusto, True)
                            End If
                        Case "Item"
                            With FiltroItemCusto
                                If .ShowDialog = DialogResult.OK Then
                                    LBLVLimpar.Enabled = True
                                    Filtro = True
                                    CarregarItensCusto(.Condição, True)
                                End If
                            End With
                    End Select
            End Select
        End If
    End Sub
    Private Sub LBLVLimpar_MouseUp(sender As Object, e As MouseEventArgs) Handles LBLVLimpar.MouseUp
        ' LimparFiltro and SaveListView run for every module before the module-specific reset. The
        ' Dashboard case has nothing further to clear.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            LimparFiltro()
            SaveListView()
            Select Case Modulo
                Case "Dashboard"
                Case "Parque"
                    ' For objects, StatusItem.Tag and CarregamentoObjectos go back to 0, the
                    ' conditions and parameter lists are emptied, and the child nodes under the
                    ' first TVObjectos node are removed. That root node must exist.
                    StatusItem.Tag = 0
                    CarregamentoObjectos = 0
                    CondiçãoObjecto = ""
                    CondiçãoImpObjecto = ""
                    FObjectoParam.Clear()
                    FObjectoValor.Clear()
                    FObjecto = ""
                    TVObjectos.Nodes(0).Nodes.Clear()
                    FiltroObjectos.LimparFiltro()
                Case "Trabalhos"
                    ' The work-order list is emptied and handed back to the ObjectListView so the
                    ' view shows no rows. The counter object is recreated and its display
                    ' refreshed.
                    LVOTS.Clear()
                    LVPrincipalOT.SetObjects(LVOTS)
                    CondAbrirOT = ""
                    CondiçãoImpOT = ""
                    PlanGrafico.CondAbrirOT = ""
                    FOTParam.Clear()
                    FOTValor.Clear()
                    FOT = ""
                    NroOTS = New ObsaRen.OTNumero
                    ActualizarNumeroOT()
                    ' After clearing, the filter dialog's status boxes are set from the toolbar
                    ' boxes, so the next filter starts from the statuses currently shown.
                    With FiltroTrabalhos
                        .LimparFiltro()
                        .OTProgramada.Checked = CBOTProgramada.Checked
                        .OTCurso.Checked = CBOTEmCurso.Checked
                        .OTExecutada.Checked = CBOTExecutada.Checked
                        .OTAprovada.Checked = CBOTAprovada.Checked
                        .OTTerminada.Checked = CBOTTerminada.Checked
                        .OTNaoRealizada.Checked = CBOTNaoRealizada.Checked
                        .OTEncerrada.Checked = CBOTEncerrada.Checked
                    End With
                    ' The work-order action items in both the toolbar menu and the list context
                    ' menu are hidden once the listing is cleared.
                    BFTrabalhosSep1.Visible = False
                    BFTrabalhosReprogramarMenuItem.Visible = False
                    BFTrabalhosEmitirMenuItem.Visible = False
                    BFTrabalhosTerminarMenuItem.Visible = False
                    BFTrabalhosEncerrarMenuItem.Visible = False
                    BFTrabalhosReverterMenuItem.Visible = False
                    CMLVTrabalhosSep7.Visible = False
                    CMLVTrabalhosReprogramarMenuItem.Visible = False
                    CMLVTrabalhosEmitirMenuItem.Visible = False
                    CMLVTrabalhosTerminarMenuItem.Visible = False
                    CMLVTrabalhosEncerrarMenuItem.Visible = False
                    CMLVTrabalhosReverterMenuItem.Visible = False
                Case "Materiais"
                    Select Case TipoMaterial
                        Case "Armazem"
                            CondiçãoMateriaisArmazem = ""
                            CondiçãoImpMateriaisArmazem = ""
                            FMateriaisArmazemParam.Clear()
                            FMateriaisArmazemValor.Clear()
                            FMateriaisArmazem = ""
                            FiltroMateriaisArmazem.LimparFiltro()
                        Case "MestreArtigos"
                            CondiçãoMateriaisMestreArtigos = ""
                            CondiçãoImpMateriaisMestreArtigos = ""
                            FMateriaisMestreArtigosParam.Clear()
                            FMateriaisMestreArtigosValor.Clear()
                            FMateriaisMestreArtigos = ""
                            FiltroMateriaisMestreArtigos.LimparFiltro()
                    End Select
                Case "Encomendas"
                    CondEncomenda = ""
                    CondImpEncomenda = ""
                    FEncomendaParam.Clear()
                    FEncomendaValor.Clear()
                    FEncomenda = ""
                    ' Orders follow the same pattern: the counter is recreated, the filter
                    ' dialog's status boxes are set from the toolbar, and the action items in both
                    ' menus are hidden.
                    NroEncomendas = New ObsaRen.EncomendasNumero
                    ActualizarNumeroEncomendas()
                    With FiltroEncomendas
                        .LimparFiltro()
                        .EncPreparacao.Checked = CBEncDraft.Checked
                        .EncPreparadas.Checked = CBEncPrep.Checked
                        .EncEmitida.Checked = CBEncEmitidas.Checked
                        .EncRecPar.Checked = CBEncRecPar.Checked
                        .EncRecTotal.Checked = CBEncRecTot.Checked
                    End With
                    BFEncomendasEmitirMenuItem.Visible = False
                    BFEncomendasReverterMenuItem.Visible = False
                    BFEncomendasAnularMenuItem.Visible = False
                    CMLVEncomendasSep5.Visible = False
                    CMLVEncomendasEmitirMenuItem.Visible = False
                    CMLVEncomendasReverterMenuItem.Visible = False
                    CMLVEncomendasAnularMenuItem.Visible = False
                Case "Custos"
                    Select Case TipoCusto
                        Case "Documento"
                            ' Each cost subtype clears only its own conditions, parameter lists
                            ' and filter dialog. The other subtype's filter is left as it was.
                            CondiçãoDocCusto = ""
                            CondiçãoImpDocCusto = ""
                            FDocCustoParam.Clear()
                            FDocCustoValor.Clear()
                            FDocCusto = ""
                            FiltroDocCusto.LimparFiltro()
                        Case "Item"
                            CondiçãoImpItemCusto = ""
                            FItemCustoParam.Clear()
                            FItemCustoValor.Clear()
                            FItemCusto = ""
                            FiltroItemCusto.LimparFiltro()
                    End Select
            End Select
        End If
    End Sub
#End Region

#Region "Eventos LBTV"
    Private Sub LBTVView_MouseEnter(sender As Object, e As EventArgs) Handles LBTVView.MouseEnter
        LBTVView.BackColor = Color.FromArgb(238, 240, 242)
    End Sub
    Private Sub LBTVView_MouseLeave(sender As Object, e As EventArgs) Handles LBTVView.MouseLeave
        LBTVView.BackColor = LBTVPrincipal.BackColor
    End Sub
    Private Sub LBTVView_MouseUp(sender As Object, e As MouseEventArgs) Handles LBTVView.MouseUp
        ' P is derived from LBTVPrincipal's location. The menu opens below the header, with its
        ' right edge shifted 60 px past the header's right edge. For P.X 100, header width 200 and
        ' menu width 150, x = 100 + 200 - 150 + 60 = 210 and y = P.Y plus the header height.
        ' Modules not listed show no menu.
        Dim P As Point = LBTVPrincipal.PointToScreen(LBTVPrincipal.Bounds.Location)
        Select Case Modulo
            Case "Parque" : CMTVParque.Show(P.X + LBTVPrincipal.Bounds.Width - CMTVParque.Bounds.Width + 60, P.Y + LBTVPrincipal.Bounds.Height)
            Case "Materiais" : CMTVMateriais.Show(P.X + LBTVPrincipal.Bounds.Width - CMTVMateriais.Bounds.Width + 60, P.Y + LBTVPrincipal.Bounds.Height)
            Case "Custos" : CMTVCustos.Show(P.X + LBTVPrincipal.Bounds.Width - CMTVCustos.Bounds.Width + 60, P.Y + LBTVPrincipal.Bounds.Height)
        End Select
    End Sub
#End Region 'Mouse para mostrar os menus ContextMenusStrip

#Region "Eventos LV"
    ''' <summary>
    ''' Draws a rounded border. Four straight lines stop 5 px short of each corner, and four
    ''' 90-degree arcs with a 10 px bounding box join them: 180 at the top left, 270 at the top
    ''' right, 0 at the bottom right, 90 at the bottom left.
    ''' </summary>
    Private Sub LVPanel_Paint(sender As Object, e As PaintEventArgs) Handles LVPanel.Paint
        Dim myPen As Pen = New Pen(Color.FromArgb(255, 129, 147, 161))
        Dim radius As Integer = 10
        ' The rectangle is one pixel smaller than the panel so the right and bottom lines fall
        ' inside the client area and stay visible. Width and height are read late-bound from
        ' sender.
        Dim rect As Rectangle = New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawLine(myPen, rect.X + 5, rect.Y, rect.X + rect.Width - 5, rect.Y)
        e.Graphics.DrawLine(myPen, rect.X + 5, rect.Y + rect.Height, rect.X + rect.Width - 5, rect.Y + rect.Height)
        e.Graphics.DrawLine(myPen, rect.X, rect.Y + 5, rect.X, rect.Y + rect.Height - 5)
        e.Graphics.DrawLine(myPen, rect.X + rect.Width, rect.Y + 5, rect.X + rect.Width, rect.Y + rect.Height - 5)
        e.Graphics.DrawArc(myPen, rect.X, rect.Y, radius, radius, 180, 90)
        e.Graphics.DrawArc(myPen, rect.X + (rect.Width - radius), rect.Y, radius, radius, 270, 90)
        e.Graphics.DrawArc(myPen, rect.X + (rect.Width - radius), rect.Y + (rect.Height - radius), radius, radius, 0, 90)
        e.Graphics.DrawArc(myPen, rect.X, rect.Y + (rect.Height - radius), radius, radius, 90, 90)
        ' The pen is created on every paint and disposed here, so repeated repaints do not keep
        ' graphics handles alive.
        myPen.Dispose()
    End Sub
#End Region 'Paint do ListView

End Class
