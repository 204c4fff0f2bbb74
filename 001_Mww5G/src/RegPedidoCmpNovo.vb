' Field half of a partial Windows form: it declares the form's controls and its per-instance and
' class-wide state, and releases the component container on disposal.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports WindowsControl
Imports CrystalDecisions.Shared
Imports ObsaRen

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegPedidoCmpNovo
    Inherits System.Windows.Forms.Form

    'Form reemite Dispose para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's Dispose run even if disposing the components
        ' throws.
        Try
            ' Components are released only on explicit disposal, when disposing is True, and only
            ' if the container exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents SCArtigos As System.Windows.Forms.SplitContainer
    Friend WithEvents LVPedArtigos As WindowsControl.ListViewMWW
    Friend WithEvents LVEncArtigos As WindowsControl.ListViewMWW
    Friend WithEvents Observacoes As System.Windows.Forms.TextBox
    Friend WithEvents ExcluirArtigo As System.Windows.Forms.Button
    Friend WithEvents IncluirArtigo As System.Windows.Forms.Button
    Friend WithEvents IncluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LBCustoTotalArtigos As Label
    Friend WithEvents CustoTotalArtigos As Label

    Private DataPed As Date
    Public CodArmazem As String
    Public CodIntPedido As Integer
    Public ItemArtigo As Integer
    ''' <summary>
    ''' Shared fields belong to the class, so every instance of this form reads and writes the same
    ''' values.
    ''' </summary>
    Public Shared RegAlterado As Boolean
    ''' <summary>
    ''' The list is created once for the class, not per form instance.
    ''' </summary>
    Public Shared ArtEliminados As New List(Of Artigos)
    Public Shared LVArt As ListView
    Public Shared LVMsg As ListView
End Class
