' Loads request records into an ObjectListView and keeps the filter menus, legend labels and
' status bar in step with them. CarregarConjunto takes filter choices from a dialog, mirrors each
' one onto two parallel menus (CMPedidosMan… and CMListagemPedidos…) and the legend labels, then
' reloads through CarregarPedidos. Both methods first stop the background worker through
' CancelarPedidosMan and stop the TPedidosMan timer. CarregarPedidos reads the shared Pedidos list
' and the TotPedidos counters right after CarregarPedidosBD returns, binds the list, and restarts
' the timer as its last step.
Imports BrightIdeasSoftware
Imports ObsaRen

Partial Public Class PedidosMan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by every instance of the form and bound directly as the list view's source. Several
    ''' rows can carry the same NroPedido, which is why counts below group by that number.
    ''' </summary>
    Public Shared Pedidos As New List(Of PedidosManObjListView)

    ''' <summary>
    ''' Returns only once the worker is no longer busy, so callers can rebuild the list without the
    ''' worker still running.
    ''' </summary>
    Public Sub CancelarPedidosMan()
        If BWPedidosMan.IsBusy Then
            BWPedidosMan.CancelAsync()
            ' DoEvents keeps the message loop running. A BackgroundWorker clears IsBusy on the UI
            ' thread when it completes, so without pumping messages here this loop would never
            ' end.
            Do While BWPedidosMan.IsBusy
                Me.Cursor = Cursors.WaitCursor : Application.DoEvents()
            Loop
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Public Sub CarregarConjunto()

        CancelarPedidosMan()
        TPedidosMan.Stop()
        ' Stays True for the whole dialog and reload, and is reset only after CarregarPedidos has
        ' returned.
        Conjunto = True

        With FConjuntoPedidos
            If .ShowDialog = DialogResult.OK Then
                If Not .CBPedConOrc.Checked = .CBPedSemOrc.Checked Then
                    CMPedidosManTodos.Checked = False : CMListagemPedidosTodos.Checked = False
                    CMPedidosManComOrc.Checked = .CBPedConOrc.Checked : CMListagemPedidosComOrc.Checked = .CBPedConOrc.Checked
                    CMPedidosManSemOrc.Checked = .CBPedSemOrc.Checked : CMListagemPedidosSemOrc.Checked = .CBPedSemOrc.Checked
                Else
                    CMPedidosManTodos.Checked = True : CMListagemPedidosTodos.Checked = True
                    CMPedidosManComOrc.Checked = False : CMListagemPedidosComOrc.Checked = False
                    CMPedidosManSemOrc.Checked = False : CMListagemPedidosSemOrc.Checked = False
                End If
                ' At least one status ticked means each status is copied as chosen. With none
                ' ticked, the Else branch turns every status on, so an empty selection shows all
                ' statuses rather than none.
                If .CBPendente.Checked Or .CBOrcamentado.Checked Or .CBAprovado.Checked Or .CBRejeitado.Checked Or .CBEmAtendimento.Checked Or .CBAtendido.Checked Or .CBConcluído.Checked Then
                    CMPedidosManPendentes.Checked = .CBPendente.Checked : CMListagemPedidosPendentes.Checked = .CBPendente.Checked
                    LBPendente.Enabled = .CBPendente.Checked

                    CMPedidosManOrcamentados.Checked = .CBOrcamentado.Checked : CMListagemPedidosOrcamentados.Checked = .CBOrcamentado.Checked
                    LBOrcamento.Enabled = .CBOrcamentado.Checked

                    CMPedidosManAprovados.Checked = .CBAprovado.Checked : CMListagemPedidosAprovados.Checked = .CBAprovado.Checked
                    LBAprovadoDentroPrazo.Enabled = .CBAprovado.Checked
                    ' The approved status drives all three deadline legends (within, ending and
                    ' past deadline) together.
                    LBAprovadoTerminarPrazo.Enabled = .CBAprovado.Checked
                    LBAprovadoForaPrazo.Enabled = .CBAprovado.Checked

                    CMPedidosManRejeitados.Checked = .CBRejeitado.Checked : CMListagemPedidosRejeitados.Checked = .CBRejeitado.Checked
                    LBRejeitado.Enabled = .CBRejeitado.Checked

                    CMPedidosManAtendimento.Checked = .CBEmAtendimento.Checked : CMListagemPedidosAtendimento.Checked = .CBEmAtendimento.Checked
                    LBEmAtendimento.Enabled = .CBEmAtendimento.Checked

                    CMPedidosManAtendidos.Checked = .CBAtendido.Checked : CMListagemPedidosAtendidos.Checked = .CBAtendido.Checked
                    LBAtendido.Enabled = .CBAtendido.Checked

                    CMPedidosManConcluidos.Checked = .CBConcluído.Checked : CMListagemPedidosConcluidos.Checked = .CBConcluído.Checked
                    LBConcluido.Enabled = .CBConcluído.Checked
                Else
                    CMPedidosManPendentes.Checked = True : CMListagemPedidosPendentes.Checked = True
                    LBPendente.Enabled = True

                    CMPedidosManOrcamentados.Checked = True : CMListagemPedidosOrcamentados.Checked = True
                    LBOrcamento.Enabled = True

                    CMPedidosManAprovados.Checked = True : CMListagemPedidosAprovados.Checked = True
                    LBAprovadoDentroPrazo.Enabled = True
                    LBAprovadoTerminarPrazo.Enabled = True
                    LBAprovadoForaPrazo.Enabled = True
                    CMPedidosManRejeitados.Checked = True : CMListagemPedidosRejeitados.Checked = True
                    LBRejeitado.Enabled = True
                    CMPedidosManAtendimento.Checked = True : CMListagemPedidosAtendimento.Checked = True
                    LBEmAtendimento.Enabled = True
                    CMPedidosManAtendidos.Checked = True : CMListagemPedidosAtendidos.Checked = True
                    LBAtendido.Enabled = True
                    CMPedidosManConcluidos.Checked = True : CMListagemPedidosConcluidos.Checked = True
                    LBConcluido.Enabled = True
                End If
                ' After filters are applied, the clear option becomes available from both the
                ' label and the menu.
                LBLimpar.Enabled = True
                CMListagemLimpar.Enabled = True
                CarregarPedidos()
            Else
                ' On cancel nothing is reloaded, so the timer is restarted here. On OK,
                ' CarregarPedidos restarts it at its end.
                TPedidosMan.Start()
            End If
        End With
        Conjunto = False

    End Sub

    Public Sub CarregarPedidos()

        CancelarPedidosMan()
        TPedidosMan.Stop()

        ' Clears the status texts and repaints before the load, which may take a while.
        SLTotalPedidos.Text = "" : SLNovosPedidos.Text = "" : Application.DoEvents()

        ' Only the listed aspect names are touched; any other column keeps its current visibility.
        ' "DatPedidoConclu" maps to the DataConclusao setting.
        For Each XColumn In LVPedidos.AllColumns
            If XColumn.AspectName = "Objecto" Then
                XColumn.IsVisible = PedidosManReg.Objecto
            ElseIf XColumn.AspectName = "ObjectoCriticidade" Then
                XColumn.IsVisible = PedidosManReg.ObjectoCriticidade
            ElseIf XColumn.AspectName = "Entidade" Then
                XColumn.IsVisible = PedidosManReg.Entidade
            ElseIf XColumn.AspectName = "Funcao" Then
                XColumn.IsVisible = PedidosManReg.Funcao
            ElseIf XColumn.AspectName = "Interventor" Then
                XColumn.IsVisible = PedidosManReg.Interventor
            ElseIf XColumn.AspectName = "GrauUrgencia" Then
                XColumn.IsVisible = PedidosManReg.GrauUrgencia
            ElseIf XColumn.AspectName = "EstadoPedido" Then
                XColumn.IsVisible = PedidosManReg.EstadoPedido
            ElseIf XColumn.AspectName = "DatPedidoConclu" Then
                XColumn.IsVisible = PedidosManReg.DataConclusao
            ElseIf XColumn.AspectName = "Indisponibilidade" Then
                XColumn.IsVisible = PedidosManReg.Indisponibilidade
            ElseIf XColumn.AspectName = "OT" Then
                XColumn.IsVisible = PedidosManReg.OT
            ElseIf XColumn.AspectName = "OTResponsavel" Then
                XColumn.IsVisible = PedidosManReg.OTResponsavel
            ElseIf XColumn.AspectName = "OTData" Then
                XColumn.IsVisible = PedidosManReg.OTData
            End If
        Next

        ' ObjectListView applies IsVisible changes only when the columns are rebuilt.
        LVPedidos.RebuildColumns()

        CarregarPedidosBD()

        With LVPedidos
            ' Clearing Objects before SetObjects forces a full rebind of the shared list.
            .Objects = Nothing : .SetObjects(Pedidos)
            ' Counts distinct request numbers, not rows. Rows numbered A, A, B give a total of 2.
            If Pedidos.GroupBy(Function(X) X.NroPedido).Count > 0 Then
                If Not String.IsNullOrEmpty(NovoPedNotifier) Then
                    ' When a new-request number is set, the first row with that number is selected
                    ' and scrolled into view. If no row matches, the selection is left alone.
                    Dim OBJPedido = Pedidos.FirstOrDefault(Function(X) X.NroPedido = NovoPedNotifier)
                    If OBJPedido IsNot Nothing Then LVPedidos.SelectedObject = OBJPedido : LVPedidos.EnsureModelVisible(OBJPedido)
                End If
                SLTotalPedidos.Text = Pedidos.GroupBy(Function(X) X.NroPedido).Count & " " & Funcoes.LoadString("F1645")
            Else
                SLTotalPedidos.Text = ""
            End If
            ' Left empty when there are no new requests, so zero is never shown.
            SLNovosPedidos.Text = If(TotPedidos.NovosPedidos <> 0, TotPedidos.NovosPedidos & " " & Funcoes.LoadString("F1675"), "")
            .Focus() : .Select() : Funcoes.RedimListView(LVPedidos)
        End With

        ' Each legend appends its count in parentheses only when non-zero. Five pending gives
        ' "text (5)", while zero gives the bare text.
        LBPendente.Text = Funcoes.LoadString("F1668") & If(TotPedidos.NroPendentes <> 0, " (" & TotPedidos.NroPendentes & ")", "")
        LBOrcamento.Text = Funcoes.LoadString("F2215") & If(TotPedidos.NroOrcamentados <> 0, " (" & TotPedidos.NroOrcamentados & ")", "")
        LBAprovadoDentroPrazo.Text = Funcoes.LoadString("F1669") & " - " & Funcoes.LoadString("F1707") & If(TotPedidos.NroAprovadosDentroPrazo <> 0, " (" & TotPedidos.NroAprovadosDentroPrazo & ")", "")
        LBAprovadoTerminarPrazo.Text = Funcoes.LoadString("F1669") & " - " & Funcoes.LoadString("F1708") & If(TotPedidos.NroAprovadosTerminarPrazo <> 0, " (" & TotPedidos.NroAprovadosTerminarPrazo & ")", "")
        LBAprovadoForaPrazo.Text = Funcoes.LoadString("F1669") & " - " & Funcoes.LoadString("F1709") & If(TotPedidos.NroAprovadosForaPrazo <> 0, " (" & TotPedidos.NroAprovadosForaPrazo & ")", "")
        LBRejeitado.Text = Funcoes.LoadString("F1670") & If(TotPedidos.NroRejeitados <> 0, " (" & TotPedidos.NroRejeitados & ")", "")
        LBEmAtendimento.Text = Funcoes.LoadString("F1671") & If(TotPedidos.NroAtendimento <> 0, " (" & TotPedidos.NroAtendimento & ")", "")
        LBAtendido.Text = Funcoes.LoadString("F1672") & If(TotPedidos.NroAtendidos <> 0, " (" & TotPedidos.NroAtendidos & ")", "")
        LBConcluido.Text = Funcoes.LoadString("F1673") & If(TotPedidos.NroConcluidos <> 0, " (" & TotPedidos.NroConcluidos & ")", "")

        ' Restarted last, so the periodic refresh never runs while the list is being rebuilt.
        TPedidosMan.Start()

    End Sub

End Class
