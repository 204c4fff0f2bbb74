''' <summary>
''' A legend dialog fills its title, labels and button from the current product's strings when it
''' loads, and closes with an OK result from either the Fechar button or the Escape key.
''' </summary>
Public Class LegObjectos

    Dim Funções As New ObsaRen.Functions

    Private Sub LegObjectos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' The product is copied from Principal before any LoadString call, so each text is looked up
    ''' for that product.
    ''' </summary>
    Private Sub LegObjectos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'COLOCAR PRODUTO
        Funções.Produto = Principal.Produto

        With Funções
            'COLOCAR TITULO NO ECRA
            Me.Text = .LoadString("F1706")
            Me.LB1.Text = .LoadString("F0954") + " - " + .LoadString("F1293")
            ' LB2 and LB4 repeat the text of LB1 and LB3 with one more string appended.
            Me.LB2.Text = .LoadString("F0954") + " - " + .LoadString("F1293") + " - " + .LoadString("F4111")
            Me.LB3.Text = .LoadString("F0954") + " - " + .LoadString("F1256")
            Me.LB4.Text = .LoadString("F0954") + " - " + .LoadString("F1256") + " - " + .LoadString("F4111")
            Me.LB5.Text = .LoadString("F0703")
            Me.Fechar.Text = .LoadString("F0004")

        End With


    End Sub


    Private Sub Fechar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fechar.Click
        ' Setting DialogResult closes the form when it is shown modally, just as Escape does.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
