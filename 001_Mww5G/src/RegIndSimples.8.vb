' Reports progress of the BWInd5Anos background worker as a percentage bar plus a "done / total"
' label, where the total depends on the chosen result option, and starts TIndManut when the worker
' finishes.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.VisualBasic.PowerPacks
Imports TorneLin
Imports GalteTra

Partial Public Class RegIndSimples
    Inherits System.Windows.Forms.Form

    Private Sub BWInd5Anos_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BWInd5Anos.ProgressChanged
        Dim total As Integer = 0
        ' The total is the list item count minus 2 for option 0, minus 1 for options 1 and 2, and
        ' the full count for option 3; any other index leaves it at 0.
        Select Case CBResultado.SelectedIndex
            Case 0
                total = LVIndicador.Items.Count - 2
            Case 1
                total = LVIndicador.Items.Count - 1
            Case 2
                total = LVIndicador.Items.Count - 1
            Case 3
                total = LVIndicador.Items.Count
        End Select

        PBIndicador.Value = e.ProgressPercentage
        ' The done count is rebuilt from the percentage, so 50% of a total of 20 shows "10 / 20".
        LBPBIndicador.Text = CInt(e.ProgressPercentage * total / 100) & " / " & total
        System.Windows.Forms.Application.DoEvents()

    End Sub

    Private Sub BWInd5Anos_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BWInd5Anos.RunWorkerCompleted
        TIndManut.Start()

    End Sub

End Class
