Namespace Models

    ''' <summary>
    ''' One row of table LogPostos; its property names are the column names that DB.13.vb checks.
    ''' </summary>
    Friend Class LogPostos

        Public Property CodFunCnr As String
        Public Property LogData__ As Date?
        Public Property LogPcName As String
        Public Property PrdIDName As String
        Public Property LogURName As String

    End Class

End Namespace
