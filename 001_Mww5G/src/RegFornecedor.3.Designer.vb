Partial Class RegFornecedor
    Inherits System.Windows.Forms.Form

    Friend WithEvents Sector As System.Windows.Forms.Button
    Friend WithEvents Funcao As System.Windows.Forms.TextBox
    Friend WithEvents LBFuncao As System.Windows.Forms.Label
    Friend WithEvents TBContactos As System.Windows.Forms.TabPage
    Friend WithEvents GBContactos As System.Windows.Forms.GroupBox
    Friend WithEvents GBNotas As System.Windows.Forms.GroupBox
    Friend WithEvents Incluir As System.Windows.Forms.Button
    Friend WithEvents LVContactos As WindowsControl.ListViewMWW
    Friend WithEvents Mail As System.Windows.Forms.Button
    Friend WithEvents Excluir As System.Windows.Forms.Button
    Friend WithEvents Abrir As System.Windows.Forms.Button
    Friend WithEvents Definir As System.Windows.Forms.Button
    Friend WithEvents CMContactos As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents IncluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbrirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MailMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DefinirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CodCenCusto As System.Windows.Forms.TextBox
    Friend WithEvents CenCusto As System.Windows.Forms.Button
    Friend WithEvents CodSector As WindowsControl.CoolTextBox
    Friend WithEvents TBDocumentos As System.Windows.Forms.TabPage
    Friend WithEvents GBDocumentos As System.Windows.Forms.GroupBox
    Friend WithEvents ExcluirDocumento As System.Windows.Forms.Button
    Friend WithEvents AbrirDocumento As System.Windows.Forms.Button
    Friend WithEvents IncluirDocumento As System.Windows.Forms.Button
    Friend WithEvents LVDocumentos As WindowsControl.ListViewMWW
    Friend WithEvents CMDocumentos As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents IncluirDocumentoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbrirDocumentoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirDocumentoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SCNotas As System.Windows.Forms.SplitContainer
    Friend WithEvents LVNotas As WindowsControl.ListViewMWW
    Friend WithEvents DscNota As System.Windows.Forms.TextBox
    Friend WithEvents AbrirNota As System.Windows.Forms.Button
    Friend WithEvents ExcluirNota As System.Windows.Forms.Button
    Friend WithEvents IncluirNota As System.Windows.Forms.Button
    Friend WithEvents NotaVer As System.Windows.Forms.Button
    Friend WithEvents CMNotas As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents IncluirNotaMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
