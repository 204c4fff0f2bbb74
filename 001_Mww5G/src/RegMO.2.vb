' Records the last key and which of two input boxes had focus, and, when the user closes the form,
' asks for confirmation only in the "IncluirItemCusto" mode.
Partial Public Class RegMO
    Inherits System.Windows.Forms.Form

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        ' The previous ControlFocus value stays when neither box has focus.
        Key = keyData

        If CodOT.Focused Then
            ControlFocus = "CodOT"
        ElseIf CodObjecto.Focused Then
            ControlFocus = "CodObjecto"
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub RegMO_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If FechadoPeloUtilizador(Me, e) Then
            If Tag.ToString = "IncluirItemCusto" Then
                ' The question is shown only while Aplicar is enabled. Otherwise DialogResult is
                ' left unchanged.
                If Aplicar.Enabled Then
                    If MsgBox(Funções.LoadString("F1299"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        DialogResult = DialogResult.Cancel
                    Else
                        ' Answering No sets DialogResult to None instead of Cancel.
                        DialogResult = DialogResult.None
                    End If
                End If
            Else
                ' Every other Tag cancels without asking.
                DialogResult = DialogResult.Cancel
            End If
        End If
    End Sub

End Class
