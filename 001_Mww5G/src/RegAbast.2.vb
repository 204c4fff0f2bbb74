' Sets the form's DialogResult when it closes, if FechadoPeloUtilizador returns True: when Tag is
' IncluirItemCusto or IncluirSaidaArmazem and Aplicar is enabled, the user is asked first, and for
' any other Tag the result is Cancel.
Imports WindowsControl

Partial Public Class RegAbast
    Inherits System.Windows.Forms.Form

    '''************************************************************************************************
    ''' <summary>
    ''' Antes de fechar verifica se tem alguma alteração para guardar
    ''' </summary>
    ''' <remarks></remarks>
    '''************************************************************************************************
    Private Sub RegAbast_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If FechadoPeloUtilizador(Me, e) Then

            If Me.Tag.ToString = "IncluirItemCusto" Or Me.Tag.ToString = "IncluirSaidaArmazem" Then
                ' While Aplicar is disabled, nothing is asked and DialogResult is left unchanged.
                If Aplicar.Enabled = True Then
                    ' DefaultButton2 makes No the default, so getting Cancel needs an explicit
                    ' Yes.
                    If MsgBox(Funções.LoadString("F1299"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        DialogResult = Windows.Forms.DialogResult.Cancel
                    Else
                        DialogResult = Windows.Forms.DialogResult.None
                    End If
                End If
            Else
                ' For any other Tag, the result is Cancel without asking.
                DialogResult = Windows.Forms.DialogResult.Cancel
            End If

        End If

    End Sub

End Class
