''' <summary>
''' Dialog whose title, label, combo box and OK button captions are loaded by key through a
''' Functions instance bound to Principal.Produto; pressing OK sets an OK dialog result.
''' </summary>
Public Class RepetirMaterial
    Dim Funcoes As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private Sub RepetirMaterial_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        With Funcoes
            Text = .LoadString("F0203")
            LBRepetir.Text = .LoadString("F0902") & ":"
            CBDocumentos.Text = .LoadString("F0224")
            OK.Text = .LoadString("F0075")
        End With
    End Sub

    Private Sub OK_Click(sender As System.Object, e As System.EventArgs) Handles OK.Click
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
