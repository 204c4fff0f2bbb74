Partial Class Principal
    Inherits System.Windows.Forms.Form

    Friend WithEvents LBDashboardEncomendasREC As Label
    Friend WithEvents LBDashboardEncomendasPAR As Label
    Friend WithEvents LBDashboardEncomendasEMI As Label
    Friend WithEvents LBDashboardEncomendas As Label
    Friend WithEvents LBDashboardEncomendasENC As Label

    Friend WithEvents TBLDashboardMateriais As TableLayoutPanel
    Friend WithEvents LBDashboardMateriaisArt As Label
    Friend WithEvents LBDashboardMateriais As Label

    Friend WithEvents TBLDashboardParque As TableLayoutPanel
    Friend WithEvents LBDashboardParqueObj As Label
    Friend WithEvents LBDashboardParqueObjInactiv As Label
    Friend WithEvents LBDashboardParque As Label

    Friend WithEvents TBLDashboardTrabalhos As TableLayoutPanel
    Friend WithEvents LBDashboardTrabalhosNR As Label
    Friend WithEvents LBDashboardTrabalhosHI As Label
    Friend WithEvents LBDashboardTrabalhosTM As Label
    Friend WithEvents LBDashboardTrabalhosEM As Label
    Friend WithEvents LBDashboardTrabalhos As Label
    Friend WithEvents LBDashboardTrabalhosPR As Label

    Friend WithEvents TBLModulos As TableLayoutPanel
    Friend WithEvents PBLogOut As PictureBox
    Friend WithEvents PBAjuda As PictureBox
    Friend WithEvents PBConfGerais As PictureBox
    Friend WithEvents CMLogOut As ContextMenuStrip
    Friend WithEvents CMLogOutSair As ToolStripMenuItem
    Friend WithEvents BFPlugin As ToolStripSplitButton

    Friend WithEvents CMAjuda As ContextMenuStrip
    Friend WithEvents CMAjudaTutoriais As ToolStripMenuItem
    Friend WithEvents CMAjudaComprar As ToolStripMenuItem
    Friend WithEvents CMAjudaTorneLin As ToolStripMenuItem
    Friend WithEvents CMAjudaActualizar As ToolStripMenuItem
    Friend WithEvents CMAjudaLegEstados As ToolStripMenuItem
    Friend WithEvents CMAjudaAcerca As ToolStripMenuItem
    Friend WithEvents CMAjudaSep1 As ToolStripSeparator
    Friend WithEvents CMAjudaSep2 As ToolStripSeparator
    Friend WithEvents CMAjudaSep3 As ToolStripSeparator
    Friend WithEvents CMAjudaSep4 As ToolStripSeparator
    Friend WithEvents CMAjudaSep5 As ToolStripSeparator

    Friend WithEvents CBOTAprovada As CheckBox
    Friend WithEvents CBOTExecutada As CheckBox

    Friend WithEvents CMLVTrabalhosAgruparEstadoMenuItem As ToolStripMenuItem

    Friend WithEvents BFVerAgruparOTEstadoMenuItem As ToolStripMenuItem

    Public WithEvents BWOTProgramadas As System.ComponentModel.BackgroundWorker
End Class
