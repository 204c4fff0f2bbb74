''' <summary>
''' Informs the user that the licensed object limit has been reached. On load it chooses the warning
''' text from the licensed object count (100 or 250) and the product code. OK closes the dialog with
''' DialogResult.OK, and the link opens the support address, with any failure shown in an error
''' dialog.
''' </summary>
Public Class ObjLimite
    ' ------------------------------------------------------------------------------------------------------------------------
    ' DECLARAÇOES LOCAIS
    ' ------------------------------------------------------------------------------------------------------------------------
    ' objectos para funções
    Private Funções As ObsaRen.Functions = New ObsaRen.Functions With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Used only to read the support link.
    ''' </summary>
    Private Propriedades As ObsaRen.Properties = New ObsaRen.Properties With {.Produto = Principal.Produto}

    Private Sub ObjLimite_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        With Funções
            ' CARREGAR CAPTIONS DOS CONTROLES
            Me.Text = .LoadString("F0020")

            ' For any other licensed count, LBMsg01 keeps its designer text.
            If Principal.PrdLicenciado.Objectos = 100 Then
                ' Products "AWW" and "AWWE" use a separate message key from all other products.
                LBMsg01.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3809", "F3808"))       'Atenção: Atingiu o limite máximo de 100 Objectos.
            ElseIf Principal.PrdLicenciado.Objectos = 250 Then
                LBMsg01.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F4485", "F4484"))       'Atenção: Atingiu o limite máximo de 250 Objectos.
            End If

            LBMsg02.Text = Funções.LoadString("F3810")
            Fechar.Text = .LoadString("F0004")         'OK
        End With
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a modally shown form closes it.
    ''' </summary>
    Private Sub Fechar_Click(sender As Object, e As EventArgs) Handles Fechar.Click
        ' FECHAR FORMULÁRIO
        DialogResult = DialogResult.OK
    End Sub

    Private Sub LnkTorneLin_Click(sender As Object, e As EventArgs) Handles LnkTorneLin.Click
        Try
            ' The link string is passed to the shell. If it cannot be opened, the exception
            ' message appears in the error dialog.
            Process.Start(Propriedades.LinkSupport)
        Catch Ex As Exception
            Dim VwErr As New ObsaRen.Erro With {
                .Produto = Principal.Produto
        }
            VwErr.CodErro.Text = Ex.Message
            VwErr.ShowDialog()
        End Try
    End Sub
End Class
