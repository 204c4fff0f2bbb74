Partial Class ConfGerais
    Inherits System.Windows.Forms.Form

    Friend WithEvents TBLCustosRubricas As TableLayoutPanel
    Friend WithEvents LBRubricas As Label
    Friend WithEvents CodRubArtigos As TextBox
    Friend WithEvents CodRubOutros As TextBox
    Friend WithEvents CodRubHH As TextBox
    Friend WithEvents CodRubAbastecimentos As TextBox
    Friend WithEvents RubOutros As Button
    Friend WithEvents RubHH As Button
    Friend WithEvents RubArtigos As Button
    Friend WithEvents RubAbastecimentos As Button
    Friend WithEvents LBConfGerais As Label
    Friend WithEvents PBConfGerais As PictureBox
    Friend WithEvents ToolTip As ToolTip
    Friend WithEvents CBOTRegProgramado As CheckBox
    Friend WithEvents RTBOTTitulo As RichTextBox
    Friend WithEvents CBOTTitulo As CheckBox
    Friend WithEvents CMOTTitulo As ContextMenuStrip
    Friend WithEvents CMOTTituloTipoTrabalho As ToolStripMenuItem
    Friend WithEvents CMOTTituloSep1 As ToolStripSeparator
    Friend WithEvents CMOTTituloCodObjeto As ToolStripMenuItem
    Friend WithEvents CMOTTituloSep2 As ToolStripSeparator
    Friend WithEvents CMOTTituloDscObjeto As ToolStripMenuItem
    Friend WithEvents CMOTTituloSep3 As ToolStripSeparator
    Friend WithEvents CMOTTituloUser01 As ToolStripMenuItem
    Friend WithEvents CMOTTituloSep4 As ToolStripSeparator
    Friend WithEvents CMOTTituloUser02 As ToolStripMenuItem
    Friend WithEvents CMOTTituloSep5 As ToolStripSeparator
    Friend WithEvents CMOTTituloOrgao As ToolStripMenuItem
    Friend WithEvents CMOTTituloSep6 As ToolStripSeparator
    Friend WithEvents CMOTTituloCausa As ToolStripMenuItem
    Friend WithEvents CMOTTituloSep7 As ToolStripSeparator
    Friend WithEvents CMOTTituloSintoma As ToolStripMenuItem
    Friend WithEvents CBRecodificarArtigo As CheckBox
    Friend WithEvents CBPedidosManObjNivel As CheckBox
    Friend WithEvents CBOTDataEmissao As CheckBox
    Friend WithEvents CBEncomendaLocalEntrega As CheckBox
    Friend WithEvents TBLTrabalhosTitulo As TableLayoutPanel
    Friend WithEvents LBTituloOT As Label
    Friend WithEvents CBOTFuncSist As CheckBox
    Friend WithEvents TBLTrabalhosOTEncerrar As TableLayoutPanel
    Friend WithEvents OTEncerrarDias As TextBox
    Friend WithEvents CBOTEncerrar As CheckBox
    Friend WithEvents LBOTEncerrar As Label
    Friend WithEvents LBOTEncerrarDias As Label
End Class
