Partial Class PedidosMan
    Inherits System.Windows.Forms.Form

    Friend WithEvents CMListagemVerObjecto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerObjectoCodDsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerObjectoCod As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerEntidade As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerEntidadeCodDsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerEntidadeCod As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerInterventor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerInterventorCodDsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerInterventorCod As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerFuniconarioNome As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerObjectoDsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerEntidadeDsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerInterventorDsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerFuncionarioNome As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerObjectoDsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerEntidadeDsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerInterventorDsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMListagemVerOT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerOTCod As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerOTDsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerOTCodDsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerOTResponsavel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerOTResponsavelCod As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerOTResponsavelDsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerOTResponsavelCodDsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerOTData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMVerOT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerOTCod As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerOTDsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerOTCodDsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerOTResponsavel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerOTResponsavelCod As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerOTResponsavelDsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerOTResponsavelCodDsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMVerOTData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerGrauUrgencia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerEstadoPedido As System.Windows.Forms.ToolStripMenuItem
End Class
