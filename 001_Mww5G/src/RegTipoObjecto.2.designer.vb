Partial Class RegTipoObjecto
    Inherits System.Windows.Forms.Form

    Friend WithEvents LB15 As System.Windows.Forms.Label
    Friend WithEvents Car14 As System.Windows.Forms.TextBox
    Friend WithEvents LB14 As System.Windows.Forms.Label
    Friend WithEvents Car13 As System.Windows.Forms.TextBox
    Friend WithEvents LB13 As System.Windows.Forms.Label
    Friend WithEvents Car12 As System.Windows.Forms.TextBox
    Friend WithEvents LB12 As System.Windows.Forms.Label
    Friend WithEvents LB25 As System.Windows.Forms.Label
    Friend WithEvents Car25 As System.Windows.Forms.TextBox
    Friend WithEvents LB24 As System.Windows.Forms.Label
    Friend WithEvents Car24 As System.Windows.Forms.TextBox
    Friend WithEvents LB23 As System.Windows.Forms.Label
    Friend WithEvents Car23 As System.Windows.Forms.TextBox
    Friend WithEvents LB22 As System.Windows.Forms.Label
    Friend WithEvents Car22 As System.Windows.Forms.TextBox
    Friend WithEvents LB21 As System.Windows.Forms.Label
    Friend WithEvents Car26 As System.Windows.Forms.TextBox
    Friend WithEvents LB26 As System.Windows.Forms.Label
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Car30 As System.Windows.Forms.TextBox
    Friend WithEvents LB30 As System.Windows.Forms.Label
    Friend WithEvents Car29 As System.Windows.Forms.TextBox
    Friend WithEvents LB29 As System.Windows.Forms.Label
    Friend WithEvents Car28 As System.Windows.Forms.TextBox
    Friend WithEvents LB28 As System.Windows.Forms.Label
    Friend WithEvents Car27 As System.Windows.Forms.TextBox
    Friend WithEvents LB27 As System.Windows.Forms.Label
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents Car40 As TextBox
    Friend WithEvents Car31 As TextBox
    Friend WithEvents Car32 As TextBox
    Friend WithEvents LB40 As Label
    Friend WithEvents LB31 As Label
    Friend WithEvents LB32 As Label
    Friend WithEvents Car39 As TextBox
    Friend WithEvents Car33 As TextBox
End Class
