Namespace Models

    ''' <summary>
    ''' One row of table Moedas; its property names are the column names that DB.13.vb checks.
    ''' </summary>
    Friend Class Moedas

        Public Property CodMoeda_ As String
        Public Property DscMoeda_ As String
        Public Property VlrMoeda_ As Double?
        Public Property FlgMoeda_ As Boolean?

    End Class

End Namespace
