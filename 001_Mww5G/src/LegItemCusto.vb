' Dialog form that fills its caption, six labels and close button with strings looked up by key,
' then closes returning OK on Escape or the close button.
Imports ObsaRen
Public Class LegItemCusto
    Private Funções As New ObsaRen.Functions
    Private Sub LegObjectos_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Setting DialogResult closes the form when shown modally, so Escape gives the same OK
        ' result as the close button.
        If e.KeyCode = Keys.Escape Then DialogResult = DialogResult.OK
    End Sub

    Private Sub LegObjectos_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Assigned before any LoadString call below.
        Funções.Produto = Principal.Produto
        With Funções
            Me.Text = .LoadString("F1706")
            ' Each label joins keyed strings with " - ", all sharing the same first key; LB3 and
            ' LB5 add one more key to LB2 and LB4.
            LB1.Text = .LoadString("F0042") & " - " & .LoadString("F0044")
            LB2.Text = .LoadString("F0042") & " - " & .LoadString("F0045")
            LB3.Text = .LoadString("F0042") & " - " & .LoadString("F0045") & " - " & .LoadString("F1983")
            LB4.Text = .LoadString("F0042") & " - " & .LoadString("F0043")
            LB5.Text = .LoadString("F0042") & " - " & .LoadString("F0043") & " - " & .LoadString("F1983")
            LB6.Text = .LoadString("F0042") & " - " & .LoadString("F0046")
            Fechar.Text = .LoadString("F0004")
        End With
    End Sub

    Private Sub Fechar_Click(sender As System.Object, e As System.EventArgs) Handles Fechar.Click
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
