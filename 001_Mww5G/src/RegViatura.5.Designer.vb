Partial Class RegViatura
    Inherits System.Windows.Forms.Form

    Friend WithEvents LBDataResponsável As System.Windows.Forms.Label
    Friend WithEvents GBGarantia As System.Windows.Forms.GroupBox
    Friend WithEvents RegGarantia As System.Windows.Forms.TextBox
    Friend WithEvents LBRegGarantia As System.Windows.Forms.Label
    Friend WithEvents ObsGarantia As System.Windows.Forms.TextBox
    Friend WithEvents CBGarantia As System.Windows.Forms.CheckBox
    Friend WithEvents DataGarantia As WindowsControl.DateControl
    Friend WithEvents LBDataGarantia As System.Windows.Forms.Label
    Friend WithEvents GBManutenção As System.Windows.Forms.GroupBox
    Friend WithEvents ObsManutenção As System.Windows.Forms.TextBox
    Friend WithEvents DataValidadeContrato As WindowsControl.DateControl
    Friend WithEvents LBDataValidadeContrato As System.Windows.Forms.Label
    Friend WithEvents FornecedorManutenção As System.Windows.Forms.Button
    Friend WithEvents CodFornecedorManutenção As System.Windows.Forms.TextBox
    Friend WithEvents CBContrato As System.Windows.Forms.CheckBox
    Friend WithEvents DataContrato As WindowsControl.DateControl
    Friend WithEvents LBDataContrato As System.Windows.Forms.Label
    Friend WithEvents GBFMD As System.Windows.Forms.GroupBox
    Friend WithEvents CBCalcRegistos As System.Windows.Forms.CheckBox
    Friend WithEvents Unidade As System.Windows.Forms.ComboBox
    Friend WithEvents FMD As System.Windows.Forms.TextBox
    Friend WithEvents LBUnidade As System.Windows.Forms.Label
    Friend WithEvents LBFMD As System.Windows.Forms.Label
    Friend WithEvents DataEstadoObjecto As WindowsControl.DateControl
    Friend WithEvents LBDataEstadoObjecto As System.Windows.Forms.Label
    Friend WithEvents CBEstadoObjecto As System.Windows.Forms.CheckBox
    Friend WithEvents LBUltRegisto As System.Windows.Forms.Label
    Friend WithEvents DataUltRegisto As WindowsControl.DateControl
    Friend WithEvents LBDataUltRegisto As System.Windows.Forms.Label
    Friend WithEvents FornecedorGarantia As System.Windows.Forms.Button
    Friend WithEvents CodFornecedorGarantia As System.Windows.Forms.TextBox
    Friend WithEvents Cod01 As System.Windows.Forms.RadioButton
    Friend WithEvents Cod05 As System.Windows.Forms.RadioButton
    Friend WithEvents Cod04 As System.Windows.Forms.RadioButton
    Friend WithEvents Cod02 As System.Windows.Forms.RadioButton
    Friend WithEvents CodObjecto01 As System.Windows.Forms.TextBox
    Friend WithEvents CodObjecto05 As System.Windows.Forms.TextBox
    Friend WithEvents CodObjecto04 As System.Windows.Forms.TextBox
    Friend WithEvents CodObjecto02 As System.Windows.Forms.TextBox
    Friend WithEvents GBOutrasInf As System.Windows.Forms.GroupBox
    Friend WithEvents ViaVerde As System.Windows.Forms.TextBox
    Friend WithEvents CartãoFrota As System.Windows.Forms.TextBox
    Friend WithEvents CodFamilia As System.Windows.Forms.TextBox
End Class
