Partial Class RegObjectoMulti
    Inherits System.Windows.Forms.Form

    Friend WithEvents Familia As System.Windows.Forms.Button
    Friend WithEvents CodFamilia As System.Windows.Forms.TextBox
    Friend WithEvents Operador As System.Windows.Forms.Button
    Friend WithEvents CodOperador As System.Windows.Forms.TextBox
    Friend WithEvents CodCenCusto As System.Windows.Forms.TextBox
    Friend WithEvents Sistema As System.Windows.Forms.Button
    Friend WithEvents CodSistema As System.Windows.Forms.TextBox
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents CenCusto As WindowsControl.UserButtons.SplitButton
    Friend WithEvents CMEntidade As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CenCustoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClienteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataEstadoObjecto As WindowsControl.DateControl
    Friend WithEvents CBEstadoObjecto As System.Windows.Forms.CheckBox
    Friend WithEvents LBDataEstadoObjecto As System.Windows.Forms.Label
    Friend WithEvents LBObjSel As System.Windows.Forms.Label
    Friend WithEvents LimparFamilia As System.Windows.Forms.Label
    Friend WithEvents LimparOperador As System.Windows.Forms.Label
    Friend WithEvents LimparCenCusto As System.Windows.Forms.Label
    Friend WithEvents LimparSistema As System.Windows.Forms.Label
    Friend WithEvents Observacoes As System.Windows.Forms.TextBox
    Friend WithEvents Local As System.Windows.Forms.Button
    Friend WithEvents LimparLocal As System.Windows.Forms.Label
    Friend WithEvents CodLocal As System.Windows.Forms.TextBox
    Friend WithEvents TBObjetoMulti As System.Windows.Forms.TabControl
    Friend WithEvents TBIdentificacao As System.Windows.Forms.TabPage
    Friend WithEvents TBGarantia As System.Windows.Forms.TabPage
    Friend WithEvents TBContrato As System.Windows.Forms.TabPage
    Friend WithEvents TBObservacoes As System.Windows.Forms.TabPage
    Friend WithEvents GBGarantia As System.Windows.Forms.GroupBox
    Friend WithEvents FornecedorGarantia As System.Windows.Forms.Button
    Friend WithEvents CodFornecedorGarantia As System.Windows.Forms.TextBox
    Friend WithEvents RegGarantia As System.Windows.Forms.TextBox
    Friend WithEvents LBRegGarantia As System.Windows.Forms.Label
    Friend WithEvents ObsGarantia As System.Windows.Forms.TextBox
    Friend WithEvents CBGarantia As System.Windows.Forms.CheckBox
    Friend WithEvents DataGarantia As WindowsControl.DateControl
    Friend WithEvents LBDataGarantia As System.Windows.Forms.Label
    Friend WithEvents GBContrato As System.Windows.Forms.GroupBox
    Friend WithEvents ObsContrato As System.Windows.Forms.TextBox
End Class
