Partial Class RegOTFactura
    Inherits System.Windows.Forms.Form


    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Entidade As System.Windows.Forms.Label
    Friend WithEvents Estado As System.Windows.Forms.Label
    Friend WithEvents Objecto As System.Windows.Forms.Label
    Friend WithEvents OT As System.Windows.Forms.Label
    Friend WithEvents TBFactura As System.Windows.Forms.TabControl
    Friend WithEvents TBMaoObra As System.Windows.Forms.TabPage
    Friend WithEvents TBArtigos As System.Windows.Forms.TabPage
    Friend WithEvents TBOutros As System.Windows.Forms.TabPage
    Friend WithEvents TBObs As System.Windows.Forms.TabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Gravar As System.Windows.Forms.Button
    Friend WithEvents Imprimir As System.Windows.Forms.Button
    Friend WithEvents Fechar As System.Windows.Forms.Button
    Friend WithEvents AplicarTotal As System.Windows.Forms.Button
    Friend WithEvents GBMaoObra As System.Windows.Forms.GroupBox
    Friend WithEvents LVMaoObra As WindowsControl.ListViewMWW
    Friend WithEvents AplicarMaoObra As System.Windows.Forms.Button
    Friend WithEvents AplicarMaoObraReg As System.Windows.Forms.Button
    Public WithEvents MargemMaoObra As System.Windows.Forms.TextBox
    Public WithEvents PrecoMaoObra As System.Windows.Forms.TextBox
    Friend WithEvents CustoMaoObra As System.Windows.Forms.Label
    Friend WithEvents LBPercMaoObra As System.Windows.Forms.Label
    Public WithEvents MargemMaoObraReg As System.Windows.Forms.TextBox
    Public WithEvents PrecoMaoObraReg As System.Windows.Forms.TextBox
    Friend WithEvents CustoMaoObraReg As System.Windows.Forms.Label
    Friend WithEvents LBPrecoMaoObra As System.Windows.Forms.Label
    Friend WithEvents LBCustoMaoObra As System.Windows.Forms.Label
    Friend WithEvents LBPercTotal As System.Windows.Forms.Label
    Public WithEvents MargemTotal As System.Windows.Forms.TextBox
    Friend WithEvents LBPrecoTotal As System.Windows.Forms.Label
    Friend WithEvents LBCustoTotal As System.Windows.Forms.Label
    Public WithEvents PrecoTotal As System.Windows.Forms.TextBox
    Friend WithEvents CustoTotal As System.Windows.Forms.Label
    Friend WithEvents LBMargemMaoObraReg As System.Windows.Forms.Label
    Friend WithEvents LBMargemMaoObra As System.Windows.Forms.Label
    Friend WithEvents LBMargemTotal As System.Windows.Forms.Label
    Friend WithEvents GBArtigos As System.Windows.Forms.GroupBox
    Friend WithEvents LBMargemArtigos As System.Windows.Forms.Label
    Friend WithEvents LBMargemArtigosReg As System.Windows.Forms.Label
    Friend WithEvents AplicarArtigos As System.Windows.Forms.Button
    Friend WithEvents AplicarArtigosReg As System.Windows.Forms.Button
    Public WithEvents MargemArtigos As System.Windows.Forms.TextBox
    Public WithEvents PrecoArtigos As System.Windows.Forms.TextBox
    Friend WithEvents CustoArtigos As System.Windows.Forms.Label
    Friend WithEvents LBPercArtigos As System.Windows.Forms.Label

End Class
