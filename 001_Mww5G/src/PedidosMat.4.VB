Imports Microsoft.Win32
Imports MinhasClass
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.ComponentModel

Partial Public Class PedidosMat
    Inherits System.Windows.Forms.Form

    Private Sub BWActualizarPedidos_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BWActualizarPedidos.RunWorkerCompleted
        TPedidos.Start()
    End Sub
    Private Sub CMListagem_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMListagem.Opening
        CMListagem.Show(MousePosition.X, MousePosition.Y)
    End Sub
    Private Sub Conjunto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Conjunto.Click, ConjuntoMenuItem.Click
        Dim TmpCarregamento As String = CarregamentoPedidos
        CancelarPedidosMat()
        TPedidos.Stop()
        CarregamentoPedidos = "Conjunto"
        CarregarConjunto = True
        With FConjuntoPedidosMat
            .Armazem = CodArmazem
            .Tag = Modulo
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                If Modulo = "Pedidos" Then
                    If .CBPendente.Checked = True Or .CBAprovado.Checked = True Or .CBRejeitado.Checked = True Or .CBAtendimento.Checked = True _
                        Or .CBAtendido.Checked = True Or .CBConcluido.Checked = True Then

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
                ElseIf Modulo = "Artigos" Then
                    If .CBArtPorReceber.Checked = True Or .CBArtAtendimento.Checked = True Or .CBArtParcial.Checked = True Or .CBArtTotal.Checked = True Then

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
                End If
                Filtro = True
                Limpar.Enabled = True
                LimparMenuItem.Enabled = True
                If Modulo = "Pedidos" Then : CarregarPedidos()
                ElseIf Modulo = "Artigos" Then : CarregarPedidosArtigos()
                End If
            Else
                CarregamentoPedidos = TmpCarregamento
                TPedidos.Start()
            End If
        End With
        CarregarConjunto = False
    End Sub
    Private Sub Imprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click
        ImprimirPedido()
    End Sub
    Private Sub Limpar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Limpar.Click, LimparMenuItem.Click
        LimparFiltro()
        CarregamentoPedidos = "Principal"
        If VerificarCondPedidos(True) = True Then
            If Modulo = "Pedidos" Then
                CarregarPedidos()
            ElseIf Modulo = "Artigos" Then
                CarregarPedidosArtigos()
            End If
        End If
    End Sub
    Private Sub LVPedidos_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVPedidos.ColumnClick

        If Modulo = "Pedidos" Then
            OrdemPedidos.Tabela = "Req_Saida"
            Select Case e.Column
                Case 0
                    CSPedidos.Data = False
                    CSPedidos.Numeric = False
                    OrdemPedidos.Campo = "NroReqInt"
                Case 1
                    CSPedidos.Data = False
                    CSPedidos.Numeric = False
                    OrdemPedidos.Campo = "CodFunCnr"
                Case 2
                    CSPedidos.Data = False
                    CSPedidos.Numeric = False
                    OrdemPedidos.Campo = "DscPedTrb"
                Case 3
                    CSPedidos.Data = False
                    CSPedidos.Numeric = False
                    OrdemPedidos.Campo = "Entidade"
                Case 4
                    CSPedidos.Data = True
                    CSPedidos.Numeric = False
                    OrdemPedidos.Campo = "DatNcsPed"
                Case 5
                    CSPedidos.Data = False
                    CSPedidos.Numeric = False
                    OrdemPedidos.Campo = "Estado"
            End Select
            If e.Column = CSPedidos.SortColumn Then
                CSPedidos.Order = If(CSPedidos.Order = Windows.Forms.SortOrder.Ascending, Windows.Forms.SortOrder.Descending, Windows.Forms.SortOrder.Ascending)
                OrdemPedidos.Ordem = If(OrdemPedidos.Ordem = SortDirection.AscendingOrder, SortDirection.DescendingOrder, SortDirection.AscendingOrder)
            Else
                CSPedidos.SortColumn = e.Column
                CSPedidos.Order = Windows.Forms.SortOrder.Ascending
                OrdemPedidos.Ordem = SortDirection.AscendingOrder
            End If
            LVPedidos.ListViewItemSorter = CSPedidos
            LVPedidos.Sort()
            LVPedidos.SetSortIcon(CSPedidos.SortColumn, CSPedidos.Order)
        ElseIf Modulo = "Artigos" Then
            Select Case e.Column
                Case 0
                    CSPedidosArtigos.Data = False
                    CSPedidosArtigos.Numeric = False
                    OrdemPedidos.Tabela = "Req_Saida"
                    OrdemPedidos.Campo = "UltReqInt"
                Case 1
                    CSPedidosArtigos.Data = True
                    CSPedidosArtigos.Numeric = False
                    OrdemPedidos.Tabela = "Req_Saida"
                    OrdemPedidos.Campo = "DatNcsPed"
                Case 2
                    CSPedidosArtigos.Data = False
                    CSPedidosArtigos.Numeric = False
                    OrdemPedidos.Tabela = "It_Req_Saida"
                    OrdemPedidos.Campo = "UltReqArt"
                Case 3
                    CSPedidosArtigos.Data = False
                    CSPedidosArtigos.Numeric = False
                    OrdemPedidos.Tabela = "It_Req_Saida"
                    OrdemPedidos.Campo = "CodArtigo"
                Case 4
                    CSPedidosArtigos.Data = False
                    CSPedidosArtigos.Numeric = True
                    OrdemPedidos.Tabela = "It_Req_Saida"
                    OrdemPedidos.Campo = "QtdMovArt"
                Case 5
                    CSPedidosArtigos.Data = False
                    CSPedidosArtigos.Numeric = True
                    OrdemPedidos.Tabela = "ItReqCompra"
                    OrdemPedidos.Campo = "QtdArtEnc"
                Case 6
                    CSPedidosArtigos.Data = False
                    CSPedidosArtigos.Numeric = True
                    OrdemPedidos.Tabela = "It_Req_Saida"
                    OrdemPedidos.Campo = "QtdFornec"
                Case 7
                    CSPedidosArtigos.Data = False
                    CSPedidosArtigos.Numeric = False
                    OrdemPedidos.Tabela = "MetreArtigos"
                    OrdemPedidos.Campo = "UndArtigo"
                Case 8
                    CSPedidosArtigos.Data = False
                    CSPedidosArtigos.Numeric = False
                    OrdemPedidos.Tabela = "It_Req_Saida"
                    OrdemPedidos.Campo = "Grau"
                Case 9
                    CSPedidosArtigos.Data = False
                    CSPedidosArtigos.Numeric = False
                    OrdemPedidos.Tabela = "Req_Saida"
                    OrdemPedidos.Campo = "Imputacao"
            End Select
            If e.Column = CSPedidosArtigos.SortColumn Then
                CSPedidosArtigos.Order = If(CSPedidosArtigos.Order = Windows.Forms.SortOrder.Ascending, Windows.Forms.SortOrder.Descending, Windows.Forms.SortOrder.Ascending)
                OrdemPedidos.Ordem = If(OrdemPedidos.Ordem = SortDirection.AscendingOrder, SortDirection.DescendingOrder, SortDirection.AscendingOrder)
            Else
                CSPedidosArtigos.SortColumn = e.Column
                CSPedidosArtigos.Order = Windows.Forms.SortOrder.Ascending
                OrdemPedidos.Ordem = SortDirection.AscendingOrder
            End If
            LVPedidos.ListViewItemSorter = CSPedidosArtigos
            LVPedidos.Sort()
            LVPedidos.SetSortIcon(CSPedidosArtigos.SortColumn, CSPedidosArtigos.Order)
        End If
    End Sub
    Private Sub LVPedidos_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles LVPedidos.ColumnWidthChanged
        LVColWidth = False
    End Sub
    Private Sub LVPedidos_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LVPedidos.DoubleClick
        AbrirPedido()
    End Sub
    Private Sub LVPedidos_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVPedidos.KeyDown
        If e.KeyCode = Keys.Enter Then
            AbrirPedido()
        End If
    End Sub
    Private Sub LVPedidos_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LVPedidos.SelectedIndexChanged
        If LVPedidos.SelectedItems.Count <> 0 Then NovoPedNotifier = LVPedidos.SelectedItems(0).Text
    End Sub
    Private Sub Margem_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Margem.Paint
        Dim Rec As Object = New Rectangle(0, 0, sender.width, sender.height)
        e.Graphics.DrawLine(Pens.Gray, New Point(Rec.X, Rec.Height - 1), New Point(Rec.X + Rec.Width - 1, Rec.Height - 1))
        e.Dispose()
    End Sub
    Private Sub Ped_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ped.Click
        Ped.ShowDropDown()
    End Sub

