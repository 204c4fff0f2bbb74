' Carries one article row as plain properties with no behaviour. Each property name must match its
' column exactly, trailing underscores included, so renaming one breaks the check. Nullable value
' types (Short?, Double?, Boolean?, Date?) stand for columns that may hold NULL, while CodArtigo
' and the other strings take Nothing directly.
Namespace Models

    ''' <summary>
    ''' One row of table MestreArtigos; its property names are the column names that DB.13.vb checks.
    ''' </summary>
    Friend Class MestreArtigos

        Public Property CodArtigo As String
        Public Property CodArtMww As String
        Public Property CodFabArt As String
        Public Property CodExtArt As String
        ''' <summary>
        ''' Short? corresponds to a smallint column.
        ''' </summary>
        Public Property NroCodSel As Short?
        Public Property CodClasse As String
        Public Property CodFamLia As String
        Public Property CodSubFml As String
        Public Property NroSeqArt As String
        ''' <summary>
        ''' The base description has no language suffix; by TiposDeIdioma it holds language number
        ''' 2, and the suffixed columns that follow hold the others.
        ''' </summary>
        Public Property DscArtigo As String
        Public Property DscArtigoBA As String
        Public Property DscArtigoBR As String
        Public Property DscArtigoCN As String
        Public Property DscArtigoCZ As String
        Public Property DscArtigoDE As String
        Public Property DscArtigoEN As String
        Public Property DscArtigoES As String
        Public Property DscArtigoFR As String
        Public Property DscArtigoHR As String
        Public Property DscArtigoHU As String
        Public Property DscArtigoIT As String
        Public Property DscArtigoNL As String
        Public Property DscArtigoNO As String
        Public Property DscArtigoPL As String
        Public Property DscArtigoRO As String
        Public Property DscArtigoRU As String
        Public Property DscArtigoSA As String
        Public Property DscArtigoSR As String
        Public Property DscArtigoTH As String
        Public Property DscArtigoVN As String
        Public Property UndArtigo As String
        Public Property EspCmpArt As String
        ''' <summary>
        ''' Double? for a float column, as with CstMedArt in Lotes.
        ''' </summary>
        Public Property CstMedArt As Double?
        Public Property UltAptReg As Integer?
        Public Property ObsArtigo As String
        Public Property FotArtigo As String
        ''' <summary>
        ''' Ten numbered text columns, each named with a trailing underscore.
        ''' </summary>
        Public Property CarArt01_ As String
        Public Property CarArt02_ As String
        Public Property CarArt03_ As String
        Public Property CarArt04_ As String
        Public Property CarArt05_ As String
        Public Property CarArt06_ As String
        Public Property CarArt07_ As String
        Public Property CarArt08_ As String
        Public Property CarArt09_ As String
        Public Property CarArt10_ As String
        Public Property FlgArtObj As Boolean?
        Public Property FlgArtIna As Boolean?
        ''' <summary>
        ''' Two code-and-date pairs: CodRegFun with DatRegFun, and CodUpdFun with DatUpdFun.
        ''' </summary>
        Public Property CodRegFun As String
        Public Property DatRegFun As Date?
        Public Property CodUpdFun As String
        Public Property DatUpdFun As Date?

    End Class

End Namespace
