' Handles cleanup for the RegOT form and holds state kept outside the designer code. Disposal
' releases the designer component container, then the base form. Downtime entries are kept per
' form instance, while the shared fields (notes, documents, list views and flags) are common to
' every RegOT instance, so all open forms read and change the same values.
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports ObsaRen
Imports ObsaRen.Trabalhos.TipoNota
Imports ObsaRen.Expediente
Imports ObsaRen.Trabalhos.NotasTarefa
Imports ObsaRen.Trabalhos
Imports System.Math
Imports ObsaRen.Sap
Imports ObsaRen.Functions
Imports ObsaRen.URLDoc
Imports ObsaRen.Configuration
Imports ObsaRen.Familia
Imports ObsaRen.DadosSapModules
Imports ObsaRen.DadosSapModules.Modules
Imports System.Drawing
Imports System.ComponentModel
Imports ObsaRen.HMCM010

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit dispose: a finalizer call (disposing
        ' False) skips managed cleanup, and a form without designer components leaves components
        ' Nothing.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in both cases so the base form always frees its own resources.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

#Region "Variaveis"
    ''' <summary>
    ''' This order's downtime entries. Each open RegOT keeps its own list and hands it to its
    ''' downtime dialog (RegIndisponibilidade.ListaIndisponibilidades).
    ''' </summary>
    Public ListaIndisponibilidades As New List(Of ObsaRen.Indisponibilidade)
#End Region

#Region "Variaveis Partilhadas"
    ''' <summary>
    ''' Shared lists are created once for the type and outlive any single form, so content left by
    ''' one form stays visible to the next unless something clears it.
    ''' </summary>
    Public Shared NotasTarefas As New NotasTarefa
    Public Shared NotasPrevisoes As New List(Of NotasPrevisao)
    Public Shared NotasDocumentos As New List(Of URLDoc)
    Public Shared NotasOT As New List(Of Nota)
    Public Shared Documentos As New List(Of URLDoc)
    Public Shared TrfPrep As New List(Of TarefasPrep)

    ''' <summary>
    ''' These fourteen list views are created once and are not placed on any form here.
    ''' </summary>
    Public Shared LV1 As New ListView
    Public Shared LV2 As New ListView
    Public Shared LV3 As New ListView
    Public Shared LV4 As New ListView
    Public Shared LV5 As New ListView
    Public Shared LV6 As New ListView
    Public Shared LV7 As New ListView
    Public Shared LV8 As New ListView
    Public Shared LV9 As New ListView
    Public Shared LV10 As New ListView
    Public Shared LV11 As New ListView
    Public Shared LV12 As New ListView
    Public Shared LV13 As New ListView
    Public Shared LV14 As New ListView

    ''' <summary>
    ''' All shared flags start False.
    ''' </summary>
    Public Shared RegAlterado As Boolean = False
    Public Shared RegTDMAlterado As Boolean = False
    ''' <summary>
    ''' Assigning Nothing to a Date in Visual Basic gives Date.MinValue, not a null value.
    ''' </summary>
    Public Shared DatMotProgramado As Date = Nothing
    Public Shared RegMotProgramado As Boolean = False
    Public Shared UtilizadorNormaMateriais As New List(Of MestreArtigos)
#End Region
End Class
