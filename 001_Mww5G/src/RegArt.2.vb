' Stores each command key in Key and, if CodOT or CodObjecto has focus, that control's name in
' ControlFocus, before normal key handling; otherwise ControlFocus stays unchanged.
Partial Class RegArt
    Inherits System.Windows.Forms.Form

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Key = keyData
        If CodOT.Focused Then
            ControlFocus = "CodOT"
        ElseIf CodObjecto.Focused Then
            ControlFocus = "CodObjecto"
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

End Class
