Partial Class RegOT
    Inherits System.Windows.Forms.Form

    Friend WithEvents CMPrevExcluir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageListReg As System.Windows.Forms.ImageList
    Friend WithEvents GBTrabPendente As System.Windows.Forms.GroupBox
    Friend WithEvents TrabPendente As System.Windows.Forms.Button
    Public WithEvents CodTrabPendente As System.Windows.Forms.TextBox
    Friend WithEvents TBLeituras As System.Windows.Forms.TabPage
    Friend WithEvents GBLeituras As System.Windows.Forms.GroupBox
    Friend WithEvents LBPontosLeitura As System.Windows.Forms.Label
    Friend WithEvents LVPontosLeitura As WindowsControl.ListViewMWW
    Friend WithEvents ExcluirPontoLeitura As System.Windows.Forms.Button
    Friend WithEvents IncluirPontoLeitura As System.Windows.Forms.Button
    Friend WithEvents AbrirPontoLeitura As System.Windows.Forms.Button
    Friend WithEvents DataAlarme2 As System.Windows.Forms.Label
    Friend WithEvents LBDataAlarme2 As System.Windows.Forms.Label
    Friend WithEvents VlrAlarme2 As System.Windows.Forms.Label
    Friend WithEvents LBVlrAlarme2 As System.Windows.Forms.Label
    Friend WithEvents DataAlarme1 As System.Windows.Forms.Label
    Friend WithEvents LBDataAlarme1 As System.Windows.Forms.Label
    Friend WithEvents VlrAlarme1 As System.Windows.Forms.Label
    Friend WithEvents LBVlrAlarme1 As System.Windows.Forms.Label
    Friend WithEvents CMLeituras As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMLeiturasIncluir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLeiturasAbrir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLeiturasExcluir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TBPreparacoes As System.Windows.Forms.TabPage
    Friend WithEvents GBPreparacoes As System.Windows.Forms.GroupBox
    Friend WithEvents SCPreparacoes As System.Windows.Forms.SplitContainer
    Friend WithEvents IncluirPreparacao As System.Windows.Forms.Button
    Friend WithEvents ExcluirPreparacao As System.Windows.Forms.Button
    Friend WithEvents AbrirPreparacao As System.Windows.Forms.Button
    Friend WithEvents PrepVer As System.Windows.Forms.Button
    Friend WithEvents PrepBaixo As System.Windows.Forms.Button
    Friend WithEvents PrepCima As System.Windows.Forms.Button
    Friend WithEvents LVPreparacoes As WindowsControl.ListViewMWW
    Friend WithEvents TrfPreparacoes As System.Windows.Forms.TextBox
    Friend WithEvents CBTarefas As System.Windows.Forms.CheckBox
    Friend WithEvents CMPreparacoes As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMPreparacoesIncluir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMPreparacoesIncluirBiblio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMPreparacoesIncluirTarefa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMPreparacoesAbrir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMPreparacoesExcluir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMIncluirPrep As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMIncluirPrepBiblio As System.Windows.Forms.ToolStripMenuItem
End Class
