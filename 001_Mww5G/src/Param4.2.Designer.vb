Partial Class Param4
    Inherits System.Windows.Forms.Form

    Friend WithEvents Sep4 As ToolStripSeparator
    Friend WithEvents EstadoOTNaoRealizada As ToolStripMenuItem
    Friend WithEvents EstadoOTNaoRealizadaMenuItem As ToolStripMenuItem
    Friend WithEvents LimparMenuItem As ToolStripMenuItem
    Friend WithEvents Artigos As ToolStripSplitButton
    Friend WithEvents ArtigosTodos As ToolStripMenuItem
    Friend WithEvents ArtigosObjecto As ToolStripMenuItem
    Friend WithEvents ArtigosOT As ToolStripMenuItem
    Friend WithEvents SC2 As SplitContainer
    Friend WithEvents LVSubstitutos As WindowsControl.ListViewMWW
    Friend WithEvents Sep2TVMenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VaiParaTVMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Fornecedores As System.Windows.Forms.ToolStripButton
    Friend WithEvents FornecedoresMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Estatisticas As ToolStripButton
    Friend WithEvents EstatisticasMenuItem As ToolStripMenuItem
    Friend WithEvents Incluir As ToolStripButton
    Friend WithEvents Abrir As ToolStripButton
    Friend WithEvents Excluir As ToolStripButton
    Friend WithEvents Sep1 As ToolStripSeparator
    Friend WithEvents IncluirMenuItem As ToolStripMenuItem
    Friend WithEvents AbrirMenuItem As ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As ToolStripMenuItem
    Friend WithEvents Sep2MenuItem As ToolStripSeparator
    Friend WithEvents TB1 As TableLayoutPanel
    Friend WithEvents LBTVParam As System.Windows.Forms.Label
    Friend WithEvents LBTVView As System.Windows.Forms.Label
    Friend WithEvents CMTVParque As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMTVParqueSistemas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTVParqueCenCusto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTVParqueClientes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTVParqueLocalizacoes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents Disponibilidade As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DisponibilidadeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep6MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EstadoEnc As ToolStripSplitButton
    Friend WithEvents EstadoEncPreparacao As ToolStripMenuItem
    Friend WithEvents EstadoEncPreparada As ToolStripMenuItem
    Friend WithEvents EstadoEncEmitida As ToolStripMenuItem
    Friend WithEvents EstadoEncRecPar As ToolStripMenuItem
    Friend WithEvents EstadoEncRecTot As ToolStripMenuItem
    Friend WithEvents Sep3 As System.Windows.Forms.ToolStripSeparator
End Class
