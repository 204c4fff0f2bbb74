' Partial form that exposes a text box field and cancels the dialog when Escape is pressed.
Partial Public Class ConjuntoMateriais
    Inherits System.Windows.Forms.Form

    Public WithEvents CodObjecto As System.Windows.Forms.TextBox

    Private Sub ConjuntoMateriais_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Setting DialogResult on a modally shown form closes it and returns Cancel to the caller.
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub

End Class
