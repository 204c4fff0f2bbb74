Partial Class Param1
    Inherits System.Windows.Forms.Form

    Friend WithEvents Imprimir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Abrir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Incluir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Excluir As System.Windows.Forms.ToolStripButton
    Friend WithEvents SLNivel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SLNivel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ExpandirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep2MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Sep3MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Analises As System.Windows.Forms.ToolStripButton
    Friend WithEvents AnalisesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Tempos As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents TmpRequerido As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TmpFuncionamento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TmpSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TmpIndisponibilidade As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TemposMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TmpRequeridoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TmpFuncionamentoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TmpSep1MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TmpIndisponibilidadeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep4MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TVParam As WindowsControl.TreeViewMS
    Friend WithEvents RepetirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Repetir As System.Windows.Forms.ToolStripButton
    Friend WithEvents ProcurarPor As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents Procurar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Limpar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Sep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LimparMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep6MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Conjunto As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConjuntoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep5MenuItem As System.Windows.Forms.ToolStripSeparator
    Public Shared TreeView As Windows.Forms.TreeView

End Class
