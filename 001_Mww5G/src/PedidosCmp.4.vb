' Event handlers for a Windows Forms list of purchase requests that switches between three modes
' held in Modulo: "Pedidos", "Artigos" and "Outros". Filter state lives in three places that the
' handlers keep in step: toolbar buttons, their menu-item twins, and the checkboxes of the
' FConjuntoPedidosCmp dialog, with LB labels enabled to match. After a filter or mode change,
' CarregamentoPedidos is set, and the list is reloaded through CarregarPedidos,
' CarregarPedidosArtigos or CarregarPedidosOutros according to Modulo. A background worker, gated
' by the ActualizarPedidos flag, and the TPedidos timer handle periodic refresh; manual loads must
' stop them first. Column clicks sort the ListView locally and also record the matching table,
' field and direction in OrdemPedidos.
Imports System.Math
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports GalteTra

Partial Public Class PedidosCmp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the UI thread when the refresh worker finishes or is cancelled. Clearing
    ''' ActualizarPedidos here is what releases the wait loop in Conjunto_Click, and the timer is
    ''' rearmed for the next refresh cycle.
    ''' </summary>
    Private Sub BWActualizarPedidos_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BWActualizarPedidos.RunWorkerCompleted

        ActualizarPedidos = False
        TPedidos.Start()

    End Sub

    ''' <summary>
    ''' Reopens the context menu at the current mouse position.
    ''' </summary>
    Private Sub CMListagem_Opening(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles CMListagem.Opening

        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        ' NoRato is Static, so it keeps its value between calls; while the nested Show is running
        ' it is True and the re-entrant Opening returns at once. It is reset after Show returns,
        ' so the next right-click goes through the same path.
        If NoRato Then Exit Sub
        NoRato = True
        CMListagem.Show(MousePosition.X, MousePosition.Y)
        NoRato = False

    End Sub

    ''' <summary>
    ''' Opens the filter dialog and, on OK, copies its checkboxes onto the toolbar, menu and labels
    ''' for the current module before reloading. On Cancel, nothing on the form changes except that
    ''' the timer is restarted.
    ''' </summary>
    Private Sub Conjunto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Conjunto.Click, ConjuntoMenuItem.Click

        ' Keeps the previous load mode so it can be restored if the dialog is cancelled.
        Dim Component As String = CarregamentoPedidos

        ' A refresh in progress must end before the dialog opens. The loop pumps messages with
        ' DoEvents so the worker's RunWorkerCompleted handler can run on this thread and clear
        ' ActualizarPedidos; without DoEvents the flag would never change and the loop would not
        ' exit.
        If ActualizarPedidos Then
            BWActualizarPedidos.CancelAsync()

            While ActualizarPedidos
                Me.Cursor = Cursors.WaitCursor
                Application.DoEvents()
            End While
        End If

        Me.Cursor = Cursors.Default
        ' Stopped only after the wait loop, because RunWorkerCompleted restarts TPedidos; stopping
        ' earlier would leave the timer running while the dialog is open.
        TPedidos.Stop()
        CarregamentoPedidos = "Conjunto"
        ' Raised for the whole dialog and reload; reset at the end of the method whether the user
        ' pressed OK or Cancel.
        CarregarConjunto = True

        With FConjuntoPedidosCmp
            ' The dialog receives the current module through Tag.
            .Tag = Modulo

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                'Pedidos ---------------------------------------------
                If Modulo = "Pedidos" Then
                    ' When at least one status is ticked, each toolbar button, menu item and label
                    ' mirrors its checkbox exactly. For example, ticking only Aprovado and
                    ' Concluido leaves just those two buttons checked and just LBAprovado and
                    ' LBConcluido enabled.
                    If .CBPendente.Checked Or .CBAprovado.Checked Or .CBRejeitado.Checked Or .CBAtendimento.Checked Or .CBAtendido.Checked Or .CBConcluido.Checked Then
                        PedPendentes.Checked = .CBPendente.Checked
                        PedPendentesMenuItem.Checked = .CBPendente.Checked
                        LBPendente.Enabled = .CBPendente.Checked
                        PedAprovados.Checked = .CBAprovado.Checked
                        PedAprovadosMenuItem.Checked = .CBAprovado.Checked
                        LBAprovado.Enabled = .CBAprovado.Checked
                        PedRejeitados.Checked = .CBRejeitado.Checked
                        PedRejeitadosMenuItem.Checked = .CBRejeitado.Checked
                        LBRejeitado.Enabled = .CBRejeitado.Checked
                        PedAtendimento.Checked = .CBAtendimento.Checked
                        PedAtendimentoMenuItem.Checked = .CBAtendimento.Checked
                        LBAtendimento.Enabled = .CBAtendimento.Checked
                        PedAtendidos.Checked = .CBAtendido.Checked
                        PedAtendidosMenuItem.Checked = .CBAtendido.Checked
                        LBAtendido.Enabled = .CBAtendido.Checked
                        PedConcluidos.Checked = .CBConcluido.Checked
                        PedConcluidosMenuItem.Checked = .CBConcluido.Checked
                        LBConcluido.Enabled = .CBConcluido.Checked
                    Else
                        PedPendentes.Checked = True
                        PedPendentesMenuItem.Checked = True
                        LBPendente.Enabled = True
                        PedAprovados.Checked = True
                        PedAprovadosMenuItem.Checked = True
                        LBAprovado.Enabled = True
                        PedRejeitados.Checked = True
                        PedRejeitadosMenuItem.Checked = True
                        LBRejeitado.Enabled = True
                        PedAtendimento.Checked = True
                        PedAtendimentoMenuItem.Checked = True
                        LBAtendimento.Enabled = True
                        PedAtendidos.Checked = True
                        PedAtendidosMenuItem.Checked = True
                        LBAtendido.Enabled = True
                        PedConcluidos.Checked = True
                        PedConcluidosMenuItem.Checked = True
                        LBConcluido.Enabled = True
                    End If
                    'Artigos ---------------------------------------------
                ElseIf Modulo = "Artigos" Then
                    ' The article filters reuse the same labels as the request filters: PorReceber
                    ' drives LBPendente, Atendimento drives LBAprovado, Parcial drives
                    ' LBAtendimento and Total drives LBConcluido.
                    If .CBArtPorReceber.Checked Or .CBArtAtendimento.Checked Or .CBArtParcial.Checked Or .CBArtTotal.Checked Then
                        PedArtPorReceber.Checked = .CBArtPorReceber.Checked
                        PedArtPorReceberMenuItem.Checked = .CBArtPorReceber.Checked
                        LBPendente.Enabled = .CBArtPorReceber.Checked
                        PedArtAtendimento.Checked = .CBArtAtendimento.Checked
                        PedArtAtendimentoMenuItem.Checked = .CBArtAtendimento.Checked
                        LBAprovado.Enabled = .CBArtAtendimento.Checked
                        PedArtParcial.Checked = .CBArtParcial.Checked
                        PedArtParcialMenuItem.Checked = .CBArtParcial.Checked
                        LBAtendimento.Enabled = .CBArtParcial.Checked
                        PedArtTotal.Checked = .CBArtTotal.Checked
                        PedArtTotalMenuItem.Checked = .CBArtTotal.Checked
                        LBConcluido.Enabled = .CBArtTotal.Checked
                    Else
                        PedArtPorReceber.Checked = True
                        PedArtPorReceberMenuItem.Checked = True
                        LBPendente.Enabled = True
                        PedArtAtendimento.Checked = True
                        PedArtAtendimentoMenuItem.Checked = True
                        LBAprovado.Enabled = True
                        PedArtParcial.Checked = True
                        PedArtParcialMenuItem.Checked = True
                        LBAtendimento.Enabled = True
                        PedArtTotal.Checked = False
                        PedArtTotalMenuItem.Checked = False
                        LBConcluido.Enabled = False
                    End If
                    'Outros ----------------------------------------------
                ElseIf Modulo = "Outros" Then
                    ' The "Outros" mode has only three states, mapped onto LBPendente, LBAprovado
                    ' and LBConcluido; LBRejeitado, LBAtendimento and LBAtendido are not touched
                    ' here.
                    If .CBOutroPorReceber.Checked Or .CBOutroAtendimento.Checked Or .CBOutroTotal.Checked Then
                        PedOutroPorReceber.Checked = .CBOutroPorReceber.Checked
                        PedOutroPorReceberMenuItem.Checked = .CBOutroPorReceber.Checked
                        LBPendente.Enabled = .CBOutroPorReceber.Checked
                        PedOutroAtendimento.Checked = .CBOutroAtendimento.Checked
                        PedOutroAtendimentoMenuItem.Checked = .CBOutroAtendimento.Checked
                        LBAprovado.Enabled = .CBOutroAtendimento.Checked
                        PedOutroTotal.Checked = .CBOutroTotal.Checked
                        PedOutroTotalMenuItem.Checked = .CBOutroTotal.Checked
                        LBConcluido.Enabled = .CBOutroTotal.Checked
                    Else
                        PedOutroPorReceber.Checked = True
                        PedOutroPorReceberMenuItem.Checked = True
                        LBPendente.Enabled = True
                        PedOutroAtendimento.Checked = True
                        PedOutroAtendimentoMenuItem.Checked = True
                        LBAprovado.Enabled = True
                        PedOutroTotal.Checked = False
                        PedOutroTotalMenuItem.Checked = False
                        LBConcluido.Enabled = False
                    End If
                End If

                ' Marks a filter as active and enables the clear buttons so the user can undo it.
                Filtro = True
                Limpar.Enabled = True
                LimparMenuItem.Enabled = True

                If Modulo = "Pedidos" Then
                    CarregarPedidos()
                ElseIf Modulo = "Artigos" Then
                    CarregarPedidosArtigos()
                ElseIf Modulo = "Outros" Then
                    CarregarPedidosOutros()
                End If
            Else
                ' Cancel restores the load mode saved at the start and resumes periodic refresh.
                CarregamentoPedidos = Component
                TPedidos.Start()
            End If

        End With

        CarregarConjunto = False

    End Sub

    Private Sub Encomendar_Click(sender As Object, e As EventArgs) Handles Encomendar.Click

        Encomendar.ShowDropDown()

    End Sub

    Private Sub EncNova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EncNova.Click, EncNovaMenuItem.Click

        ' Both permission checks must pass before anything happens. In the "Pedidos" module
        ' neither branch matches, so the click does nothing.
        If VerificarAcesso(Utilizador, "ENC003", True) Then
            If VerificarAcesso(Utilizador, "ENC001", True) Then
                If Modulo = "Artigos" Then
                    IncluirEncomendaArtigos()
                ElseIf Modulo = "Outros" Then
                    IncluirEncomendaOutros()
                End If
            End If
        End If

    End Sub

    Private Sub EncSeleccionar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EncSeleccionar.Click, EncSeleccionarMenuItem.Click

        ' Same permission gate and module split as EncNova_Click, but it selects an existing order
        ' rather than creating one.
        If VerificarAcesso(Utilizador, "ENC003", True) Then
            If VerificarAcesso(Utilizador, "ENC001", True) Then
                If Modulo = "Artigos" Then
                    SeleccionarEncomendaArtigos()
                ElseIf Modulo = "Outros" Then
                    SeleccionarEncomendaOutros()
                End If
            End If
        End If

    End Sub

    Private Sub Imprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click

        ImprimirPedido()

    End Sub

    ''' <summary>
    ''' Resets the filters and then reloads the list for the current module in "Principal" mode. The
    ''' reload happens only if VerificarCondPedidos(True) returns True.
    ''' </summary>
    Private Sub Limpar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Limpar.Click, LimparMenuItem.Click

        LimparFiltro()
        CarregamentoPedidos = "Principal"

        If VerificarCondPedidos(True) Then
            If Modulo = "Pedidos" Then
                CarregarPedidos()
            ElseIf Modulo = "Artigos" Then
                CarregarPedidosArtigos()
            ElseIf Modulo = "Outros" Then
                CarregarPedidosOutros()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each module has its own comparer (CSPedidos, CSPedidosArtigos, CSPedidosOutros), so each
    ''' keeps its own sort column and direction. OrdemPedidos is shared by all three and always
    ''' holds the settings of the last click.
    ''' </summary>
    Private Sub LVPedidos_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVPedidos.ColumnClick

        If Modulo = "Pedidos" Then
            ' The Data and Numeric flags tell the comparer how to compare a column: as dates, as
            ' numbers, or otherwise as text. Tabela and Campo name the source table and field for
            ' that column. A column index with no Case leaves all four values as they were from
            ' the previous click, but the list is still sorted.
            Select Case e.Column
                Case 0
                    CSPedidos.Data = False
                    CSPedidos.Numeric = False
                    OrdemPedidos.Tabela = "ReqCompra"
                    OrdemPedidos.Campo = "NroReqCmp"
                Case 1
                    CSPedidos.Data = False
                    CSPedidos.Numeric = False
                    OrdemPedidos.Tabela = "ReqCompra"
                    OrdemPedidos.Campo = "CodFunCnr"
                Case 2
                    CSPedidos.Data = False
                    CSPedidos.Numeric = False
                    OrdemPedidos.Tabela = "ReqCompra"
                    OrdemPedidos.Campo = "DscPedTrb"
                Case 3
                    CSPedidos.Data = True
                    CSPedidos.Numeric = False
                    OrdemPedidos.Tabela = "ReqCompra"
                    OrdemPedidos.Campo = "DatNcsPed"
                Case 4
                    CSPedidos.Data = False
                    CSPedidos.Numeric = False
                    OrdemPedidos.Tabela = "ReqCompra"
                    OrdemPedidos.Campo = "Estado"
            End Select

            ' A second click on the same column flips both the list order and OrdemPedidos.Ordem.
            ' OrdemPedidos.Ordem follows the list order so both keep the same direction.
            If e.Column = CSPedidos.SortColumn Then
                ' Reverse the current sort direction for this column.
                If (CSPedidos.Order = SortOrder.Ascending) Then
                    CSPedidos.Order = SortOrder.Descending
                Else
                    CSPedidos.Order = SortOrder.Ascending
                End If
                ' Example: clicking column 3 (DatNcsPed) once sets SortColumn 3, Ascending and
                ' AscendingOrder. A second click on it finds SortColumn = 3, flips to Descending,
                ' and this line makes OrdemPedidos.Ordem DescendingOrder.
                OrdemPedidos.Ordem = If(CSPedidos.Order = SortOrder.Ascending, SortDirection.AscendingOrder, SortDirection.DescendingOrder)
            Else
                ' Set the column number that is to be sorted; default to ascending.
                CSPedidos.SortColumn = e.Column
                CSPedidos.Order = SortOrder.Ascending
                OrdemPedidos.Ordem = SortDirection.AscendingOrder
            End If

            ' Perform the sort with these new sort options.
            LVPedidos.ListViewItemSorter = CSPedidos
            LVPedidos.Sort()
            LVPedidos.SetSortIcon(CSPedidos.SortColumn, CSPedidos.Order)
        ElseIf Modulo = "Artigos" Then
            ' Article columns draw on several tables: ReqCompra for the request number and date,
            ' MetreArtigos for description and unit, ReqEnc for the order code, and ItReqCompra
            ' for the rest. Quantities in columns 6, 7 and 9 are compared as numbers.
            Select Case e.Column
                Case 0
                    CSPedidosArtigos.Data = False
                    CSPedidosArtigos.Numeric = False
                    OrdemPedidos.Tabela = "ReqCompra"
                    OrdemPedidos.Campo = "UltReqCmp"
                Case 1
                    CSPedidosArtigos.Data = True
                    CSPedidosArtigos.Numeric = False
                    OrdemPedidos.Tabela = "ReqCompra"
                    OrdemPedidos.Campo = "DatNcsPed"
                Case 2
                    CSPedidosArtigos.Data = False
                    CSPedidosArtigos.Numeric = False
                    OrdemPedidos.Tabela = "ItReqCompra"
                    OrdemPedidos.Campo = "ItmEncArt"
                Case 3
                    CSPedidosArtigos.Data = False
                    CSPedidosArtigos.Numeric = False
                    OrdemPedidos.Tabela = "ItReqCompra"
                    OrdemPedidos.Campo = "CodArtigo"
                Case 4
                    CSPedidosArtigos.Data = False
                    CSPedidosArtigos.Numeric = False
                    OrdemPedidos.Tabela = "MetreArtigos"
                    OrdemPedidos.Campo = "DscArtigo"
                Case 5
                    CSPedidosArtigos.Data = False
                    CSPedidosArtigos.Numeric = False
                    OrdemPedidos.Tabela = "ItReqCompra"
                    OrdemPedidos.Campo = "UltReqInt"
                Case 6
                    CSPedidosArtigos.Data = False
                    CSPedidosArtigos.Numeric = True
                    OrdemPedidos.Tabela = "ItReqCompra"
                    OrdemPedidos.Campo = "QtdArtEnc"
                Case 7
                    CSPedidosArtigos.Data = False
                    CSPedidosArtigos.Numeric = True
                    OrdemPedidos.Tabela = "ItReqCompra"
                    OrdemPedidos.Campo = "QtdArtPed"
                Case 8
                    CSPedidosArtigos.Data = False
                    CSPedidosArtigos.Numeric = False
                    OrdemPedidos.Tabela = "ReqEnc"
                    OrdemPedidos.Campo = "CodRqcEnc"
                Case 9
                    CSPedidosArtigos.Data = False
                    CSPedidosArtigos.Numeric = True
                    OrdemPedidos.Tabela = "ItReqCompra"
                    OrdemPedidos.Campo = "QtdArtRec"
                Case 10
                    CSPedidosArtigos.Data = False
                    CSPedidosArtigos.Numeric = False
                    OrdemPedidos.Tabela = "MetreArtigos"
                    OrdemPedidos.Campo = "UndArtigo"
                Case 11
                    CSPedidosArtigos.Data = False
                    CSPedidosArtigos.Numeric = False
                    OrdemPedidos.Tabela = "ItReqCompra"
                    OrdemPedidos.Campo = "Grau"
                Case 12
                    CSPedidosArtigos.Data = False
                    CSPedidosArtigos.Numeric = False
                    OrdemPedidos.Tabela = "ItReqCompra"
                    OrdemPedidos.Campo = "CodArmaze"
                Case 13
                    CSPedidosArtigos.Data = False
                    CSPedidosArtigos.Numeric = False
                    OrdemPedidos.Tabela = "ItReqCompra"
                    OrdemPedidos.Campo = "CodOrdClb"
                Case 14
                    CSPedidosArtigos.Data = False
                    CSPedidosArtigos.Numeric = False
                    OrdemPedidos.Tabela = "ItReqCompra"
                    OrdemPedidos.Campo = "CodObjeto"
                Case 15
                    CSPedidosArtigos.Data = False
                    CSPedidosArtigos.Numeric = False
                    OrdemPedidos.Tabela = "ItReqCompra"
                    OrdemPedidos.Campo = "Entidade"
            End Select

            ' Same toggle rule as the request list: a repeat click reverses the direction, and a
            ' new column starts ascending.
            If e.Column = CSPedidosArtigos.SortColumn Then
                If (CSPedidosArtigos.Order = SortOrder.Ascending) Then
                    CSPedidosArtigos.Order = SortOrder.Descending
                Else
                    CSPedidosArtigos.Order = SortOrder.Ascending
                End If
                OrdemPedidos.Ordem = If(CSPedidosArtigos.Order = SortOrder.Ascending, SortDirection.AscendingOrder, SortDirection.DescendingOrder)
            Else
                CSPedidosArtigos.SortColumn = e.Column
                CSPedidosArtigos.Order = SortOrder.Ascending
                OrdemPedidos.Ordem = SortDirection.AscendingOrder
            End If

            LVPedidos.ListViewItemSorter = CSPedidosArtigos
            LVPedidos.Sort()
            LVPedidos.SetSortIcon(CSPedidosArtigos.SortColumn, CSPedidosArtigos.Order)
        ElseIf Modulo = "Outros" Then
            ' In "Outros" mode, columns 4 and 6 hold totals (TotVlrEnc and TotVlrRec) and are
            ' compared as numbers; column 1 is the date.
            Select Case e.Column
                Case 0
                    CSPedidosOutros.Data = False
                    CSPedidosOutros.Numeric = False
                    OrdemPedidos.Tabela = "ReqCompra"
                    OrdemPedidos.Campo = "NroReqCmp"
                Case 1
                    CSPedidosOutros.Data = True
                    CSPedidosOutros.Numeric = False
                    OrdemPedidos.Tabela = "ReqCompra"
                    OrdemPedidos.Campo = "DatNcsPed"
                Case 2
                    CSPedidosOutros.Data = False
                    CSPedidosOutros.Numeric = False
                    OrdemPedidos.Tabela = "ItReqCompra"
                    OrdemPedidos.Campo = "ItmEncSrv"
                Case 3
                    CSPedidosOutros.Data = False
                    CSPedidosOutros.Numeric = False
                    OrdemPedidos.Tabela = "ItReqCompra"
                    OrdemPedidos.Campo = "DscAptReg"
                Case 4
                    CSPedidosOutros.Data = False
                    CSPedidosOutros.Numeric = True
                    OrdemPedidos.Tabela = "ItReqCompra"
                    OrdemPedidos.Campo = "TotVlrEnc"
                Case 5
                    CSPedidosOutros.Data = False
                    CSPedidosOutros.Numeric = False
                    OrdemPedidos.Tabela = "ReqEnc"
                    OrdemPedidos.Campo = "CodRqcEnc"
                Case 6
                    CSPedidosOutros.Data = False
                    CSPedidosOutros.Numeric = True
                    OrdemPedidos.Tabela = "ItReqCompra"
                    OrdemPedidos.Campo = "TotVlrRec"
                Case 7
                    CSPedidosOutros.Data = False
                    CSPedidosOutros.Numeric = False
                    OrdemPedidos.Tabela = "ItReqCompra"
                    OrdemPedidos.Campo = "Grau"
                Case 8
                    CSPedidosOutros.Data = False
                    CSPedidosOutros.Numeric = False
                    OrdemPedidos.Tabela = "ItReqCompra"
                    OrdemPedidos.Campo = "CodOrdClb"
                Case 9
                    CSPedidosOutros.Data = False
                    CSPedidosOutros.Numeric = False
                    OrdemPedidos.Tabela = "ItReqCompra"
                    OrdemPedidos.Campo = "CodObjeto"
                Case 10
                    CSPedidosOutros.Data = False
                    CSPedidosOutros.Numeric = False
                    OrdemPedidos.Tabela = "ItReqCompra"
                    OrdemPedidos.Campo = "Entidade"
            End Select

            ' Same toggle rule again, applied to the "Outros" comparer.
            If e.Column = CSPedidosOutros.SortColumn Then
                If (CSPedidosOutros.Order = SortOrder.Ascending) Then
                    CSPedidosOutros.Order = SortOrder.Descending
                Else
                    CSPedidosOutros.Order = SortOrder.Ascending
                End If
                OrdemPedidos.Ordem = If(CSPedidosOutros.Order = SortOrder.Ascending, SortDirection.AscendingOrder, SortDirection.DescendingOrder)
            Else
                CSPedidosOutros.SortColumn = e.Column
                CSPedidosOutros.Order = SortOrder.Ascending
                OrdemPedidos.Ordem = SortDirection.AscendingOrder
            End If

            LVPedidos.ListViewItemSorter = CSPedidosOutros
            LVPedidos.Sort()
            LVPedidos.SetSortIcon(CSPedidosOutros.SortColumn, CSPedidosOutros.Order)
        End If

    End Sub

    Private Sub LVPedidos_ColumnWidthChanged(sender As Object, e As ColumnWidthChangedEventArgs) Handles LVPedidos.ColumnWidthChanged

        ' Any change to a column width, including one made by the user dragging a divider, clears
        ' LVColWidth.
        LVColWidth = False

    End Sub

    Private Sub LVPedidos_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LVPedidos.DoubleClick

        ' Double-click and Enter both open the selected request through AbrirPedido.
        AbrirPedido()

    End Sub

    Private Sub LVPedidos_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVPedidos.KeyDown

        If e.KeyCode = Keys.Enter Then AbrirPedido()

    End Sub

    Private Sub LVPedidos_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVPedidos.SelectedIndexChanged

        ' Keeps the text of the first selected row. When the selection becomes empty, the previous
        ' value of NovoPedNotifier is left in place.
        If LVPedidos.SelectedItems.Count <> 0 Then
            NovoPedNotifier = LVPedidos.SelectedItems(0).Text
        End If

    End Sub

    Private Sub Margem_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Margem.Paint

        ' sender is typed as Object, so width and height are resolved by late binding at run time.
        Dim Rect = New Rectangle(0, 0, sender.width, sender.height)

        ' Draws a one-pixel gray line on the bottom edge; Height - 1 is the last visible pixel
        ' row.
        e.Graphics.DrawLine(Pens.Gray, New Point(Rect.X, Rect.Height - 1), New Point(Rect.X + Rect.Width - 1, Rect.Height - 1))


    End Sub

    ''' <summary>
    ''' Only a left click on an inactive tab switches the mode; clicking the tab that is already
    ''' active does nothing.
    ''' </summary>
    Private Sub Outros_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Outros.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Modulo <> "Outros" Then
                ' Remembers the tab being left so it can be invalidated and repainted in its
                ' inactive style.
                Dim Parent As String = Modulo

                ' Clears the hover highlight so the tab repaints as active and not as hovered.
                PosRatoOutros = False
                Modulo = "Outros"
                CarregamentoPedidos = "Principal"

                If Parent = "Artigos" Then
                    Artigos.Invalidate()
                ElseIf Parent = "Pedidos" Then
                    Pedidos.Invalidate()
                End If

                Outros.Invalidate()
                ' The order commands are shown in this mode because EncNova_Click and
                ' EncSeleccionar_Click act only for "Artigos" and "Outros".
                Encomendar.Visible = True
                Sep3.Visible = True
                EncomendarMenuItem.Visible = True
                Sep3MenuItem.Visible = True

                ' Rebuilds the list for the new mode.
                CarregarListView()

            End If
        End If

    End Sub

    Private Sub Outros_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Outros.MouseEnter

        ' Hover highlighting applies only to an inactive tab. DoEvents lets the repaint and cursor
        ' change show at once.
        If Modulo <> "Outros" Then
            PosRatoOutros = True
            Outros.Invalidate()
            Me.Cursor = Cursors.Hand
            Application.DoEvents()
        End If

    End Sub

    Private Sub Outros_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Outros.MouseLeave

        ' Clears the highlight even on the active tab; for that tab PosRatoOutros is already
        ' False, so the repaint looks the same.
        PosRatoOutros = False
        Outros.Invalidate()
        Me.Cursor = Cursors.Default
        Application.DoEvents()

    End Sub

    Private Sub Outros_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Outros.Paint

        Dim Rect As Rectangle

        ' When hovered, the fill is a silver box inset by 1 pixel and 4 pixels smaller than the
        ' control. Otherwise the whole area is filled with the system control color, which also
        ' erases any earlier highlight.
        If PosRatoOutros Then
            Rect = New Rectangle(1, 1, sender.width - 4, sender.height - 4)
            e.Graphics.FillRectangle(Brushes.Silver, Rect)
            e.Graphics.DrawRectangle(Pens.Silver, Rect)
        Else
            Rect = New Rectangle(0, 0, sender.width, sender.height)
            e.Graphics.FillRectangle(SystemBrushes.Control, Rect)
        End If

        ' The right and bottom gray borders are drawn in both states so adjacent tabs look
        ' separated.
        Rect = New Rectangle(0, 0, sender.width, sender.height)
        e.Graphics.DrawLine(Pens.Gray, New Point(Rect.X + Rect.Width - 1, 0), New Point(Rect.X + Rect.Width - 1, Rect.Height))
        e.Graphics.DrawLine(Pens.Gray, New Point(Rect.X, Rect.Height - 1), New Point(Rect.X + Rect.Width - 1, Rect.Height - 1))

        Dim SF As New StringFormat
        SF.Alignment = StringAlignment.Center
        SF.LineAlignment = StringAlignment.Center

        ' Text is centred both ways; it is drawn in black when this is the active mode and dim
        ' gray otherwise.
        e.Graphics.DrawString(Outros.Text, Outros.Font, If(Modulo = "Outros", Brushes.Black, Brushes.DimGray), Outros.ClientRectangle, SF)
        SF.Dispose()


    End Sub

    ''' <summary>
    ''' A plain click opens the drop-down as well as the arrow.
    ''' </summary>
    Private Sub Ped_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ped.Click

        Ped.ShowDropDown()

    End Sub

    ''' <summary>
    ''' Toggles the Aprovado filter on the toolbar button, the menu item and the dialog checkbox
    ''' together, so the next time FConjuntoPedidosCmp opens it shows the same state. The list is
    ''' then reloaded in "Principal" mode if VerificarCondPedidos(True) allows it.
    ''' </summary>
    Private Sub PedAprovados_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PedAprovados.Click, PedAprovadosMenuItem.Click

        If PedAprovados.Checked Then
            PedAprovados.Checked = False
            PedAprovadosMenuItem.Checked = False
            FConjuntoPedidosCmp.CBAprovado.Checked = False
        Else
            PedAprovados.Checked = True
            PedAprovadosMenuItem.Checked = True
            FConjuntoPedidosCmp.CBAprovado.Checked = True
        End If

        ' Any manual filter change enables the clear buttons.
        Limpar.Enabled = True
        LimparMenuItem.Enabled = True
        CarregamentoPedidos = "Principal"

        If VerificarCondPedidos(True) Then CarregarPedidos()

    End Sub

    ''' <summary>
    ''' Same toggle and reload as PedAprovados_Click, applied to the Atendido filter.
    ''' </summary>
    Private Sub PedAtendidos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PedAtendidos.Click, PedAtendidosMenuItem.Click

        If PedAtendidos.Checked Then
            PedAtendidos.Checked = False
            PedAtendidosMenuItem.Checked = False
            FConjuntoPedidosCmp.CBAtendido.Checked = False
        Else
            PedAtendidos.Checked = True
            PedAtendidosMenuItem.Checked = True
            FConjuntoPedidosCmp.CBAtendido.Checked = True
        End If

        Limpar.Enabled = True
        LimparMenuItem.Enabled = True
        CarregamentoPedidos = "Principal"

        If VerificarCondPedidos(True) Then CarregarPedidos()

    End Sub

    ''' <summary>
    ''' Same toggle and reload as PedAprovados_Click, applied to the Atendimento filter.
    ''' </summary>
    Private Sub PedAtendimento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PedAtendimento.Click, PedAtendimentoMenuItem.Click

        If PedAtendimento.Checked Then
            PedAtendimento.Checked = False
            PedAtendimentoMenuItem.Checked = False
            FConjuntoPedidosCmp.CBAtendimento.Checked = False
        Else
            PedAtendimento.Checked = True
            PedAtendimentoMenuItem.Checked = True
            FConjuntoPedidosCmp.CBAtendimento.Checked = True
        End If

        Limpar.Enabled = True
        LimparMenuItem.Enabled = True
        CarregamentoPedidos = "Principal"

        If VerificarCondPedidos(True) Then CarregarPedidos()

    End Sub

End Class
