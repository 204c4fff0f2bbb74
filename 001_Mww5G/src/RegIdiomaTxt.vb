' Same modal dialog pattern, for entering task text. The label and button captions come from
' resource keys at load. OK and Cancel just set DialogResult, which closes the form and reports
' the choice.
Imports ObsaRen

Public Class RegIdiomaTxt
    Private ReadOnly Funcoes As New Functions With {.Produto = Principal.Produto}

    Private Sub RegIdiomaTxt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Funcoes
            LBTarefas.Text = .LoadString("F0284") + ":"
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
        End With
    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        ' Leaves the form open with its text intact, so the caller can read the entry after
        ' ShowDialog returns.
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
