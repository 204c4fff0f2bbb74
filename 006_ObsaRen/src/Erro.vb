''' <summary>
''' An error dialog that opens at a compact height of 180 pixels, with localized captions and a
''' label holding the application version. The Detalhes button switches between that height and 340
''' pixels, showing or hiding the error code box and the version label and changing the button image
''' to match. Produto must be set before the form loads, because it is passed to Functions before
''' the icon and strings are read. OK closes the dialog with DialogResult.OK.
''' </summary>
Public Class Erro

    Private ReadOnly Funções As New Functions

    Public Produto As String
    Private Sub Erro_Load(ByVal sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        'Tamanho Normal (Sem Detalhes)
        Me.Size = New Size(Me.Width, 180)

        Funções.Produto = Produto

        Me.Icon = Funções.LerIcon()

        Me.Text = Funções.LoadString("F1109")
        LB1.Text = Funções.LoadString("F1110")
        LB2.Text = Funções.LoadString("F1111")
        Detalhes.Text = Funções.LoadString("F1112")
        OK.Text = Funções.LoadString("F0075")

        LBVersao.Text = "V. " & My.Application.Info.Version.ToString


        CodErro.Visible = False

        OK.Focus()

    End Sub
    Private Sub Erro_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        Me.BringToFront()
        Me.Activate()

    End Sub
    Private Sub Detalhes_Click(ByVal sender As Object, e As System.EventArgs) Handles Detalhes.Click

        If CodErro.Visible Then
            CodErro.Visible = False
            LBVersao.Visible = False
            Me.Size = New Size(Me.Width, 180)
            Detalhes.ImageIndex = 0
        Else
            CodErro.Visible = True
            LBVersao.Visible = True
            Me.Size = New Size(Me.Width, 340)
            Detalhes.ImageIndex = 1
        End If

        OK.Focus()

    End Sub
    Private Sub OK_Click(ByVal sender As Object, e As System.EventArgs) Handles OK.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

End Class
