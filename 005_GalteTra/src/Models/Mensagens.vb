Namespace Models

    ''' <summary>
    ''' One row of table Mensagens; its property names are the column names that DB.13.vb checks.
    ''' </summary>
    Friend Class Mensagens

        Public Property UltMsgPnt As Integer?
        Public Property DscMsgPnt As String

    End Class

End Namespace
