Partial Class PedidosMan
    Inherits System.Windows.Forms.Form

    Friend WithEvents CMVerGrauUrgencia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerEstadoPedido As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents LVPedidos As WindowsControl.ObjListView
    Friend WithEvents LBAgrupar As System.Windows.Forms.Label
    Friend WithEvents CMAgrupar As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMAgruparPedido As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMAgruparFuncionario As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMAgruparDataPedido As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMAgruparObjecto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMAgruparEntidade As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMAgruparInterventor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMAgruparGrauUrgencia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMAgruparEstado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMAgruparOT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMAgruparOTResponsavel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMAgruparSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMAgruparNenhum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemAgrupar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemSep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMListagemAgruparPedido As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemAgruparFuncionario As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemAgruparDataPedido As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemAgruparObjecto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemAgruparEntidade As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemAgruparInterventor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemAgruparGrauUrgencia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemAgruparEstado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemAgruparOT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemAgruparOTResponsavel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemAgruparSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMListagemAgruparNenhum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LBExcluir As System.Windows.Forms.Label
    Friend WithEvents CMListagemExcluir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerDataConclusao As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerIndisponibilidade As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerDataConclusao As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerIndisponibilidade As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerFuncao As System.Windows.Forms.ToolStripMenuItem
End Class
