Partial Class Principal
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Friend WithEvents BFEncomendas As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents BFObjectosPlanManutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFObjectosOTMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFObjectosTrfPendentesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFObjectosSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BFObjectosDocumentosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFObjectosArtAplicadosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFObjectosSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BFObjectosTemposMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFObjectosTempoReqMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFObjectosTempoFuncMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFObjectosTemposSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BFObjectosTempoIndispMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFObjectosSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BFObjectosPontosLeituraMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFObjectosSep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BFObjectosHistoricoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFTrabalhosActDatasMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFTrabalhosSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BFTrabalhosEmitirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFTrabalhosTerminarMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFTrabalhosEncerrarMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFTrabalhosReverterMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFTrabalhosSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BFMateriaisDocumentosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFMateriaisObjAplicadosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFMateriaisSubstitutosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFMateriaisSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BFMateriaisFornecedoresMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFMateriaisMovimentosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFMateriaisLotesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFEncomendasEmitirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFEncomendasReverterMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFEncomendasAnularMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFFerramentasRegistosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFFerramentasRegMaoObraMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFFerramentasRegArtigoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFFerramentasRegOutrosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFFerramentasSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BFFerramentasAnaliseABCObjectosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFFerramentasSep2 As System.Windows.Forms.ToolStripSeparator

#End Region

End Class
