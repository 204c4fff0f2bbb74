' Small dialog whose check boxes, OK button and title are labelled at load from strings fetched
' through its own ObsaRen.Functions instance. The title depends on the form's Tag, and OK closes
' the dialog with DialogResult.OK.
Imports System.Windows.Forms

Partial Public Class RepetirObjecto

    Private Funções As New ObsaRen.Functions

    Private Sub RepetirObjecto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Pressing Enter triggers the OK button.
        Me.AcceptButton = OK
        ' Produto is copied from Principal before any LoadString call in this handler.
        Me.Funções.Produto = Principal.Produto
        With Me.Funções
            LBRepetir.Text = .LoadString("F0902") & ":"
            CBDocumentos.Text = .LoadString("F0224")
            CBArtigosAplicados.Text = .LoadString("F0219")
            CBPlanosManutenção.Text = .LoadString("F0226")
            CBPontosLeitura.Text = .LoadString("F2396")
            CBTRQ.Text = .LoadString("F1249")
            CBTF.Text = .LoadString("F1453")
            OK.Text = .LoadString("F0075")
        End With
        ' Each of the three tags sets its own title, and any other tag keeps the designer title.
        If Me.Tag = "RepetirDMM" Then
            Me.Text = Funções.LoadString("F0871")
        End If
        If Me.Tag = "RepetirObjecto" Then
            Me.Text = Funções.LoadString("F0872")
        End If
        If Me.Tag = "RepetirViatura" Then
            Me.Text = Funções.LoadString("F0873")
        End If
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        ' Setting DialogResult closes the form when it is shown modally.
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
