' Closes this waiting dialog with OK once the unavailability worker has finished and the four
' other workers checked are idle, first clearing the progress bar tag if it names that worker.
Partial Public Class AguardarIndicadores
    Inherits System.Windows.Forms.Form

    Private Sub BWIndIndisponibilidades_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BWIndIndisponibilidades.RunWorkerCompleted
        If PBIndicadores.Tag = "BWIndIndisponibilidades" Then
            PBIndicadores.Tag = ""
        End If
        ' If any of the four is still busy, the dialog stays open.
        If Not BWCalcTempos.IsBusy And Not BWIndCustos.IsBusy And Not BWIndOT.IsBusy And Not BWIndPT.IsBusy Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

End Class
