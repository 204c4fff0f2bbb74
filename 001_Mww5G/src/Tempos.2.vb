' Pressing Escape empties DS and DSIndisponibilidades, then sets DialogResult to OK, which closes
' the form when it was opened with ShowDialog.
Partial Public Class Tempos
    Inherits System.Windows.Forms.Form

    Private Sub Tempos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            DS.Clear()
            DSIndisponibilidades.Clear()
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

End Class
