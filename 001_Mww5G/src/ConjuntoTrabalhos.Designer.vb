Partial Class ConjuntoTrabalhos
    Inherits System.Windows.Forms.Form

    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents Procurar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Limpar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents CodCenCusto As System.Windows.Forms.TextBox
    Friend WithEvents CenCusto As System.Windows.Forms.Button
    Friend WithEvents LBDescricaoOT As System.Windows.Forms.Label
    Public WithEvents DescricaoOT As System.Windows.Forms.TextBox
    Public WithEvents CodFMP As System.Windows.Forms.TextBox
    Friend WithEvents FMP As System.Windows.Forms.Button
    Friend WithEvents GBEstadoOT As System.Windows.Forms.GroupBox
    Public WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents TerminadaA As WindowsControl.DateControl
    Friend WithEvents TerminadaDe As WindowsControl.DateControl
    Friend WithEvents CursoA As WindowsControl.DateControl
    Friend WithEvents CursoDe As WindowsControl.DateControl
    Friend WithEvents LBA As System.Windows.Forms.Label
    Friend WithEvents LBDe As System.Windows.Forms.Label
    Friend WithEvents ProgramadaA As WindowsControl.DateControl
    Friend WithEvents ProgramadaDe As WindowsControl.DateControl
    Friend WithEvents OTTerminada As System.Windows.Forms.CheckBox
    Friend WithEvents OTCurso As System.Windows.Forms.CheckBox
    Friend WithEvents OTProgramada As System.Windows.Forms.CheckBox
    Friend WithEvents CBInterno As System.Windows.Forms.CheckBox
    Public WithEvents CodEspecialidade As System.Windows.Forms.TextBox
    Friend WithEvents Especialidade As System.Windows.Forms.Button
    Public WithEvents CodResponsavel As System.Windows.Forms.TextBox
    Friend WithEvents Responsavel As System.Windows.Forms.Button
    Friend WithEvents CBExterno As System.Windows.Forms.CheckBox
    Public WithEvents CodFornecedor As System.Windows.Forms.TextBox
    Friend WithEvents Fornecedor As System.Windows.Forms.Button
    Friend WithEvents GBEntidade As System.Windows.Forms.GroupBox
    Public WithEvents CodSistema As System.Windows.Forms.TextBox
    Friend WithEvents Sistema As System.Windows.Forms.Button
    Friend WithEvents GBTipoTrabalho As System.Windows.Forms.GroupBox
    Friend WithEvents GBInterventor As System.Windows.Forms.GroupBox

End Class
