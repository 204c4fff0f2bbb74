Public Class ExpressOpiniao

    ''' <summary>
    ''' Any key press closes the dialog as Cancel.
    ''' </summary>
    Private Sub ExpressOpiniao_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Fechar_Click(sender As Object, e As EventArgs) Handles Fechar.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Tries to open the review page with the system's default handler; a launch error is swallowed
    ''' and the dialog still returns OK.
    ''' </summary>
    Private Sub LinkOpiniao_Click(sender As Object, e As EventArgs) Handles LinkOpiniao.Click
        Try
            Process.Start("https://reviews.capterra.com/new/109248")
        Catch ex As Exception

        End Try

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
