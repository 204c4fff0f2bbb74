Partial Class RegOT
    Inherits System.Windows.Forms.Form

    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents LBDataPedido As System.Windows.Forms.Label
    Friend WithEvents DataProgramado As WindowsControl.DateControl
    Friend WithEvents TBDocumentos As System.Windows.Forms.TabPage
    Friend WithEvents GBCustos As System.Windows.Forms.GroupBox
    Friend WithEvents GBMaoObra As System.Windows.Forms.GroupBox
    Friend WithEvents LVPMaoObra As WindowsControl.ListViewMWW
    Friend WithEvents CustoPMaoObra As System.Windows.Forms.Label
    Friend WithEvents MobHHP As System.Windows.Forms.Label
    Friend WithEvents CustoRMateriais As System.Windows.Forms.Label
    Friend WithEvents ExcluirRMateriais As System.Windows.Forms.Button
    Friend WithEvents IncluirRMateriais As System.Windows.Forms.Button
    Friend WithEvents AbrirRMateriais As System.Windows.Forms.Button
    Friend WithEvents LBCustoRMateriais As System.Windows.Forms.Label
    Friend WithEvents LVRMateriais As WindowsControl.ListViewMWW
    Friend WithEvents GBMateriais As System.Windows.Forms.GroupBox
    Friend WithEvents CustoPMateriais As System.Windows.Forms.Label
    Friend WithEvents LVPMateriais As WindowsControl.ListViewMWW
    Friend WithEvents ExcluirPMateriais As System.Windows.Forms.Button
    Friend WithEvents IncluirPMateriais As System.Windows.Forms.Button
    Friend WithEvents AbrirPMateriais As System.Windows.Forms.Button
    Friend WithEvents LBCustoPMateriais As System.Windows.Forms.Label
    Friend WithEvents CustoROutros As System.Windows.Forms.Label
    Friend WithEvents ExcluirROutros As System.Windows.Forms.Button
    Friend WithEvents IncluirROutros As System.Windows.Forms.Button
    Friend WithEvents AbrirROutros As System.Windows.Forms.Button
    Friend WithEvents LBCustoROutros As System.Windows.Forms.Label
    Friend WithEvents LVROutros As WindowsControl.ListViewMWW
    Friend WithEvents GBOutros As System.Windows.Forms.GroupBox
    Friend WithEvents CustoPOutros As System.Windows.Forms.Label
    Friend WithEvents LVPOutros As WindowsControl.ListViewMWW
    Friend WithEvents ExcluirPOutros As System.Windows.Forms.Button
    Friend WithEvents IncluirPOutros As System.Windows.Forms.Button
    Friend WithEvents AbrirPOutros As System.Windows.Forms.Button
    Friend WithEvents LBCustoPOutros As System.Windows.Forms.Label
    Friend WithEvents GBEntidade As System.Windows.Forms.GroupBox
    Friend WithEvents Responsavel As System.Windows.Forms.Button
    Friend WithEvents Especialidade As System.Windows.Forms.Button
    Public WithEvents CodEspecialidade As System.Windows.Forms.TextBox
    Friend WithEvents Externo As RadioButton
    Friend WithEvents Interno As RadioButton
    Friend WithEvents GBPeriodicidade As GroupBox
End Class
