Imports WindowsControl
Imports ObsaRen

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PedidosMan
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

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
    ''' These four references are ReadOnly, so they can only be assigned in a constructor of this
    ''' class. After construction the form cannot swap them for other instances.
    ''' </summary>
    Private ReadOnly DscParam As DscParametros : Private ReadOnly Funcoes As Functions : Private ReadOnly Propriedades As Properties : Private ReadOnly Trabalhos As Trabalhos
    ''' <summary>
    ''' Until assigned, these fields hold the language defaults: Conjunto and LVColWidth are False,
    ''' Idioma is 0, and NovoPedNotifier is Nothing rather than an empty string.
    ''' </summary>
    Private Conjunto As Boolean : Private Idioma As Integer : Private LVColWidth As Boolean : Private NovoPedNotifier As String
    Private PedidosManParam As PedidosManParam : Private PedidosManReg As PedidosManReg : Private TotPedidos As NroPedidos
    ''' <summary>
    ''' Both dialogs are ReadOnly for the same reason. They can only be set in a constructor, never
    ''' reassigned later from an event handler.
    ''' </summary>
    Private ReadOnly FConjuntoPedidos As ConjuntoPedidos : Private ReadOnly FImprimirPedido As ImprimirPedido
    ''' <summary>
    ''' These condition and filter strings are Public fields with no property around them. Any code
    ''' holding the form can overwrite them at any time, and each one is Nothing until it is first
    ''' set.
    ''' </summary>
    Public CondLoginEntidade As String : Public CondPedidos As String : Public CondImpLoginEntidade As String : Public CondImpPedidos As String
    ''' <summary>
    ''' OrdemPedidos is Shared, so there is one value for the whole application and not one per
    ''' window. If two PedidosMan forms are open, changing the order in one changes it for the other
    ''' too.
    ''' </summary>
    Public FiltroPedidos As String : Public Shared OrdemPedidos As ObsaRen.Functions.OrdemImp : Public CarregarNovosPedidos As Boolean
    ''' <summary>
    ''' NovosPedidos is declared without New, so it is Nothing until something assigns a list.
    ''' Calling Add or Count before then throws a NullReferenceException. PrimeiraVez starts as
    ''' False, like every Boolean field here.
    ''' </summary>
    Public NovosPedidos As List(Of Integer) : Public PrimeiraVez As Boolean
    ''' <summary>
    ''' OpenIcon is the user32 call that restores a minimized window to its previous size and
    ''' position.
    ''' </summary>
    Declare Function OpenIcon Lib "user32" (ByVal hwnd As Long) As Long
    ''' <summary>
    ''' SetForegroundWindow asks Windows to activate the window and bring it to the front. Windows
    ''' may refuse when the calling process is not the foreground one, and then it only flashes the
    ''' taskbar button.
    ''' </summary>
    Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As Long) As Long
End Class
