' Declares the designer-managed side of a Windows Forms form: its menu items, tab pages, buttons,
' labels and check boxes, plus disposal of its component container. Next to these per-instance
' controls it keeps shared fields (six list views, document, task and article lists, and two
' change flags). These belong to the type rather than to one form, so every instance reads and
' writes the same values.
#Region "Option"

Option Explicit On
Option Strict On
Option Infer Off

#End Region

#Region "Imports"

Imports GalteTra
Imports ObsaRen
Imports WindowsControl

Imports System.ComponentModel
Imports System.Drawing.Bitmap
Imports System.Drawing.Color
Imports System.Object
Imports System.Resources
Imports System.Windows.Forms

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class RegFMP
#Disable Warning CA1707 ' Os identificadores não devem conter sublinhados
    Inherits Form
#Enable Warning CA1707 ' Os identificadores não devem conter sublinhados

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container can be Nothing when no designer components were added. It is released only
        ' on an explicit dispose, not during finalization.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in both cases so the form's own controls and handle are still
        ' released.
        MyBase.Dispose(disposing)
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents IncluirPrepBiblioMenuItem As ToolStripMenuItem
    Friend WithEvents IncluirPrepTarefaMenuItem As ToolStripMenuItem
    Friend WithEvents AbrirPrepMenuItem As ToolStripMenuItem
    Friend WithEvents ExcluirPrepMenuItem As ToolStripMenuItem
    Friend WithEvents CMPrepSep1 As ToolStripSeparator
    Friend WithEvents PrepVerMenuItem As ToolStripMenuItem
    Friend WithEvents CMPrepSep2 As ToolStripSeparator
    Friend WithEvents PrepCimaMenuItem As ToolStripMenuItem
    Friend WithEvents PrepBaixoMenuItem As ToolStripMenuItem
    Friend WithEvents TabLeituras As TabPage
    Friend WithEvents GBLeituras As GroupBox
    Friend WithEvents ExcluirPontoLeitura As Button
    Friend WithEvents IncluirPontoLeitura As Button
    Friend WithEvents DataAlarme2 As Label
    Friend WithEvents LBDataAlarme2 As Label
    Friend WithEvents VlrAlarme2 As Label
    Friend WithEvents LBVlrAlarme2 As Label
    Friend WithEvents DataAlarme1 As Label
    Friend WithEvents LBDataAlarme1 As Label
    Friend WithEvents VlrAlarme1 As Label
    Friend WithEvents LBVlrAlarme1 As Label
    Friend WithEvents CBTarefas As CheckBox
    Friend WithEvents TabFerramentas As TabPage
    Friend WithEvents GBFerramentas As GroupBox
    Friend WithEvents ExcluirFerramenta As Button
    Friend WithEvents AbrirFerramenta As Button
    Friend WithEvents IncluirFerramenta As Button
    Friend WithEvents CBInactivo As CheckBox
    Friend WithEvents CMListagemSep1 As ToolStripSeparator
    Friend WithEvents VerMenuItem As ToolStripMenuItem
    Friend WithEvents VerDocumento As Button

    ''' <summary>
    ''' An instance field, unlike the shared members below, so each open form keeps its own value.
    ''' </summary>
    Private RegObjecto As Functions.Objecto

    Public Shared LV1 As ListView
    Public Shared LV2 As ListView
    Public Shared LV3 As ListView
    Public Shared LV4 As ListView
    Public Shared LV5 As ListView
    Public Shared LV6 As ListView

    ''' <summary>
    ''' Shared collections are created once for the type, and Dispose does not touch them, so their
    ''' contents outlive any single form.
    ''' </summary>
    Public Shared Documentos As New List(Of URLDoc)
    ''' <summary>
    ''' Both flags start False and, being shared, a change recorded by one form instance is visible
    ''' to all.
    ''' </summary>
    Public Shared RegAlterado As Boolean = False
    Public Shared RegTDMAlterado As Boolean = False
    Public Shared TrfPrep As New List(Of TarefasPrep)
    Public Shared UtilizadorNormaMateriais As New List(Of Functions.MestreArtigos)

End Class
