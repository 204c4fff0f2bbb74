' When BWIndCustos finishes, this clears its name from the PBIndicadores tag and, once the four
' other workers are idle, ends the form with OK.
Imports Plugin
Imports System.ComponentModel
Partial Public Class AguardarIndicadores
    Inherits System.Windows.Forms.Form

    Private Sub BWIndCustos_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BWIndCustos.RunWorkerCompleted
        If PBIndicadores.Tag = "BWIndCustos" Then PBIndicadores.Tag = ""


        If BWCalcTempos.IsBusy = False And BWIndIndisponibilidades.IsBusy = False And BWIndOT.IsBusy = False And BWIndPT.IsBusy = False Then
            ' Setting DialogResult closes a form shown with ShowDialog and returns OK to its
            ' caller.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If


    End Sub


End Class
