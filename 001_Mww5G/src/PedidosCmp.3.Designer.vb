Partial Class PedidosCmp
    Inherits System.Windows.Forms.Form

    Friend WithEvents PedidosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep4MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PedPendentesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedAprovadosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedRejeitadosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedAtendimentoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedAtendidosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedConcluidosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents LVPedidos As WindowsControl.ListViewMWW
    Friend WithEvents PedNotifier As WindowsControl.PopupNotifier
    Friend WithEvents Outros As System.Windows.Forms.Label
    Friend WithEvents Artigos As System.Windows.Forms.Label
    Friend WithEvents Pedidos As System.Windows.Forms.Label
    Friend WithEvents Margem As System.Windows.Forms.Label

    Friend WithEvents Encomendar As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents Sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EncNova As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EncSeleccionar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EncomendarMenuItem As ToolStripMenuItem
    Friend WithEvents Sep3MenuItem As ToolStripSeparator
    Friend WithEvents EncNovaMenuItem As ToolStripMenuItem
    Friend WithEvents EncSeleccionarMenuItem As ToolStripMenuItem
    Friend WithEvents PedArtPorReceber As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedArtAtendimento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedArtParcial As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedArtTotal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedOutroPorReceber As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedOutroAtendimento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedOutroTotal As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents PedArtPorReceberMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedArtAtendimentoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedArtParcialMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedArtTotalMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedOutroPorReceberMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedOutroAtendimentoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedOutroTotalMenuItem As System.Windows.Forms.ToolStripMenuItem

    Public Shared ListView As System.Windows.Forms.ListView
End Class
