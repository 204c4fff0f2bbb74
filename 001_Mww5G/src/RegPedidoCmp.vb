' Declares the controls and type-level state of a Windows Forms form built on the
' designer-generated pattern: a notes text box with a context menu of note actions, plus shared
' list views, flags and a note list. Dispose releases the component container before handing off
' to the base form.
Imports Microsoft.VisualBasic.PowerPacks
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ObsaRen
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports GalteTra
Imports Microsoft.VisualBasic.FileIO
Imports System.Collections.Generic
Imports System.Data.SqlClient
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class RegPedidoCmp
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents DscNota As System.Windows.Forms.TextBox
    Friend WithEvents CMNotas As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents IncluirNotaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbrirNotaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirNotaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMNotaSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VerNotaMenuItem As System.Windows.Forms.ToolStripMenuItem

    Private CodIntPedido As Integer
    Public Shared DataConcluPedido As DateTime
    ''' <summary>
    ''' Shared fields exist once per type, so every open instance of this form reads and writes the
    ''' same list views, flags and notes.
    ''' </summary>
    Public Shared LVArt As System.Windows.Forms.ListView
    Public Shared LVOut As System.Windows.Forms.ListView
    Public Shared LVEnc As System.Windows.Forms.ListView
    Public Shared LVMsg As System.Windows.Forms.ListView
    Public Shared LVNot As System.Windows.Forms.ListView
    Public Shared RegAlterado As Boolean = False
    Public Shared RegNotas As Boolean = False
    ''' <summary>
    ''' Created once when the type initializes; a new form instance keeps the existing list and its
    ''' contents.
    ''' </summary>
    Public Shared Notas As List(Of ObsaRen.Nota) = New List(Of ObsaRen.Nota)()

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Only explicit disposal releases components, and a form without designer components
            ' leaves the container Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Inside Finally, so the base form is disposed even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
