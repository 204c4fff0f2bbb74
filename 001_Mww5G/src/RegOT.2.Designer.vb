Partial Class RegOT
    Inherits System.Windows.Forms.Form

    Friend WithEvents RegistoFixo As System.Windows.Forms.CheckBox
    Friend WithEvents DataFixa As System.Windows.Forms.CheckBox
    Friend WithEvents ProximaFMP As System.Windows.Forms.TextBox
    Friend WithEvents LBProximaFMP As System.Windows.Forms.Label
    Friend WithEvents Registos As System.Windows.Forms.TextBox
    Friend WithEvents LBRegistos As System.Windows.Forms.Label
    Friend WithEvents UndCalendario As System.Windows.Forms.ComboBox
    Friend WithEvents Calendario As System.Windows.Forms.TextBox
    Friend WithEvents LBCalendario As System.Windows.Forms.Label
    Friend WithEvents GBTempos As System.Windows.Forms.GroupBox
    Friend WithEvents LBPDI As System.Windows.Forms.Label
    Friend WithEvents PDI As System.Windows.Forms.TextBox
    Friend WithEvents LBTDE As System.Windows.Forms.Label
    Friend WithEvents TDE As System.Windows.Forms.TextBox
    Friend WithEvents LBTDRH As System.Windows.Forms.Label
    Friend WithEvents TDR As System.Windows.Forms.TextBox
    Friend WithEvents LBTDR As System.Windows.Forms.Label
    Friend WithEvents LBTDMH As System.Windows.Forms.Label
    Friend WithEvents TDM As System.Windows.Forms.TextBox
    Friend WithEvents LBTDM As System.Windows.Forms.Label
    Friend WithEvents LBRegisto As System.Windows.Forms.Label
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents RegPedido As System.Windows.Forms.TextBox
    Friend WithEvents DataPedido As WindowsControl.DateControl
    Friend WithEvents LBDataFim As System.Windows.Forms.Label
    Friend WithEvents LBDataInicio As System.Windows.Forms.Label
    Friend WithEvents LBDataProgramado As System.Windows.Forms.Label
    Friend WithEvents LBDataUltima As System.Windows.Forms.Label
    Friend WithEvents RegFimParcial As System.Windows.Forms.TextBox
    Friend WithEvents RegProgramado As System.Windows.Forms.TextBox
    Friend WithEvents RegUltima As System.Windows.Forms.TextBox
    Friend WithEvents Calcular As System.Windows.Forms.Button
    Friend WithEvents TarefasR As System.Windows.Forms.TextBox
    Friend WithEvents GBTarefas As System.Windows.Forms.GroupBox
    Friend WithEvents TarefasP As System.Windows.Forms.TextBox
    Friend WithEvents CustoRMaoObra As System.Windows.Forms.Label
    Friend WithEvents MobHHR As System.Windows.Forms.Label
    Friend WithEvents ExcluirRMaoObra As System.Windows.Forms.Button
    Friend WithEvents IncluirRMaoObra As System.Windows.Forms.Button
    Friend WithEvents AbrirRMaoObra As System.Windows.Forms.Button
    Friend WithEvents LBMobHHR As System.Windows.Forms.Label
    Friend WithEvents LBCustoRMaoObra As System.Windows.Forms.Label
    Friend WithEvents LVRMaoObra As WindowsControl.ListViewMWW
    Friend WithEvents ExcluirRDocumento As System.Windows.Forms.Button
    Friend WithEvents IncluirRDocumento As System.Windows.Forms.Button

End Class
