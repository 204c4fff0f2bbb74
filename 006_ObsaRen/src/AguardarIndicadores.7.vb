Partial Public Class AguardarIndicadores
    Inherits System.Windows.Forms.Form

    Private Sub BWIndOT_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BWIndOT.RunWorkerCompleted
        ' Clears the marker only while it still names this job, so another job's marker survives.
        If PBIndicadores.Tag = "BWIndOT" Then PBIndicadores.Tag = ""
        ' BWIndOT is skipped because it just finished; any other busy job keeps the dialog open.
        If BWCalcTempos.IsBusy = False And BWIndCustos.IsBusy = False And BWIndIndisponibilidades.IsBusy = False And BWIndPT.IsBusy = False Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

End Class
