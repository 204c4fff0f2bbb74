Partial Class Principal
    Inherits System.Windows.Forms.Form

    Friend WithEvents CMTVParqueLocalizacoes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTVPrincipalArvoreLocalizacoes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TBLParque As System.Windows.Forms.TableLayoutPanel
    Public WithEvents ParqueLocalizacao As WindowsControl.SplitTextbox
    Public WithEvents ParqueSistema As WindowsControl.SplitTextbox
    Friend WithEvents PnlLVDashboard As System.Windows.Forms.Panel
    Friend WithEvents TBLLVDashboard As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TBLLVDashboardParque As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LBLVDashboardParqueCustos As System.Windows.Forms.Label
    Friend WithEvents LBLVDashboardParqueTrabalhos As System.Windows.Forms.Label
    Friend WithEvents LVDashboardParqueCustos As WindowsControl.ListViewMWW
    Friend WithEvents LVDashboardParqueTrabalhos As WindowsControl.ListViewMWW
    Friend WithEvents TBLLVDashboardTrabalhos As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ChartTrabalhos01 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents ChartTrabalhos04 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents ChartTrabalhos03 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents ChartTrabalhos02 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents TBLLVDashboardMateriais As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CBDashboardArmazem As System.Windows.Forms.ComboBox
    Friend WithEvents ChartMateriais As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents LVDashboardMateriaisValStock As WindowsControl.ListViewMWW
    Friend WithEvents LBLVDashboardMateriaisValStock As System.Windows.Forms.Label
    Friend WithEvents LBLVDashboardMateriaisArmazem As System.Windows.Forms.Label
    Friend WithEvents ChartParque As System.Windows.Forms.DataVisualization.Charting.Chart
    Public WithEvents StatusItem As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents BFFerramentasSep17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BFFerramentasGuiasTransporteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFVerSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BFVerAgruparOT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFVerAgruparOTObjetoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFVerAgruparOTSistemaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFVerAgruparOTCenCustoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFVerAgruparOTTipTrabMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFVerAgruparOTEspecialidadeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFVerAgruparOTFornecedorMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFVerAgruparOTResponsavelMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFVerAgruparOTTrabPendenteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVTrabalhosAgruparMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BFVerAgruparOTSep1MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BFVerAgruparOTNenhumMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosAgruparObjetoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosAgruparSistemaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosAgruparCenCustoMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
