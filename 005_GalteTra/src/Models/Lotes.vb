Namespace Models

    ''' <summary>
    ''' One row of table Lotes; its property names are the column names that DB.13.vb checks.
    ''' </summary>
    Friend Class Lotes

        Public Property CodLotArt As String
        Public Property CodArtigo As String
        Public Property CodArmaze As String
        Public Property DatCriLot As Date?
        Public Property DatValLot As Date?
        Public Property SldExsArt As Double?
        Public Property CstMedArt As Double?

    End Class

End Namespace
