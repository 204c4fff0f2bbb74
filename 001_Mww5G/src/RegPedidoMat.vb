' Holds the designer-managed declarations for the RegPedidoMat form: its Dispose override, the
' controls it hosts, and the state its code keeps. The controls are declared Friend WithEvents, so
' Handles clauses can attach to their events. Some fields are Shared, which makes them common to
' every instance of the form, while the rest belong to each instance.
Imports ObsaRen
Imports WindowsControl

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegPedidoMat
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Form disposal run even if disposing the component
        ' container throws.
        Try
            ' The container is disposed only on an explicit Dispose call, not during finalization,
            ' and only if it was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are declared WithEvents, assigning a new control to one moves its
    ''' Handles bindings to that control.
    ''' </summary>
    Friend WithEvents CodCenCusto As System.Windows.Forms.TextBox
    Friend WithEvents CodOT As System.Windows.Forms.TextBox
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents GBArmazem As System.Windows.Forms.GroupBox
    Friend WithEvents Titulo As System.Windows.Forms.Label
    Friend WithEvents DataPedido As System.Windows.Forms.Label
    Friend WithEvents HoraPedido As System.Windows.Forms.Label
    Friend WithEvents HoraConclusao As System.Windows.Forms.Label
    Friend WithEvents DataConclusao As System.Windows.Forms.Label
    Friend WithEvents AprovadoPor As System.Windows.Forms.Label
    Friend WithEvents LBAprovadoPor As System.Windows.Forms.Label
    Friend WithEvents Rejeitar As System.Windows.Forms.Button
    Friend WithEvents Aprovar As System.Windows.Forms.Button
    Friend WithEvents SCArtigos As System.Windows.Forms.SplitContainer
    Friend WithEvents LBReqArtigo As System.Windows.Forms.Label
    Friend WithEvents LBEntArtigo As System.Windows.Forms.Label
    Friend WithEvents LVArtigosEnt As WindowsControl.ListViewMWW
    Friend WithEvents Sep1MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RemessaFinalMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CenCusto As System.Windows.Forms.Button
    Friend WithEvents StockArtigos As System.Windows.Forms.Button
    Friend WithEvents StockArtigosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedCompra As System.Windows.Forms.Button
    Friend WithEvents PedCompraMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedCompraNovoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedCompraSeleccionarMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMPedCompra As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PedCompraNovo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedCompraSeleccionar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TBPedCompra As System.Windows.Forms.TabPage
    Friend WithEvents GBPedCompra As System.Windows.Forms.GroupBox
    Friend WithEvents LVPedCompra As WindowsControl.ListViewMWW
    Friend WithEvents AbrirPedCompra As System.Windows.Forms.Button
    Friend WithEvents ExcluirPedCompra As System.Windows.Forms.Button

    ''' <summary>
    ''' These fields are Shared, so every open instance of the form reads and replaces the same four
    ''' ListView references.
    ''' </summary>
    Public Shared LVArtReq, LVArtEnt, LVMsg, LVPed As System.Windows.Forms.ListView

    ''' <summary>
    ''' This flag is Shared, so a change made through one instance is seen by all of them.
    ''' </summary>
    Public Shared RegAlterado As Boolean = False
    ''' <summary>
    ''' One list is created when the type initializes, and all instances use that same list.
    ''' </summary>
    Public Shared Saidas As New List(Of Integer)

    ''' <summary>
    ''' This field holds 0 until it is assigned.
    ''' </summary>
    Private CodIntPedido As Integer

    ''' <summary>
    ''' These fields hold Nothing until they are assigned, so code must not read them before then.
    ''' </summary>
    Private RegCliente As ObsaRen.Functions.Cliente
    Private RegObjecto As ObsaRen.Functions.Objecto
    Private RegOT1 As ObsaRen.Functions.OT1

End Class
