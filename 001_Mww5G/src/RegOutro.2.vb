' Records the key and which of two code fields had focus for each command key, then handles a
' user-initiated close of the form. In the include or repeat item-cost modes, an enabled Aplicar
' button makes it ask for confirmation before setting a Cancel result; in any other mode the
' result is simply Cancel.
Partial Public Class RegOutro
    Inherits System.Windows.Forms.Form

    '**********************************
    'PARA A TECLA F4
    '**********************************
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' Stored on every command key, before base processing runs.
        Key = keyData
        If CodOT.Focused = True Then
            ControlFocus = "CodOT"
        ElseIf CodObjecto.Focused = True Then
            ControlFocus = "CodObjecto"
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub RegOutro_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If FechadoPeloUtilizador(Me, e) Then
            If Me.Tag.ToString = "IncluirItemCusto" Or Me.Tag.ToString = "RepetirItemCusto" Then
                If Aplicar.Enabled = True Then
                    ' DefaultButton2 makes No the default answer, so pressing Enter does not
                    ' confirm.
                    If MsgBox(Funções.LoadString("F1299"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        DialogResult = Windows.Forms.DialogResult.Cancel
                    Else
                        DialogResult = Windows.Forms.DialogResult.None
                        Exit Sub
                    End If
                End If
            Else
                ' Modes other than include or repeat item-cost close with Cancel without asking.
                DialogResult = Windows.Forms.DialogResult.Cancel
            End If
        End If
    End Sub

End Class
