Partial Class RegObjecto
    Inherits System.Windows.Forms.Form

    Friend WithEvents RegGarantia As TextBox
    Friend WithEvents LBRegGarantia As Label
    Friend WithEvents ObsGarantia As TextBox
    Friend WithEvents CBGarantia As CheckBox
    Friend WithEvents DataGarantia As WindowsControl.DateControl
    Friend WithEvents LBDataGarantia As Label
    Friend WithEvents GBManutenção As GroupBox
    Friend WithEvents ObsManutenção As TextBox
    Friend WithEvents DataValidadeContrato As WindowsControl.DateControl
    Friend WithEvents LBDataValidadeContrato As Label
    Friend WithEvents FornecedorManutenção As Button
    Friend WithEvents CodFornecedorManutenção As TextBox
    Friend WithEvents CBContrato As CheckBox
    Friend WithEvents DataContrato As WindowsControl.DateControl
    Friend WithEvents LBDataContrato As Label
    Friend WithEvents GBFMD As GroupBox
    Friend WithEvents CBCalcRegistos As CheckBox
    Friend WithEvents Unidade As ComboBox
    Friend WithEvents FMD As TextBox
    Friend WithEvents LBUnidade As Label
    Friend WithEvents LBFMD As Label
    Friend WithEvents DataEstadoObjecto As WindowsControl.DateControl
    Friend WithEvents LBDataEstadoObjecto As Label
    Friend WithEvents CBEstadoObjecto As CheckBox
    Friend WithEvents LBUltRegisto As Label
    Friend WithEvents DataUltRegisto As WindowsControl.DateControl
    Friend WithEvents LBDataUltRegisto As Label
    Friend WithEvents FornecedorGarantia As Button
    Friend WithEvents CodFornecedorGarantia As TextBox
    Friend WithEvents Cod01 As RadioButton
    Friend WithEvents Cod05 As RadioButton
    Friend WithEvents Cod04 As RadioButton
    Friend WithEvents Cod02 As RadioButton
    Friend WithEvents CodObjecto01 As TextBox
    Friend WithEvents CodObjecto05 As TextBox
    Friend WithEvents CodObjecto04 As TextBox
    Friend WithEvents CodObjecto02 As TextBox
    Friend WithEvents GBOutrasInf As GroupBox
    Friend WithEvents ViaVerde As TextBox
    Friend WithEvents CartãoFrota As TextBox
    Friend WithEvents CodFamilia As TextBox
    Friend WithEvents Família As Button
End Class
