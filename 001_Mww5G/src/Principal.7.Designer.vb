Partial Class Principal
    Inherits System.Windows.Forms.Form

    Friend WithEvents BFOrcCustos As System.Windows.Forms.ToolStripButton
    Friend WithEvents BFSep7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SC1 As WindowsControl.NonFlickerSplitContainer
    Friend WithEvents LVPrincipal As WindowsControl.ListViewMWW
    Friend WithEvents LBTVPrincipal As Label
    Friend WithEvents TVPrincipal As WindowsControl.TreeViewMS
    Friend WithEvents PBParque As PictureBox
    Friend WithEvents PBCustos As PictureBox
    Friend WithEvents PBEncomendas As PictureBox
    Friend WithEvents PBMateriais As PictureBox
    Friend WithEvents PBTrabalhos As PictureBox
    Friend WithEvents PnlParque As Panel
    Friend WithEvents LBLVPrincipal As Label
    Friend WithEvents LBTVView As Label
    Friend WithEvents TVObjectos As WindowsControl.TreeViewMS
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents CMTVParque As ContextMenuStrip
    Friend WithEvents CMTVParqueSistemas As ToolStripMenuItem
    Friend WithEvents CMTVParqueCenCusto As ToolStripMenuItem
    Friend WithEvents CMTVParqueClientes As ToolStripMenuItem
    Friend WithEvents CMTVMateriais As ContextMenuStrip
    Friend WithEvents CMTVMateriaisMestreArtigos As ToolStripMenuItem
    Friend WithEvents CMTVMateriaisArmazem As ToolStripMenuItem
    Friend WithEvents CMTVCustos As ContextMenuStrip
    Friend WithEvents CMTVCustosDocCusto As ToolStripMenuItem
    Friend WithEvents CMTVCustosItemCustos As ToolStripMenuItem
    Friend WithEvents CMTVPrincipal As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMTVPrincipalCarregaDados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTVPrincipalSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTVPrincipalExpandirTudo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTVPrincipalSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTVPrincipalFecharTudo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTVPrincipalSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTVPrincipalTempos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTVPrincipalTemposTempoReq As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTVPrincipalTemposTempoFunc As System.Windows.Forms.ToolStripMenuItem
End Class
