Partial Class EstadoPedido
    Inherits System.Windows.Forms.Form

    Public WithEvents CodSistema As System.Windows.Forms.TextBox
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Public WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents Especialidade As System.Windows.Forms.Button
    Public WithEvents CodEspecialidade As System.Windows.Forms.TextBox
    Friend WithEvents OPExterno As System.Windows.Forms.RadioButton
    Friend WithEvents OPInterno As System.Windows.Forms.RadioButton
    Friend WithEvents TBPedDiagnostico As System.Windows.Forms.TabPage
    Friend WithEvents GBPedDiagnostico As System.Windows.Forms.GroupBox
    Friend WithEvents Orgao As System.Windows.Forms.Button
    Friend WithEvents Causa As System.Windows.Forms.Button
    Public WithEvents CodCausa As System.Windows.Forms.TextBox
    Friend WithEvents Sintoma As System.Windows.Forms.Button
    Public WithEvents CodSintoma As System.Windows.Forms.TextBox
    Friend WithEvents TBPedDocumentos As System.Windows.Forms.TabPage
    Friend WithEvents GBPedDocumentos As System.Windows.Forms.GroupBox
    Friend WithEvents AbrirPedDocumento As System.Windows.Forms.Button
    Friend WithEvents LVDocumentos As WindowsControl.ListViewMWW
    Friend WithEvents GBOrcamento As System.Windows.Forms.GroupBox
    Friend WithEvents FMP As System.Windows.Forms.Button
    Public WithEvents CodFMP As System.Windows.Forms.TextBox
    Friend WithEvents GBOT As System.Windows.Forms.GroupBox
    Friend WithEvents GBMensagens As System.Windows.Forms.GroupBox
    Friend WithEvents SplitMensagens As System.Windows.Forms.SplitContainer
    Friend WithEvents LVMensagens As WindowsControl.ListViewMWW
    Public WithEvents TBOrc As System.Windows.Forms.TabControl
    Friend WithEvents TBOrcTarefas As System.Windows.Forms.TabPage
    Friend WithEvents GBOrcTarefas As System.Windows.Forms.GroupBox
    Friend WithEvents Tarefas As System.Windows.Forms.TextBox
    Friend WithEvents TBOrcMaoObra As System.Windows.Forms.TabPage
    Friend WithEvents GBOrcMaoObra As System.Windows.Forms.GroupBox
    Friend WithEvents ExcluirOrcMaoObra As System.Windows.Forms.Button
    Friend WithEvents CustoTotalMaoObra As System.Windows.Forms.Label
    Friend WithEvents AbrirOrcMaoObra As System.Windows.Forms.Button
    Friend WithEvents LBCustoTotalMaoObra As System.Windows.Forms.Label
    Friend WithEvents IncluirOrcMaoObra As System.Windows.Forms.Button
    Public WithEvents LVMaoObra As WindowsControl.ListViewMWW
    Friend WithEvents LBCustoMaoObra As System.Windows.Forms.Label
    Friend WithEvents TBOrcArtigos As System.Windows.Forms.TabPage
    Friend WithEvents GBOrcMateriais As System.Windows.Forms.GroupBox
    Friend WithEvents ExcluirOrcArtigo As System.Windows.Forms.Button
    Friend WithEvents AbrirOrcArtigo As System.Windows.Forms.Button
    Friend WithEvents LBCustoTotalArtigos As System.Windows.Forms.Label

End Class
