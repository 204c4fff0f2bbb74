' Record of one preparation task: identity, description, when and by whom it was done, a ResulTrf
' outcome, and one TxtPlnMan text per two-letter suffix. No property has an initializer. Strings
' therefore start as Nothing, RealizadoEm as Date.MinValue, and Resultado as Ignorar.
Option Explicit On
Imports System.Data.SqlClient


Public Class TarefasPrep

#Region "Propriedades"

    Public Property CodIntPrep As Integer
    Public Property DscPrep As String
    Public Property LigPlnMan As Boolean
    Public Property ObsPlnMan As String
    Public Property RealizadoPor As String
    Public Property RealizadoEm As Date
    Public Property Resultado As ResulTrf
    Public Property TxtPlnManBA As String
    Public Property TxtPlnManBR As String
    Public Property TxtPlnManCN As String
    Public Property TxtPlnManCZ As String
    Public Property TxtPlnManDE As String
    Public Property TxtPlnManEN As String
    Public Property TxtPlnManES As String
    Public Property TxtPlnManFR As String
    Public Property TxtPlnManHR As String
    Public Property TxtPlnManHU As String
    Public Property TxtPlnManIT As String
    Public Property TxtPlnManNL As String
    Public Property TxtPlnManNO As String
    Public Property TxtPlnManPL As String
    Public Property TxtPlnManPT As String
    Public Property TxtPlnManRO As String
    Public Property TxtPlnManRU As String
    Public Property TxtPlnManSA As String
    Public Property TxtPlnManSR As String
    Public Property TxtPlnManTH As String
    Public Property TxtPlnManVN As String
#End Region

#Region "Enumerados"
    ''' <summary>
    ''' Member order matters: Ignorar is value 0 and so is the default of Resultado.
    ''' </summary>
    Public Enum ResulTrf
        Ignorar
        Pendente
        CriarOT
    End Enum
#End Region

End Class
