Partial Class RegEncArt
    Inherits System.Windows.Forms.Form

    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents LBCustoTotal As System.Windows.Forms.Label
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents CustoTotal As System.Windows.Forms.TextBox
    Friend WithEvents CustoArtigo As System.Windows.Forms.TextBox
    Friend WithEvents LBCustoArtigo As System.Windows.Forms.Label
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents LBQtdArtigo As System.Windows.Forms.Label
    Friend WithEvents QtdArtigo As System.Windows.Forms.TextBox
    Friend WithEvents GB1 As GroupBox
    Friend WithEvents Artigo As Button
    Friend WithEvents LBUndArtigo As Label
    Friend WithEvents UndArtigo As Label
    Friend WithEvents LBTXIVA As Label
    Friend WithEvents TXIVA As ComboBox
    Friend WithEvents Fornecedor As Label
    Friend WithEvents LBFornecedor As Label
    Friend WithEvents LBDesconto As Label
    Friend WithEvents Desconto As TextBox
    Friend WithEvents LBCustoSubTotal As Label
    Friend WithEvents CustoSubTotal As TextBox
    Friend WithEvents LBItem As Label
    Friend WithEvents Item As Label
    Friend WithEvents CMEntidade As ContextMenuStrip
    Friend WithEvents CenCustoMenuItem As ToolStripMenuItem
    Friend WithEvents ClienteMenuItem As ToolStripMenuItem
    Public WithEvents CodArtigo As TextBox
    Friend WithEvents GBOrigem As GroupBox
    Friend WithEvents CodOrigem As Label
    Friend WithEvents Origem As Label
    Friend WithEvents TBEncArt As TabControl
    Friend WithEvents TBImputacao As TabPage
    Friend WithEvents GBImputacao As GroupBox
    Friend WithEvents Armazem As Button
    Friend WithEvents CodArmazem As TextBox
    Friend WithEvents OPEntArmazem As RadioButton
    Friend WithEvents OPAplDirecta As RadioButton
    Friend WithEvents CenCusto As WindowsControl.UserButtons.SplitButton
    Friend WithEvents OT As Button
End Class
