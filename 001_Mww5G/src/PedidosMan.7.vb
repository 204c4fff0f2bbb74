' Drives the maintenance-request list. A timer reloads the settings every 20 seconds, shows a
' notification when the alert flag is set, and starts the background loader only while the
' maintenance panel is visible. Opening a selected request stops the timer, shows the state
' dialog, reloads the list and then restarts the timer.
Imports System.Windows.Forms
Imports ObsaRen
Partial Public Class PedidosMan
    Inherits System.Windows.Forms.Form

#Region "Pedidos Manutenção"

    Private Sub ProcurarPor_LostFocus(sender As Object, e As System.EventArgs) Handles ProcurarPor.LostFocus
        ' Puts back the grey placeholder text when the search box is left empty.
        If ProcurarPor.Text = "" Then
            ProcurarPor.ForeColor = Drawing.Color.Gray
            ProcurarPor.Text = Funcoes.LoadString("F0363")
        End If
    End Sub

    Private Sub TBLPedidosMan_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles TBLPedidosMan.Paint
        ' Subtracting one keeps the line inside the control, so a one-pixel border is drawn along
        ' the bottom edge.
        Dim rWork As New Rectangle(0, 0, sender.Width - 1, sender.Height - 1)
        e.Graphics.DrawLine(Pens.Gray, 0 + 0, 0 + rWork.Height, 0 + rWork.Width, 0 + rWork.Height)
    End Sub

    Private Sub TPedidosMan_Tick(sender As Object, e As System.EventArgs) Handles TPedidosMan.Tick
        ' This is set on every tick, so every tick after the first comes 20000 ms later.
        TPedidosMan.Interval = 20000 '20 Segundos
        Funcoes.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        Trabalhos.Produto = Principal.Produto

        PedidosManReg = Propriedades.PedidosManReg

        If PedidosManReg.Alerta Then
            NotificarPedidosNovos()
        End If

        If Principal.PedManutenção.Visible Then
            ' A load that is still running is skipped, because starting a busy worker throws.
            If Not BWPedidosMan.IsBusy() Then
                BWPedidosMan.RunWorkerAsync()
            End If
        End If
    End Sub


    Public Sub AbrirPedido()
        If LVPedidos.SelectedObject IsNot Nothing Then
            CancelarPedidosMan()

            TPedidosMan.Stop()

            If CType(LVPedidos.SelectedObject, PedidosManObjListView).Novo Then
                AbrirPedidoNovo()
            End If

            Dim o As New EstadoPedido With {.Tag = "AbrirPedido"}
            o.ShowDialog()
            o.Dispose()

            CarregarPedidos()

            TPedidosMan.Start()

        Else
            MsgBox(Funcoes.LoadString("F1674"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
        End If

        LVPedidos.Select()
        LVPedidos.Focus()
    End Sub

    Public Sub AbrirPedidoNovo()
        Dim Valores(0) As Functions.Param
        Dim o As PedidosManObjListView = CType(LVPedidos.SelectedObject, PedidosManObjListView)

        Valores(0).Campo = "FlgNovoPt"
        Valores(0).Tipo = DbType.Boolean
        Valores(0).Valor = False

        ' The row and the counter change only if the update succeeds. For example, 3 new requests
        ' become 2, and reaching 0 clears the status text.
        If Funcoes.BDActualizar("PTs", Valores, "UltPedTrb = " & o.NroPedido) Then
            o.Novo = False
            LVPedidos.UpdateObject(o)

            With TotPedidos
                .NovosPedidos -= 1
            End With

            SLNovosPedidos.Text = If(TotPedidos.NovosPedidos <> 0, TotPedidos.NovosPedidos & " " & Funcoes.LoadString("F1675"), "")
        End If
    End Sub

#End Region

End Class
