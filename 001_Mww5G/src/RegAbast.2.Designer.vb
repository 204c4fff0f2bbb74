Partial Class RegAbast
    Inherits System.Windows.Forms.Form

    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents LBRegTotal As System.Windows.Forms.Label
    Friend WithEvents TB1 As System.Windows.Forms.TabControl
    Friend WithEvents TBRegisto As System.Windows.Forms.TabPage
    Friend WithEvents TBObservações As System.Windows.Forms.TabPage
    Friend WithEvents GB2 As System.Windows.Forms.GroupBox
    Friend WithEvents Observações As System.Windows.Forms.TextBox
        Friend WithEvents GBDocCusto As Windows.Forms.GroupBox
        Friend WithEvents DscDocCusto As Windows.Forms.TextBox
        Friend WithEvents LBDscDocCusto As Windows.Forms.Label
        Friend WithEvents LB1 As Windows.Forms.Label
        Friend WithEvents RefDocumento As Windows.Forms.TextBox
        Friend WithEvents DocCusto As Windows.Forms.Button
        Friend WithEvents LBRefDocumento As Windows.Forms.Label
        Friend WithEvents CodDocCusto As Windows.Forms.TextBox
        Friend WithEvents CodFornecedor As Windows.Forms.TextBox
        Friend WithEvents Fornecedor As Windows.Forms.Button
        Friend WithEvents GBAbastecimento As Windows.Forms.GroupBox
        Friend WithEvents LBTXIVA As Windows.Forms.Label
        Friend WithEvents CustoTotal As Windows.Forms.TextBox
        Friend WithEvents TXIVA As Windows.Forms.ComboBox
        Friend WithEvents LBCustoTotal As Windows.Forms.Label
        Friend WithEvents CustoUnitario As Windows.Forms.TextBox
        Friend WithEvents LBCustoUnitario As Windows.Forms.Label
        Friend WithEvents Data As WindowsControl.DateControl
        Friend WithEvents Quantidade As Windows.Forms.TextBox
        Friend WithEvents LBData As Windows.Forms.Label
        Friend WithEvents LBQuantidade As Windows.Forms.Label
        Friend WithEvents GBImputação As Windows.Forms.GroupBox
        Friend WithEvents CodCenCusto As Windows.Forms.TextBox
        Friend WithEvents Rubrica As Windows.Forms.Button
        Friend WithEvents CodRubrica As Windows.Forms.TextBox
        Friend WithEvents Objecto As Windows.Forms.Button
        Friend WithEvents CodObjecto As Windows.Forms.TextBox
        Friend WithEvents CenCusto As WindowsControl.UserButtons.SplitButton
        Friend WithEvents CMEntidade As Windows.Forms.ContextMenuStrip
    End Class
