Partial Class ConjuntoPedidos
    Inherits System.Windows.Forms.Form

    Friend WithEvents NroPedido As System.Windows.Forms.TextBox
    Friend WithEvents TituloPedido As System.Windows.Forms.TextBox
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents Limpar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Procurar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents LBNroPedido As System.Windows.Forms.Label
    Friend WithEvents LBTituloPedido As System.Windows.Forms.Label
    Friend WithEvents GBEstado As System.Windows.Forms.GroupBox
    Friend WithEvents DataFim As WindowsControl.DateControl
    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents CBConcluído As System.Windows.Forms.CheckBox
    Friend WithEvents CBAtendido As System.Windows.Forms.CheckBox
    Friend WithEvents CBEmAtendimento As System.Windows.Forms.CheckBox
    Friend WithEvents CBAprovado As System.Windows.Forms.CheckBox
    Friend WithEvents CBRejeitado As System.Windows.Forms.CheckBox
    Friend WithEvents CBPendente As System.Windows.Forms.CheckBox
    Friend WithEvents LBDataFim As System.Windows.Forms.Label
    Friend WithEvents LBDataInicio As System.Windows.Forms.Label
    Friend WithEvents GBEntidade As System.Windows.Forms.GroupBox
    Friend WithEvents CBCliente As System.Windows.Forms.CheckBox
    Friend WithEvents Cliente As System.Windows.Forms.Button
    Public WithEvents CodCliente As System.Windows.Forms.TextBox
    Friend WithEvents CBCentroCusto As System.Windows.Forms.CheckBox
    Friend WithEvents Sistema As System.Windows.Forms.Button
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Public WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents CenCusto As System.Windows.Forms.Button
    Public WithEvents CodCenCusto As System.Windows.Forms.TextBox
    Friend WithEvents Funcionario As System.Windows.Forms.Button
    Public WithEvents CodFuncionario As System.Windows.Forms.TextBox
    Friend WithEvents GBrequisitante As System.Windows.Forms.GroupBox
    Friend WithEvents Especialidade As System.Windows.Forms.Button
    Public WithEvents CodEspecialidade As System.Windows.Forms.TextBox
    Friend WithEvents CBPedConOrc As System.Windows.Forms.CheckBox
    Friend WithEvents CBOrcamentado As System.Windows.Forms.CheckBox
    Friend WithEvents CBPedSemOrc As System.Windows.Forms.CheckBox
    Friend WithEvents GBDestino As System.Windows.Forms.GroupBox
    Friend WithEvents EspecialidadeDes As System.Windows.Forms.Button
    Public WithEvents CodEspecialidadeDes As System.Windows.Forms.TextBox
End Class
