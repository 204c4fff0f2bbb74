' Part of a designer-generated Windows Forms class that declares the form's menu items and a
' label, a value shared by every instance of the form, and two user32 window functions.
Imports WindowsControl
Imports ObsaRen

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PedidosMan
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so that handlers elsewhere in the partial class can attach through
    ''' Handles clauses. Assigning a new item to one of these fields moves its handlers to that
    ''' item.
    ''' </summary>
    Friend WithEvents CMListagemVerFuncaoCod As ToolStripMenuItem
    Friend WithEvents CMListagemVerFuncaoDsc As ToolStripMenuItem
    Friend WithEvents CMListagemVerFuncaoCodDsc As ToolStripMenuItem
    Friend WithEvents CMListagemAgruparFuncao As ToolStripMenuItem
    Friend WithEvents CMVerFuncao As ToolStripMenuItem
    Friend WithEvents CMVerFuncaoCod As ToolStripMenuItem
    Friend WithEvents CMVerFuncaoDsc As ToolStripMenuItem
    Friend WithEvents CMVerFuncaoCodDsc As ToolStripMenuItem
    Friend WithEvents CMAgruparFuncao As ToolStripMenuItem
    Friend WithEvents LBLogPT As Label
    Friend WithEvents CMListagemLogPT As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents CMVerObjectoCriticidade As ToolStripMenuItem
    Friend WithEvents CMAgruparObjectoCriticidade As ToolStripMenuItem
    Friend WithEvents CMListagemVerObjectoCriticidade As ToolStripMenuItem
    Friend WithEvents CMListagemAgruparObjectoCriticidade As ToolStripMenuItem

    ''' <summary>
    ''' Shared, so every instance of the form sees one value, and code can reach it without creating
    ''' a form.
    ''' </summary>
    Public Shared OrdemPedidos As ObsaRen.Functions.OrdemImp
    ''' <summary>
    ''' Win32 imports: OpenIcon restores a minimized window, and SetForegroundWindow activates one.
    ''' Each takes the window's handle.
    ''' </summary>
    Declare Function OpenIcon Lib "user32" (ByVal hwnd As IntPtr) As Long
    Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As IntPtr) As Long
End Class
