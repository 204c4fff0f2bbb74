Partial Class EstadoPedido
    Inherits System.Windows.Forms.Form

    Friend WithEvents CustoTotalOutros As System.Windows.Forms.Label
    Friend WithEvents CustoOutros As System.Windows.Forms.Label
    Friend WithEvents CenCusto As WindowsControl.UserButtons.SplitButton
    Friend WithEvents CMEntidade As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CenCustoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClienteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LB2 As System.Windows.Forms.Label
    Friend WithEvents LB1 As System.Windows.Forms.Label
    Public WithEvents MargemMaoObra As System.Windows.Forms.TextBox
    Public WithEvents MargemTotalMaoObra As System.Windows.Forms.TextBox
    Public WithEvents PrecoTotalMaoObra As System.Windows.Forms.TextBox
    Public WithEvents PrecoMaoObra As System.Windows.Forms.TextBox
    Friend WithEvents LB4 As System.Windows.Forms.Label
    Friend WithEvents LB3 As System.Windows.Forms.Label
    Public WithEvents MargemTotalArtigos As System.Windows.Forms.TextBox
    Public WithEvents PrecoTotalArtigos As System.Windows.Forms.TextBox
    Public WithEvents MargemArtigos As System.Windows.Forms.TextBox
    Public WithEvents PrecoArtigos As System.Windows.Forms.TextBox
    Friend WithEvents LB6 As System.Windows.Forms.Label
    Friend WithEvents LB5 As System.Windows.Forms.Label
    Public WithEvents MargemTotalOutros As System.Windows.Forms.TextBox
    Public WithEvents PrecoTotalOutros As System.Windows.Forms.TextBox
    Public WithEvents MargemOutros As System.Windows.Forms.TextBox
    Public WithEvents PrecoOutros As System.Windows.Forms.TextBox
    Friend WithEvents ResponderMensagem As System.Windows.Forms.Button
    Friend WithEvents ResponderMensagemMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TBPedDescricao As System.Windows.Forms.TabPage
    Friend WithEvents GBPedDescricao As System.Windows.Forms.GroupBox
    Friend WithEvents DscPedido As System.Windows.Forms.TextBox
    Friend WithEvents AprovadoPor As System.Windows.Forms.Label
    Friend WithEvents LBAprovadoPor As System.Windows.Forms.Label
    Friend WithEvents CodOrgao As WindowsControl.CoolTextBox
    Friend WithEvents LBGrauSatisf As System.Windows.Forms.Label
    Friend WithEvents GrauSatisf As System.Windows.Forms.Label
    Friend WithEvents Atender As System.Windows.Forms.Button
    Friend WithEvents CMOTSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImprimirOTMenuItem As ToolStripMenuItem
    Friend WithEvents ImprimirOT As Button
End Class
