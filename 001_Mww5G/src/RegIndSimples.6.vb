' Reports a background worker's progress on the form and starts a timer once it finishes. Progress
' is shown as a bar and as "done / total" text, where the total is derived from the list view's
' item count.
Partial Public Class RegIndSimples
    Inherits System.Windows.Forms.Form

    'USADO PARA FORMA DE RODAR A CONSULTA DOS ÚLTIMOS 12 MESES EM BACKGROUND
    ' ========================================================================================
    Private Sub BWInd12Meses_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BWInd12Meses.ProgressChanged
        Dim MaxValue As Integer = 0
        ' Indices 0 and 3 subtract two rows and none, 1 and 2 subtract one, and any other index
        ' leaves the total at 0.
        Select Case CBResultado.SelectedIndex
            Case 0 : MaxValue = LVIndicador.Items.Count - 2 'AcumuladoIndicador + FinalAnoIndicador
            Case 1 : MaxValue = LVIndicador.Items.Count - 1 'FinalAnoIndicador
            Case 2 : MaxValue = LVIndicador.Items.Count - 1 'AcumuladoIndicador 
            Case 3 : MaxValue = LVIndicador.Items.Count
        End Select
        PBIndicador.Value = e.ProgressPercentage
        ' Turns the percentage into a row count, so 50% of 10 rows shows "5 / 10".
        LBPBIndicador.Text = CInt((e.ProgressPercentage * MaxValue) / 100) & " / " & MaxValue
        Application.DoEvents()
    End Sub

    Private Sub BWInd12Meses_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BWInd12Meses.RunWorkerCompleted
        ' The timer starts only after the worker has completed.
        TIndManut.Start()
    End Sub
End Class
