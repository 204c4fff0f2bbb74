Partial Class RegEquipamento
    Inherits System.Windows.Forms.Form

    Friend WithEvents SC1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SC2 As System.Windows.Forms.SplitContainer
    Friend WithEvents MoveFirst As Button
    Friend WithEvents MoveLast As Button
    Friend WithEvents MoveNext As Button
    Friend WithEvents Aplicar As Button
    Friend WithEvents Registo As Label
    Friend WithEvents MovePrevious As Button
    Friend WithEvents Cancelar As Button
    Friend WithEvents OK As Button
    Friend WithEvents LB1 As Label
    Friend WithEvents DscTipoObjecto As Label
    Friend WithEvents LBDscTipoObjecto As Label
    Friend WithEvents TipoObjecto As Button
    Friend WithEvents CodTipoObjecto As TextBox
    Friend WithEvents LBEstrutura As Label
    Friend WithEvents CodEstrutura As TextBox
    Friend WithEvents LBIndisponibilidade As Label
    Friend WithEvents PBObjecto As PictureBox
    Friend WithEvents LBDscObjecto As Label
    Friend WithEvents DscObjecto As TextBox
    Friend WithEvents LBCodObjecto As Label
    Friend WithEvents CodObjecto As TextBox
    Friend WithEvents TBLModulos As TableLayoutPanel
    Friend WithEvents LBNotas As Label
    Friend WithEvents LBInfoComplementares As Label
    Friend WithEvents LBDadosOperacionais As Label
    Friend WithEvents LBCaracteristicas As Label
    Friend WithEvents LBIdentificacao As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents TBLNotas As TableLayoutPanel
    Friend WithEvents TBLInfoComplementares As TableLayoutPanel
    Friend WithEvents TBLDadosOperacionais As TableLayoutPanel
    Friend WithEvents TBLCaracteristicas As TableLayoutPanel
    Friend WithEvents TBLIdentificacao As TableLayoutPanel
    Friend WithEvents TBLIdentificacaoLocalizacao As TableLayoutPanel
    Friend WithEvents Pai As Button
    Friend WithEvents CodPai As TextBox
    Friend WithEvents CodSistema As TextBox
    Friend WithEvents Sistema As Button
    Friend WithEvents CodCenCusto As TextBox
    Friend WithEvents CenCusto As WindowsControl.UserButtons.SplitButton
    Friend WithEvents CodLocal As TextBox
End Class
