' Handles the user's actions on the purchase-requests form: filter toggles, the header box that
' switches views, the search box, the polling timer and opening the selected requests. Each filter
' handler keeps three checked states in sync: the toolbar button, its menu item and a checkbox on
' FConjuntoPedidosCmp. It then reloads one of three lists, and only when
' VerificarCondPedidos(True) accepts the new conditions. The string Modulo holds the active view
' ("Pedidos", "Artigos" or "Outros") and decides which search and open path runs. TPedidos drives
' new-request alerts and starts BWActualizarPedidos only while ActualizarPedidos is False, and
' AbrirPedido waits for that flag to clear before opening a dialog.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Threading
Imports System.ComponentModel
Imports WindowsControl
Imports Microsoft.Win32
Imports CrystalDecisions.Windows.Forms
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class PedidosCmp
    Inherits System.Windows.Forms.Form

#Region " Objectos Publicos e/ou Globais "


#End Region

#Region " Objectos Privados "


#End Region

#Region " Controlos "

#End Region

    ''' <summary>
    ''' Both the toolbar button and its menu item are wired here, so the new state is always read
    ''' from PedConcluidos.Checked and then copied to the other two controls; setting only one of
    ''' them would let the three drift apart.
    ''' </summary>
    Private Sub PedConcluidos_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PedConcluidos.Click, PedConcluidosMenuItem.Click

        If PedConcluidos.Checked Then
            PedConcluidos.Checked = False

            PedConcluidosMenuItem.Checked = False

            FConjuntoPedidosCmp.CBConcluido.Checked = False

        Else
            PedConcluidos.Checked = True

            PedConcluidosMenuItem.Checked = True

            FConjuntoPedidosCmp.CBConcluido.Checked = True
        End If

        ' Any filter change makes clearing possible, so both clear controls are enabled whatever
        ' the new state is.
        Limpar.Enabled = True
        LimparMenuItem.Enabled = True

        ' Set to "Principal" before validating and loading, the same value Pedidos_MouseDown sets
        ' when the request view is activated.
        CarregamentoPedidos = "Principal"

        ' If the check fails, the checkboxes keep their new state but the list is not reloaded.
        If VerificarCondPedidos(True) Then CarregarPedidos()

    End Sub

    ''' <summary>
    ''' Same toggle pattern for the pending filter; it reloads the request list through
    ''' CarregarPedidos.
    ''' </summary>
    Private Sub PedPendentes_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PedPendentes.Click, PedPendentesMenuItem.Click

        If PedPendentes.Checked Then
            PedPendentes.Checked = False

            PedPendentesMenuItem.Checked = False

            FConjuntoPedidosCmp.CBPendente.Checked = False

        Else
            PedPendentes.Checked = True

            PedPendentesMenuItem.Checked = True

            FConjuntoPedidosCmp.CBPendente.Checked = True
        End If

        Limpar.Enabled = True
        LimparMenuItem.Enabled = True

        CarregamentoPedidos = "Principal"

        If VerificarCondPedidos(True) Then CarregarPedidos()

    End Sub

    ''' <summary>
    ''' Same toggle pattern for the rejected filter; it reloads the request list.
    ''' </summary>
    Private Sub PedRejeitados_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PedRejeitados.Click, PedRejeitadosMenuItem.Click

        If PedRejeitados.Checked Then
            PedRejeitados.Checked = False

            PedRejeitadosMenuItem.Checked = False

            FConjuntoPedidosCmp.CBRejeitado.Checked = False

        Else
            PedRejeitados.Checked = True

            PedRejeitadosMenuItem.Checked = True

            FConjuntoPedidosCmp.CBRejeitado.Checked = True
        End If

        Limpar.Enabled = True
        LimparMenuItem.Enabled = True

        CarregamentoPedidos = "Principal"

        If VerificarCondPedidos(True) Then CarregarPedidos()

    End Sub


    ''' <summary>
    ''' Article-level filters use the same toggle pattern but reload through CarregarPedidosArtigos
    ''' instead of CarregarPedidos.
    ''' </summary>
    Private Sub PedArtAtendimento_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PedArtAtendimento.Click, PedArtAtendimentoMenuItem.Click

        If PedArtAtendimento.Checked Then
            PedArtAtendimento.Checked = False

            PedArtAtendimentoMenuItem.Checked = False

            FConjuntoPedidosCmp.CBArtAtendimento.Checked = False

        Else
            PedArtAtendimento.Checked = True

            PedArtAtendimentoMenuItem.Checked = True

            FConjuntoPedidosCmp.CBArtAtendimento.Checked = True
        End If

        Limpar.Enabled = True
        LimparMenuItem.Enabled = True

        CarregamentoPedidos = "Principal"

        If VerificarCondPedidos(True) Then CarregarPedidosArtigos()

    End Sub

    ''' <summary>
    ''' Article filter toggle; it reloads the article list.
    ''' </summary>
    Private Sub PedArtParcial_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PedArtParcial.Click, PedArtParcialMenuItem.Click

        If PedArtParcial.Checked Then
            PedArtParcial.Checked = False

            PedArtParcialMenuItem.Checked = False

            FConjuntoPedidosCmp.CBArtParcial.Checked = False

        Else
            PedArtParcial.Checked = True

            PedArtParcialMenuItem.Checked = True

            FConjuntoPedidosCmp.CBArtParcial.Checked = True
        End If

        Limpar.Enabled = True
        LimparMenuItem.Enabled = True

        CarregamentoPedidos = "Principal"

        If VerificarCondPedidos(True) Then CarregarPedidosArtigos()

    End Sub

    ''' <summary>
    ''' Article filter toggle; it reloads the article list.
    ''' </summary>
    Private Sub PedArtPorReceber_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PedArtPorReceber.Click, PedArtPorReceberMenuItem.Click

        If PedArtPorReceber.Checked Then
            PedArtPorReceber.Checked = False

            PedArtPorReceberMenuItem.Checked = False

            FConjuntoPedidosCmp.CBArtPorReceber.Checked = False

        Else
            PedArtPorReceber.Checked = True

            PedArtPorReceberMenuItem.Checked = True

            FConjuntoPedidosCmp.CBArtPorReceber.Checked = True
        End If

        Limpar.Enabled = True
        LimparMenuItem.Enabled = True

        CarregamentoPedidos = "Principal"

        If VerificarCondPedidos(True) Then CarregarPedidosArtigos()

    End Sub

    ''' <summary>
    ''' Article filter toggle; it reloads the article list.
    ''' </summary>
    Private Sub PedArtTotal_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PedArtTotal.Click, PedArtTotalMenuItem.Click

        If PedArtTotal.Checked Then
            PedArtTotal.Checked = False

            PedArtTotalMenuItem.Checked = False

            FConjuntoPedidosCmp.CBArtTotal.Checked = False

        Else
            PedArtTotal.Checked = True

            PedArtTotalMenuItem.Checked = True

            FConjuntoPedidosCmp.CBArtTotal.Checked = True
        End If

        Limpar.Enabled = True
        LimparMenuItem.Enabled = True

        CarregamentoPedidos = "Principal"

        If VerificarCondPedidos(True) Then CarregarPedidosArtigos()

    End Sub

    ''' <summary>
    ''' Filters for the "Outros" group reload through CarregarPedidosOutros.
    ''' </summary>
    Private Sub PedOutroAtendimento_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PedOutroAtendimento.Click, PedOutroAtendimentoMenuItem.Click

        If PedOutroAtendimento.Checked Then
            PedOutroAtendimento.Checked = False

            PedOutroAtendimentoMenuItem.Checked = False

            FConjuntoPedidosCmp.CBOutroAtendimento.Checked = False

        Else
            PedOutroAtendimento.Checked = True

            PedOutroAtendimentoMenuItem.Checked = True

            FConjuntoPedidosCmp.CBOutroAtendimento.Checked = True
        End If

        Limpar.Enabled = True
        LimparMenuItem.Enabled = True

        CarregamentoPedidos = "Principal"

        If VerificarCondPedidos(True) Then CarregarPedidosOutros()

    End Sub

    ''' <summary>
    ''' Toggle for the "Outros" group; it reloads that list.
    ''' </summary>
    Private Sub PedOutroPorReceber_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PedOutroPorReceber.Click, PedOutroPorReceberMenuItem.Click

        If PedOutroPorReceber.Checked Then
            PedOutroPorReceber.Checked = False

            PedOutroPorReceberMenuItem.Checked = False

            FConjuntoPedidosCmp.CBOutroPorReceber.Checked = False

        Else
            PedOutroPorReceber.Checked = True

            PedOutroPorReceberMenuItem.Checked = True

            FConjuntoPedidosCmp.CBOutroPorReceber.Checked = True
        End If

        Limpar.Enabled = True
        LimparMenuItem.Enabled = True

        CarregamentoPedidos = "Principal"

        If VerificarCondPedidos(True) Then CarregarPedidosOutros()

    End Sub

    ''' <summary>
    ''' Toggle for the "Outros" group; it reloads that list.
    ''' </summary>
    Private Sub PedOutroTotal_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PedOutroTotal.Click, PedOutroTotalMenuItem.Click

        If PedOutroTotal.Checked Then
            PedOutroTotal.Checked = False

            PedOutroTotalMenuItem.Checked = False

            FConjuntoPedidosCmp.CBOutroTotal.Checked = False

        Else
            PedOutroTotal.Checked = True

            PedOutroTotalMenuItem.Checked = True

            FConjuntoPedidosCmp.CBOutroTotal.Checked = True
        End If

        Limpar.Enabled = True
        LimparMenuItem.Enabled = True

        CarregamentoPedidos = "Principal"

        If VerificarCondPedidos(True) Then CarregarPedidosOutros()

    End Sub

    ''' <summary>
    ''' Brings the instance whose process id is stored under ini_ProcID to the front, then shows
    ''' PedCompra. If the registry key or value is missing or not numeric, PedidosSessionID stays 0.
    ''' </summary>
    Private Sub PedNotifier_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PedNotifier.Click

        Dim ProcInstanceID As Long

        Dim Process2 As System.Diagnostics.Process
        Dim Processos As System.Diagnostics.Process()

        Dim PedidosSessionID As Integer = 0

        Dim Registo As RegistryKey = Registry.CurrentUser.OpenSubKey(Propriedades.RegKeyPrincipal, False)

        ' The popup is hidden first so it does not stay on screen while another window is
        ' activated.
        PedNotifier.Hide()

        If Not Registo Is Nothing Then
            If Not Registo.GetValue("ini_ProcID") Is Nothing Then
                If IsNumeric(Registo.GetValue("ini_ProcID")) Then
                    PedidosSessionID = CType(Registo.GetValue("ini_ProcID"), Integer)
                End If
            End If
            Registo.Close()
        End If

        ' A process is accepted only if its name and session match the current process, its id
        ' equals the stored id, and its file version starts with the digit required for
        ' Principal.Produto. For example, "IWW" needs a version beginning with "1". Any other
        ' product value matches nothing.
        Processos = System.Diagnostics.Process.GetProcesses
        For Each Process2 In Processos
            If Process2.ProcessName = System.Diagnostics.Process.GetCurrentProcess.ProcessName Then
                If Process2.SessionId = System.Diagnostics.Process.GetCurrentProcess.SessionId Then
                    If (Principal.Produto = "AWW") Or (Principal.Produto = "AWWE") Then
                        If Process2.MainModule.FileVersionInfo.FileVersion.StartsWith("2") = True And Process2.Id = PedidosSessionID Then
                            ProcInstanceID = Process2.MainWindowHandle.ToInt32
                            Exit For
                        End If
                    ElseIf (Principal.Produto = "IWW") Or (Principal.Produto = "IWWE") Then
                        If Process2.MainModule.FileVersionInfo.FileVersion.StartsWith("1") = True And Process2.Id = PedidosSessionID Then
                            ProcInstanceID = Process2.MainWindowHandle.ToInt32
                            Exit For
                        End If
                    ElseIf (Principal.Produto = "MWW") Or (Principal.Produto = "MWWE") Then
                        ' For the MWW products the product name must also equal the F0020 resource
                        ' text followed by " 7.00".
                        If Process2.MainModule.FileVersionInfo.ProductName = (Funções.LoadString("F0020") & " 7.00") And Process2.MainModule.FileVersionInfo.FileVersion.StartsWith("7") = True And Process2.Id = PedidosSessionID Then
                            ProcInstanceID = Process2.MainWindowHandle.ToInt32
                            Exit For
                        End If
                    End If
                End If
            End If
        Next

        ' ProcInstanceID stays 0 when no process matched, and window activation is then skipped.
        If ProcInstanceID <> 0 Then
            OpenIcon(ProcInstanceID)
            SetForegroundWindow(ProcInstanceID)
        End If

        ' PedCompra is shown and restored from minimized whether or not a window was found.
        Principal.PedCompra.Show()
        Principal.PedCompra.BringToFront()

        If Principal.PedCompra.WindowState = FormWindowState.Minimized Then
            Principal.PedCompra.WindowState = FormWindowState.Normal
        End If

        ' TPedidos is restarted here and also in PedNotifier_PopupHide, so polling resumes whether
        ' the popup is clicked or closes on its own.
        Principal.PedCompra.TPedidos.Start()


    End Sub

    Private Sub PedNotifier_PopupHide(ByVal sender As Object, ByVal e As EventArgs) Handles PedNotifier.PopupHide

        Principal.PedCompra.TPedidos.Start()


    End Sub
    ''' <summary>
    ''' A left click on the header switches to the request view; clicking while already in that view
    ''' does nothing.
    ''' </summary>
    Private Sub Pedidos_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pedidos.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Left AndAlso Modulo <> "Pedidos" Then

            Dim UltModulo As String = Modulo
            ' Hover is cleared so the header repaints as the active view rather than the hover
            ' style.
            PosRatoPedidos = False
            Modulo = "Pedidos"

            CarregamentoPedidos = "Principal"

            ' The header of the view being left is invalidated so it repaints in its inactive
            ' colour.
            Select Case UltModulo
                Case "Artigos"
                    Artigos.Invalidate()
                Case "Outros"
                    Outros.Invalidate()
            End Select

            Pedidos.Invalidate()

            ' The Encomendar button, its separator and their menu items are hidden while the
            ' request view is active.
            Encomendar.Visible = False
            Sep3.Visible = False
            EncomendarMenuItem.Visible = False
            Sep3MenuItem.Visible = False

            CarregarListView()

        End If

    End Sub

    ''' <summary>
    ''' The hover highlight and hand cursor appear only while this is not the active view.
    ''' </summary>
    Private Sub Pedidos_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pedidos.MouseEnter

        If Modulo <> "Pedidos" Then
            PosRatoPedidos = True
            Pedidos.Invalidate()
            Cursor = Cursors.Hand
        End If

    End Sub

    Private Sub Pedidos_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pedidos.MouseLeave

        PosRatoPedidos = False
        Pedidos.Invalidate()
        Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' Draws the header as a tab. On hover it fills a silver rectangle inset from the edges: a
    ''' 100x30 control gets Rectangle(1, 1, 96, 26). Gray lines are drawn on the left, right and
    ''' bottom edges but not the top. The text is centred, black when this view is active and dim
    ''' gray otherwise. sender.width is resolved at run time through late binding on Object.
    ''' </summary>
    Private Sub Pedidos_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Pedidos.Paint

        Dim R As Rectangle

        If PosRatoPedidos Then
            'Se o rato está sobre o Control
            R = New Rectangle(1, 1, (sender.width - 4), (sender.height - 4))
            e.Graphics.FillRectangle(Brushes.Silver, R)
            e.Graphics.DrawRectangle(Pens.Silver, R)

        Else
            'Se o rato não está sobre o Control
            R = New Rectangle(0, 0, sender.width, sender.height)
            e.Graphics.FillRectangle(SystemBrushes.Control, R)

        End If

        'Desenho das bordas da Caixa
        R = New Rectangle(0, 0, sender.width, sender.height)

        'Left
        e.Graphics.DrawLine(Pens.Gray, New Point(R.X, 0), New Point(R.X, R.Height))

        'Right
        e.Graphics.DrawLine(Pens.Gray, New Point((R.X + R.Width) - 1, 0), New Point((R.X + R.Width) - 1, R.Height))

        'Bottom
        e.Graphics.DrawLine(Pens.Gray, New Point(R.X, R.Height - 1), New Point(R.X + R.Width - 1, R.Height - 1))

        Dim StringF As New StringFormat

        StringF.Alignment = StringAlignment.Center
        StringF.LineAlignment = StringAlignment.Center

        e.Graphics.DrawString(Pedidos.Text, Pedidos.Font, If(Modulo = "Pedidos", Brushes.Black, Brushes.DimGray), Pedidos.ClientRectangle, StringF)
        StringF.Dispose()


    End Sub


    ''' <summary>
    ''' Black text means the user typed a real query; gray text means the placeholder is showing, so
    ''' no search runs. A Modulo value other than the three views also does nothing.
    ''' </summary>
    Private Sub Procurar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Procurar.Click

        If ProcurarPor.ForeColor = Color.Black Then

            If Modulo = "Pedidos" Then
                ProcurarPedidos()

            ElseIf Modulo = "Artigos" Then
                ProcurarPedidosArtigos()

            ElseIf Modulo = "Outros" Then
                ProcurarPedidosOutros()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Clears the gray placeholder on focus so typing starts from an empty box.
    ''' </summary>
    Private Sub ProcurarPor_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles ProcurarPor.GotFocus

        If ProcurarPor.ForeColor = Color.Gray Then
            ProcurarPor.ForeColor = Color.Black
            ProcurarPor.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Pressing Enter in either ProcurarPor or ProcurarEm runs the same search as the button, with
    ''' the same placeholder check.
    ''' </summary>
    Private Sub ProcurarPor_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles ProcurarPor.KeyDown, ProcurarEm.KeyDown

        If e.KeyCode = Keys.Enter Then
            If ProcurarPor.ForeColor = Color.Black Then

                If Modulo = "Pedidos" Then
                    ProcurarPedidos()

                ElseIf Modulo = "Artigos" Then
                    ProcurarPedidosArtigos()

                ElseIf Modulo = "Outros" Then
                    ProcurarPedidosOutros()

                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' An empty box gets the F0363 placeholder back in gray. The colour itself is the placeholder
    ''' marker read by the search handlers, so these colours must stay consistent.
    ''' </summary>
    Private Sub ProcurarPor_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles ProcurarPor.LostFocus

        If ProcurarPor.Text = "" Then
            ProcurarPor.ForeColor = Color.Gray
            ProcurarPor.Text = Funções.LoadString("F0363")
        End If

    End Sub


    Private Sub TPedidos_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TPedidos.Tick

        ' The interval is reassigned on every tick, so only the first tick uses the designer's
        ' interval and every later tick comes 20 seconds apart.
        TPedidos.Interval = 20000 '20seg

        ' The current product value is copied into these three modules before they are used below.
        Encomendas.Produto = Principal.Produto
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        If Propriedades.PedidosCmpAlerta = True Then NotificarNovosPedidos()

        ' Calling RunWorkerAsync on a BackgroundWorker that is still busy throws
        ' InvalidOperationException. The worker is therefore started only while the form is
        ' visible and ActualizarPedidos is False.
        If Principal.PedCompra.Visible = True AndAlso ActualizarPedidos = False Then BWActualizarPedidos.RunWorkerAsync()

    End Sub


    Private Sub Ver_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Ver.Click
        ' A click on the button itself opens the dropdown, not only a click on its arrow.
        Ver.ShowDropDown()
    End Sub

    ''' <summary>
    ''' Toggles the legend panel (SC1.Panel2) and stores the choice in
    ''' Propriedades.PedidosCmpLegenda.
    ''' </summary>
    Private Sub VerLegenda_Click(ByVal sender As Object, ByVal e As EventArgs) Handles VerLegenda.Click, VerLegendaMenuItem.Click
        If VerLegenda.Checked Then
            VerLegenda.Checked = False

            VerLegendaMenuItem.Checked = False

            SC1.Panel2Collapsed = True

            Propriedades.PedidosCmpLegenda = False

        Else
            VerLegenda.Checked = True

            VerLegendaMenuItem.Checked = True

            SC1.Panel2Collapsed = False

            Propriedades.PedidosCmpLegenda = True
        End If
    End Sub


    ''' <summary>
    ''' Opens the selected requests in a modal RegPedidoCmp. It first cancels any background refresh
    ''' and waits for it to end, then stops TPedidos so no refresh runs while the dialog is open. It
    ''' marks the selection as seen through AbrirPedidoNovo and restarts the timer after the dialog
    ''' closes.
    ''' </summary>
    Public Sub AbrirPedido()

        If LVPedidos.SelectedItems.Count = 0 Then
            MsgBox(Funções.LoadString("F3279"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Exit Sub
        End If

        If ActualizarPedidos = True Then
            BWActualizarPedidos.CancelAsync()

            ' DoEvents keeps the UI message loop running while waiting for ActualizarPedidos to
            ' become False.
            While ActualizarPedidos = True
                Cursor = Cursors.WaitCursor
                Application.DoEvents()
            End While

        End If

        Cursor = Cursors.Default

        TPedidos.Stop()

        AbrirPedidoNovo()

        Dim Pedidos As New RegPedidoCmp

        ' The Tag tells the dialog which view it was opened from. If Modulo is none of the three
        ' views, the Tag is left unset.
        If Modulo = "Pedidos" Then
            Pedidos.Tag = "AbrirPedido"
        ElseIf Modulo = "Artigos" Then
            Pedidos.Tag = "AbrirPedidoArtigo"
        ElseIf Modulo = "Outros" Then
            Pedidos.Tag = "AbrirPedidoOutro"
        End If

        Pedidos.ShowDialog()

        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
        ' explicitly.
        Pedidos.Dispose()
        Pedidos = Nothing


        TPedidos.Start()

        LVPedidos.Select()
        LVPedidos.Focus()

    End Sub



    ''' <summary>
    ''' Clears FlgNovoPt on every selected request, shows their rows in regular font and recounts
    ''' how many new requests remain under the current conditions. Nothing happens when no row is
    ''' selected.
    ''' </summary>
    Public Sub AbrirPedidoNovo()

        Dim Command As String = String.Empty
        Dim Códigos As String = String.Empty
        Dim NovosPedidos As Integer = 0
        Dim Param(0) As ObsaRen.Functions.Param


        Dim ListViewIt As ListViewItem


        If LVPedidos.SelectedItems.Count = 0 Then Exit Sub

        ' Each item's text is treated as the request number. Selected items "A1" and "A2" build
        ' 'A1', 'A2' for the IN list, with each value passed through Funções.FixString first.
        For Each ListViewIt In LVPedidos.SelectedItems

            Códigos = Códigos & If(Códigos = "", "'", ", '") & Funções.FixString(ListViewIt.Text) & "'" 'é código

        Next

        Param(0).Campo = "FlgNovoPt"
        Param(0).Tipo = DbType.Boolean
        Param(0).Valor = False

        ' Fonts and the count are updated only when the database update reports success.
        If Funções.BDActualizar("ReqCompra", Param, "NroReqCmp IN (" & Códigos & ")") = True Then

            For Each ListViewIt In LVPedidos.SelectedItems
                ListViewIt.Font = New Font(LVPedidos.Font, FontStyle.Regular)
            Next

            ' The boolean literal differs between engines. For any other MotorBD value Command
            ' stays empty, and the count then includes requests without filtering on the flag.
            If Propriedades.MotorBD = "JET" Then
                Command = "AND ReqCompra.FlgNovoPt = True"
            ElseIf Propriedades.MotorBD = "SQL" Then
                Command = "AND ReqCompra.FlgNovoPt = 1"
            End If

            ' DISTINCT is needed because the LEFT JOIN to ItReqCompra returns one row per item,
            ' which would repeat each request. CondPedidos and CondLoginEntidade come before the
            ' AND clause, so together they must already open a WHERE.
            Command = _
            "SELECT DISTINCT(ReqCompra.NroReqCmp) " & _
            "FROM ((ReqCompra " & _
            "LEFT JOIN Funcionario ON ReqCompra.CodFunCnr = Funcionario.CodFunCnr) " & _
            "LEFT JOIN ItReqCompra ON ReqCompra.UltReqCmp = ItReqCompra.UltReqCmp) " & _
            CondPedidos & CondLoginEntidade & Command

            Using Registos As DataSet = Funções.BDSelect(Command)

                If Registos.Tables.Count <> 0 Then
                    NovosPedidos = Registos.Tables(0).Rows.Count
                End If

                Registos.Clear()

            End Using

            ' The status label shows the count followed by the F3276 text, or is emptied when the
            ' count is zero.
            SLNovosPedidos.Text = If(NovosPedidos <> 0, NovosPedidos & " " & Funções.LoadString("F3276"), "")

        End If

    End Sub

    ''' <summary>
    ''' Runs the given query and adds each non-null NroReqCmp to the NovosPedidos list once. For
    ''' example, rows "10", "10", "12" add "10" and "12" only. An exception inside the loop ends it
    ''' silently and keeps whatever was added before it.
    ''' </summary>
    Public Sub CarregarListaPedidos(ByVal Command As String)

        Dim RegRow As DataRow

        Using Registos As DataSet = Funções.BDSelect(Command)

            If Not Registos.Tables.Count = 0 AndAlso Not Registos.Tables(0).Rows.Count = 0 Then
                Try
                    For Each RegRow In Registos.Tables(0).Rows
                        If RegRow.IsNull("NroReqCmp") = False AndAlso NovosPedidos.IndexOf(CStr(RegRow("NroReqCmp"))) = -1 Then
                            NovosPedidos.Add(CStr(RegRow("NroReqCmp")))
                        End If
                    Next
                Catch ex As Exception

                End Try
            End If

            ' The rows are cleared before the Using block disposes the DataSet.
            Registos.Clear()

        End Using


    End Sub


End Class
