Partial Class RegPlanManut
    Inherits System.Windows.Forms.Form

    Friend WithEvents CodPlanManut As System.Windows.Forms.TextBox
    Friend WithEvents LBCodPlanManut As System.Windows.Forms.Label
    Friend WithEvents DscPlanManut As System.Windows.Forms.TextBox
    Friend WithEvents LBDscPlanManut As System.Windows.Forms.Label
    Friend WithEvents Tarefas As System.Windows.Forms.TextBox
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents CMListagem As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Incluir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Abrir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Excluir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabTarefas As System.Windows.Forms.TabPage
    Friend WithEvents TabMaoObra As System.Windows.Forms.TabPage
    Friend WithEvents TabArtigos As System.Windows.Forms.TabPage
    Friend WithEvents TabOutros As System.Windows.Forms.TabPage
    Friend WithEvents LBCustoTotalMaoObra As System.Windows.Forms.Label
    Friend WithEvents LBCustoMaoObra As System.Windows.Forms.Label
    Friend WithEvents GBTarefas As System.Windows.Forms.GroupBox
    Friend WithEvents GBMaoObra As System.Windows.Forms.GroupBox
    Friend WithEvents IncluirMaoObra As System.Windows.Forms.Button
    Friend WithEvents AbrirMaoObra As System.Windows.Forms.Button
    Friend WithEvents ExcluirMaoObra As System.Windows.Forms.Button
    Friend WithEvents GBMateriais As System.Windows.Forms.GroupBox
    Friend WithEvents ExcluirArtigo As System.Windows.Forms.Button
    Friend WithEvents AbrirArtigo As System.Windows.Forms.Button
    Friend WithEvents LBCustoTotalArtigos As System.Windows.Forms.Label

    Friend WithEvents IncluirArtigo As System.Windows.Forms.Button
    Friend WithEvents LBCustoArtigos As System.Windows.Forms.Label
    Friend WithEvents GBOutros As System.Windows.Forms.GroupBox
    Friend WithEvents ExcluirOutros As System.Windows.Forms.Button
    Friend WithEvents AbrirOutros As System.Windows.Forms.Button
    Friend WithEvents LBCustoTotalOutros As System.Windows.Forms.Label
    Friend WithEvents IncluirOutros As System.Windows.Forms.Button
    Friend WithEvents LBCustoOutros As System.Windows.Forms.Label
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Public WithEvents LVMaoObra As WindowsControl.ListViewMWW
    Public WithEvents LVArtigos As WindowsControl.ListViewMWW
    Public WithEvents LVOutros As WindowsControl.ListViewMWW
    Public WithEvents TB1 As System.Windows.Forms.TabControl
    Public WithEvents CustoTotalArtigos As System.Windows.Forms.Label
    Public WithEvents CustoArtigos As System.Windows.Forms.Label
    Public WithEvents CustoTotalOutros As System.Windows.Forms.Label
End Class
