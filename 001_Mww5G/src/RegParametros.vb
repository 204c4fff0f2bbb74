' Designer half of a Windows Forms form: it declares the controls the form is built from, a few
' private records and two shared fields, and releases the designer's component container on
' disposal. Many toolbar items have a context-menu twin named with a MenuItem suffix, such as
' Analise and AnaliseMenuItem or AnlCustos and AnlCustosMenuItem, so a change to one usually needs
' the same change to its twin. The WithEvents declarations let handlers in the class attach
' through Handles clauses.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegParametros
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MoveLast As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LimparFiltro As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Sep6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CodEntidade As System.Windows.Forms.TextBox
    Friend WithEvents Entidade As System.Windows.Forms.Button
    Friend WithEvents BarraEstado As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CMParametros As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents IncluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbrirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep1MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImprimirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep2MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LimparFiltroMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep3MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CBAno As System.Windows.Forms.ComboBox
    Friend WithEvents LBAno As System.Windows.Forms.Label
    Friend WithEvents Parametros As System.Windows.Forms.Button
    Friend WithEvents LBParametros As System.Windows.Forms.Label
    ''' <summary>
    ''' This list is the custom WindowsControl.ListViewMWW type, not the standard ListView, so it
    ''' may carry members beyond the base control.
    ''' </summary>
    Friend WithEvents LVParametros As WindowsControl.ListViewMWW
    Friend WithEvents Analise As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents Sep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AnlCustos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnlHH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnlTempos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnlNumero As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnlPersonalizado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnaliseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnlCustosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnlHHMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnlTemposMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnlNumeroMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnlPersonalizadoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep4MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AnlAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnlAllMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnlNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnlNoneMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LBAviso As System.Windows.Forms.Label
    Friend WithEvents Actualizar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ActualizarMenuItem As System.Windows.Forms.ToolStripMenuItem

    Private Node As TreeNode
    Private RegCliente As ObsaRen.Functions.Cliente
    Private RegObjecto As ObsaRen.Functions.Objecto
    ''' <summary>
    ''' Shared, so one reference serves every instance of this form; setting it from one instance
    ''' replaces it for all others.
    ''' </summary>
    Public Shared ListView As System.Windows.Forms.ListView
    ''' <summary>
    ''' Shared and set to String.Empty at type load, so a filter stored here outlives any single
    ''' form instance and is seen by every instance until reset.
    ''' </summary>
    Public Shared FiltroParametro As String = String.Empty

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base Dispose runs even if disposing the components throws.
        Try
            ' Managed components are released only when disposing is True, meaning an explicit
            ' Dispose call rather than finalization, and only if the designer created the
            ' container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
