Partial Class RegViatura
    Inherits System.Windows.Forms.Form

    Friend WithEvents Car01 As System.Windows.Forms.TextBox
    Friend WithEvents LB01 As System.Windows.Forms.Label
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents GBIdentificação As System.Windows.Forms.GroupBox
    Friend WithEvents Sistema As System.Windows.Forms.Button
    Friend WithEvents CodSistema As System.Windows.Forms.TextBox
    Friend WithEvents Imagem As System.Windows.Forms.PictureBox
    Friend WithEvents CodTipoObjecto As System.Windows.Forms.TextBox
    Friend WithEvents TipoObjecto As System.Windows.Forms.Button
    Friend WithEvents CodCenCusto As System.Windows.Forms.TextBox
    Friend WithEvents CenCusto As WindowsControl.UserButtons.SplitButton
    Friend WithEvents CodCombustivel As System.Windows.Forms.TextBox
    Friend WithEvents Combustivel As System.Windows.Forms.Button
    Friend WithEvents GBFornecedor As System.Windows.Forms.GroupBox
    Friend WithEvents DataCompra As WindowsControl.DateControl
    Friend WithEvents LBDataCompra As System.Windows.Forms.Label
    Friend WithEvents Fornecedor As System.Windows.Forms.Button
    Friend WithEvents CodFornecedor As System.Windows.Forms.TextBox
    Friend WithEvents RegCompra As System.Windows.Forms.TextBox
    Friend WithEvents LBRegCompra As System.Windows.Forms.Label
    Friend WithEvents ValorCompra As System.Windows.Forms.TextBox
    Friend WithEvents LBValorCompra As System.Windows.Forms.Label
    Friend WithEvents AbrirFicheiro As System.Windows.Forms.Button
    Friend WithEvents AbrirFigura As System.Windows.Forms.Button
    Friend WithEvents LBFicheiro As System.Windows.Forms.Label
    Friend WithEvents LBFigura As System.Windows.Forms.Label
    Friend WithEvents Figura As System.Windows.Forms.TextBox
    Friend WithEvents Ficheiro As System.Windows.Forms.TextBox
    Friend WithEvents GBCodigo As System.Windows.Forms.GroupBox
    Friend WithEvents Observações As System.Windows.Forms.TextBox
    Friend WithEvents Responsável As System.Windows.Forms.Button
    Friend WithEvents CodResponsável As System.Windows.Forms.TextBox
    Friend WithEvents DataResponsável As WindowsControl.DateControl
End Class
