' Runs the PedidosMan form's lifecycle, its background refresh and its listing context menus.
' Closing or pressing Escape calls CancelarPedidosMan and hides the form, and resizing writes the
' window state and size into PedidosManReg, then stores it back through Propriedades. A
' BackgroundWorker reloads Pedidos, then moves to the UI thread to refill LVPedidos, reselect the
' notified request and rewrite the count labels, with TPedidosMan stopped for the whole run. Menu
' handlers keep paired menu items and FConjuntoPedidos checkboxes matched, save display choices to
' PedidosManReg, and reload through CarregarPedidos only when VerificarCondPedidos returns True.
Imports System.ComponentModel
Imports Mww5G.Funcoes
Imports Mww5G.Principal
Imports ObsaRen

Partial Public Class PedidosMan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Closing by the user is cancelled and the form is only hidden, so the same instance keeps its filters,
    ''' grouping and columns and can be shown again. Without e.Cancel the form would be disposed.
    ''' </summary>
    Private Sub PedidosMan_FormClosing(sender As Object, e As FormClosingEventArgs) _
        Handles Me.FormClosing
        ' CancelarPedidosMan runs for every close reason, before the check, so it also runs when
        ' the application or Windows ends the form and closing goes ahead.
        CancelarPedidosMan()
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
    
    ''' <summary>
    ''' Escape repeats the user-close path but calls Hide directly, so FormClosing is not raised and
    ''' CancelarPedidosMan runs only once.
    ''' </summary>
    Private Sub PedidosMan_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            CancelarPedidosMan()
            Me.Hide()
        End If
    End Sub
    
    Private Sub PedidosMan_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Columns are re-fitted on every size change, including the steps of a drag, before the
        ' window state is checked.
        RedimListView(LVPedidos)
        ' EstadoJanela is written and saved only when the state actually changes. For example,
        ' maximizing sets it to True and saves once, and later resizes while still maximized save
        ' nothing. A minimized window matches neither branch, so the stored flag keeps its last
        ' value.
        If WindowState = FormWindowState.Maximized And Not PedidosManReg.EstadoJanela Then
            PedidosManReg.EstadoJanela = True
            Propriedades.PedidosManReg = PedidosManReg
        ElseIf WindowState = FormWindowState.Normal And PedidosManReg.EstadoJanela Then
            PedidosManReg.EstadoJanela = False
            Propriedades.PedidosManReg = PedidosManReg
        End If
    End Sub
    
    Private Sub PedidosMan_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        ' Only the restored size is kept, so a maximized or minimized window never overwrites the
        ' saved bounds. Comprimento receives Width and Largura receives Height, and whatever reads
        ' them back must use the same pairing.
        If WindowState = FormWindowState.Normal Then
            PedidosManReg.Comprimento = Width
            PedidosManReg.Largura = Height
            Propriedades.PedidosManReg = PedidosManReg
        End If
    End Sub
    
    Private Sub BWPedidosMan_DoWork(sender As Object, e As DoWorkEventArgs) Handles BWPedidosMan.DoWork
        ' The row count before the reload decides below whether the list is only rebuilt or given
        ' a new object collection.
        Dim oldCount As Integer = Pedidos.Count
        ' Stop the timer before reloading so another tick cannot start a second load while this
        ' one runs; the matching Start is in RunWorkerCompleted. The timer belongs to the UI thread.
        Invoke(Sub() TPedidosMan.Stop())
        ' The load runs on the worker thread. Everything that touches controls is wrapped in the
        ' Invoke below, which blocks the worker until the UI work finishes, so RunWorkerCompleted
        ' comes after the labels are updated.
        CarregarPedidosBD()
    
        Me.Invoke(New MethodInvoker(Sub()
        With LVPedidos
            ' With an unchanged row count, BuildList rebuilds from the objects the list already
            ' holds. Any other count hands the reloaded Pedidos over through SetObjects. For
            ' example, 10 rows before and 12 after takes the SetObjects path.
            If Pedidos.Count = oldCount Then
                .BuildList()
            Else
                .SetObjects(Pedidos)
            End If
        
            ' Rows are grouped by NroPedido, so several rows of one request count once. Rows
            ' numbered 5, 5 and 7 give a total of 2. A non-zero group count is the same as Pedidos
            ' having at least one row.
            If Pedidos.GroupBy(Function(X) X.NroPedido).Count() <> 0 Then
                If Not String.IsNullOrEmpty(NovoPedNotifier) Then
                    ' NovoPedNotifier holds a request number as text. The first row carrying that
                    ' number is selected and scrolled into view, and if no row matches, the
                    ' current selection is left alone.
                    Dim cPP = Pedidos.FirstOrDefault(Function(X) X.NroPedido = CInt(NovoPedNotifier))
                    If cPP IsNot Nothing Then
                        .SelectedObject = cPP
                        .EnsureModelVisible(cPP)
                    End If
                End If
                SLTotalPedidos.Text = Pedidos.GroupBy(Function(X) X.NroPedido).Count() & " " & LoadString("F1645")
            Else
                ' An empty list clears the total instead of showing zero.
                SLTotalPedidos.Text = ""
            End If
        
            ' The new-requests counter stays blank when TotPedidos reports none.
            SLNovosPedidos.Text = If(TotPedidos.NovosPedidos <> 0, TotPedidos.NovosPedidos & " " & LoadString("F1675"), "")
            .Focus()
            .Select()
        End With
        
        ' Columns are re-fitted after the data changes only when LVColWidth is set.
        If LVColWidth Then RedimListView(LVPedidos)
        
        ' Each status label is its resource caption plus the count in parentheses only when the
        ' count is non-zero. Three pending gives "caption (3)", and zero gives the caption alone.
        LBPendente.Text = LoadString("F1668") & If(TotPedidos.NroPendentes <> 0, " (" & TotPedidos.NroPendentes & ")", "")
        LBOrcamento.Text = LoadString("F2215") & If(TotPedidos.NroOrcamentados <> 0, " (" & TotPedidos.NroOrcamentados & ")", "")
        ' The three approved labels share the F1669 caption, joined by " - " to a second resource
        ' string that tells them apart, and each shows its own TotPedidos count.
        LBAprovadoDentroPrazo.Text = LoadString("F1669") & " - " & LoadString("F1707") & If(TotPedidos.NroAprovadosDentroPrazo <> 0, " (" & TotPedidos.NroAprovadosDentroPrazo & ")", "")
        LBAprovadoTerminarPrazo.Text = LoadString("F1669") & " - " & LoadString("F1708") & If(TotPedidos.NroAprovadosTerminarPrazo <> 0, " (" & TotPedidos.NroAprovadosTerminarPrazo & ")", "")
        LBAprovadoForaPrazo.Text = LoadString("F1669") & " - " & LoadString("F1709") & If(TotPedidos.NroAprovadosForaPrazo <> 0, " (" & TotPedidos.NroAprovadosForaPrazo & ")", "")
        LBRejeitado.Text = LoadString("F1670") & If(TotPedidos.NroRejeitados <> 0, " (" & TotPedidos.NroRejeitados & ")", "")
        LBEmAtendimento.Text = LoadString("F1671") & If(TotPedidos.NroAtendimento <> 0, " (" & TotPedidos.NroAtendimento & ")", "")
        LBAtendido.Text = LoadString("F1672") & If(TotPedidos.NroAtendidos <> 0, " (" & TotPedidos.NroAtendidos & ")", "")
        LBConcluido.Text = LoadString("F1673") & If(TotPedidos.NroConcluidos <> 0, " (" & TotPedidos.NroConcluidos & ")", "")
        End Sub))
        
    End Sub
    
    ''' <summary>
    ''' RunWorkerCompleted is raised even when DoWork throws, so the timer is restarted after a
    ''' failed load too. This is the only place it starts again after the Stop in DoWork.
    ''' </summary>
    Private Sub BWPedidosMan_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BWPedidosMan.RunWorkerCompleted
        TPedidosMan.Start()
    End Sub
    
