Partial Class PedidosMat
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Friend WithEvents PedidosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep6MenuItem As System.Windows.Forms.ToolStripSeparator

    Friend WithEvents PedPendentesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedAprovadosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedRejeitadosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedAtendimentoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedAtendidosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedConcluidosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents LVPedidos As WindowsControl.ListViewMWW
    Friend WithEvents PedNotifier As WindowsControl.PopupNotifier
    Friend WithEvents Margem As System.Windows.Forms.Label
    Friend WithEvents Pedidos As System.Windows.Forms.Label
    Friend WithEvents Artigos As System.Windows.Forms.Label
    Friend WithEvents Sep2 As ToolStripSeparator
    Friend WithEvents StockArmazem As ToolStripButton
    Friend WithEvents StockArmazemMenuItem As ToolStripMenuItem
    Friend WithEvents Sep4MenuItem As ToolStripSeparator
    Friend WithEvents Sep3 As ToolStripSeparator
    Friend WithEvents PedCompra As ToolStripSplitButton
    Friend WithEvents PedCompraNovo As ToolStripMenuItem
    Friend WithEvents PedCompraSel As ToolStripMenuItem
    Friend WithEvents Sep3MenuItem As ToolStripSeparator
    Friend WithEvents PedCompraMenuItem As ToolStripMenuItem
    Friend WithEvents PedCompraNovoMenuItem As ToolStripMenuItem
    Friend WithEvents PedCompraSelMenuItem As ToolStripMenuItem
    Friend WithEvents SaidaArmazem As ToolStripButton
    Friend WithEvents Sep5 As ToolStripSeparator
    Friend WithEvents SaidaArmazemMenuItem As ToolStripMenuItem
    Friend WithEvents Sep5MenuItem As ToolStripSeparator
    Friend WithEvents PedArtPorReceber As ToolStripMenuItem
    Friend WithEvents PedArtAtendimento As ToolStripMenuItem
    Friend WithEvents PedArtParcial As ToolStripMenuItem
    Friend WithEvents PedArtTotal As ToolStripMenuItem
    Friend WithEvents PedArtPorReceberMenuItem As ToolStripMenuItem
    Friend WithEvents PedArtAtendimentoMenuItem As ToolStripMenuItem
    Friend WithEvents PedArtParcialMenuItem As ToolStripMenuItem
    Friend WithEvents PedArtTotalMenuItem As ToolStripMenuItem
#End Region

    Public Shared ListView As System.Windows.Forms.ListView
End Class
