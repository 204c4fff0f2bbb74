' Confirmation dialog for deleting a task: it fills its captions from localized strings, starts
' with three option checkboxes ticked, and ends with an OK or Cancel DialogResult from its two
' buttons.
Imports ObsaRen
Public Class ExcluirTarefa

    Private Funções As New Functions

    Private Sub ExcluirTarefa_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Copied from Principal before the LoadString calls below, which use the same Functions
        ' instance.
        Funções.Produto = Principal.Produto
        ' Initial focus starts on the No button, not on Yes.
        ActiveControl = Nao
        'Labels
        With Funções
            Text = .LoadString("F0020")
            LBQuestao.Text = .LoadString("F2531") & "?"
            CBPrevisoes.Text = .LoadString("F2532")
            CBFerramentas.Text = .LoadString("F4223")
            CBDocumentos.Text = .LoadString("F2533")
            Sim.Text = .LoadString("F0067")
            Nao.Text = .LoadString("F0068")
        End With
        ' All three options are checked again on every load.
        CBPrevisoes.Checked = True
        CBFerramentas.Checked = True
        CBDocumentos.Checked = True
    End Sub

    Private Sub Nao_Click(sender As Object, e As EventArgs) Handles Nao.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub Sim_Click(sender As Object, e As EventArgs) Handles Sim.Click
        DialogResult = DialogResult.OK
    End Sub


End Class
