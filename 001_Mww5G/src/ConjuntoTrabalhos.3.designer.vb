Partial Class ConjuntoTrabalhos
  Inherits System.Windows.Forms.Form

  Friend WithEvents Causa As System.Windows.Forms.Button
  Public WithEvents CodCausa As System.Windows.Forms.TextBox
  Friend WithEvents Sintoma As System.Windows.Forms.Button
  Public WithEvents CodSintoma As System.Windows.Forms.TextBox
  Friend WithEvents HoraProgramadaDe As WindowsControl.TimeControl
  Friend WithEvents HoraEncerradaA As WindowsControl.TimeControl
  Friend WithEvents HoraNaoRealizadaA As WindowsControl.TimeControl
  Friend WithEvents HoraTerminadaA As WindowsControl.TimeControl
  Friend WithEvents HoraCursoA As WindowsControl.TimeControl
  Friend WithEvents HoraProgramadaA As WindowsControl.TimeControl
  Friend WithEvents HoraEncerradaDe As WindowsControl.TimeControl
  Friend WithEvents HoraNaoRealizadaDe As WindowsControl.TimeControl
  Friend WithEvents HoraTerminadaDe As WindowsControl.TimeControl
  Friend WithEvents HoraCursoDe As WindowsControl.TimeControl
  Friend WithEvents GBPedidos As System.Windows.Forms.GroupBox
  Public WithEvents CodPedido As System.Windows.Forms.TextBox
  Friend WithEvents CBPedidos As System.Windows.Forms.CheckBox
  Friend WithEvents CBTipoTrabalho As System.Windows.Forms.ComboBox
  Friend WithEvents TipoTrabalho As System.Windows.Forms.Button
  Friend WithEvents LimparTipoTrabalho As System.Windows.Forms.Label
  Friend WithEvents TBTarefas As System.Windows.Forms.TabPage
  Friend WithEvents GBTarefas As System.Windows.Forms.GroupBox
  Public WithEvents TarefasR As System.Windows.Forms.TextBox
  Friend WithEvents LBTarefasR As System.Windows.Forms.Label
  Friend WithEvents HoraAprovadaA As WindowsControl.TimeControl
  Friend WithEvents HoraAprovadaDe As WindowsControl.TimeControl
  Friend WithEvents AprovadaA As WindowsControl.DateControl
  Friend WithEvents AprovadaDe As WindowsControl.DateControl
  Friend WithEvents OTAprovada As System.Windows.Forms.CheckBox
  Friend WithEvents HoraExecutadaA As WindowsControl.TimeControl
  Friend WithEvents HoraExecutadaDe As WindowsControl.TimeControl
  Friend WithEvents ExecutadaA As WindowsControl.DateControl
  Friend WithEvents ExecutadaDe As WindowsControl.DateControl
  Friend WithEvents OTExecutada As System.Windows.Forms.CheckBox
  Public WithEvents CodLocal As System.Windows.Forms.TextBox
  Friend WithEvents Local As System.Windows.Forms.Button
  Friend WithEvents CBOTProgVermelha As System.Windows.Forms.CheckBox

End Class
