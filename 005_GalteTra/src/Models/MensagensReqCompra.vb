Namespace Models

    ''' <summary>
    ''' One row of table MensagensReqCompra; its property names are the column names that DB.13.vb checks.
    ''' </summary>
    Friend Class MensagensReqCompra

        Public Property UltMsgPed As Integer
        Public Property UltReqCmp As Integer?
        Public Property CodFunCnr As String
        Public Property DatMsgPed As Date?
        Public Property TxtMsgPed As String
        Public Property ScrMsgPed As Boolean?
        Public Property FlgMsgPed As Boolean?

    End Class

End Namespace
