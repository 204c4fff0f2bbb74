' Sets the dialog result on closing when FechadoPeloUtilizador returns True; the two Tag modes ask
' for confirmation first while Aplicar is enabled, and any other Tag just cancels.
Imports ObsaRen

Partial Class RegArt
    Inherits System.Windows.Forms.Form

  Private Sub RegArt_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    If FechadoPeloUtilizador(Me, e) Then
      If Me.Tag.ToString = "IncluirItemCusto" Or Me.Tag.ToString = "IncluirSaidaArmazem" Then
        ' With Aplicar disabled, these two modes leave DialogResult unchanged.
        If Aplicar.Enabled = True Then
          If MsgBox(Funções.LoadString("F1299"), vbQuestion + vbYesNo + vbDefaultButton2, Funções.LoadString("F0020")) = vbYes Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
          Else
            ' Answering No, the default button, gives None instead of Cancel.
            Me.DialogResult = Windows.Forms.DialogResult.None
          End If
        End If
      Else
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
      End If
    End If
  End Sub

End Class
