Partial Class PedidosMan
    Inherits System.Windows.Forms.Form

    Friend WithEvents LBImprimir As System.Windows.Forms.Label
    Friend WithEvents LBVer As System.Windows.Forms.Label
    Friend WithEvents LBPedidos As System.Windows.Forms.Label
    Friend WithEvents PnlProcurar As System.Windows.Forms.Panel
    Friend WithEvents Procurar As System.Windows.Forms.Label
    Friend WithEvents ProcurarPor As System.Windows.Forms.TextBox
    Friend WithEvents LBConjunto As System.Windows.Forms.Label
    Friend WithEvents LBLimpar As System.Windows.Forms.Label
    Friend WithEvents CMPedidosMan As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMPedidosManTodos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVer As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMVerLegenda As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents CMPedidosManComOrc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMPedidosManSemOrc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMPedidosManSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMPedidosManPendentes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMPedidosManOrcamentados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMPedidosManAprovados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMPedidosManRejeitados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMPedidosManAtendimento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMPedidosManAtendidos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMPedidosManConcluidos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMVerFuncionario As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerFuncionarioCodNome As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerFuncionarioCod As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerObjecto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerObjectoCodDsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerObjectoCod As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerEntidade As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerEntidadeCodDsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerEntidadeCod As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerInterventor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerInterventorCodDsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerInterventorCod As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMListagemVerFuniconario As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerFuniconarioCodNome As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerFuniconarioCod As System.Windows.Forms.ToolStripMenuItem
End Class
