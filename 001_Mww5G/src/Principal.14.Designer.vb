Partial Class Principal
    Inherits System.Windows.Forms.Form

    Friend WithEvents CMLVTrabalhosSep7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVTrabalhosSep9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVTrabalhosLogOT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueVer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueVerParque As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueVerViatura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueVerEMM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueVerSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVParqueVerObjectos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueVerObjectosLista As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueVerObjectosArvore As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVMateriaisPedidosMatMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFDocumentos As System.Windows.Forms.ToolStripButton
    Friend WithEvents BFObjAplicados As System.Windows.Forms.ToolStripButton
    Friend WithEvents BFSubstitutos As System.Windows.Forms.ToolStripButton
    Friend WithEvents CMLVMateriaisStockArmazensMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVMateriaisEstatisticasMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFMateriaisStockArmazensMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFMateriaisEstatisticasMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TBLEncomendas As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CMLVEncomendasSep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVEncomendasPedidosCmpMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TBLLVPrincipal As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BFFerramentasInventariosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFFerramentasSep10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BFFerramentasPedidosCmpMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFFerramentasSep11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BFFerramentasTransferenciasMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFFerramentasSep12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BFFerramentasSep14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BFFerramentasAnaliseABCArtigosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFFerramentasSep15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BFFerramentasSep16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BFFerramentasArquivarDocCustoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFFerramentasDesarquivarDocCustoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFIndicadoresEconomicosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFIndicadoresTecnicosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFIndicadoresOrganizacionaisMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFIndicadoresSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BFIndicadoresPersonalizadosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFIndicadoresGestEnergeticaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents BWActualizarSoftware As System.ComponentModel.BackgroundWorker
    Public WithEvents BWTarefas As System.ComponentModel.BackgroundWorker
End Class
