Partial Class ConjuntoObjectos
    Inherits System.Windows.Forms.Form

    Friend WithEvents CBCentroCusto As System.Windows.Forms.CheckBox
    Friend WithEvents Sistema As System.Windows.Forms.Button
    Friend WithEvents CenCusto As System.Windows.Forms.Button
    Public WithEvents CodTipoObjecto As System.Windows.Forms.TextBox
    Friend WithEvents TipoObjecto As System.Windows.Forms.Button
    Public WithEvents CodFornecedor As System.Windows.Forms.TextBox
    Friend WithEvents Fornecedor As System.Windows.Forms.Button
    Public WithEvents CodResponsavel As System.Windows.Forms.TextBox
    Friend WithEvents Responsavel As System.Windows.Forms.Button
    Public WithEvents CodFamilia As System.Windows.Forms.TextBox
    Friend WithEvents Familia As System.Windows.Forms.Button
    Friend WithEvents CBInactivo As System.Windows.Forms.CheckBox
    Friend WithEvents LBEstadoCalibracao As System.Windows.Forms.Label
    Friend WithEvents EstadoCalibracao As System.Windows.Forms.ComboBox
    Friend WithEvents CBContrato As System.Windows.Forms.CheckBox
    Friend WithEvents CBGarantia As System.Windows.Forms.CheckBox
    Friend WithEvents TBCaract02 As System.Windows.Forms.TabPage
    Friend WithEvents GBCaract02 As System.Windows.Forms.GroupBox
    Friend WithEvents LBCar20 As System.Windows.Forms.Label
    Friend WithEvents Car20 As System.Windows.Forms.TextBox
    Friend WithEvents LB20 As System.Windows.Forms.Label
    Friend WithEvents LBCar19 As System.Windows.Forms.Label
    Friend WithEvents Car19 As System.Windows.Forms.TextBox
    Friend WithEvents LB19 As System.Windows.Forms.Label
    Friend WithEvents LBCar18 As System.Windows.Forms.Label
    Friend WithEvents Car18 As System.Windows.Forms.TextBox
    Friend WithEvents LB18 As System.Windows.Forms.Label
    Friend WithEvents LBCar17 As System.Windows.Forms.Label
    Friend WithEvents Car17 As System.Windows.Forms.TextBox
    Friend WithEvents LB17 As System.Windows.Forms.Label
    Friend WithEvents LBCar16 As System.Windows.Forms.Label
    Friend WithEvents Car16 As System.Windows.Forms.TextBox
    Friend WithEvents LB16 As System.Windows.Forms.Label
    Friend WithEvents LBCar15 As System.Windows.Forms.Label
    Friend WithEvents Car15 As System.Windows.Forms.TextBox
    Friend WithEvents LB15 As System.Windows.Forms.Label
    Friend WithEvents LBCar14 As System.Windows.Forms.Label
    Friend WithEvents Car14 As System.Windows.Forms.TextBox
    Friend WithEvents LB14 As System.Windows.Forms.Label
    Friend WithEvents LBCar13 As System.Windows.Forms.Label
    Friend WithEvents Car13 As System.Windows.Forms.TextBox
    Friend WithEvents LB13 As System.Windows.Forms.Label
    Friend WithEvents LBCar12 As System.Windows.Forms.Label
End Class
