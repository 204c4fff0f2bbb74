' Designer-generated partial form class that declares the form's labels, picture boxes, panel,
' group box, toolbar button and context menu as WithEvents fields, plus a shared ListView and a
' private record field. Its Dispose override first releases the designer's component container and
' then always hands off to the base form's cleanup.
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen
Imports WindowsControl
Imports System.Drawing.Printing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class EstatisticasArtigo
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose (disposing True); the Nothing
            ' check covers a form whose designer added no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form still releases its handle and controls even if
            ' disposing the container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

   ''' <summary>
   ''' Shared, so one ListView is created once for the class and every instance of this form uses
   ''' that same object.
   ''' </summary>
   Public Shared LV1 As New ListView()

   ''' <summary>
   ''' WithEvents lets handler methods attach to these controls' events through Handles clauses.
   ''' </summary>
   Friend WithEvents LBStkMaximo As System.Windows.Forms.Label
   Friend WithEvents StkMaximo As System.Windows.Forms.Label
   Friend WithEvents LBExistencia As System.Windows.Forms.Label
   Friend WithEvents Existencia As System.Windows.Forms.Label
   Friend WithEvents LBPontoEncomenda As System.Windows.Forms.Label
   Friend WithEvents PontoEncomenda As System.Windows.Forms.Label
   Friend WithEvents LBQEE As System.Windows.Forms.Label
   Friend WithEvents QEE As System.Windows.Forms.Label
   Friend WithEvents PStock As System.Windows.Forms.Panel
   Friend WithEvents GBGestao As System.Windows.Forms.GroupBox
   Friend WithEvents LB04 As System.Windows.Forms.Label
   Friend WithEvents LB03 As System.Windows.Forms.Label
   Friend WithEvents LB01 As System.Windows.Forms.Label
   Friend WithEvents PBQuantEncomendada As System.Windows.Forms.PictureBox
   Friend WithEvents PBQuantPedidaCompra As System.Windows.Forms.PictureBox
   Friend WithEvents PBExistencia As System.Windows.Forms.PictureBox
   Friend WithEvents PBStkSeguranca As System.Windows.Forms.PictureBox
   Friend WithEvents PBStkMinimo As System.Windows.Forms.PictureBox
   Friend WithEvents PBStkMaximo As System.Windows.Forms.PictureBox
   Friend WithEvents Abrir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMListagem As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMListagemAbrir As System.Windows.Forms.ToolStripMenuItem
   Friend WithEvents LB02 As Label
   Friend WithEvents LBQuantPedidaArmazem As Label
   Friend WithEvents QuantPedidaArmazem As Label
   Friend WithEvents PBQuantPedidaArmazem As PictureBox

   ''' <summary>
   ''' Lacks WithEvents, so Handles clauses cannot bind to this field's events.
   ''' </summary>
   Private RegArtigo As Functions.Artigo
End Class
