' Handles closing of the RegPlanManut form: when its Tag is "IncluirPlanManut" or
' "RepetirPlanManut", the result of ApagarPlanManut sets the form's DialogResult.
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports WindowsControl

Partial Public Class RegPlanManut
    Inherits System.Windows.Forms.Form

    Public WithEvents CustoOutros As System.Windows.Forms.Label
    Public WithEvents CustoTotalMaoObra As System.Windows.Forms.Label
    Public WithEvents CustoMaoObra As System.Windows.Forms.Label
    Public WithEvents LVDocumentos As ListViewMWW
    Public WithEvents TDM As System.Windows.Forms.TextBox
    Public WithEvents LVFerramentas As ListViewMWW

    Private Sub RegPlanManut_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' AndAlso runs the Tag checks only when FechadoPeloUtilizador returns True; any other Tag
        ' leaves DialogResult unchanged.
        If FechadoPeloUtilizador(Me, e) AndAlso (Me.Tag = "IncluirPlanManut" Or Me.Tag = "RepetirPlanManut") Then
            If ApagarPlanManut() Then
                Me.DialogResult = DialogResult.Cancel
            Else
                ' A False result from ApagarPlanManut gives None instead of Cancel.
                Me.DialogResult = DialogResult.None
            End If
        End If
    End Sub
End Class
