Partial Class Principal
    Inherits System.Windows.Forms.Form

    Friend WithEvents CMLVTrabalhosAgruparTipTrabMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosAgruparEspecialidadeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosAgruparFornecedorMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosAgruparResponsavelMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosAgruparTrabPendenteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosAgruparSep1MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVTrabalhosAgruparNenhumMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFVerAgruparOTClienteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosAgruparClienteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFFerramentasSep19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BFFerramentasParamAutoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFFerramentasDevolucoesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFFerramentasSep13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BFFerramentasContratosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFFerramentasSep18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BFContratos As System.Windows.Forms.ToolStripButton
    Friend WithEvents BFSep6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVCustosSep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVCustosContratosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFFerramentasSep6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BFFerramentasOTMultiMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFFerramentasCargaTrabMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFFerramentasSep9 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents LVPrincipalOT As WindowsControl.ObjListView
    Friend WithEvents CBOTEncerrada As System.Windows.Forms.CheckBox
    Friend WithEvents TBLLVDashboardParametros As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CMLVTrabalhosAgruparLocalizacaoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFVerAgruparOTLocalizacaoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosReprogramarMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFTrabalhosReprogramarMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CBEncDraft As System.Windows.Forms.CheckBox
    Friend WithEvents PnlDashboard As System.Windows.Forms.Panel
    Friend WithEvents TBLDashboard As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TBLDashboardCustos As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LBDashboardCustosMes As System.Windows.Forms.Label
    Friend WithEvents LBDashboardCustosAno As System.Windows.Forms.Label
    Friend WithEvents LBDashboardCustosTitAno As System.Windows.Forms.Label
    Friend WithEvents LBDashboardCustos As System.Windows.Forms.Label
    Friend WithEvents LBDashboardCustosTitMes As System.Windows.Forms.Label
    Friend WithEvents TBLDashboardEncomendas As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LBDashboardEncomendasDRF As System.Windows.Forms.Label
    Friend WithEvents LBDashboardEncomendasANL As System.Windows.Forms.Label
End Class
