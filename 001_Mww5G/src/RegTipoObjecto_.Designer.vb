Partial Class RegTipoObjecto
	Inherits System.Windows.Forms.Form

	Friend WithEvents Descricao As System.Windows.Forms.TextBox
	Friend WithEvents LBDescricao As System.Windows.Forms.Label
	Friend WithEvents Codigo As System.Windows.Forms.TextBox
	Friend WithEvents LBCodigo As System.Windows.Forms.Label
	Friend WithEvents Car06 As System.Windows.Forms.TextBox
	Friend WithEvents LB06 As System.Windows.Forms.Label
	Friend WithEvents Car01 As System.Windows.Forms.TextBox
	Friend WithEvents TB1 As System.Windows.Forms.TabControl
	Friend WithEvents TBCaract01 As System.Windows.Forms.TabPage
	Friend WithEvents LB01 As System.Windows.Forms.Label
	Friend WithEvents TBCaract02 As System.Windows.Forms.TabPage
	Friend WithEvents LB10 As System.Windows.Forms.Label
	Friend WithEvents Car10 As System.Windows.Forms.TextBox
	Friend WithEvents LB09 As System.Windows.Forms.Label
	Friend WithEvents Car09 As System.Windows.Forms.TextBox
	Friend WithEvents LB08 As System.Windows.Forms.Label
	Friend WithEvents Car08 As System.Windows.Forms.TextBox
	Friend WithEvents LB07 As System.Windows.Forms.Label
	Friend WithEvents Car07 As System.Windows.Forms.TextBox
	Friend WithEvents LB05 As System.Windows.Forms.Label
	Friend WithEvents Car05 As System.Windows.Forms.TextBox
	Friend WithEvents LB04 As System.Windows.Forms.Label
	Friend WithEvents Car04 As System.Windows.Forms.TextBox
	Friend WithEvents LB03 As System.Windows.Forms.Label
	Friend WithEvents Car03 As System.Windows.Forms.TextBox
	Friend WithEvents LB02 As System.Windows.Forms.Label
	Friend WithEvents Car02 As System.Windows.Forms.TextBox
	Friend WithEvents Car11 As System.Windows.Forms.TextBox
	Friend WithEvents LB11 As System.Windows.Forms.Label
	Friend WithEvents Car21 As System.Windows.Forms.TextBox
	Friend WithEvents Car20 As System.Windows.Forms.TextBox
	Friend WithEvents LB20 As System.Windows.Forms.Label
	Friend WithEvents Car19 As System.Windows.Forms.TextBox
	Friend WithEvents LB19 As System.Windows.Forms.Label
	Friend WithEvents Car18 As System.Windows.Forms.TextBox
	Friend WithEvents LB18 As System.Windows.Forms.Label
	Friend WithEvents Car17 As System.Windows.Forms.TextBox
	Friend WithEvents LB17 As System.Windows.Forms.Label
	Friend WithEvents Car16 As System.Windows.Forms.TextBox
	Friend WithEvents LB16 As System.Windows.Forms.Label
	Friend WithEvents Car15 As System.Windows.Forms.TextBox
End Class
