Partial Class RegEncomenda
    Inherits System.Windows.Forms.Form

    Friend WithEvents LVCustos As WindowsControl.ListViewMWW
    Friend WithEvents ExcluirCusto As System.Windows.Forms.Button
    Friend WithEvents IncluirCusto As System.Windows.Forms.Button
    Friend WithEvents AbrirCusto As System.Windows.Forms.Button
    Friend WithEvents Total As System.Windows.Forms.Label
    Friend WithEvents LBTotal As System.Windows.Forms.Label
    Friend WithEvents ExcluirConsulta As System.Windows.Forms.Button
    Friend WithEvents IncluirConsulta As System.Windows.Forms.Button
    Friend WithEvents LVConsultas As WindowsControl.ListViewMWW
    Friend WithEvents SubTotEncArtigo As System.Windows.Forms.Label
    Friend WithEvents LBSubTotEncArtigo As System.Windows.Forms.Label
    Friend WithEvents ExcluirArtigo As System.Windows.Forms.Button
    Friend WithEvents IncluirArtigo As System.Windows.Forms.Button
    Friend WithEvents AbrirArtigo As System.Windows.Forms.Button
    Friend WithEvents LBConsultaArt As System.Windows.Forms.Label
    Friend WithEvents CBConsultaArt As System.Windows.Forms.ComboBox
    Friend WithEvents SubTotEncOutros As System.Windows.Forms.Label
    Friend WithEvents LBSubTotEncOutros As System.Windows.Forms.Label
    Friend WithEvents ExcluirOutros As System.Windows.Forms.Button
    Friend WithEvents IncluirOutros As System.Windows.Forms.Button
    Friend WithEvents AbrirOutros As System.Windows.Forms.Button
    Friend WithEvents LVOutrosEnc As WindowsControl.ListViewMWW
    Friend WithEvents LBConsultaOutros As System.Windows.Forms.Label
    Friend WithEvents CBConsultasOutros As System.Windows.Forms.ComboBox
    Friend WithEvents ImprimirConsulta As System.Windows.Forms.Button
    Friend WithEvents TotCustos As Label
    Friend WithEvents LBTotCustos As Label
    Friend WithEvents TotOutros As Label
    Friend WithEvents LBTotOutros As Label
    Friend WithEvents TotArtigos As Label
    Friend WithEvents LBTotArtigos As Label
    Friend WithEvents CMListView As ContextMenuStrip
    Friend WithEvents IncluirMenuItem As ToolStripMenuItem
    Friend WithEvents AbrirMenuItem As ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As ToolStripMenuItem
    Friend WithEvents Sep1MenuItem As ToolStripSeparator
    Friend WithEvents ImprimirMenuItem As ToolStripMenuItem
    Friend WithEvents ToolTip As ToolTip
    Friend WithEvents CBFornecedor As ComboBox
    Friend WithEvents FornecedorLimpar As Label
    Friend WithEvents SelFornecedor As Button
    Friend WithEvents Sep4MenuItem As ToolStripSeparator
    Friend WithEvents SelFornecedorMenuItem As ToolStripMenuItem
End Class
