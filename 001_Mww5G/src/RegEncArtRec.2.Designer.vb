Partial Class RegEncArtRec
    Inherits System.Windows.Forms.Form

    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents Quantidade As System.Windows.Forms.TextBox
    Friend WithEvents CustoUnitario As System.Windows.Forms.TextBox
    Friend WithEvents Data As WindowsControl.DateControl
    Friend WithEvents CustoTotal As System.Windows.Forms.TextBox
    Friend WithEvents LBCustoUnitario As System.Windows.Forms.Label
    Friend WithEvents LBCustoTotal As System.Windows.Forms.Label
    Friend WithEvents LBQuantidade As System.Windows.Forms.Label
    Friend WithEvents LBUnidade As System.Windows.Forms.Label
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents CodArtigo As System.Windows.Forms.TextBox
    Friend WithEvents Artigo As System.Windows.Forms.Button
    Friend WithEvents Unidade As System.Windows.Forms.Label
    Friend WithEvents TXIVA As System.Windows.Forms.ComboBox
    Friend WithEvents LBTXIVA As System.Windows.Forms.Label
    Friend WithEvents TB1 As System.Windows.Forms.TabControl
    Friend WithEvents TBRegisto As System.Windows.Forms.TabPage
    Friend WithEvents TBObservacoes As System.Windows.Forms.TabPage
    Friend WithEvents GBDocCusto As System.Windows.Forms.GroupBox
    Friend WithEvents DscDocCusto As System.Windows.Forms.TextBox
    Friend WithEvents LBDscDocCusto As System.Windows.Forms.Label
    Friend WithEvents LB1 As System.Windows.Forms.Label
    Friend WithEvents TipoDocumento As System.Windows.Forms.Button
    Friend WithEvents LBRefDocumento As System.Windows.Forms.Label
    Friend WithEvents CodTipoDocumento As System.Windows.Forms.TextBox
    Friend WithEvents CodFornecedor As System.Windows.Forms.TextBox
    Friend WithEvents Fornecedor As System.Windows.Forms.Button
    Friend WithEvents GBImputacao As System.Windows.Forms.GroupBox
    Friend WithEvents OT As System.Windows.Forms.Button
    Friend WithEvents CodCenCusto As System.Windows.Forms.TextBox
    Friend WithEvents Rubrica As System.Windows.Forms.Button
    Friend WithEvents CodRubrica As System.Windows.Forms.TextBox
    Friend WithEvents CodOT As System.Windows.Forms.TextBox
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents GBArtigo As System.Windows.Forms.GroupBox
    Friend WithEvents GB2 As System.Windows.Forms.GroupBox
    Friend WithEvents Observacoes As System.Windows.Forms.TextBox

End Class
