Partial Class EstadoPedido
    Inherits System.Windows.Forms.Form

    Friend WithEvents GBEstadoPedido As System.Windows.Forms.GroupBox
    Friend WithEvents LBNroPedido As System.Windows.Forms.Label
    Friend WithEvents NroPedido As System.Windows.Forms.Label
    Friend WithEvents LBTitulo As System.Windows.Forms.Label
    Friend WithEvents LBEstado As System.Windows.Forms.Label
    Friend WithEvents Estado As System.Windows.Forms.Label
    Friend WithEvents TituloPedido As System.Windows.Forms.Label
    Friend WithEvents LVOT As WindowsControl.ListViewMWW
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Aprovar As System.Windows.Forms.Button
    Friend WithEvents Rejeitar As System.Windows.Forms.Button
    Friend WithEvents IncluirOT As System.Windows.Forms.Button
    Friend WithEvents AbrirOT As System.Windows.Forms.Button
    Friend WithEvents ExcluirOT As System.Windows.Forms.Button
    Friend WithEvents CMOT As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents IncluirOTMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbrirOTMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirOTMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mensagem As System.Windows.Forms.TextBox
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents DataPedido As System.Windows.Forms.Label
    Friend WithEvents GrauUrgencia As System.Windows.Forms.Label
    Friend WithEvents LBGrauUrgencia As System.Windows.Forms.Label
    Friend WithEvents LBDataPedido As System.Windows.Forms.Label
    Friend WithEvents HoraPedido As System.Windows.Forms.Label
    Friend WithEvents NovaOTMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelOTMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMIncluir As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMOTIncluirOT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMOTSelOT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Funcionario As System.Windows.Forms.Label
    Friend WithEvents LBFuncionario As System.Windows.Forms.Label
    Friend WithEvents TBEstadoPedido As System.Windows.Forms.TabControl
    Friend WithEvents TabPedido As System.Windows.Forms.TabPage
    Friend WithEvents TabOT As System.Windows.Forms.TabPage
    Friend WithEvents TabOrcamento As System.Windows.Forms.TabPage
    Friend WithEvents TabMensagens As System.Windows.Forms.TabPage
    Friend WithEvents TBPed As System.Windows.Forms.TabControl
    Friend WithEvents TBPedDestino As System.Windows.Forms.TabPage
    Friend WithEvents GBPedDestino As System.Windows.Forms.GroupBox
    Public WithEvents CodCenCusto As System.Windows.Forms.TextBox
    Friend WithEvents Sistema As System.Windows.Forms.Button
    Public Shared ListView As System.Windows.Forms.ListView

End Class
