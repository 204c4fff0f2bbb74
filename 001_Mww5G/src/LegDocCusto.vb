' Legend dialog whose title, four labels and close button get their captions from string keys on
' load; it closes with an OK result on Escape or on a click of Fechar.
Imports ObsaRen

Public Class LegDocCusto
    Dim Funções As New Functions

    Private Sub LegObjectos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Escape gives the same OK result as Fechar, so the caller cannot tell the two apart.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub LegObjectos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Principal.Produto is set on Funções before any LoadString call below.
        Funções.Produto = Principal.Produto
        With Funções
            Me.Text = .LoadString("F1706")
            Me.LB1.Text = .LoadString("F4168")
            Me.LB2.Text = .LoadString("F4169")
            Me.LB3.Text = .LoadString("F4170")
            Me.LB4.Text = .LoadString("F4171")
            Me.Fechar.Text = .LoadString("F0004") ' Fechar
        End With
    End Sub

    Private Sub Fechar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fechar.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
