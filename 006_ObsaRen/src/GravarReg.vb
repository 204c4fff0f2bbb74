' Shows a three-button question dialog whose texts come from Funções.LoadString and whose answer
' is returned as Yes, No or Cancel through DialogResult. The caller must set Produto before the
' form loads, because Load copies it into both helper instances before any string is loaded. Every
' exit path, including the user closing the window, first copies the checkbox state to
' Propriedades.GravarAutoReg.
Imports System.Data.SqlClient
Imports System.Windows.Forms

Public Class GravarReg

    Dim Funções As New Functions  ' Criação de uma instância da classe Funções
    Dim Propriedades As New Properties
    Public Produto As String

    Private Sub GravarReg_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a close started by the user is turned into Cancel here. Closes for any other reason
        ' leave DialogResult and the stored checkbox state as they are.
        If e.CloseReason = CloseReason.UserClosing Then
            Propriedades.GravarAutoReg = CBGravar.Checked
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub GravarReg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Funções.Produto = Produto
        Propriedades.Produto = Produto

        Me.ActiveControl = Sim

        With Funções
            Text = .LoadString("F0020")

            LBQuestao.Text = .LoadString("F0091")
            CBGravar.Text = .LoadString("F3006")
            Sim.Text = .LoadString("F0067")
            Nao.Text = .LoadString("F0068")
            Cancelar.Text = .LoadString("F0076")

        End With

        ' Width is the label's width plus fixed margins of 76 and 65 pixels, so a 300-pixel label
        ' gives a 441-pixel form. Height is kept.
        Size = New System.Drawing.Size(76 + LBQuestao.Width + 65, Height)

    End Sub

    Private Sub Cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        Propriedades.GravarAutoReg = CBGravar.Checked
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub Nao_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Nao.Click
        Propriedades.GravarAutoReg = CBGravar.Checked
        DialogResult = Windows.Forms.DialogResult.No
    End Sub
    Private Sub Sim_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sim.Click
        Propriedades.GravarAutoReg = CBGravar.Checked
        DialogResult = Windows.Forms.DialogResult.Yes
    End Sub
End Class
