''' <summary>
''' Holds one record as a mutable set of auto-implemented properties (27 String, 3 Date, 3 Double
''' and 8 Boolean) with no constructor, validation or behavior, so any value checks fall to whatever
''' code fills or reads it. Unset properties keep the .NET defaults: Nothing for strings,
''' Date.MinValue for dates, 0 for doubles and False for booleans. Because every property has a
''' public setter, code holding an instance can change any field.
''' </summary>
Public Class LogFuncionario

    Public Property CodEspCld As String
    Public Property CodFunCnr As String
    Public Property NomFunCnr As String
    Public Property MoradaFcn As String
    Public Property CodPstFcn As String
    Public Property LclFunCnr As String
    Public Property PasFunCnr As String
    Public Property BidFunCnr As String
    Public Property CcdFunCnr As String
    Public Property CtrFunCnr As String
    Public Property NisFunCnr As String
    Public Property DatNascim As Date
    Public Property DatAdmiss As Date
    Public Property DatDemiss As Date
    Public Property TelFunCnr As String
    Public Property TlmFunCnr As String
    Public Property FotFunCnr As String
    Public Property HorEntFun As String
    Public Property MinEntFun As String
    Public Property HorFimFun As String
    Public Property MinFimFun As String
    Public Property HorEntAlm As String
    Public Property MinEntAlm As String
    Public Property HorFimAlm As String
    Public Property MinFimAlm As String
    Public Property CodHorTrb As String
    Public Property CstEspCld As Double
    Public Property PrcEspCld As Double
    Public Property CodConta_ As String
    Public Property CodGastos As String
    Public Property Email_Fun As String
    Public Property Op1SnhUsr As Boolean
    Public Property Op2SnhUsr As Boolean
    Public Property Op3SnhUsr As Boolean
    Public Property Op4SnhUsr As Boolean
    Public Property Op5SnhUsr As Boolean
    Public Property PrfFunCnr As Double
    Public Property FlgRegHH_ As Boolean
    Public Property FlgCenCst As Boolean
    Public Property FlgManute As Boolean
    Public Property NamActDir As String


End Class
