Partial Class RegPedidoMat
    Inherits System.Windows.Forms.Form

    Friend WithEvents GBPedido As System.Windows.Forms.GroupBox
    Friend WithEvents LBNroPedido As System.Windows.Forms.Label
    Friend WithEvents NroPedido As System.Windows.Forms.Label
    Friend WithEvents LBDataPedido As System.Windows.Forms.Label
    Friend WithEvents LBTitulo As System.Windows.Forms.Label
    Friend WithEvents LBUtilizador As System.Windows.Forms.Label
    Friend WithEvents TBPedido As System.Windows.Forms.TabControl
    Friend WithEvents TBArtigos As System.Windows.Forms.TabPage
    Friend WithEvents TBMensagens As System.Windows.Forms.TabPage
    Friend WithEvents GBArtigos As System.Windows.Forms.GroupBox
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents LBEstado As System.Windows.Forms.Label
    Friend WithEvents Estado As System.Windows.Forms.Label
    Friend WithEvents CMArtigos As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents IncluirArtigoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbrirArtigoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents Utilizador As System.Windows.Forms.Label
    Friend WithEvents Armazem As System.Windows.Forms.Button
    Public WithEvents CodArmazem As System.Windows.Forms.TextBox
    Friend WithEvents IncluirArtigo As System.Windows.Forms.Button
    Friend WithEvents AbrirArtigo As System.Windows.Forms.Button
    Friend WithEvents LBDataConclusao As System.Windows.Forms.Label
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents TBDestino As System.Windows.Forms.TabPage
    Friend WithEvents GBMensagens As System.Windows.Forms.GroupBox
    Friend WithEvents ResponderMensagem As System.Windows.Forms.Button
    Friend WithEvents IncluirMensagem As System.Windows.Forms.Button
    Friend WithEvents ExcluirMensagem As System.Windows.Forms.Button
    Friend WithEvents AbrirMensagem As System.Windows.Forms.Button
    Friend WithEvents SCMensagens As System.Windows.Forms.SplitContainer
    Friend WithEvents LVMensagens As WindowsControl.ListViewMWW
    Friend WithEvents Mensagem As System.Windows.Forms.TextBox
    Friend WithEvents CMMensagems As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents IncluirMensagemMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbrirMensagemMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResponderMensagemMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirMensagemMenuItem As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents GBDestino As System.Windows.Forms.GroupBox
    Friend WithEvents Rubrica As System.Windows.Forms.Button
    Friend WithEvents CodRubrica As System.Windows.Forms.TextBox
    Friend WithEvents OT As System.Windows.Forms.Button
End Class
