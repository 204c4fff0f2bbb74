Namespace Models

    ''' <summary>
    ''' One row of table MensagensReqSaida; its property names are the column names that DB.13.vb checks.
    ''' </summary>
    Friend Class MensagensReqSaida

        Public Property UltMsgPed As Integer?
        Public Property UltReqInt As Integer?
        Public Property CodFunCnr As String
        Public Property DatMsgPed As Date?
        Public Property TxtMsgPed As String
        Public Property ScrMsgPed As Boolean?
        Public Property FlgMsgPed As Boolean?

    End Class

End Namespace
