Partial Class ConjuntoObjectos
    Inherits System.Windows.Forms.Form

    Friend WithEvents LB37 As System.Windows.Forms.Label
    Friend WithEvents LBCar36 As System.Windows.Forms.Label
    Friend WithEvents Car36 As System.Windows.Forms.TextBox
    Friend WithEvents LB36 As System.Windows.Forms.Label
    Friend WithEvents LBCar35 As System.Windows.Forms.Label
    Friend WithEvents Car35 As System.Windows.Forms.TextBox
    Friend WithEvents LB35 As System.Windows.Forms.Label
    Friend WithEvents LBCar34 As System.Windows.Forms.Label
    Friend WithEvents Car34 As System.Windows.Forms.TextBox
    Friend WithEvents LB34 As System.Windows.Forms.Label
    Friend WithEvents LBCar33 As System.Windows.Forms.Label
    Friend WithEvents Car33 As System.Windows.Forms.TextBox
    Friend WithEvents LB33 As System.Windows.Forms.Label
    Friend WithEvents LBCar32 As System.Windows.Forms.Label
    Friend WithEvents Car32 As System.Windows.Forms.TextBox
    Friend WithEvents LB32 As System.Windows.Forms.Label
    Friend WithEvents LBCar31 As System.Windows.Forms.Label
    Friend WithEvents Car31 As System.Windows.Forms.TextBox
    Friend WithEvents LB31 As System.Windows.Forms.Label
    Friend WithEvents LimparSistema As System.Windows.Forms.Label
    Friend WithEvents CBSistema As System.Windows.Forms.ComboBox
    Friend WithEvents CBDisponivel As System.Windows.Forms.CheckBox
    Public WithEvents CodUtilizador02 As System.Windows.Forms.TextBox
    Friend WithEvents LBCodUtilizador02 As System.Windows.Forms.Label
    Public WithEvents CodUtilizador01 As System.Windows.Forms.TextBox
    Friend WithEvents LBCodUtilizador01 As System.Windows.Forms.Label
    Public WithEvents CodEMM As System.Windows.Forms.TextBox
    Friend WithEvents LBCodEMM As System.Windows.Forms.Label
    Public WithEvents CodMatricula As System.Windows.Forms.TextBox
    Friend WithEvents LBCodMatricula As System.Windows.Forms.Label
    Public WithEvents CodEstruturado As System.Windows.Forms.TextBox
    Friend WithEvents LBCodEstruturado As System.Windows.Forms.Label
    Friend WithEvents LBCriticidade As System.Windows.Forms.Label
    Friend WithEvents CBCriticidade As System.Windows.Forms.ComboBox
    Friend WithEvents CBCodCliente As System.Windows.Forms.ComboBox
    Friend WithEvents CBCodCenCusto As System.Windows.Forms.ComboBox
    Friend WithEvents LimparCliente As System.Windows.Forms.Label
    Friend WithEvents LimparCenCusto As System.Windows.Forms.Label
    Friend WithEvents CBSoPais As System.Windows.Forms.CheckBox
    Friend WithEvents DataObjA As WindowsControl.DateControl
    Friend WithEvents DataObjDe As WindowsControl.DateControl
    Friend WithEvents LBDataObjA As System.Windows.Forms.Label
    Friend WithEvents LBDataObjDe As System.Windows.Forms.Label
    Friend WithEvents CBSemPlanos As System.Windows.Forms.CheckBox
End Class
