Partial Class RegFuncionario
    Inherits System.Windows.Forms.Form

    Friend WithEvents MoveLast As Button
    Friend WithEvents OK As Button
    Friend WithEvents Cancelar As Button
    Friend WithEvents MovePrevious As Button
    Friend WithEvents CMImagem As ContextMenuStrip
    Friend WithEvents ToolTip As ToolTip
    Friend WithEvents Ver As ToolStripMenuItem
    Friend WithEvents Sep1 As ToolStripSeparator
    Friend WithEvents Incluir As ToolStripMenuItem
    Friend WithEvents Excluir As ToolStripMenuItem
    Friend WithEvents HoraFimAlmoco As WindowsControl.TimeControl
    Friend WithEvents HoraInicioAlmoco As WindowsControl.TimeControl
    Friend WithEvents HoraFim As WindowsControl.TimeControl
    Friend WithEvents HoraInicio As WindowsControl.TimeControl
    Friend WithEvents GBPessoal As GroupBox
    Friend WithEvents GBProfissional As GroupBox
    Friend WithEvents CBRegistosHH As CheckBox
    Friend WithEvents CodDocCusto As TextBox
    Friend WithEvents DocCusto As Button
    Friend WithEvents TBFuncionario As TabControl
    Friend WithEvents TBDados As TabPage
    Friend WithEvents TBDocumentos As TabPage
    Friend WithEvents CMDocumentos As ContextMenuStrip
    Friend WithEvents GBDocumentos As GroupBox
    Friend WithEvents ExcluirDocumento As Button
    Friend WithEvents AbrirDocumento As Button
    Friend WithEvents IncluirDocumento As Button
    Friend WithEvents LVDocumentos As WindowsControl.ListViewMWW
    Friend WithEvents IncluirDocumentoMenuItem As ToolStripMenuItem
    Friend WithEvents AbrirDocumentoMenuItem As ToolStripMenuItem
    Friend WithEvents ExcluirDocumentoMenuItem As ToolStripMenuItem
    Friend WithEvents TBNotas As TabPage
    Friend WithEvents GBNotas As GroupBox
    Friend WithEvents NotaVer As Button
    Friend WithEvents AbrirNota As Button
    Friend WithEvents ExcluirNota As Button
    Friend WithEvents IncluirNota As Button
    Friend WithEvents SCNotas As SplitContainer
    Friend WithEvents LVNotas As WindowsControl.ListViewMWW
    Friend WithEvents DscNota As TextBox
    Friend WithEvents CMNotas As ContextMenuStrip
    Friend WithEvents IncluirNotaMenuItem As ToolStripMenuItem
    Friend WithEvents AbrirNotaMenuItem As ToolStripMenuItem
End Class