#Region " Estado "
    Private Sub PedAprovados_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PedAprovados.Click, PedAprovadosMenuItem.Click
        If PedAprovados.Checked = True Then
            PedAprovados.Checked = False
            PedAprovadosMenuItem.Checked = False
            FConjuntoPedidosMat.CBAprovado.Checked = False
        Else
            PedAprovados.Checked = True
            PedAprovadosMenuItem.Checked = True
            FConjuntoPedidosMat.CBAprovado.Checked = True
        End If
        Limpar.Enabled = True
        LimparMenuItem.Enabled = True
        CarregamentoPedidos = "Principal"
        If VerificarCondPedidos(True) Then
            CarregarPedidos()
        End If
    End Sub
    Private Sub PedAtendidos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PedAtendidos.Click, PedAtendidosMenuItem.Click
        If PedAtendidos.Checked = True Then
            PedAtendidos.Checked = False
            PedAtendidosMenuItem.Checked = False
            FConjuntoPedidosMat.CBAtendido.Checked = False
        Else
            PedAtendidos.Checked = True
            PedAtendidosMenuItem.Checked = True
            FConjuntoPedidosMat.CBAtendido.Checked = True
        End If
        Limpar.Enabled = True
        LimparMenuItem.Enabled = True
        CarregamentoPedidos = "Principal"
        If VerificarCondPedidos(True) Then
            CarregarPedidos()
        End If
    End Sub
    Private Sub PedAtendimento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PedAtendimento.Click, PedAtendimentoMenuItem.Click
        If PedAtendimento.Checked = True Then
            PedAtendimento.Checked = False
            PedAtendimentoMenuItem.Checked = False
            FConjuntoPedidosMat.CBAtendimento.Checked = False
        Else
            PedAtendimento.Checked = True
            PedAtendimentoMenuItem.Checked = True
            FConjuntoPedidosMat.CBAtendimento.Checked = True
        End If
        Limpar.Enabled = True
        LimparMenuItem.Enabled = True
        CarregamentoPedidos = "Principal"
        If VerificarCondPedidos(True) Then
            CarregarPedidos()
        End If
    End Sub
    Private Sub PedConcluidos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PedConcluidos.Click, PedConcluidosMenuItem.Click
        If PedConcluidos.Checked = True Then
            PedConcluidos.Checked = False
            PedConcluidosMenuItem.Checked = False
            FConjuntoPedidosMat.CBConcluido.Checked = False
        Else
            PedConcluidos.Checked = True
            PedConcluidosMenuItem.Checked = True
            FConjuntoPedidosMat.CBConcluido.Checked = True
        End If
        Limpar.Enabled = True
        LimparMenuItem.Enabled = True
        CarregamentoPedidos = "Principal"
        If VerificarCondPedidos(True) Then
            CarregarPedidos()
        End If
    End Sub
    Private Sub PedPendentes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PedPendentes.Click, PedPendentesMenuItem.Click
        If PedPendentes.Checked = True Then
            PedPendentes.Checked = False
            PedPendentesMenuItem.Checked = False
            FConjuntoPedidosMat.CBPendente.Checked = False
        Else
            PedPendentes.Checked = True
            PedPendentesMenuItem.Checked = True
            FConjuntoPedidosMat.CBPendente.Checked = True
        End If
        Limpar.Enabled = True
        LimparMenuItem.Enabled = True
        CarregamentoPedidos = "Principal"
        If VerificarCondPedidos(True) Then
            CarregarPedidos()
        End If
    End Sub
    Private Sub PedRejeitados_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PedRejeitados.Click, PedRejeitadosMenuItem.Click
        If PedRejeitados.Checked = True Then
            PedRejeitados.Checked = False
            PedRejeitadosMenuItem.Checked = False
            FConjuntoPedidosMat.CBRejeitado.Checked = False
        Else
            PedRejeitados.Checked = True
            PedRejeitadosMenuItem.Checked = True
            FConjuntoPedidosMat.CBRejeitado.Checked = True
        End If
        Limpar.Enabled = True
        LimparMenuItem.Enabled = True
        CarregamentoPedidos = "Principal"
        If VerificarCondPedidos(True) Then
            CarregarPedidos()
        End If
    End Sub
    Private Sub PedArtAtendimento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PedArtAtendimento.Click, PedArtAtendimentoMenuItem.Click
        If PedArtAtendimento.Checked = True Then
            PedArtAtendimento.Checked = False
            PedArtAtendimentoMenuItem.Checked = False
            FConjuntoPedidosMat.CBArtAtendimento.Checked = False
        Else
            PedArtAtendimento.Checked = True
            PedArtAtendimentoMenuItem.Checked = True
            FConjuntoPedidosMat.CBArtAtendimento.Checked = True
        End If
        Limpar.Enabled = True
        LimparMenuItem.Enabled = True
        CarregamentoPedidos = "Principal"
        If VerificarCondPedidos(True) Then
            CarregarPedidosArtigos()
        End If
    End Sub
    Private Sub PedArtParcial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PedArtParcial.Click, PedArtParcialMenuItem.Click
        If PedArtParcial.Checked = True Then
            PedArtParcial.Checked = False
            PedArtParcialMenuItem.Checked = False
            FConjuntoPedidosMat.CBArtParcial.Checked = False
        Else
            PedArtParcial.Checked = True
            PedArtParcialMenuItem.Checked = True
            FConjuntoPedidosMat.CBArtParcial.Checked = True
        End If
        Limpar.Enabled = True
        LimparMenuItem.Enabled = True
        CarregamentoPedidos = "Principal"
        If VerificarCondPedidos(True) Then
            CarregarPedidosArtigos()
        End If
    End Sub
    Private Sub PedArtPorReceber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PedArtPorReceber.Click, PedArtPorReceberMenuItem.Click
        If PedArtPorReceber.Checked = True Then
            PedArtPorReceber.Checked = False
            PedArtPorReceberMenuItem.Checked = False
            FConjuntoPedidosMat.CBArtPorReceber.Checked = False
        Else
            PedArtPorReceber.Checked = True
            PedArtPorReceberMenuItem.Checked = True
            FConjuntoPedidosMat.CBArtPorReceber.Checked = True
        End If
        Limpar.Enabled = True
        LimparMenuItem.Enabled = True
        CarregamentoPedidos = "Principal"
        If VerificarCondPedidos(True) Then
            CarregarPedidosArtigos()
        End If
    End Sub
    Private Sub PedArtTotal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PedArtTotal.Click, PedArtTotalMenuItem.Click
        If PedArtTotal.Checked = True Then
            PedArtTotal.Checked = False
            PedArtTotalMenuItem.Checked = False
            FConjuntoPedidosMat.CBArtTotal.Checked = False
        Else
            PedArtTotal.Checked = True
            PedArtTotalMenuItem.Checked = True
            FConjuntoPedidosMat.CBArtTotal.Checked = True
        End If
        Limpar.Enabled = True
        LimparMenuItem.Enabled = True
        CarregamentoPedidos = "Principal"
        If VerificarCondPedidos(True) Then
            CarregarPedidosArtigos()
        End If
    End Sub
