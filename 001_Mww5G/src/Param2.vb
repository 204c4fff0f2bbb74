' Holds the designer-managed half of the Param2 form. It declares toolbar split-button and menu
' items for an object-type choice, and public fields that other code can read or set. It also
' declares a ListView shared by every instance, and the disposal of designer components.
Imports ObsaRen.Functions
Imports GalteTra.Connection
Imports WindowsControl.ListViewMWW

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Param2
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers attach to these items through Handles clauses.
    ''' </summary>
    Friend WithEvents Sep4MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TipObjecto As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents Sep7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TipObjectoObjecto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TipObjectoTodos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TipObjectoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TipObjectoObjectoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TipObjectoTodosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep7MenuItem As System.Windows.Forms.ToolStripSeparator

    Public Item As String
    Public OrdImprimir As OrdemImp
    Public Parametrização As Boolean
    Public PedCompraAprovados As Boolean

    Public CodArmazem As String
    Public CodArtigo As String
    Public CodObjecto As String
    Public CodSistema As String
    Public CodCentroCusto As String
    Public CodCliente As String
    Public ProjProgramado As Boolean

    Public TipoObjecto As String
    Public TipoObjectoFlg As Boolean

    Public MultiBiblioPlanManut As Boolean
    Public MultiTiposDocumentos As Boolean

    Public ValidarArmazem As Boolean

    ''' <summary>
    ''' Being Shared, this one reference serves all Param2 instances, so assigning it from any form
    ''' replaces it for the others.
    ''' </summary>
    Public Shared ListView As System.Windows.Forms.ListView

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False the call comes from finalization, so managed components are left
        ' alone; components stays Nothing if the designer created none.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths so the form still releases its own resources.
        MyBase.Dispose(disposing)
    End Sub
End Class
