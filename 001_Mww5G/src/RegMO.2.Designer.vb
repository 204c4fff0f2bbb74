Partial Class RegMO
    Inherits System.Windows.Forms.Form

    Friend WithEvents LBMobHH As System.Windows.Forms.Label
    Friend WithEvents LBHoraFim As System.Windows.Forms.Label
    Friend WithEvents LBHoraInicio As System.Windows.Forms.Label
    Friend WithEvents LBCustoTotal As System.Windows.Forms.Label
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents LBCustoHH As System.Windows.Forms.Label
    Friend WithEvents CustoTotal As System.Windows.Forms.TextBox
    Friend WithEvents CustoHH As System.Windows.Forms.TextBox
    Friend WithEvents Factor As System.Windows.Forms.ComboBox
    Friend WithEvents LBFactor As System.Windows.Forms.Label
    Friend WithEvents TB1 As System.Windows.Forms.TabControl
    Friend WithEvents TBRegisto As System.Windows.Forms.TabPage
    Friend WithEvents TBObservações As System.Windows.Forms.TabPage
    Friend WithEvents GB2 As System.Windows.Forms.GroupBox
    Friend WithEvents Observações As System.Windows.Forms.TextBox
    Friend WithEvents GBDocCusto As System.Windows.Forms.GroupBox
    Friend WithEvents DscDocCusto As System.Windows.Forms.TextBox
    Friend WithEvents LBDscDocCusto As System.Windows.Forms.Label
    Friend WithEvents LB1 As System.Windows.Forms.Label
    Friend WithEvents RefDocumento As System.Windows.Forms.TextBox
    Friend WithEvents DocCusto As System.Windows.Forms.Button
    Friend WithEvents LBRefDocumento As System.Windows.Forms.Label
    Friend WithEvents CodDocCusto As System.Windows.Forms.TextBox
    Friend WithEvents CodFornecedor As System.Windows.Forms.TextBox
    Friend WithEvents Fornecedor As System.Windows.Forms.Button
    Friend WithEvents GBImputação As System.Windows.Forms.GroupBox
    Friend WithEvents OT As System.Windows.Forms.Button
    Friend WithEvents CodCenCusto As System.Windows.Forms.TextBox
    Friend WithEvents Rubrica As System.Windows.Forms.Button
    Friend WithEvents CodRubrica As System.Windows.Forms.TextBox
    Friend WithEvents CodOT As System.Windows.Forms.TextBox
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents GBHH As GroupBox
    Friend WithEvents Data As WindowsControl.DateControl
    Friend WithEvents LBData As Label
    Friend WithEvents Funcionario As Button
End Class
