Partial Class RegOutro
    Inherits System.Windows.Forms.Form

    Friend WithEvents CodDocCusto As System.Windows.Forms.TextBox
    Friend WithEvents DocCusto As System.Windows.Forms.Button
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents CodFornecedor As System.Windows.Forms.TextBox
    Friend WithEvents Fornecedor As System.Windows.Forms.Button
    Friend WithEvents LBDescrição As System.Windows.Forms.Label
    Friend WithEvents DscRegisto As System.Windows.Forms.TextBox
    Friend WithEvents Data As WindowsControl.DateControl
    Friend WithEvents LBCódigo As System.Windows.Forms.Label
    Friend WithEvents CodRegisto As System.Windows.Forms.TextBox
    Friend WithEvents TXIVA As System.Windows.Forms.ComboBox
    Friend WithEvents LBIVA As System.Windows.Forms.Label
    Friend WithEvents Custo As System.Windows.Forms.TextBox
    Friend WithEvents CustoTotal As System.Windows.Forms.TextBox
    Friend WithEvents LBCusto As System.Windows.Forms.Label
    Friend WithEvents LBCustoTotal As System.Windows.Forms.Label
    Friend WithEvents CodCenCusto As System.Windows.Forms.TextBox
    Friend WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents CodOT As System.Windows.Forms.TextBox
    Friend WithEvents OT As System.Windows.Forms.Button
    Friend WithEvents CodRubrica As System.Windows.Forms.TextBox
    Friend WithEvents Rubrica As System.Windows.Forms.Button
    Friend WithEvents RefDocumento As System.Windows.Forms.TextBox
    Friend WithEvents LBRefDocumento As System.Windows.Forms.Label
    Friend WithEvents GBDocCusto As System.Windows.Forms.GroupBox
    Friend WithEvents GBItem As System.Windows.Forms.GroupBox
    Friend WithEvents GBImputação As System.Windows.Forms.GroupBox
    Friend WithEvents LB1 As System.Windows.Forms.Label
    Friend WithEvents DscDocCusto As System.Windows.Forms.TextBox
    Friend WithEvents LBDscDocCusto As System.Windows.Forms.Label
    Friend WithEvents TB1 As System.Windows.Forms.TabControl
    Friend WithEvents TBRegisto As System.Windows.Forms.TabPage
    Friend WithEvents TBObservações As System.Windows.Forms.TabPage
    Friend WithEvents GB2 As System.Windows.Forms.GroupBox
End Class
