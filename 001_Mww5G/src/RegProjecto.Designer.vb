<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegProjecto
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CalcularCodProjecto As System.Windows.Forms.Button
    Friend WithEvents LB1 As System.Windows.Forms.Label
    Friend WithEvents CodProjecto As System.Windows.Forms.TextBox
    Friend WithEvents LBCodProjecto As System.Windows.Forms.Label
    Friend WithEvents LBDscProjecto As System.Windows.Forms.Label
    Friend WithEvents DscProjecto As System.Windows.Forms.TextBox
    Friend WithEvents EstadoProjecto As System.Windows.Forms.Label
    Friend WithEvents CodTipoProjecto As System.Windows.Forms.TextBox
    Friend WithEvents TBProjecto As System.Windows.Forms.TabControl
    Friend WithEvents TBGestao As System.Windows.Forms.TabPage
    Friend WithEvents TBTarefas As System.Windows.Forms.TabPage
    Friend WithEvents TBOT As System.Windows.Forms.TabPage
    Friend WithEvents GBGestao As System.Windows.Forms.GroupBox
    Friend WithEvents GBTarefas As System.Windows.Forms.GroupBox
    Friend WithEvents GBOT As System.Windows.Forms.GroupBox
    Friend WithEvents LBTarefasRealizadas As System.Windows.Forms.Label
    Friend WithEvents LBTarefasPlaneadas As System.Windows.Forms.Label
    Friend WithEvents TarefasRealizadas As System.Windows.Forms.TextBox
    Friend WithEvents TarefasPlaneadas As System.Windows.Forms.TextBox
    Friend WithEvents LVOT As WindowsControl.ListViewMWW
    Friend WithEvents TipoProjecto As System.Windows.Forms.Label
    Friend WithEvents LBTDMPrevisto As System.Windows.Forms.Label
    Friend WithEvents UndCalendario As System.Windows.Forms.ComboBox
    Friend WithEvents Calendario As System.Windows.Forms.TextBox
    Friend WithEvents LBCalendario As System.Windows.Forms.Label
    Friend WithEvents LBTipoProjecto As System.Windows.Forms.Label
    Friend WithEvents CBDataFixa As System.Windows.Forms.CheckBox
    Friend WithEvents HoraFim As WindowsControl.TimeControl
    Friend WithEvents HoraInicio As WindowsControl.TimeControl
    Friend WithEvents HoraProgramado As WindowsControl.TimeControl
    Friend WithEvents HoraUltimo As WindowsControl.TimeControl
    Friend WithEvents LBDataFim As System.Windows.Forms.Label
    Friend WithEvents LBDataInicio As System.Windows.Forms.Label
    Friend WithEvents LBDataProgramado As System.Windows.Forms.Label
    Friend WithEvents LBDataUltimo As System.Windows.Forms.Label
    Friend WithEvents DataFim As WindowsControl.DateControl
    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents DataUltimo As WindowsControl.DateControl
    Friend WithEvents DataProgramado As WindowsControl.DateControl
    Friend WithEvents Emitir As System.Windows.Forms.Button
    Friend WithEvents Terminar As System.Windows.Forms.Button
    Friend WithEvents RNC As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Excluir As System.Windows.Forms.Button
    Friend WithEvents Abrir As System.Windows.Forms.Button
    Friend WithEvents Incluir As System.Windows.Forms.Button
    Friend WithEvents ParaBaixo As System.Windows.Forms.Button
    Friend WithEvents ParaCima As System.Windows.Forms.Button
    Friend WithEvents CustoMaoObra As System.Windows.Forms.Label
    Friend WithEvents LBCustoMaoObra As System.Windows.Forms.Label
    Friend WithEvents CustoTotal As System.Windows.Forms.Label
    Friend WithEvents LBCustoTotal As System.Windows.Forms.Label
    Friend WithEvents CustoOutros As System.Windows.Forms.Label
    Friend WithEvents LBCustoOutros As System.Windows.Forms.Label
    Friend WithEvents CustoMateriais As System.Windows.Forms.Label
    Friend WithEvents LBCustoMateriais As System.Windows.Forms.Label
    Friend WithEvents CBSerie As System.Windows.Forms.ComboBox
    Friend WithEvents LBSerie As System.Windows.Forms.Label
    Friend WithEvents CBOTSel As System.Windows.Forms.CheckBox
    Friend WithEvents CMIncluir As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents IncluirOT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents IncluirReg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMOT As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents IncluirRegMaoObra As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IncluirRegArtigo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IncluirRegOutros As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IncluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbrirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep1MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ParaCimaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ParaBaixoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep2MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RegMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegMaoObraMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegArtigoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegOutrosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents LBTipoTrabalho As System.Windows.Forms.Label
    Friend WithEvents TipoTrabalho As System.Windows.Forms.Label
    Friend WithEvents EmitirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TerminarMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EncerrarMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep3MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LBResultado As System.Windows.Forms.Label
    Friend WithEvents LBData As System.Windows.Forms.Label
End Class
