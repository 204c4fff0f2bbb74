Namespace Models

    ''' <summary>
    ''' One row of table MensagensPTs; its property names are the column names that DB.13.vb checks.
    ''' </summary>
    Friend Class MensagensPTs

        Public Property UltMsgPed As Integer
        Public Property NroPedTrb As String
        Public Property CodFunCnr As String
        Public Property DatMsgPed As Date?
        Public Property TxtMsgPed As String
        Public Property FlgMsgPed As Boolean?
        Public Property ScrMsgPed As Boolean?

    End Class

End Namespace
