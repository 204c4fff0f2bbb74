' Windows form part that exposes four public text boxes and answers the Escape key by setting an
' OK dialog result.
Partial Public Class RegOTFactura
    Inherits System.Windows.Forms.Form

    Public WithEvents MargemArtigosReg As System.Windows.Forms.TextBox
    Public WithEvents PrecoArtigosReg As System.Windows.Forms.TextBox
    Public WithEvents MargemOutrosReg As System.Windows.Forms.TextBox
    Public WithEvents PrecoOutrosReg As System.Windows.Forms.TextBox

    Private Sub RegOTFactura_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' If the form was opened with ShowDialog, setting DialogResult closes it, so Escape
            ' returns OK to the caller instead of Cancel.
            Me.DialogResult = DialogResult.OK
        End If
    End Sub
End Class