#End Region
    Private Sub PedCompra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PedCompra.Click
        PedCompra.ShowDropDown()
    End Sub
    Private Sub PedCompraNovo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PedCompraNovo.Click, PedCompraNovoMenuItem.Click
        If VerificarAcesso(Principal.Utilizador, "MAT012", True) AndAlso VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) = True Then IncluirPedidoCompra()
    End Sub
    Private Sub PedCompraSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PedCompraSel.Click, PedCompraSelMenuItem.Click
        If VerificarAcesso(Principal.Utilizador, "MAT012", True) AndAlso VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) = True Then SeleccionarPedidoCompra()
    End Sub
    Private Sub PedNotifier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PedNotifier.Click
        Dim handle As Long = 0
        Dim IDSel As Integer = 0
        Dim SoftKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
        PedNotifier.Hide()
        If SoftKey IsNot Nothing Then
            If SoftKey.GetValue("ini_ProcID") IsNot Nothing Then
                If IsNumeric(SoftKey.GetValue("ini_ProcID")) Then IDSel = SoftKey.GetValue("ini_ProcID")
            End If
        End If
        For Each proc As Process In Process.GetProcesses
            If proc.ProcessName = Process.GetCurrentProcess.ProcessName AndAlso proc.SessionId = Process.GetCurrentProcess.SessionId Then
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    If proc.MainModule.FileVersionInfo.FileVersion.StartsWith("2") And proc.Id = IDSel Then
                        handle = (proc.MainWindowHandle).ToInt32
                        Exit For
                    End If
                ElseIf Principal.Produto = "IWW" Or Principal.Produto = "IWWE" Then
                    If proc.MainModule.FileVersionInfo.FileVersion.StartsWith("1") And proc.Id = IDSel Then
                        handle = (proc.MainWindowHandle).ToInt32
                        Exit For
                    End If
                ElseIf Principal.Produto = "MWW" Or Principal.Produto = "MWWE" Then
                    If proc.MainModule.FileVersionInfo.ProductName = LoadString("F0020") & " 7.00" And proc.MainModule.FileVersionInfo.FileVersion.StartsWith("7") And proc.Id = IDSel Then
                        handle = (proc.MainWindowHandle).ToInt32
                        Exit For
                    End If
                End If
            End If
        Next
        If handle Then
            OpenIcon(handle)
            SetForegroundWindow(handle)
        End If
        Principal.PedArmazem.Show()
        Principal.PedArmazem.BringToFront()
        If Principal.PedArmazem.WindowState = FormWindowState.Minimized Then Principal.PedArmazem.WindowState = FormWindowState.Normal
        Principal.PedArmazem.TPedidos.Start()
    End Sub
    Private Sub PedNotifier_PopupHide(ByVal sender As Object, ByVal e As System.EventArgs) Handles PedNotifier.PopupHide
        Principal.PedArmazem.TPedidos.Start()
    End Sub
    Private Sub Pedidos_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pedidos.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Modulo <> "Pedidos" Then
                Dim TmpModulo As String = Modulo
                PosRatoPedidos = False
                Modulo = "Pedidos"
                CarregamentoPedidos = "Principal"
                If TmpModulo = "Artigos" Then : Artigos.Invalidate()
                End If
                Pedidos.Invalidate()

                StockArmazem.Visible = False
                Sep3.Visible = False
                PedCompra.Visible = False
                Sep4.Visible = False
                SaidaArmazem.Visible = False
                Sep5.Visible = False
                StockArmazemMenuItem.Visible = False
                Sep3MenuItem.Visible = False
                PedCompraMenuItem.Visible = False
                Sep4MenuItem.Visible = False
                SaidaArmazemMenuItem.Visible = False
                Sep5MenuItem.Visible = False
                CarregarListView()
            End If
        End If
    End Sub
    Private Sub Pedidos_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pedidos.MouseEnter
        If Modulo <> "Pedidos" Then
            PosRatoPedidos = True
            Pedidos.Invalidate()
            Me.Cursor = Cursors.Hand
        End If
    End Sub
    Private Sub Pedidos_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pedidos.MouseLeave
        PosRatoPedidos = False
        Pedidos.Invalidate()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub Pedidos_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Pedidos.Paint
        Dim rec As Rectangle
        Dim stf As New StringFormat()
        stf.Alignment = StringAlignment.Center
        stf.LineAlignment = StringAlignment.Center
        If PosRatoPedidos Then
            rec = New Rectangle(1, 1, sender.width - 4, sender.height - 4)
            e.Graphics.FillRectangle(New SolidBrush(Color.Silver), rec)
            e.Graphics.DrawRectangle(New Pen(Color.Silver), rec)
        Else
            rec = New Rectangle(0, 0, sender.width, sender.height)
            e.Graphics.FillRectangle(New SolidBrush(SystemColors.Control), rec)
        End If
        rec = New Rectangle(0, 0, sender.width, sender.height)
        e.Graphics.DrawLine(Pens.Gray, New Point(rec.X, 0), New Point(rec.X, rec.Height))
        e.Graphics.DrawLine(Pens.Gray, New Point(rec.X + rec.Width - 1, 0), New Point(rec.X + rec.Width - 1, rec.Height))
        e.Graphics.DrawLine(Pens.Gray, New Point(rec.X, rec.Height - 1), New Point(rec.X + rec.Width - 1, rec.Height - 1))
        e.Graphics.DrawString(Pedidos.Text, Pedidos.Font, If(Modulo = "Pedidos", Brushes.Black, Brushes.DimGray), Pedidos.ClientRectangle, stf)
        e.Dispose()
    End Sub

End Class
