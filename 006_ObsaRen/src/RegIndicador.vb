' Plain data record for one indicator in one year. It holds identifying codes, then one pair of
' values per month from Jan to Dez plus a Tot pair. Each pair is an IndCal value and its IndCalLoc
' counterpart. Nothing here computes values, so TotIndCal is not derived from the monthly values;
' whoever fills the record must keep them consistent.
Option Explicit On
Imports System.Data.SqlClient

''' <summary>
''' Classe que contêm as propriedades que representam os indicadores
''' </summary>
''' <remarks></remarks>
Public Class RegIndicador

#Region "Propriedades"
    ''' <summary>
    ''' The only key without an initializer; as a Long it still starts at 0.
    ''' </summary>
    Public Property CodIntIndicador As Long
    Public Property CodTipEntidade As String = ""
    Public Property CodEntidade As String = ""
    Public Property CodIndicador As String = ""
    Public Property CodNamInd As String = ""
    Public Property AnoIndCal As Integer = 0
    ''' <summary>
    ''' Every monthly and total value starts at 0, so an unfilled month reads as zero, not as
    ''' missing.
    ''' </summary>
    Public Property JanIndCal As Double = 0
    Public Property JanIndCalLoc As Double = 0
    Public Property FevIndCal As Double = 0
    Public Property FevIndCalLoc As Double = 0
    Public Property MarIndCal As Double = 0
    Public Property MarIndCalLoc As Double = 0
    Public Property AbrIndCal As Double = 0
    Public Property AbrIndCalLoc As Double = 0
    Public Property MaiIndCal As Double = 0
    Public Property MaiIndCalLoc As Double = 0
    Public Property JunIndCal As Double = 0
    Public Property JunIndCalLoc As Double = 0
    Public Property JulIndCal As Double = 0
    Public Property JulIndCalLoc As Double = 0
    Public Property AgoIndCal As Double = 0
    Public Property AgoIndCalLoc As Double = 0
    Public Property SetIndCal As Double = 0
    Public Property SetIndCalLoc As Double = 0
    Public Property OutIndCal As Double = 0
    Public Property OutIndCalLoc As Double = 0
    Public Property NovIndCal As Double = 0
    Public Property NovIndCalLoc As Double = 0
    Public Property DezIndCal As Double = 0
    Public Property DezIndCalLoc As Double = 0
    Public Property TotIndCal As Double = 0
    Public Property TotIndCalLoc As Double = 0
    Public Property UndTipInd As String = ""
#End Region

End Class