#Region "Drop Down -> LVPedidos"
    
    Private Sub CMListagem_Opening(sender As Object, e As CancelEventArgs) Handles CMListagem.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        ' NoRato is a Static local, so it keeps its value between calls and marks that the outer
        ' call is still inside Show.
        If NoRato Then Exit Sub
        NoRato = True
        ' The menu is placed at the cursor, using MousePosition screen coordinates, rather than
        ' where the control would put it by default.
        CMListagem.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub
    
    Private Sub CMListagemAbrir_Click(sender As Object, e As EventArgs) Handles CMListagemAbrir.Click
        AbrirPedido()
    End Sub
    
    Private Sub CMListagemAgruparDataPedido_Click(sender As Object, e As EventArgs) Handles CMAgruparDataPedido.Click, CMListagemAgruparDataPedido.Click
        ' Each grouping handler serves two menu items but tests only the CMListagem item's check
        ' mark. Clicking the grouping that is already checked does nothing, so both menus' marks
        ' must stay matched for the second menu to behave the same way.
        If CMListagemAgruparDataPedido.Checked = False Then ActualizarAgrupamentoPedidos(ObsaRen.PedidosManReg.Grupo.DataPedido)
    End Sub
    
    Private Sub CMListagemAgruparEntidade_Click(sender As Object, e As EventArgs) Handles CMAgruparEntidade.Click, CMListagemAgruparEntidade.Click
        If CMListagemAgruparEntidade.Checked = False Then ActualizarAgrupamentoPedidos(ObsaRen.PedidosManReg.Grupo.Entidade)
    End Sub
    
    Private Sub CMListagemAgruparEstado_Click(sender As Object, e As EventArgs) Handles CMAgruparEstado.Click, CMListagemAgruparEstado.Click
        If CMListagemAgruparEstado.Checked = False Then ActualizarAgrupamentoPedidos(ObsaRen.PedidosManReg.Grupo.EstadoPedido)
    End Sub
    
    Private Sub CMListagemAgruparFuncao_Click(sender As Object, e As EventArgs) Handles CMListagemAgruparFuncao.Click, CMAgruparFuncao.Click
        If CMListagemAgruparFuncao.Checked = False Then ActualizarAgrupamentoPedidos(ObsaRen.PedidosManReg.Grupo.Funcao)
    End Sub
    
    Private Sub CMListagemAgruparFuncionario_Click(sender As Object, e As EventArgs) Handles CMAgruparFuncionario.Click, CMListagemAgruparFuncionario.Click
        If CMListagemAgruparFuncionario.Checked = False Then ActualizarAgrupamentoPedidos(ObsaRen.PedidosManReg.Grupo.Funcionario)
    End Sub
    
    Private Sub CMListagemAgruparGrauUrgencia_Click(sender As Object, e As EventArgs) Handles CMAgruparGrauUrgencia.Click, CMListagemAgruparGrauUrgencia.Click
        If CMListagemAgruparGrauUrgencia.Checked = False Then ActualizarAgrupamentoPedidos(ObsaRen.PedidosManReg.Grupo.GrauUrgencia)
    End Sub
    
    Private Sub CMListagemAgruparInterventor_Click(sender As Object, e As EventArgs) Handles CMAgruparInterventor.Click, CMListagemAgruparInterventor.Click
        If CMListagemAgruparInterventor.Checked = False Then ActualizarAgrupamentoPedidos(ObsaRen.PedidosManReg.Grupo.Interventor)
    End Sub
    
    Private Sub CMListagemAgruparNenhum_Click(sender As Object, e As EventArgs) Handles CMAgruparNenhum.Click, CMListagemAgruparNenhum.Click
        If CMListagemAgruparNenhum.Checked = False Then ActualizarAgrupamentoPedidos(ObsaRen.PedidosManReg.Grupo.Nenhum)
    End Sub
    
    Private Sub CMListagemAgruparObjecto_Click(sender As Object, e As EventArgs) Handles CMAgruparObjecto.Click, CMListagemAgruparObjecto.Click
        If CMListagemAgruparObjecto.Checked = False Then ActualizarAgrupamentoPedidos(ObsaRen.PedidosManReg.Grupo.Objecto)
    End Sub
    
    Private Sub CMListagemAgruparObjectoCriticidade_Click(sender As Object, e As EventArgs) Handles CMAgruparObjectoCriticidade.Click, CMListagemAgruparObjectoCriticidade.Click
        If CMListagemAgruparObjectoCriticidade.Checked = False Then ActualizarAgrupamentoPedidos(ObsaRen.PedidosManReg.Grupo.ObjectoCriticidade)
    End Sub
    
    Private Sub CMListagemAgruparOT_Click(sender As Object, e As EventArgs) Handles CMAgruparOT.Click, CMListagemAgruparOT.Click
        If CMListagemAgruparOT.Checked = False Then ActualizarAgrupamentoPedidos(ObsaRen.PedidosManReg.Grupo.OT)
    End Sub
    
    Private Sub CMListagemAgruparOTResponsavel_Click(sender As Object, e As EventArgs) Handles CMAgruparOTResponsavel.Click, CMListagemAgruparOTResponsavel.Click
        If CMListagemAgruparOTResponsavel.Checked = False Then ActualizarAgrupamentoPedidos(ObsaRen.PedidosManReg.Grupo.OTResponsavel)
    End Sub
    
    Private Sub CMListagemAgruparPedido_Click(sender As Object, e As EventArgs) Handles CMAgruparPedido.Click, CMListagemAgruparPedido.Click
        If CMListagemAgruparPedido.Checked = False Then ActualizarAgrupamentoPedidos(ObsaRen.PedidosManReg.Grupo.Pedido)
    End Sub
    
    Private Sub CMListagemConjunto_Click(sender As Object, e As EventArgs) Handles CMListagemConjunto.Click
        CarregarConjunto()
    End Sub
    
    Private Sub CMListagemExcluir_Click(sender As Object, e As EventArgs) Handles CMListagemExcluir.Click
        ' Deletion runs only when VerificarAcesso returns True for the current Utilizador and the
        ' code MAN022.
        If VerificarAcesso(Utilizador, "MAN022", True) Then ExcluirPedido()
    End Sub
    
    Private Sub CMListagemImprimir_Click(sender As Object, e As EventArgs) Handles CMListagemImprimir.Click
        ImprimirPedidos()
    End Sub
    
    Private Sub CMListagemLimpar_Click(sender As Object, e As EventArgs) Handles CMListagemLimpar.Click
        ' The filters are cleared first, so the reload check sees the cleared state.
        LimparFiltro()
        If VerificarCondPedidos(True) Then CarregarPedidos()
    End Sub
    
    Private Sub CMListagemLogPT_Click(sender As Object, e As EventArgs) Handles CMListagemLogPT.Click
        LogPedido()
    End Sub
    
    Private Sub CMListagemPedidosAprovados_Click(sender As Object, e As EventArgs) Handles CMListagemPedidosAprovados.Click, CMPedidosManAprovados.Click
        ' Each status filter flips the CMListagem item, then copies its state to the twin menu
        ' item and to the matching FConjuntoPedidos checkbox, so a click from either menu gives
        ' the same result. Any filter change enables both Limpar controls. Filter changes pass
        ' True to VerificarCondPedidos, while the display options further down pass False.
        CMListagemPedidosAprovados.Checked = Not CMListagemPedidosAprovados.Checked
        CMPedidosManAprovados.Checked = CMListagemPedidosAprovados.Checked
        FConjuntoPedidos.CBAprovado.Checked = CMListagemPedidosAprovados.Checked
        LBLimpar.Enabled = True
        CMListagemLimpar.Enabled = True
        If VerificarCondPedidos(True) Then CarregarPedidos()
    End Sub
    
    Private Sub CMListagemPedidosAtendidos_Click(sender As Object, e As EventArgs) Handles CMListagemPedidosAtendidos.Click, CMPedidosManAtendidos.Click
        CMListagemPedidosAtendidos.Checked = Not CMListagemPedidosAtendidos.Checked
        CMPedidosManAtendidos.Checked = CMListagemPedidosAtendidos.Checked
        FConjuntoPedidos.CBAtendido.Checked = CMListagemPedidosAtendidos.Checked
        LBLimpar.Enabled = True
        CMListagemLimpar.Enabled = True
        If VerificarCondPedidos(True) Then CarregarPedidos()
    End Sub
    
    Private Sub CMListagemPedidosAtendimento_Click(sender As Object, e As EventArgs) Handles CMListagemPedidosAtendimento.Click, CMPedidosManAtendimento.Click
        CMListagemPedidosAtendimento.Checked = Not CMListagemPedidosAtendimento.Checked
        CMPedidosManAtendimento.Checked = CMListagemPedidosAtendimento.Checked
        FConjuntoPedidos.CBEmAtendimento.Checked = CMListagemPedidosAtendimento.Checked
        LBLimpar.Enabled = True
        CMListagemLimpar.Enabled = True
        If VerificarCondPedidos(True) Then CarregarPedidos()
    End Sub
    
    Private Sub CMListagemPedidosComOrc_Click(sender As Object, e As EventArgs) Handles CMListagemPedidosComOrc.Click, CMPedidosManComOrc.Click
        If CMListagemPedidosComOrc.Checked = False Then
            CMListagemPedidosTodos.Checked = False
            CMPedidosManTodos.Checked = False
            CMListagemPedidosComOrc.Checked = True
            CMPedidosManComOrc.Checked = True
            FConjuntoPedidos.CBPedConOrc.Checked = True
            CMListagemPedidosSemOrc.Checked = False
            CMPedidosManSemOrc.Checked = False
            FConjuntoPedidos.CBPedSemOrc.Checked = False
            LBLimpar.Enabled = True
            CMListagemLimpar.Enabled = True
            If VerificarCondPedidos(True) Then CarregarPedidos()
        End If
    End Sub
    
    Private Sub CMListagemPedidosConcluidos_Click(sender As Object, e As EventArgs) Handles CMListagemPedidosConcluidos.Click, CMPedidosManConcluidos.Click
        CMListagemPedidosConcluidos.Checked = Not CMListagemPedidosConcluidos.Checked
        CMPedidosManConcluidos.Checked = CMListagemPedidosConcluidos.Checked
        FConjuntoPedidos.CBConcluído.Checked = CMListagemPedidosConcluidos.Checked
        LBLimpar.Enabled = True
        CMListagemLimpar.Enabled = True
        If VerificarCondPedidos(True) Then CarregarPedidos()
    End Sub
    
    Private Sub CMListagemPedidosOrcamentados_Click(sender As Object, e As EventArgs) Handles CMListagemPedidosOrcamentados.Click, CMPedidosManOrcamentados.Click
        CMListagemPedidosOrcamentados.Checked = Not CMListagemPedidosOrcamentados.Checked
        CMPedidosManOrcamentados.Checked = CMListagemPedidosOrcamentados.Checked
        FConjuntoPedidos.CBOrcamentado.Checked = CMListagemPedidosOrcamentados.Checked
        LBLimpar.Enabled = True
        CMListagemLimpar.Enabled = True
        If VerificarCondPedidos(True) Then CarregarPedidos()
    End Sub
    
    Private Sub CMListagemPedidosPendentes_Click(sender As Object, e As EventArgs) Handles CMListagemPedidosPendentes.Click, CMPedidosManPendentes.Click
        CMListagemPedidosPendentes.Checked = Not CMListagemPedidosPendentes.Checked
        CMPedidosManPendentes.Checked = CMListagemPedidosPendentes.Checked
        FConjuntoPedidos.CBPendente.Checked = CMListagemPedidosPendentes.Checked
        LBLimpar.Enabled = True
        CMListagemLimpar.Enabled = True
        If VerificarCondPedidos(True) Then CarregarPedidos()
    End Sub
    
    Private Sub CMListagemPedidosRejeitados_Click(sender As Object, e As EventArgs) Handles CMListagemPedidosRejeitados.Click, CMPedidosManRejeitados.Click
        CMListagemPedidosRejeitados.Checked = Not CMListagemPedidosRejeitados.Checked
        CMPedidosManRejeitados.Checked = CMListagemPedidosRejeitados.Checked
        FConjuntoPedidos.CBRejeitado.Checked = CMListagemPedidosRejeitados.Checked
        LBLimpar.Enabled = True
        CMListagemLimpar.Enabled = True
        If VerificarCondPedidos(True) Then CarregarPedidos()
    End Sub
    
    Private Sub CMListagemPedidosSemOrc_Click(sender As Object, e As EventArgs) Handles CMListagemPedidosSemOrc.Click, CMPedidosManSemOrc.Click
        ' This mirrors ComOrc. SemOrc becomes the only checked item of the three, and CBPedSemOrc
        ' is the only set-form checkbox left on.
        If CMListagemPedidosSemOrc.Checked = False Then
            CMListagemPedidosTodos.Checked = False
            CMPedidosManTodos.Checked = False
            CMListagemPedidosComOrc.Checked = False
            CMPedidosManComOrc.Checked = False
            FConjuntoPedidos.CBPedConOrc.Checked = False
            CMListagemPedidosSemOrc.Checked = True
            CMPedidosManSemOrc.Checked = True
            FConjuntoPedidos.CBPedSemOrc.Checked = True
            LBLimpar.Enabled = True
            CMListagemLimpar.Enabled = True
            If VerificarCondPedidos(True) Then CarregarPedidos()
        End If
    End Sub
    
    Private Sub CMListagemPedidosTodos_Click(sender As Object, e As EventArgs) Handles CMListagemPedidosTodos.Click, CMPedidosManTodos.Click
        If CMListagemPedidosTodos.Checked = False Then
            CMListagemPedidosTodos.Checked = True
            CMPedidosManTodos.Checked = True
            CMListagemPedidosComOrc.Checked = False
            CMPedidosManComOrc.Checked = False
            FConjuntoPedidos.CBPedConOrc.Checked = False
            CMListagemPedidosSemOrc.Checked = False
            CMPedidosManSemOrc.Checked = False
            FConjuntoPedidos.CBPedSemOrc.Checked = False
            LBLimpar.Enabled = True
            CMListagemLimpar.Enabled = True
            If VerificarCondPedidos(True) Then CarregarPedidos()
        End If
    End Sub
    
    Private Sub CMListagemVerDataConclusao_Click(sender As Object, e As EventArgs) Handles CMListagemVerDataConclusao.Click, CMVerDataConclusao.Click
        ' Unlike the status filters, each of the two items inverts its own mark, so the pair stays
        ' matched only while both start equal. The saved value is taken from CMVerDataConclusao.
        CMListagemVerDataConclusao.Checked = Not CMListagemVerDataConclusao.Checked
        CMVerDataConclusao.Checked = Not CMVerDataConclusao.Checked
        PedidosManReg.DataConclusao = CMVerDataConclusao.Checked
        Propriedades.PedidosManReg = PedidosManReg
        If VerificarCondPedidos(False) Then CarregarPedidos()
    End Sub
    
    Private Sub CMListagemVerEntidade_Click(sender As Object, e As EventArgs) Handles CMVerEntidade.Click, CMListagemVerEntidade.Click
        ' The entity column is switched as a whole. Turning it on enables the three format options
        ' in both menus and defaults to code with designation. Turning it off unchecks and
        ' disables them and stores Nenhum.
        CMListagemVerEntidade.Checked = Not CMListagemVerEntidade.Checked
        CMVerEntidade.Checked = Not CMVerEntidade.Checked
        If CMListagemVerEntidade.Checked Then
            CMListagemVerEntidadeCod.Checked = False
            CMListagemVerEntidadeCod.Enabled = True
            CMListagemVerEntidadeDsc.Checked = False
            CMListagemVerEntidadeDsc.Enabled = True
            CMListagemVerEntidadeCodDsc.Checked = True
            CMListagemVerEntidadeCodDsc.Enabled = True
            CMVerEntidadeCod.Checked = False
            CMVerEntidadeCod.Enabled = True
            CMVerEntidadeDsc.Checked = False
            CMVerEntidadeDsc.Enabled = True
            CMVerEntidadeCodDsc.Checked = True
            CMVerEntidadeCodDsc.Enabled = True
            PedidosManReg.Entidade = ObsaRen.PedidosManReg.Campo.CodigoDesignacao
        Else
            CMListagemVerEntidadeCod.Checked = False
            CMListagemVerEntidadeCod.Enabled = False
            CMListagemVerEntidadeDsc.Checked = False
            CMListagemVerEntidadeDsc.Enabled = False
            CMListagemVerEntidadeCodDsc.Checked = False
            CMListagemVerEntidadeCodDsc.Enabled = False
            CMVerEntidadeCod.Checked = False
            CMVerEntidadeCod.Enabled = False
            CMVerEntidadeDsc.Checked = False
            CMVerEntidadeDsc.Enabled = False
            CMVerEntidadeCodDsc.Checked = False
            CMVerEntidadeCodDsc.Enabled = False
            PedidosManReg.Entidade = ObsaRen.PedidosManReg.Campo.Nenhum
            ' When the list was grouped by entity, hiding the entity falls back to date grouping,
            ' newest first, so the list is not left grouped by a field that is no longer shown.
            ' FirstOrDefault gives Nothing if no column has the DatPedido aspect, and
            ' RebuildColumns applies the new grouping and sort.
            If PedidosManReg.GrupoPed = ObsaRen.PedidosManReg.Grupo.Entidade Then
                PedidosManReg.GrupoPed = ObsaRen.PedidosManReg.Grupo.DataPedido
                LVPedidos.ShowGroups = True
                LVPedidos.AlwaysGroupByColumn = (LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido"))
                LVPedidos.PrimarySortColumn = (LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido"))
                LVPedidos.PrimarySortOrder = SortOrder.Descending
                LVPedidos.RebuildColumns()
            End If
        End If
        ' The registry object is saved once for both branches, after any change to the grouping.
        Propriedades.PedidosManReg = PedidosManReg
        If VerificarCondPedidos(False) Then CarregarPedidos()
    End Sub
    
    Private Sub CMListagemVerEntidadeCod_Click(sender As Object, e As EventArgs) Handles CMVerEntidadeCod.Click, CMListagemVerEntidadeCod.Click
        ' Code, designation and code with designation form an exclusive choice across both menus.
        ' Clicking the one already checked is ignored, so no save or reload happens.
        If CMListagemVerEntidadeCod.Checked = False Then
            CMListagemVerEntidadeCod.Checked = True
            CMListagemVerEntidadeDsc.Checked = False
            CMListagemVerEntidadeCodDsc.Checked = False
            CMVerEntidadeCod.Checked = True
            CMVerEntidadeDsc.Checked = False
            CMVerEntidadeCodDsc.Checked = False
            PedidosManReg.Entidade = ObsaRen.PedidosManReg.Campo.Codigo
            Propriedades.PedidosManReg = PedidosManReg
            If VerificarCondPedidos(False) Then CarregarPedidos()
        End If
    End Sub
    
    Private Sub CMListagemVerEntidadeCodDsc_Click(sender As Object, e As EventArgs) Handles CMVerEntidadeCodDsc.Click, CMListagemVerEntidadeCodDsc.Click
        If CMListagemVerEntidadeCodDsc.Checked = False Then
            CMListagemVerEntidadeCod.Checked = False
            CMListagemVerEntidadeDsc.Checked = False
            CMListagemVerEntidadeCodDsc.Checked = True
            CMVerEntidadeCod.Checked = False
            CMVerEntidadeDsc.Checked = False
            CMVerEntidadeCodDsc.Checked = True
            PedidosManReg.Entidade = ObsaRen.PedidosManReg.Campo.CodigoDesignacao
            Propriedades.PedidosManReg = PedidosManReg
            If VerificarCondPedidos(False) Then CarregarPedidos()
        End If
    End Sub
    
    Private Sub CMListagemVerEntidadeDsc_Click(sender As Object, e As EventArgs) Handles CMListagemVerEntidadeDsc.Click, CMVerEntidadeDsc.Click
        If CMListagemVerEntidadeDsc.Checked = False Then
            CMListagemVerEntidadeCod.Checked = False
            CMListagemVerEntidadeDsc.Checked = True
            CMListagemVerEntidadeCodDsc.Checked = False
            CMVerEntidadeCod.Checked = False
            CMVerEntidadeDsc.Checked = True
            CMVerEntidadeCodDsc.Checked = False
            PedidosManReg.Entidade = ObsaRen.PedidosManReg.Campo.Designacao
            Propriedades.PedidosManReg = PedidosManReg
            If VerificarCondPedidos(False) Then CarregarPedidos()
        End If
    End Sub
    
    Private Sub CMListagemVerEstadoPedido_Click(sender As Object, e As EventArgs) Handles CMListagemVerEstadoPedido.Click, CMVerEstadoPedido.Click
        CMListagemVerEstadoPedido.Checked = Not CMListagemVerEstadoPedido.Checked
        CMVerEstadoPedido.Checked = Not CMVerEstadoPedido.Checked
        ' The saved flag follows the CMListagem item after both items have been inverted.
        PedidosManReg.EstadoPedido = CMListagemVerEstadoPedido.Checked
        Propriedades.PedidosManReg = PedidosManReg
        ' Hiding the state column while grouping by state falls back to descending date grouping,
        ' the same way the entity option does. Propriedades is saved a second time so the changed
        ' GrupoPed is stored too.
        If Not CMListagemVerEstadoPedido.Checked And PedidosManReg.GrupoPed = ObsaRen.PedidosManReg.Grupo.EstadoPedido Then
            PedidosManReg.GrupoPed = ObsaRen.PedidosManReg.Grupo.DataPedido
            LVPedidos.ShowGroups = True
            LVPedidos.AlwaysGroupByColumn = (LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido"))
            LVPedidos.PrimarySortColumn = (LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido"))
            LVPedidos.PrimarySortOrder = SortOrder.Descending
            LVPedidos.RebuildColumns()
            Propriedades.PedidosManReg = PedidosManReg
        End If
        If VerificarCondPedidos(False) Then CarregarPedidos()
    End Sub
    
#End Region
    
End Class
