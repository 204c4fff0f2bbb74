Partial Class RegFMP
    Inherits System.Windows.Forms.Form

    Friend WithEvents LBCustoTotalOutros As System.Windows.Forms.Label
    Friend WithEvents IncluirOutros As System.Windows.Forms.Button
    Friend WithEvents LBCustoOutros As System.Windows.Forms.Label
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Public WithEvents LVMaoObra As WindowsControl.ListViewMWW
    Public WithEvents LVArtigos As WindowsControl.ListViewMWW
    Public WithEvents LVOutros As WindowsControl.ListViewMWW
    Public WithEvents TB1 As System.Windows.Forms.TabControl

    Public WithEvents CustoTotalArtigos As System.Windows.Forms.Label
    Public WithEvents CustoArtigos As System.Windows.Forms.Label
    Public WithEvents CustoTotalOutros As System.Windows.Forms.Label
    Public WithEvents CustoOutros As System.Windows.Forms.Label
    Public WithEvents TDM As System.Windows.Forms.TextBox
    Friend WithEvents CustoTotalMaoObra As System.Windows.Forms.Label
    Protected WithEvents CustoMaoObra As System.Windows.Forms.Label
    Public WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents TabDocumentos As System.Windows.Forms.TabPage
    Friend WithEvents GBDocumentos As System.Windows.Forms.GroupBox
    Friend WithEvents ExcluirDocumento As System.Windows.Forms.Button
    Friend WithEvents AbrirDocumento As System.Windows.Forms.Button
    Friend WithEvents IncluirDocumento As System.Windows.Forms.Button
    Public WithEvents LVDocumentos As WindowsControl.ListViewMWW
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents TabPreparacoes As System.Windows.Forms.TabPage
    Friend WithEvents GBPreparacoes As System.Windows.Forms.GroupBox
    Friend WithEvents SCPreparacoes As System.Windows.Forms.SplitContainer
    Friend WithEvents LVPreparacoes As WindowsControl.ListViewMWW
    Friend WithEvents TrfPreparacoes As System.Windows.Forms.TextBox
    Friend WithEvents PrepVer As System.Windows.Forms.Button
    Friend WithEvents PrepBaixo As System.Windows.Forms.Button
    Friend WithEvents PrepCima As System.Windows.Forms.Button
    Friend WithEvents ExcluirPreparacao As System.Windows.Forms.Button
    Friend WithEvents AbrirPreparacao As System.Windows.Forms.Button
    Friend WithEvents IncluirPreparacao As System.Windows.Forms.Button
    Friend WithEvents ImgPreparacoes As System.Windows.Forms.ImageList
    Friend WithEvents CMIncluirPrep As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents IncluirPrepBiblio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IncluirPrepTarefa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMPreparacoes As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents IncluirPrepMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
