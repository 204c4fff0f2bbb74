''' <summary>
''' Vigia a actividade do utilizador na aplicação: cada mensagem de teclado ou rato que passa pelo
''' ciclo de mensagens levanta OnAction (a Principal reinicia com ela a contagem de inactividade).
''' </summary>
Public Class InputActivity
    Implements IMessageFilter

    Public Event OnAction()

    Public Sub New()
        Application.AddMessageFilter(Me)
    End Sub

    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        ' WM_KEYDOWN..WM_SYSDEADCHAR (&H100-&H107) e WM_MOUSEMOVE..WM_MOUSEHWHEEL (&H200-&H20E)
        If (m.Msg >= &H100 AndAlso m.Msg <= &H107) OrElse (m.Msg >= &H200 AndAlso m.Msg <= &H20E) Then RaiseEvent OnAction()
        Return False
    End Function

End Class
