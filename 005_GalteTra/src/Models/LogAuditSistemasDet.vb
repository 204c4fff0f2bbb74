Namespace Models

    ''' <summary>
    ''' One row of table LogAuditSistemasDet; its property names are the column names that DB.13.vb checks.
    ''' </summary>
    Friend Class LogAuditSistemasDet

        Public Property UltAptLogReg As Integer
        Public Property UltAptLog As Integer?
        Public Property CodCampo As String
        Public Property CodTipReg As String
        Public Property ValorAnt As String
        Public Property ValorNovo As String

    End Class

End Namespace
