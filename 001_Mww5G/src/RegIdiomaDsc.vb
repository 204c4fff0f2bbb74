' Shows a modal dialog for entering one description. On load, it fills the label and button
' captions through Funcoes.LoadString and caps the text box length according to the string in the
' form's Tag. Tag must therefore be set before the form is shown. OK and Cancel only set
' DialogResult, so acting on the entered text is left to the caller.
Imports ObsaRen

Public Class RegIdiomaDsc
    Private ReadOnly Funcoes As New Functions With {.Produto = Principal.Produto}

    Private Sub RegIdiomaDsc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Funcoes
            LBDescricao.Text = .LoadString("F0137") + ":"
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
        End With

        ' Tag is compared as a string. If Tag is unset or matches no branch, MaxLength keeps its
        ' designer value. For example, "PlanManut" allows 150 characters while
        ' "TiposObjectoCaract" allows only 20.
        If Tag = "Sistemas" Then
            Descricao.MaxLength = 50
        ElseIf Tag = "CentrosCusto" Then
            Descricao.MaxLength = 50
        ElseIf Tag = "CentrosCustoCaract" Then
            Descricao.MaxLength = 50
        ElseIf Tag = "Classes" Then
            Descricao.MaxLength = 30
        ElseIf Tag = "Familia" Then
            Descricao.MaxLength = 30
        ElseIf Tag = "SubFamilias" Then
            Descricao.MaxLength = 30
        ElseIf Tag = "Familias" Then
            Descricao.MaxLength = 30
        ElseIf Tag = "Causas" Then
            Descricao.MaxLength = 30
        ElseIf Tag = "Sintomas" Then
            Descricao.MaxLength = 30
        ElseIf Tag = "TiposPreparacao" Then
            Descricao.MaxLength = 30
        ElseIf Tag = "TiposManutencao" Then
            Descricao.MaxLength = 30
        ElseIf Tag = "TiposTrabalho" Then
            Descricao.MaxLength = 30
        ElseIf Tag = "TiposObjecto" Then
            Descricao.MaxLength = 30
        ElseIf Tag = "TiposObjectoCaract" Then
            Descricao.MaxLength = 20
        ElseIf Tag = "PlanManut" Then
            Descricao.MaxLength = 150
        ElseIf Tag = "FMP" Then
            Descricao.MaxLength = 255
        ElseIf Tag = "TipoDocumento" Then
            Descricao.MaxLength = 30
        ElseIf Tag = "Rubricas" Then
            Descricao.MaxLength = 50
        ElseIf Tag = "MestreArtigos" Then
            Descricao.MaxLength = 100
        End If
    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        ' On a modal form, setting DialogResult closes it and becomes the value that ShowDialog
        ' returns.
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Descricao_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Descricao.GotFocus
        ' Selecting all the text on focus means typing replaces any prefilled description instead
        ' of appending to it.
        Descricao.SelectAll()
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
