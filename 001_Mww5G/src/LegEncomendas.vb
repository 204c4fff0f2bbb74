''' <summary>
''' Shows a dialog whose caption, seven labels and close button take their text from LoadString keys
''' when the form loads; pressing Escape or clicking the close button both end the dialog with an OK
''' result.
''' </summary>
Public Class LegEncomendas
    Dim Funções As New ObsaRen.Functions() With {.Produto = Principal.Produto}

    Private Sub LegEncomendas_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Setting DialogResult closes a modal form, and other keys are ignored, so callers see the
        ' same OK result as from Fechar.
        If e.KeyCode = Keys.Escape Then Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
    Private Sub LegEncomendas_Load(sender As Object, e As EventArgs) Handles Me.Load
        With Funções
            Me.Text = .LoadString("F1706")
            Me.LB1.Text = .LoadString("F5127")
            Me.LB2.Text = .LoadString("F4144")
            Me.LB3.Text = .LoadString("F4145")
            Me.LB4.Text = .LoadString("F4146")
            Me.LB5.Text = .LoadString("F4147")
            Me.LB6.Text = .LoadString("F4148")
            Me.LB7.Text = .LoadString("F4149")

            Me.Fechar.Text = .LoadString("F0004")
        End With
    End Sub
    Private Sub Fechar_Click(sender As Object, e As EventArgs) Handles Fechar.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
