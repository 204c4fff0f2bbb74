Partial Class ConjuntoTrabalhos
    Inherits System.Windows.Forms.Form

    Friend WithEvents CBCentroCusto As System.Windows.Forms.CheckBox
    Friend WithEvents CBCliente As System.Windows.Forms.CheckBox
    Friend WithEvents Cliente As System.Windows.Forms.Button
    Public WithEvents CodCliente As System.Windows.Forms.TextBox
    Friend WithEvents LBCodigoOT As System.Windows.Forms.Label
    Friend WithEvents CodigoOT As System.Windows.Forms.TextBox
    Friend WithEvents CBListagem As System.Windows.Forms.CheckBox
    Friend WithEvents NaoRealizadaA As WindowsControl.DateControl
    Friend WithEvents NaoRealizadaDe As WindowsControl.DateControl
    Friend WithEvents OTNaoRealizada As System.Windows.Forms.CheckBox
    Friend WithEvents GBTrabPendente As System.Windows.Forms.GroupBox
    Friend WithEvents TrabPendente As System.Windows.Forms.Button
    Public WithEvents CodTrabPendente As System.Windows.Forms.TextBox
    Friend WithEvents CBDataLimiteTerminada As System.Windows.Forms.CheckBox
    Friend WithEvents CBDataLimiteCurso As System.Windows.Forms.CheckBox
    Friend WithEvents CBTrabPendente As System.Windows.Forms.CheckBox
    Friend WithEvents GBCodOT As System.Windows.Forms.GroupBox
    Friend WithEvents CodOT2 As System.Windows.Forms.TextBox
    Friend WithEvents LBCodOT2 As System.Windows.Forms.Label
    Friend WithEvents CodOT1 As System.Windows.Forms.TextBox
    Friend WithEvents LBCodOT1 As System.Windows.Forms.Label
    Friend WithEvents CBObjDescendentes As System.Windows.Forms.CheckBox
    Friend WithEvents EncerradaA As WindowsControl.DateControl
    Friend WithEvents EncerradaDe As WindowsControl.DateControl
    Friend WithEvents OTEncerrada As System.Windows.Forms.CheckBox
    Friend WithEvents LBUrgencia As System.Windows.Forms.Label
    Friend WithEvents CBUrgencia As System.Windows.Forms.ComboBox
    Friend WithEvents LBTarefasP As System.Windows.Forms.Label
    Public WithEvents TarefasP As System.Windows.Forms.TextBox
    Friend WithEvents TBConjuntoTrabalhos As System.Windows.Forms.TabControl
    Friend WithEvents TBOrigem As System.Windows.Forms.TabPage
    Friend WithEvents TBGestao As System.Windows.Forms.TabPage
    Friend WithEvents Projecto As System.Windows.Forms.Button
    Public WithEvents CodProjecto As System.Windows.Forms.TextBox
    Friend WithEvents TBDiagnostico As System.Windows.Forms.TabPage
    Friend WithEvents GBDiagnostico As System.Windows.Forms.GroupBox
    Friend WithEvents TipoObjecto As System.Windows.Forms.Button
    Public WithEvents CodTipoObjecto As System.Windows.Forms.TextBox
    Friend WithEvents CodOrgao As WindowsControl.CoolTextBox
    Friend WithEvents Orgao As System.Windows.Forms.Button
End Class
