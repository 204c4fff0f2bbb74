Namespace Models

    ''' <summary>
    ''' One row of table LogAuditSistemas; its property names are the column names that DB.13.vb checks.
    ''' </summary>
    Friend Class LogAuditSistemas

        Public Property UltAptLog As Integer
        Public Property CodOpecao As String
        Public Property DscOpecao As String
        Public Property CodSistem As String
        Public Property CodFunCnr As String
        Public Property LogPCName As String
        Public Property LogURName As String
        Public Property LogData As Date?
        Public Property LogVersao As Integer?

    End Class

End Namespace
