' Holds fields for one part of the partial class RegProjecto: four private dates per instance, and
' a list view, a flag and three string lists shared across instances.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports GalteTra.DBCrystal
Imports ObsaRen

Partial Public Class RegProjecto

    Private DataFunEmitir As Date
    Private DataFunTerminar As Date
    Private DataFunNaoRealizar As Date
    Private DataFunEncerrar As Date

    ''' <summary>
    ''' Shared, so every instance sees the same list view.
    ''' </summary>
    Public Shared LV1 As ListView

    Public Shared RegAlterado As Boolean

    ''' <summary>
    ''' These lists are created once and shared, so their contents persist across instances.
    ''' </summary>
    Public Shared UtilizadorCentrosCusto As New List(Of String)
    Public Shared UtilizadorClientes As New List(Of String)
    Public Shared UtilizadorSistemas As New List(Of String)

End Class
