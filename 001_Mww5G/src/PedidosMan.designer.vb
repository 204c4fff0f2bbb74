Partial Class PedidosMan
    Inherits System.Windows.Forms.Form

    Friend WithEvents BarraEstado As System.Windows.Forms.StatusStrip
    Friend WithEvents CMListagem As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents SLTotalPedidos As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SCPedidosMan As System.Windows.Forms.SplitContainer
    Friend WithEvents GBLegenda As System.Windows.Forms.GroupBox
    Friend WithEvents LBConcluido As System.Windows.Forms.Label
    Friend WithEvents PBConcluido As System.Windows.Forms.PictureBox
    Friend WithEvents LBAtendido As System.Windows.Forms.Label
    Friend WithEvents PBAtendido As System.Windows.Forms.PictureBox
    Friend WithEvents LBEmAtendimento As System.Windows.Forms.Label
    Friend WithEvents PBEmAtendimento As System.Windows.Forms.PictureBox
    Friend WithEvents LBRejeitado As System.Windows.Forms.Label
    Friend WithEvents PBRejeitado As System.Windows.Forms.PictureBox
    Friend WithEvents LBAprovadoForaPrazo As System.Windows.Forms.Label
    Friend WithEvents PBAprovadoForaPrazo As System.Windows.Forms.PictureBox
    Friend WithEvents LBAprovadoTerminarPrazo As System.Windows.Forms.Label
    Friend WithEvents PBAprovadoTerminarPrazo As System.Windows.Forms.PictureBox
    Friend WithEvents LBAprovadoDentroPrazo As System.Windows.Forms.Label
    Friend WithEvents PBAprovadoDentroPrazo As System.Windows.Forms.PictureBox
    Friend WithEvents LBPendente As System.Windows.Forms.Label
    Friend WithEvents PBPendente As System.Windows.Forms.PictureBox
    Friend WithEvents CMListagemAbrir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMListagemImprimir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMListagemConjunto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemSep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMListagemLimpar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemSep7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMListagemVer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemVerLegenda As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents SLNovosPedidos As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TPedidosMan As System.Windows.Forms.Timer
    Friend WithEvents LBOrcamento As System.Windows.Forms.Label
    Friend WithEvents PBOrcamento As System.Windows.Forms.PictureBox
    Friend WithEvents CMListagemPedidos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMListagemPedidosTodos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemPedidosComOrc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemPedidosSemOrc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemPedidosSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMListagemPedidosPendentes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemPedidosOrcamentados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemPedidosAprovados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemPedidosRejeitados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemPedidosAtendimento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemPedidosAtendidos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagemPedidosConcluidos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PedNotifier As WindowsControl.PopupNotifier
    Public WithEvents BWPedidosMan As System.ComponentModel.BackgroundWorker
    Friend WithEvents TBLPedidosMan As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LBAbrir As System.Windows.Forms.Label

    'NOTA: o procedimento seguinte é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.SCPedidosMan = New System.Windows.Forms.SplitContainer()
        Me.LVPedidos = New WindowsControl.ObjListView()
        Me.GBLegenda = New System.Windows.Forms.GroupBox()
        Me.LBConcluido = New System.Windows.Forms.Label()
        Me.PBConcluido = New System.Windows.Forms.PictureBox()
        Me.LBAtendido = New System.Windows.Forms.Label()
        Me.PBAtendido = New System.Windows.Forms.PictureBox()
        Me.LBRejeitado = New System.Windows.Forms.Label()
        Me.PBRejeitado = New System.Windows.Forms.PictureBox()
        Me.LBPendente = New System.Windows.Forms.Label()
        Me.PBPendente = New System.Windows.Forms.PictureBox()
        Me.LBEmAtendimento = New System.Windows.Forms.Label()
        Me.PBEmAtendimento = New System.Windows.Forms.PictureBox()
        Me.LBAprovadoForaPrazo = New System.Windows.Forms.Label()
        Me.PBAprovadoForaPrazo = New System.Windows.Forms.PictureBox()
        Me.LBAprovadoTerminarPrazo = New System.Windows.Forms.Label()
        Me.PBAprovadoTerminarPrazo = New System.Windows.Forms.PictureBox()
        Me.LBAprovadoDentroPrazo = New System.Windows.Forms.Label()
        Me.PBAprovadoDentroPrazo = New System.Windows.Forms.PictureBox()
        Me.LBOrcamento = New System.Windows.Forms.Label()
        Me.PBOrcamento = New System.Windows.Forms.PictureBox()
        Me.TBLPedidosMan = New System.Windows.Forms.TableLayoutPanel()
        Me.LBLogPT = New System.Windows.Forms.Label()
        Me.LBImprimir = New System.Windows.Forms.Label()
        Me.LBVer = New System.Windows.Forms.Label()
        Me.LBPedidos = New System.Windows.Forms.Label()
        Me.PnlProcurar = New System.Windows.Forms.Panel()
        Me.Procurar = New System.Windows.Forms.Label()
        Me.ProcurarPor = New System.Windows.Forms.TextBox()
        Me.LBConjunto = New System.Windows.Forms.Label()
        Me.LBLimpar = New System.Windows.Forms.Label()
        Me.LBAgrupar = New System.Windows.Forms.Label()
        Me.LBExcluir = New System.Windows.Forms.Label()
        Me.LBAbrir = New System.Windows.Forms.Label()
        Me.BarraEstado = New System.Windows.Forms.StatusStrip()
        Me.SLTotalPedidos = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SLNovosPedidos = New System.Windows.Forms.ToolStripStatusLabel()
        Me.CMVerFuncao = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerFuncaoCod = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerFuncaoDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerFuncaoCodDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPedidosMan = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMPedidosManTodos = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPedidosManComOrc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPedidosManSemOrc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPedidosManSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMPedidosManPendentes = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPedidosManOrcamentados = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPedidosManAprovados = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPedidosManRejeitados = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPedidosManAtendimento = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPedidosManAtendidos = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPedidosManConcluidos = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVer = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMVerLegenda = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMVerFuncionario = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerFuncionarioCod = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerFuncionarioNome = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerFuncionarioCodNome = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerObjecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerObjectoCod = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerObjectoDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerObjectoCodDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerObjectoCriticidade = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerEntidade = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerEntidadeCod = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerEntidadeDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerEntidadeCodDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerInterventor = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerInterventorCod = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerInterventorDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerInterventorCodDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerGrauUrgencia = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerEstadoPedido = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerDataConclusao = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerIndisponibilidade = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMVerOT = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerOTCod = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerOTDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerOTCodDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerOTResponsavel = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerOTResponsavelCod = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerOTResponsavelDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerOTResponsavelCodDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMVerOTData = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerFuniconario = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerFuniconarioCod = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerFuniconarioNome = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerFuniconarioCodNome = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerObjecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerObjectoCod = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerObjectoDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerObjectoCodDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerEntidade = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerEntidadeCod = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerEntidadeDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerEntidadeCodDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerInterventor = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerInterventorCod = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerInterventorDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerInterventorCodDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerOT = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerOTCod = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerOTDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerOTCodDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerOTResponsavel = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerOTResponsavelCod = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerOTResponsavelDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerOTResponsavelCodDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMAgrupar = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMAgruparPedido = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMAgruparFuncionario = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMAgruparDataPedido = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMAgruparObjecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMAgruparObjectoCriticidade = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMAgruparEntidade = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMAgruparFuncao = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMAgruparInterventor = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMAgruparGrauUrgencia = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMAgruparEstado = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMAgruparOT = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMAgruparOTResponsavel = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMAgruparSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMAgruparNenhum = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemAgrupar = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemAgruparPedido = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemAgruparFuncionario = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemAgruparDataPedido = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemAgruparObjecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemAgruparObjectoCriticidade = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemAgruparEntidade = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemAgruparFuncao = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemAgruparInterventor = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemAgruparGrauUrgencia = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemAgruparEstado = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemAgruparOT = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemAgruparOTResponsavel = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemAgruparSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMListagemAgruparNenhum = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerFuncao = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerFuncaoCod = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerFuncaoDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerFuncaoCodDsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMListagemAbrir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemExcluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMListagemImprimir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMListagemPedidos = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemPedidosTodos = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemPedidosComOrc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemPedidosSemOrc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemPedidosSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMListagemPedidosPendentes = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemPedidosOrcamentados = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemPedidosAprovados = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemPedidosRejeitados = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemPedidosAtendimento = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemPedidosAtendidos = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemPedidosConcluidos = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMListagemVer = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerLegenda = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMListagemVerObjectoCriticidade = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerGrauUrgencia = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerEstadoPedido = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerDataConclusao = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerIndisponibilidade = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemVerSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMListagemVerOTData = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMListagemSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMListagemConjunto = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemLimpar = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagemSep7 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMListagemLogPT = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.TPedidosMan = New System.Windows.Forms.Timer(Me.components)
        Me.PedNotifier = New WindowsControl.PopupNotifier(Me.components)
        Me.BWPedidosMan = New System.ComponentModel.BackgroundWorker()
        CType(Me.SCPedidosMan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCPedidosMan.Panel1.SuspendLayout()
        Me.SCPedidosMan.Panel2.SuspendLayout()
        Me.SCPedidosMan.SuspendLayout()
        CType(Me.LVPedidos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBLegenda.SuspendLayout()
        CType(Me.PBConcluido, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBAtendido, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBRejeitado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBPendente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBEmAtendimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBAprovadoForaPrazo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBAprovadoTerminarPrazo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBAprovadoDentroPrazo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBOrcamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TBLPedidosMan.SuspendLayout()
        Me.PnlProcurar.SuspendLayout()
        Me.BarraEstado.SuspendLayout()
        Me.CMPedidosMan.SuspendLayout()
        Me.CMVer.SuspendLayout()
        Me.CMAgrupar.SuspendLayout()
        Me.CMListagem.SuspendLayout()
        Me.SuspendLayout()
        '
        'SCPedidosMan
        '
        Me.SCPedidosMan.Location = New System.Drawing.Point(0, 30)
        Me.SCPedidosMan.Name = "SCPedidosMan"
        Me.SCPedidosMan.Size = New System.Drawing.Size(1000, 548)
        Me.SCPedidosMan.TabIndex = 0
        Me.SCPedidosMan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SCPedidosMan.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SCPedidosMan.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SCPedidosMan.SplitterDistance = 440
        '
        'SCPedidosMan.Panel1
        '
        Me.SCPedidosMan.Panel1.Controls.Add(Me.LVPedidos)
        '
        'SCPedidosMan.Panel2
        '
        Me.SCPedidosMan.Panel2.Controls.Add(Me.GBLegenda)
        '
        'LVPedidos
        '
        Me.LVPedidos.Location = New System.Drawing.Point(0, 0)
        Me.LVPedidos.Name = "LVPedidos"
        Me.LVPedidos.Size = New System.Drawing.Size(1000, 440)
        Me.LVPedidos.TabIndex = 0
        Me.LVPedidos.CellEditUseWholeCell = False
        Me.LVPedidos.ContextMenuStrip = Me.CMListagem
        Me.LVPedidos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVPedidos.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LVPedidos.FullRowSelect = True
        Me.LVPedidos.HideSelection = False
        Me.LVPedidos.MultiSelect = False
        Me.LVPedidos.ShowItemToolTips = True
        Me.LVPedidos.SmallImageList = Me.ImageList
        Me.LVPedidos.UseCompatibleStateImageBehavior = False
        Me.LVPedidos.View = System.Windows.Forms.View.Details
        '
        'GBLegenda
        '
        Me.GBLegenda.Controls.Add(Me.LBConcluido)
        Me.GBLegenda.Controls.Add(Me.PBConcluido)
        Me.GBLegenda.Controls.Add(Me.LBAtendido)
        Me.GBLegenda.Controls.Add(Me.PBAtendido)
        Me.GBLegenda.Controls.Add(Me.LBRejeitado)
        Me.GBLegenda.Controls.Add(Me.PBRejeitado)
        Me.GBLegenda.Controls.Add(Me.LBPendente)
        Me.GBLegenda.Controls.Add(Me.PBPendente)
        Me.GBLegenda.Controls.Add(Me.LBEmAtendimento)
        Me.GBLegenda.Controls.Add(Me.PBEmAtendimento)
        Me.GBLegenda.Controls.Add(Me.LBAprovadoForaPrazo)
        Me.GBLegenda.Controls.Add(Me.PBAprovadoForaPrazo)
        Me.GBLegenda.Controls.Add(Me.LBAprovadoTerminarPrazo)
        Me.GBLegenda.Controls.Add(Me.PBAprovadoTerminarPrazo)
        Me.GBLegenda.Controls.Add(Me.LBAprovadoDentroPrazo)
        Me.GBLegenda.Controls.Add(Me.PBAprovadoDentroPrazo)
        Me.GBLegenda.Controls.Add(Me.LBOrcamento)
        Me.GBLegenda.Controls.Add(Me.PBOrcamento)
        Me.GBLegenda.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GBLegenda.Location = New System.Drawing.Point(0, 0)
        Me.GBLegenda.Name = "GBLegenda"
        Me.GBLegenda.Size = New System.Drawing.Size(1000, 104)
        Me.GBLegenda.TabIndex = 0
        Me.GBLegenda.TabStop = False
        Me.GBLegenda.Text = "Legenda"
        Me.GBLegenda.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        '
        'LBConcluido
        '
        Me.LBConcluido.AutoSize = True
        Me.LBConcluido.Location = New System.Drawing.Point(558, 72)
        Me.LBConcluido.Name = "LBConcluido"
        Me.LBConcluido.Size = New System.Drawing.Size(63, 15)
        Me.LBConcluido.TabIndex = 0
        Me.LBConcluido.Text = "Concluído"
        '
        'PBConcluido
        '
        Me.PBConcluido.Location = New System.Drawing.Point(536, 70)
        Me.PBConcluido.Name = "PBConcluido"
        Me.PBConcluido.Size = New System.Drawing.Size(19, 19)
        Me.PBConcluido.TabIndex = 1
        Me.PBConcluido.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBConcluido.TabStop = False
        '
        'LBAtendido
        '
        Me.LBAtendido.AutoSize = True
        Me.LBAtendido.Location = New System.Drawing.Point(558, 48)
        Me.LBAtendido.Name = "LBAtendido"
        Me.LBAtendido.Size = New System.Drawing.Size(56, 15)
        Me.LBAtendido.TabIndex = 2
        Me.LBAtendido.Text = "Atendido"
        '
        'PBAtendido
        '
        Me.PBAtendido.Location = New System.Drawing.Point(536, 46)
        Me.PBAtendido.Name = "PBAtendido"
        Me.PBAtendido.Size = New System.Drawing.Size(19, 19)
        Me.PBAtendido.TabIndex = 3
        Me.PBAtendido.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBAtendido.TabStop = False
        '
        'LBRejeitado
        '
        Me.LBRejeitado.AutoSize = True
        Me.LBRejeitado.Location = New System.Drawing.Point(38, 72)
        Me.LBRejeitado.Name = "LBRejeitado"
        Me.LBRejeitado.Size = New System.Drawing.Size(63, 15)
        Me.LBRejeitado.TabIndex = 4
        Me.LBRejeitado.Text = "Rejeitado"
        '
        'PBRejeitado
        '
        Me.PBRejeitado.Location = New System.Drawing.Point(16, 70)
        Me.PBRejeitado.Name = "PBRejeitado"
        Me.PBRejeitado.Size = New System.Drawing.Size(19, 19)
        Me.PBRejeitado.TabIndex = 5
        Me.PBRejeitado.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBRejeitado.TabStop = False
        '
        'LBPendente
        '
        Me.LBPendente.AutoSize = True
        Me.LBPendente.Location = New System.Drawing.Point(38, 24)
        Me.LBPendente.Name = "LBPendente"
        Me.LBPendente.Size = New System.Drawing.Size(56, 15)
        Me.LBPendente.TabIndex = 6
        Me.LBPendente.Text = "Pendente"
        '
        'PBPendente
        '
        Me.PBPendente.Location = New System.Drawing.Point(16, 22)
        Me.PBPendente.Name = "PBPendente"
        Me.PBPendente.Size = New System.Drawing.Size(19, 19)
        Me.PBPendente.TabIndex = 7
        Me.PBPendente.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBPendente.TabStop = False
        '
        'LBEmAtendimento
        '
        Me.LBEmAtendimento.AutoSize = True
        Me.LBEmAtendimento.Location = New System.Drawing.Point(558, 24)
        Me.LBEmAtendimento.Name = "LBEmAtendimento"
        Me.LBEmAtendimento.Size = New System.Drawing.Size(98, 15)
        Me.LBEmAtendimento.TabIndex = 8
        Me.LBEmAtendimento.Text = "Em Atendimento"
        '
        'PBEmAtendimento
        '
        Me.PBEmAtendimento.Location = New System.Drawing.Point(536, 22)
        Me.PBEmAtendimento.Name = "PBEmAtendimento"
        Me.PBEmAtendimento.Size = New System.Drawing.Size(19, 19)
        Me.PBEmAtendimento.TabIndex = 9
        Me.PBEmAtendimento.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBEmAtendimento.TabStop = False
        '
        'LBAprovadoForaPrazo
        '
        Me.LBAprovadoForaPrazo.AutoSize = True
        Me.LBAprovadoForaPrazo.Location = New System.Drawing.Point(298, 72)
        Me.LBAprovadoForaPrazo.Name = "LBAprovadoForaPrazo"
        Me.LBAprovadoForaPrazo.Size = New System.Drawing.Size(168, 15)
        Me.LBAprovadoForaPrazo.TabIndex = 10
        Me.LBAprovadoForaPrazo.Text = "Aprovado - Fora do prazo"
        '
        'PBAprovadoForaPrazo
        '
        Me.PBAprovadoForaPrazo.Location = New System.Drawing.Point(276, 70)
        Me.PBAprovadoForaPrazo.Name = "PBAprovadoForaPrazo"
        Me.PBAprovadoForaPrazo.Size = New System.Drawing.Size(19, 19)
        Me.PBAprovadoForaPrazo.TabIndex = 11
        Me.PBAprovadoForaPrazo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBAprovadoForaPrazo.TabStop = False
        '
        'LBAprovadoTerminarPrazo
        '
        Me.LBAprovadoTerminarPrazo.AutoSize = True
        Me.LBAprovadoTerminarPrazo.Location = New System.Drawing.Point(298, 48)
        Me.LBAprovadoTerminarPrazo.Name = "LBAprovadoTerminarPrazo"
        Me.LBAprovadoTerminarPrazo.Size = New System.Drawing.Size(203, 15)
        Me.LBAprovadoTerminarPrazo.TabIndex = 12
        Me.LBAprovadoTerminarPrazo.Text = "Aprovado - A terminar o prazo"
        '
        'PBAprovadoTerminarPrazo
        '
        Me.PBAprovadoTerminarPrazo.Location = New System.Drawing.Point(276, 46)
        Me.PBAprovadoTerminarPrazo.Name = "PBAprovadoTerminarPrazo"
        Me.PBAprovadoTerminarPrazo.Size = New System.Drawing.Size(19, 19)
        Me.PBAprovadoTerminarPrazo.TabIndex = 13
        Me.PBAprovadoTerminarPrazo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBAprovadoTerminarPrazo.TabStop = False
        '
        'LBAprovadoDentroPrazo
        '
        Me.LBAprovadoDentroPrazo.AutoSize = True
        Me.LBAprovadoDentroPrazo.Location = New System.Drawing.Point(298, 24)
        Me.LBAprovadoDentroPrazo.Name = "LBAprovadoDentroPrazo"
        Me.LBAprovadoDentroPrazo.Size = New System.Drawing.Size(182, 15)
        Me.LBAprovadoDentroPrazo.TabIndex = 14
        Me.LBAprovadoDentroPrazo.Text = "Aprovado - Dentro do prazo"
        '
        'PBAprovadoDentroPrazo
        '
        Me.PBAprovadoDentroPrazo.Location = New System.Drawing.Point(276, 22)
        Me.PBAprovadoDentroPrazo.Name = "PBAprovadoDentroPrazo"
        Me.PBAprovadoDentroPrazo.Size = New System.Drawing.Size(19, 19)
        Me.PBAprovadoDentroPrazo.TabIndex = 15
        Me.PBAprovadoDentroPrazo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBAprovadoDentroPrazo.TabStop = False
        '
        'LBOrcamento
        '
        Me.LBOrcamento.AutoSize = True
        Me.LBOrcamento.Location = New System.Drawing.Point(38, 48)
        Me.LBOrcamento.Name = "LBOrcamento"
        Me.LBOrcamento.Size = New System.Drawing.Size(63, 15)
        Me.LBOrcamento.TabIndex = 16
        Me.LBOrcamento.Text = "Orçamento"
        '
        'PBOrcamento
        '
        Me.PBOrcamento.Location = New System.Drawing.Point(16, 46)
        Me.PBOrcamento.Name = "PBOrcamento"
        Me.PBOrcamento.Size = New System.Drawing.Size(19, 19)
        Me.PBOrcamento.TabIndex = 17
        Me.PBOrcamento.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBOrcamento.TabStop = False
        '
        'TBLPedidosMan
        '
        Me.TBLPedidosMan.Controls.Add(Me.LBLogPT, 6, 0)
        Me.TBLPedidosMan.Controls.Add(Me.LBImprimir, 2, 0)
        Me.TBLPedidosMan.Controls.Add(Me.LBVer, 4, 0)
        Me.TBLPedidosMan.Controls.Add(Me.LBPedidos, 3, 0)
        Me.TBLPedidosMan.Controls.Add(Me.PnlProcurar, 8, 0)
        Me.TBLPedidosMan.Controls.Add(Me.LBConjunto, 9, 0)
        Me.TBLPedidosMan.Controls.Add(Me.LBLimpar, 10, 0)
        Me.TBLPedidosMan.Controls.Add(Me.LBAgrupar, 5, 0)
        Me.TBLPedidosMan.Controls.Add(Me.LBExcluir, 1, 0)
        Me.TBLPedidosMan.Controls.Add(Me.LBAbrir, 0, 0)
        Me.TBLPedidosMan.ColumnCount = 11
        Me.TBLPedidosMan.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TBLPedidosMan.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TBLPedidosMan.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 65.0!))
        Me.TBLPedidosMan.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TBLPedidosMan.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TBLPedidosMan.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TBLPedidosMan.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.TBLPedidosMan.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBLPedidosMan.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 240.0!))
        Me.TBLPedidosMan.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.TBLPedidosMan.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.TBLPedidosMan.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLPedidosMan.Location = New System.Drawing.Point(0, 0)
        Me.TBLPedidosMan.Name = "TBLPedidosMan"
        Me.TBLPedidosMan.Size = New System.Drawing.Size(1000, 30)
        Me.TBLPedidosMan.TabIndex = 1
        Me.TBLPedidosMan.RowCount = 1
        Me.TBLPedidosMan.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        '
        'LBLogPT
        '
        Me.LBLogPT.Location = New System.Drawing.Point(360, 0)
        Me.LBLogPT.Name = "LBLogPT"
        Me.LBLogPT.Size = New System.Drawing.Size(75, 30)
        Me.LBLogPT.TabIndex = 0
        Me.LBLogPT.Text = "Histórico"
        Me.LBLogPT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBLogPT.Margin = New System.Windows.Forms.Padding(0)
        Me.LBLogPT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBImprimir
        '
        Me.LBImprimir.Location = New System.Drawing.Point(120, 0)
        Me.LBImprimir.Name = "LBImprimir"
        Me.LBImprimir.Size = New System.Drawing.Size(65, 30)
        Me.LBImprimir.TabIndex = 1
        Me.LBImprimir.Text = "Imprimir"
        Me.LBImprimir.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBImprimir.Margin = New System.Windows.Forms.Padding(0)
        Me.LBImprimir.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBVer
        '
        Me.LBVer.Location = New System.Drawing.Point(240, 0)
        Me.LBVer.Name = "LBVer"
        Me.LBVer.Size = New System.Drawing.Size(60, 30)
        Me.LBVer.TabIndex = 2
        Me.LBVer.Text = "Ver"
        Me.LBVer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBVer.Margin = New System.Windows.Forms.Padding(0)
        Me.LBVer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBPedidos
        '
        Me.LBPedidos.Location = New System.Drawing.Point(180, 0)
        Me.LBPedidos.Name = "LBPedidos"
        Me.LBPedidos.Size = New System.Drawing.Size(80, 30)
        Me.LBPedidos.TabIndex = 3
        Me.LBPedidos.Text = "Pedidos"
        Me.LBPedidos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBPedidos.Margin = New System.Windows.Forms.Padding(0)
        Me.LBPedidos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PnlProcurar
        '
        Me.PnlProcurar.Controls.Add(Me.Procurar)
        Me.PnlProcurar.Controls.Add(Me.ProcurarPor)
        Me.PnlProcurar.Location = New System.Drawing.Point(600, 0)
        Me.PnlProcurar.Name = "PnlProcurar"
        Me.PnlProcurar.Size = New System.Drawing.Size(240, 30)
        Me.PnlProcurar.TabIndex = 4
        Me.PnlProcurar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlProcurar.Margin = New System.Windows.Forms.Padding(0)
        '
        'Procurar
        '
        Me.Procurar.Location = New System.Drawing.Point(208, 5)
        Me.Procurar.Name = "Procurar"
        Me.Procurar.Size = New System.Drawing.Size(26, 20)
        Me.Procurar.TabIndex = 0
        Me.Procurar.Text = "Ir"
        Me.Procurar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Procurar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProcurarPor
        '
        Me.ProcurarPor.Location = New System.Drawing.Point(6, 5)
        Me.ProcurarPor.Name = "ProcurarPor"
        Me.ProcurarPor.Size = New System.Drawing.Size(200, 20)
        Me.ProcurarPor.TabIndex = 1
        '
        'LBConjunto
        '
        Me.LBConjunto.Location = New System.Drawing.Point(850, 0)
        Me.LBConjunto.Name = "LBConjunto"
        Me.LBConjunto.Size = New System.Drawing.Size(75, 30)
        Me.LBConjunto.TabIndex = 5
        Me.LBConjunto.Text = "Conjunto"
        Me.LBConjunto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBConjunto.Margin = New System.Windows.Forms.Padding(0)
        Me.LBConjunto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBLimpar
        '
        Me.LBLimpar.Location = New System.Drawing.Point(930, 0)
        Me.LBLimpar.Name = "LBLimpar"
        Me.LBLimpar.Size = New System.Drawing.Size(90, 30)
        Me.LBLimpar.TabIndex = 6
        Me.LBLimpar.Text = "Limpar Filtro"
        Me.LBLimpar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBLimpar.Margin = New System.Windows.Forms.Padding(0)
        Me.LBLimpar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBAgrupar
        '
        Me.LBAgrupar.Location = New System.Drawing.Point(300, 0)
        Me.LBAgrupar.Name = "LBAgrupar"
        Me.LBAgrupar.Size = New System.Drawing.Size(80, 30)
        Me.LBAgrupar.TabIndex = 7
        Me.LBAgrupar.Text = "Agrupar"
        Me.LBAgrupar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBAgrupar.Margin = New System.Windows.Forms.Padding(0)
        Me.LBAgrupar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBExcluir
        '
        Me.LBExcluir.Location = New System.Drawing.Point(60, 0)
        Me.LBExcluir.Name = "LBExcluir"
        Me.LBExcluir.Size = New System.Drawing.Size(60, 30)
        Me.LBExcluir.TabIndex = 8
        Me.LBExcluir.Text = "Excluir"
        Me.LBExcluir.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBExcluir.Margin = New System.Windows.Forms.Padding(0)
        Me.LBExcluir.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBAbrir
        '
        Me.LBAbrir.Location = New System.Drawing.Point(0, 0)
        Me.LBAbrir.Name = "LBAbrir"
        Me.LBAbrir.Size = New System.Drawing.Size(60, 30)
        Me.LBAbrir.TabIndex = 9
        Me.LBAbrir.Text = "Abrir"
        Me.LBAbrir.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBAbrir.Margin = New System.Windows.Forms.Padding(0)
        Me.LBAbrir.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BarraEstado
        '
        Me.BarraEstado.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SLTotalPedidos, Me.SLNovosPedidos})
        Me.BarraEstado.Location = New System.Drawing.Point(0, 578)
        Me.BarraEstado.Name = "BarraEstado"
        Me.BarraEstado.Size = New System.Drawing.Size(1000, 22)
        Me.BarraEstado.TabIndex = 2
        Me.BarraEstado.SizingGrip = False
        '
        'SLTotalPedidos
        '
        Me.SLTotalPedidos.AutoSize = False
        Me.SLTotalPedidos.Name = "SLTotalPedidos"
        Me.SLTotalPedidos.Size = New System.Drawing.Size(150, 17)
        Me.SLTotalPedidos.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SLNovosPedidos
        '
        Me.SLNovosPedidos.AutoSize = False
        Me.SLNovosPedidos.Name = "SLNovosPedidos"
        Me.SLNovosPedidos.Size = New System.Drawing.Size(300, 17)
        Me.SLNovosPedidos.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CMVerFuncao
        '
        Me.CMVerFuncao.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMVerFuncaoCod, Me.CMVerFuncaoDsc, Me.CMVerFuncaoCodDsc})
        Me.CMVerFuncao.Name = "CMVerFuncao"
        Me.CMVerFuncao.Size = New System.Drawing.Size(180, 22)
        Me.CMVerFuncao.Text = "Função"
        '
        'CMVerFuncaoCod
        '
        Me.CMVerFuncaoCod.Name = "CMVerFuncaoCod"
        Me.CMVerFuncaoCod.Size = New System.Drawing.Size(180, 22)
        Me.CMVerFuncaoCod.Text = "Código"
        '
        'CMVerFuncaoDsc
        '
        Me.CMVerFuncaoDsc.Name = "CMVerFuncaoDsc"
        Me.CMVerFuncaoDsc.Size = New System.Drawing.Size(180, 22)
        Me.CMVerFuncaoDsc.Text = "Descrição"
        '
        'CMVerFuncaoCodDsc
        '
        Me.CMVerFuncaoCodDsc.Name = "CMVerFuncaoCodDsc"
        Me.CMVerFuncaoCodDsc.Size = New System.Drawing.Size(180, 22)
        Me.CMVerFuncaoCodDsc.Text = "Código - Descrição"
        '
        'CMPedidosMan
        '
        Me.CMPedidosMan.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMPedidosManTodos, Me.CMPedidosManComOrc, Me.CMPedidosManSemOrc, Me.CMPedidosManSep1, Me.CMPedidosManPendentes, Me.CMPedidosManOrcamentados, Me.CMPedidosManAprovados, Me.CMPedidosManRejeitados, Me.CMPedidosManAtendimento, Me.CMPedidosManAtendidos, Me.CMPedidosManConcluidos})
        Me.CMPedidosMan.Name = "CMPedidosMan"
        Me.CMPedidosMan.Size = New System.Drawing.Size(181, 246)
        '
        'CMPedidosManTodos
        '
        Me.CMPedidosManTodos.Name = "CMPedidosManTodos"
        Me.CMPedidosManTodos.Size = New System.Drawing.Size(180, 22)
        Me.CMPedidosManTodos.Text = "Todos"
        '
        'CMPedidosManComOrc
        '
        Me.CMPedidosManComOrc.Name = "CMPedidosManComOrc"
        Me.CMPedidosManComOrc.Size = New System.Drawing.Size(180, 22)
        Me.CMPedidosManComOrc.Text = "Com Orçamento"
        '
        'CMPedidosManSemOrc
        '
        Me.CMPedidosManSemOrc.Name = "CMPedidosManSemOrc"
        Me.CMPedidosManSemOrc.Size = New System.Drawing.Size(180, 22)
        Me.CMPedidosManSemOrc.Text = "Sem Orçamento"
        '
        'CMPedidosManSep1
        '
        Me.CMPedidosManSep1.Name = "CMPedidosManSep1"
        Me.CMPedidosManSep1.Size = New System.Drawing.Size(177, 6)
        '
        'CMPedidosManPendentes
        '
        Me.CMPedidosManPendentes.Name = "CMPedidosManPendentes"
        Me.CMPedidosManPendentes.Size = New System.Drawing.Size(180, 22)
        Me.CMPedidosManPendentes.Text = "Pendentes"
        '
        'CMPedidosManOrcamentados
        '
        Me.CMPedidosManOrcamentados.Name = "CMPedidosManOrcamentados"
        Me.CMPedidosManOrcamentados.Size = New System.Drawing.Size(180, 22)
        Me.CMPedidosManOrcamentados.Text = "Orçamentados"
        '
        'CMPedidosManAprovados
        '
        Me.CMPedidosManAprovados.Name = "CMPedidosManAprovados"
        Me.CMPedidosManAprovados.Size = New System.Drawing.Size(180, 22)
        Me.CMPedidosManAprovados.Text = "Aprovados"
        '
        'CMPedidosManRejeitados
        '
        Me.CMPedidosManRejeitados.Name = "CMPedidosManRejeitados"
        Me.CMPedidosManRejeitados.Size = New System.Drawing.Size(180, 22)
        Me.CMPedidosManRejeitados.Text = "Rejeitados"
        '
        'CMPedidosManAtendimento
        '
        Me.CMPedidosManAtendimento.Name = "CMPedidosManAtendimento"
        Me.CMPedidosManAtendimento.Size = New System.Drawing.Size(180, 22)
        Me.CMPedidosManAtendimento.Text = "Em Atendimento"
        '
        'CMPedidosManAtendidos
        '
        Me.CMPedidosManAtendidos.Name = "CMPedidosManAtendidos"
        Me.CMPedidosManAtendidos.Size = New System.Drawing.Size(180, 22)
        Me.CMPedidosManAtendidos.Text = "Atendidos"
        '
        'CMPedidosManConcluidos
        '
        Me.CMPedidosManConcluidos.Name = "CMPedidosManConcluidos"
        Me.CMPedidosManConcluidos.Size = New System.Drawing.Size(180, 22)
        Me.CMPedidosManConcluidos.Text = "Concluídos"
        '
        'CMVer
        '
        Me.CMVer.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMVerLegenda, Me.CMVerSep1, Me.CMVerFuncionario, Me.CMVerObjecto, Me.CMVerObjectoCriticidade, Me.CMVerEntidade, Me.CMVerFuncao, Me.CMVerInterventor, Me.CMVerGrauUrgencia, Me.CMVerEstadoPedido, Me.CMVerDataConclusao, Me.CMVerIndisponibilidade, Me.CMVerSep2, Me.CMVerOT, Me.CMVerOTResponsavel, Me.CMVerOTData})
        Me.CMVer.Name = "CMVer"
        Me.CMVer.Size = New System.Drawing.Size(181, 356)
        '
        'CMVerLegenda
        '
        Me.CMVerLegenda.Name = "CMVerLegenda"
        Me.CMVerLegenda.Size = New System.Drawing.Size(180, 22)
        Me.CMVerLegenda.Text = "Legenda"
        '
        'CMVerSep1
        '
        Me.CMVerSep1.Name = "CMVerSep1"
        Me.CMVerSep1.Size = New System.Drawing.Size(177, 6)
        '
        'CMVerFuncionario
        '
        Me.CMVerFuncionario.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMVerFuncionarioCod, Me.CMVerFuncionarioNome, Me.CMVerFuncionarioCodNome})
        Me.CMVerFuncionario.Name = "CMVerFuncionario"
        Me.CMVerFuncionario.Size = New System.Drawing.Size(180, 22)
        Me.CMVerFuncionario.Text = "Funcionário"
        '
        'CMVerFuncionarioCod
        '
        Me.CMVerFuncionarioCod.Name = "CMVerFuncionarioCod"
        Me.CMVerFuncionarioCod.Size = New System.Drawing.Size(180, 22)
        Me.CMVerFuncionarioCod.Text = "Código"
        '
        'CMVerFuncionarioNome
        '
        Me.CMVerFuncionarioNome.Name = "CMVerFuncionarioNome"
        Me.CMVerFuncionarioNome.Size = New System.Drawing.Size(180, 22)
        Me.CMVerFuncionarioNome.Text = "Nome"
        '
        'CMVerFuncionarioCodNome
        '
        Me.CMVerFuncionarioCodNome.Name = "CMVerFuncionarioCodNome"
        Me.CMVerFuncionarioCodNome.Size = New System.Drawing.Size(180, 22)
        Me.CMVerFuncionarioCodNome.Text = "Código - Nome"
        '
        'CMVerObjecto
        '
        Me.CMVerObjecto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMVerObjectoCod, Me.CMVerObjectoDsc, Me.CMVerObjectoCodDsc})
        Me.CMVerObjecto.Name = "CMVerObjecto"
        Me.CMVerObjecto.Size = New System.Drawing.Size(180, 22)
        Me.CMVerObjecto.Text = "Objecto"
        '
        'CMVerObjectoCod
        '
        Me.CMVerObjectoCod.Name = "CMVerObjectoCod"
        Me.CMVerObjectoCod.Size = New System.Drawing.Size(180, 22)
        Me.CMVerObjectoCod.Text = "Código"
        '
        'CMVerObjectoDsc
        '
        Me.CMVerObjectoDsc.Name = "CMVerObjectoDsc"
        Me.CMVerObjectoDsc.Size = New System.Drawing.Size(180, 22)
        Me.CMVerObjectoDsc.Text = "Descrição"
        '
        'CMVerObjectoCodDsc
        '
        Me.CMVerObjectoCodDsc.Name = "CMVerObjectoCodDsc"
        Me.CMVerObjectoCodDsc.Size = New System.Drawing.Size(180, 22)
        Me.CMVerObjectoCodDsc.Text = "Código - Descrição"
        '
        'CMVerObjectoCriticidade
        '
        Me.CMVerObjectoCriticidade.Name = "CMVerObjectoCriticidade"
        Me.CMVerObjectoCriticidade.Size = New System.Drawing.Size(180, 22)
        Me.CMVerObjectoCriticidade.Text = "Criticidade"
        '
        'CMVerEntidade
        '
        Me.CMVerEntidade.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMVerEntidadeCod, Me.CMVerEntidadeDsc, Me.CMVerEntidadeCodDsc})
        Me.CMVerEntidade.Name = "CMVerEntidade"
        Me.CMVerEntidade.Size = New System.Drawing.Size(180, 22)
        Me.CMVerEntidade.Text = "Entidade"
        '
        'CMVerEntidadeCod
        '
        Me.CMVerEntidadeCod.Name = "CMVerEntidadeCod"
        Me.CMVerEntidadeCod.Size = New System.Drawing.Size(180, 22)
        Me.CMVerEntidadeCod.Text = "Código"
        '
        'CMVerEntidadeDsc
        '
        Me.CMVerEntidadeDsc.Name = "CMVerEntidadeDsc"
        Me.CMVerEntidadeDsc.Size = New System.Drawing.Size(180, 22)
        Me.CMVerEntidadeDsc.Text = "Descrição"
        '
        'CMVerEntidadeCodDsc
        '
        Me.CMVerEntidadeCodDsc.Name = "CMVerEntidadeCodDsc"
        Me.CMVerEntidadeCodDsc.Size = New System.Drawing.Size(180, 22)
        Me.CMVerEntidadeCodDsc.Text = "Código - Descrição"
        '
        'CMVerInterventor
        '
        Me.CMVerInterventor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMVerInterventorCod, Me.CMVerInterventorDsc, Me.CMVerInterventorCodDsc})
        Me.CMVerInterventor.Name = "CMVerInterventor"
        Me.CMVerInterventor.Size = New System.Drawing.Size(180, 22)
        Me.CMVerInterventor.Text = "Interventor"
        '
        'CMVerInterventorCod
        '
        Me.CMVerInterventorCod.Name = "CMVerInterventorCod"
        Me.CMVerInterventorCod.Size = New System.Drawing.Size(180, 22)
        Me.CMVerInterventorCod.Text = "Código"
        '
        'CMVerInterventorDsc
        '
        Me.CMVerInterventorDsc.Name = "CMVerInterventorDsc"
        Me.CMVerInterventorDsc.Size = New System.Drawing.Size(180, 22)
        Me.CMVerInterventorDsc.Text = "Descrição"
        '
        'CMVerInterventorCodDsc
        '
        Me.CMVerInterventorCodDsc.Name = "CMVerInterventorCodDsc"
        Me.CMVerInterventorCodDsc.Size = New System.Drawing.Size(180, 22)
        Me.CMVerInterventorCodDsc.Text = "Código - Descrição"
        '
        'CMVerGrauUrgencia
        '
        Me.CMVerGrauUrgencia.Name = "CMVerGrauUrgencia"
        Me.CMVerGrauUrgencia.Size = New System.Drawing.Size(180, 22)
        Me.CMVerGrauUrgencia.Text = "Grau de Urgência"
        '
        'CMVerEstadoPedido
        '
        Me.CMVerEstadoPedido.Name = "CMVerEstadoPedido"
        Me.CMVerEstadoPedido.Size = New System.Drawing.Size(180, 22)
        Me.CMVerEstadoPedido.Text = "Estado"
        '
        'CMVerDataConclusao
        '
        Me.CMVerDataConclusao.Name = "CMVerDataConclusao"
        Me.CMVerDataConclusao.Size = New System.Drawing.Size(180, 22)
        Me.CMVerDataConclusao.Text = "Data da Conclusão"
        '
        'CMVerIndisponibilidade
        '
        Me.CMVerIndisponibilidade.Name = "CMVerIndisponibilidade"
        Me.CMVerIndisponibilidade.Size = New System.Drawing.Size(180, 22)
        Me.CMVerIndisponibilidade.Text = "Indisponibilidade"
        '
        'CMVerSep2
        '
        Me.CMVerSep2.Name = "CMVerSep2"
        Me.CMVerSep2.Size = New System.Drawing.Size(177, 6)
        '
        'CMVerOT
        '
        Me.CMVerOT.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMVerOTCod, Me.CMVerOTDsc, Me.CMVerOTCodDsc})
        Me.CMVerOT.Name = "CMVerOT"
        Me.CMVerOT.Size = New System.Drawing.Size(180, 22)
        Me.CMVerOT.Text = "Ordem de Trabalho"
        '
        'CMVerOTCod
        '
        Me.CMVerOTCod.Name = "CMVerOTCod"
        Me.CMVerOTCod.Size = New System.Drawing.Size(180, 22)
        Me.CMVerOTCod.Text = "Código"
        '
        'CMVerOTDsc
        '
        Me.CMVerOTDsc.Name = "CMVerOTDsc"
        Me.CMVerOTDsc.Size = New System.Drawing.Size(180, 22)
        Me.CMVerOTDsc.Text = "Descrição"
        '
        'CMVerOTCodDsc
        '
        Me.CMVerOTCodDsc.Name = "CMVerOTCodDsc"
        Me.CMVerOTCodDsc.Size = New System.Drawing.Size(180, 22)
        Me.CMVerOTCodDsc.Text = "Código - Descrição"
        '
        'CMVerOTResponsavel
        '
        Me.CMVerOTResponsavel.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMVerOTResponsavelCod, Me.CMVerOTResponsavelDsc, Me.CMVerOTResponsavelCodDsc})
        Me.CMVerOTResponsavel.Name = "CMVerOTResponsavel"
        Me.CMVerOTResponsavel.Size = New System.Drawing.Size(180, 22)
        Me.CMVerOTResponsavel.Text = "Responsável OT"
        '
        'CMVerOTResponsavelCod
        '
        Me.CMVerOTResponsavelCod.Name = "CMVerOTResponsavelCod"
        Me.CMVerOTResponsavelCod.Size = New System.Drawing.Size(180, 22)
        Me.CMVerOTResponsavelCod.Text = "Código"
        '
        'CMVerOTResponsavelDsc
        '
        Me.CMVerOTResponsavelDsc.Name = "CMVerOTResponsavelDsc"
        Me.CMVerOTResponsavelDsc.Size = New System.Drawing.Size(180, 22)
        Me.CMVerOTResponsavelDsc.Text = "Descrição"
        '
        'CMVerOTResponsavelCodDsc
        '
        Me.CMVerOTResponsavelCodDsc.Name = "CMVerOTResponsavelCodDsc"
        Me.CMVerOTResponsavelCodDsc.Size = New System.Drawing.Size(180, 22)
        Me.CMVerOTResponsavelCodDsc.Text = "Código - Descrição"
        '
        'CMVerOTData
        '
        Me.CMVerOTData.Name = "CMVerOTData"
        Me.CMVerOTData.Size = New System.Drawing.Size(180, 22)
        Me.CMVerOTData.Text = "Data Prevista"
        '
        'CMListagemVerFuniconario
        '
        Me.CMListagemVerFuniconario.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMListagemVerFuniconarioCod, Me.CMListagemVerFuniconarioNome, Me.CMListagemVerFuniconarioCodNome})
        Me.CMListagemVerFuniconario.Name = "CMListagemVerFuniconario"
        Me.CMListagemVerFuniconario.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerFuniconario.Text = "Funcionário"
        '
        'CMListagemVerFuniconarioCod
        '
        Me.CMListagemVerFuniconarioCod.Name = "CMListagemVerFuniconarioCod"
        Me.CMListagemVerFuniconarioCod.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerFuniconarioCod.Text = "Código"
        '
        'CMListagemVerFuniconarioNome
        '
        Me.CMListagemVerFuniconarioNome.Name = "CMListagemVerFuniconarioNome"
        Me.CMListagemVerFuniconarioNome.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerFuniconarioNome.Text = "Nome"
        '
        'CMListagemVerFuniconarioCodNome
        '
        Me.CMListagemVerFuniconarioCodNome.Name = "CMListagemVerFuniconarioCodNome"
        Me.CMListagemVerFuniconarioCodNome.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerFuniconarioCodNome.Text = "Código - Nome"
        '
        'CMListagemVerObjecto
        '
        Me.CMListagemVerObjecto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMListagemVerObjectoCod, Me.CMListagemVerObjectoDsc, Me.CMListagemVerObjectoCodDsc})
        Me.CMListagemVerObjecto.Name = "CMListagemVerObjecto"
        Me.CMListagemVerObjecto.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerObjecto.Text = "Objecto"
        '
        'CMListagemVerObjectoCod
        '
        Me.CMListagemVerObjectoCod.Name = "CMListagemVerObjectoCod"
        Me.CMListagemVerObjectoCod.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerObjectoCod.Text = "Código"
        '
        'CMListagemVerObjectoDsc
        '
        Me.CMListagemVerObjectoDsc.Name = "CMListagemVerObjectoDsc"
        Me.CMListagemVerObjectoDsc.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerObjectoDsc.Text = "Descrição"
        '
        'CMListagemVerObjectoCodDsc
        '
        Me.CMListagemVerObjectoCodDsc.Name = "CMListagemVerObjectoCodDsc"
        Me.CMListagemVerObjectoCodDsc.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerObjectoCodDsc.Text = "Código - Descrição"
        '
        'CMListagemVerEntidade
        '
        Me.CMListagemVerEntidade.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMListagemVerEntidadeCod, Me.CMListagemVerEntidadeDsc, Me.CMListagemVerEntidadeCodDsc})
        Me.CMListagemVerEntidade.Name = "CMListagemVerEntidade"
        Me.CMListagemVerEntidade.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerEntidade.Text = "Entidade"
        '
        'CMListagemVerEntidadeCod
        '
        Me.CMListagemVerEntidadeCod.Name = "CMListagemVerEntidadeCod"
        Me.CMListagemVerEntidadeCod.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerEntidadeCod.Text = "Código"
        '
        'CMListagemVerEntidadeDsc
        '
        Me.CMListagemVerEntidadeDsc.Name = "CMListagemVerEntidadeDsc"
        Me.CMListagemVerEntidadeDsc.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerEntidadeDsc.Text = "Descrição"
        '
        'CMListagemVerEntidadeCodDsc
        '
        Me.CMListagemVerEntidadeCodDsc.Name = "CMListagemVerEntidadeCodDsc"
        Me.CMListagemVerEntidadeCodDsc.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerEntidadeCodDsc.Text = "Código - Descrição"
        '
        'CMListagemVerInterventor
        '
        Me.CMListagemVerInterventor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMListagemVerInterventorCod, Me.CMListagemVerInterventorDsc, Me.CMListagemVerInterventorCodDsc})
        Me.CMListagemVerInterventor.Name = "CMListagemVerInterventor"
        Me.CMListagemVerInterventor.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerInterventor.Text = "Interventor"
        '
        'CMListagemVerInterventorCod
        '
        Me.CMListagemVerInterventorCod.Name = "CMListagemVerInterventorCod"
        Me.CMListagemVerInterventorCod.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerInterventorCod.Text = "Código"
        '
        'CMListagemVerInterventorDsc
        '
        Me.CMListagemVerInterventorDsc.Name = "CMListagemVerInterventorDsc"
        Me.CMListagemVerInterventorDsc.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerInterventorDsc.Text = "Descrição"
        '
        'CMListagemVerInterventorCodDsc
        '
        Me.CMListagemVerInterventorCodDsc.Name = "CMListagemVerInterventorCodDsc"
        Me.CMListagemVerInterventorCodDsc.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerInterventorCodDsc.Text = "Código - Descrição"
        '
        'CMListagemVerOT
        '
        Me.CMListagemVerOT.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMListagemVerOTCod, Me.CMListagemVerOTDsc, Me.CMListagemVerOTCodDsc})
        Me.CMListagemVerOT.Name = "CMListagemVerOT"
        Me.CMListagemVerOT.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerOT.Text = "Ordem de Trabalho"
        '
        'CMListagemVerOTCod
        '
        Me.CMListagemVerOTCod.Name = "CMListagemVerOTCod"
        Me.CMListagemVerOTCod.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerOTCod.Text = "Código"
        '
        'CMListagemVerOTDsc
        '
        Me.CMListagemVerOTDsc.Name = "CMListagemVerOTDsc"
        Me.CMListagemVerOTDsc.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerOTDsc.Text = "Descrição"
        '
        'CMListagemVerOTCodDsc
        '
        Me.CMListagemVerOTCodDsc.Name = "CMListagemVerOTCodDsc"
        Me.CMListagemVerOTCodDsc.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerOTCodDsc.Text = "Código - Descrição"
        '
        'CMListagemVerOTResponsavel
        '
        Me.CMListagemVerOTResponsavel.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMListagemVerOTResponsavelCod, Me.CMListagemVerOTResponsavelDsc, Me.CMListagemVerOTResponsavelCodDsc})
        Me.CMListagemVerOTResponsavel.Name = "CMListagemVerOTResponsavel"
        Me.CMListagemVerOTResponsavel.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerOTResponsavel.Text = "Responsável OT"
        '
        'CMListagemVerOTResponsavelCod
        '
        Me.CMListagemVerOTResponsavelCod.Name = "CMListagemVerOTResponsavelCod"
        Me.CMListagemVerOTResponsavelCod.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerOTResponsavelCod.Text = "Código"
        '
        'CMListagemVerOTResponsavelDsc
        '
        Me.CMListagemVerOTResponsavelDsc.Name = "CMListagemVerOTResponsavelDsc"
        Me.CMListagemVerOTResponsavelDsc.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerOTResponsavelDsc.Text = "Descrição"
        '
        'CMListagemVerOTResponsavelCodDsc
        '
        Me.CMListagemVerOTResponsavelCodDsc.Name = "CMListagemVerOTResponsavelCodDsc"
        Me.CMListagemVerOTResponsavelCodDsc.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerOTResponsavelCodDsc.Text = "Código - Descrição"
        '
        'CMAgrupar
        '
        Me.CMAgrupar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMAgruparPedido, Me.CMAgruparFuncionario, Me.CMAgruparDataPedido, Me.CMAgruparObjecto, Me.CMAgruparObjectoCriticidade, Me.CMAgruparEntidade, Me.CMAgruparFuncao, Me.CMAgruparInterventor, Me.CMAgruparGrauUrgencia, Me.CMAgruparEstado, Me.CMAgruparOT, Me.CMAgruparOTResponsavel, Me.CMAgruparSep1, Me.CMAgruparNenhum})
        Me.CMAgrupar.Name = "CMAgrupar"
        Me.CMAgrupar.Size = New System.Drawing.Size(181, 312)
        '
        'CMAgruparPedido
        '
        Me.CMAgruparPedido.Name = "CMAgruparPedido"
        Me.CMAgruparPedido.Size = New System.Drawing.Size(180, 22)
        Me.CMAgruparPedido.Text = "N.º Pedido"
        '
        'CMAgruparFuncionario
        '
        Me.CMAgruparFuncionario.Name = "CMAgruparFuncionario"
        Me.CMAgruparFuncionario.Size = New System.Drawing.Size(180, 22)
        Me.CMAgruparFuncionario.Text = "Funcionário"
        '
        'CMAgruparDataPedido
        '
        Me.CMAgruparDataPedido.Name = "CMAgruparDataPedido"
        Me.CMAgruparDataPedido.Size = New System.Drawing.Size(180, 22)
        Me.CMAgruparDataPedido.Text = "Data do Pedido"
        '
        'CMAgruparObjecto
        '
        Me.CMAgruparObjecto.Name = "CMAgruparObjecto"
        Me.CMAgruparObjecto.Size = New System.Drawing.Size(180, 22)
        Me.CMAgruparObjecto.Text = "Objecto"
        '
        'CMAgruparObjectoCriticidade
        '
        Me.CMAgruparObjectoCriticidade.Name = "CMAgruparObjectoCriticidade"
        Me.CMAgruparObjectoCriticidade.Size = New System.Drawing.Size(180, 22)
        Me.CMAgruparObjectoCriticidade.Text = "Criticidade"
        '
        'CMAgruparEntidade
        '
        Me.CMAgruparEntidade.Name = "CMAgruparEntidade"
        Me.CMAgruparEntidade.Size = New System.Drawing.Size(180, 22)
        Me.CMAgruparEntidade.Text = "Entidade"
        '
        'CMAgruparFuncao
        '
        Me.CMAgruparFuncao.Name = "CMAgruparFuncao"
        Me.CMAgruparFuncao.Size = New System.Drawing.Size(180, 22)
        Me.CMAgruparFuncao.Text = "Função"
        '
        'CMAgruparInterventor
        '
        Me.CMAgruparInterventor.Name = "CMAgruparInterventor"
        Me.CMAgruparInterventor.Size = New System.Drawing.Size(180, 22)
        Me.CMAgruparInterventor.Text = "Interventor"
        '
        'CMAgruparGrauUrgencia
        '
        Me.CMAgruparGrauUrgencia.Name = "CMAgruparGrauUrgencia"
        Me.CMAgruparGrauUrgencia.Size = New System.Drawing.Size(180, 22)
        Me.CMAgruparGrauUrgencia.Text = "Grau de Urgência"
        '
        'CMAgruparEstado
        '
        Me.CMAgruparEstado.Name = "CMAgruparEstado"
        Me.CMAgruparEstado.Size = New System.Drawing.Size(180, 22)
        Me.CMAgruparEstado.Text = "Estado"
        '
        'CMAgruparOT
        '
        Me.CMAgruparOT.Name = "CMAgruparOT"
        Me.CMAgruparOT.Size = New System.Drawing.Size(180, 22)
        Me.CMAgruparOT.Text = "Ordem de Trabalho"
        '
        'CMAgruparOTResponsavel
        '
        Me.CMAgruparOTResponsavel.Name = "CMAgruparOTResponsavel"
        Me.CMAgruparOTResponsavel.Size = New System.Drawing.Size(180, 22)
        Me.CMAgruparOTResponsavel.Text = "Responsável OT"
        '
        'CMAgruparSep1
        '
        Me.CMAgruparSep1.Name = "CMAgruparSep1"
        Me.CMAgruparSep1.Size = New System.Drawing.Size(177, 6)
        '
        'CMAgruparNenhum
        '
        Me.CMAgruparNenhum.Name = "CMAgruparNenhum"
        Me.CMAgruparNenhum.Size = New System.Drawing.Size(180, 22)
        Me.CMAgruparNenhum.Text = "Nenhum"
        '
        'CMListagemAgrupar
        '
        Me.CMListagemAgrupar.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMListagemAgruparPedido, Me.CMListagemAgruparFuncionario, Me.CMListagemAgruparDataPedido, Me.CMListagemAgruparObjecto, Me.CMListagemAgruparObjectoCriticidade, Me.CMListagemAgruparEntidade, Me.CMListagemAgruparFuncao, Me.CMListagemAgruparInterventor, Me.CMListagemAgruparGrauUrgencia, Me.CMListagemAgruparEstado, Me.CMListagemAgruparOT, Me.CMListagemAgruparOTResponsavel, Me.CMListagemAgruparSep1, Me.CMListagemAgruparNenhum})
        Me.CMListagemAgrupar.Name = "CMListagemAgrupar"
        Me.CMListagemAgrupar.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemAgrupar.Text = "Agrupar"
        '
        'CMListagemAgruparPedido
        '
        Me.CMListagemAgruparPedido.Name = "CMListagemAgruparPedido"
        Me.CMListagemAgruparPedido.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemAgruparPedido.Text = "N.º Pedido"
        '
        'CMListagemAgruparFuncionario
        '
        Me.CMListagemAgruparFuncionario.Name = "CMListagemAgruparFuncionario"
        Me.CMListagemAgruparFuncionario.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemAgruparFuncionario.Text = "Funcionário"
        '
        'CMListagemAgruparDataPedido
        '
        Me.CMListagemAgruparDataPedido.Name = "CMListagemAgruparDataPedido"
        Me.CMListagemAgruparDataPedido.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemAgruparDataPedido.Text = "Data do Pedido"
        '
        'CMListagemAgruparObjecto
        '
        Me.CMListagemAgruparObjecto.Name = "CMListagemAgruparObjecto"
        Me.CMListagemAgruparObjecto.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemAgruparObjecto.Text = "Objecto"
        '
        'CMListagemAgruparObjectoCriticidade
        '
        Me.CMListagemAgruparObjectoCriticidade.Name = "CMListagemAgruparObjectoCriticidade"
        Me.CMListagemAgruparObjectoCriticidade.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemAgruparObjectoCriticidade.Text = "Criticidade"
        '
        'CMListagemAgruparEntidade
        '
        Me.CMListagemAgruparEntidade.Name = "CMListagemAgruparEntidade"
        Me.CMListagemAgruparEntidade.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemAgruparEntidade.Text = "Entidade"
        '
        'CMListagemAgruparFuncao
        '
        Me.CMListagemAgruparFuncao.Name = "CMListagemAgruparFuncao"
        Me.CMListagemAgruparFuncao.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemAgruparFuncao.Text = "Função"
        '
        'CMListagemAgruparInterventor
        '
        Me.CMListagemAgruparInterventor.Name = "CMListagemAgruparInterventor"
        Me.CMListagemAgruparInterventor.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemAgruparInterventor.Text = "Interventor"
        '
        'CMListagemAgruparGrauUrgencia
        '
        Me.CMListagemAgruparGrauUrgencia.Name = "CMListagemAgruparGrauUrgencia"
        Me.CMListagemAgruparGrauUrgencia.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemAgruparGrauUrgencia.Text = "Grau de Urgência"
        '
        'CMListagemAgruparEstado
        '
        Me.CMListagemAgruparEstado.Name = "CMListagemAgruparEstado"
        Me.CMListagemAgruparEstado.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemAgruparEstado.Text = "Estado"
        '
        'CMListagemAgruparOT
        '
        Me.CMListagemAgruparOT.Name = "CMListagemAgruparOT"
        Me.CMListagemAgruparOT.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemAgruparOT.Text = "Ordem de Trabalho"
        '
        'CMListagemAgruparOTResponsavel
        '
        Me.CMListagemAgruparOTResponsavel.Name = "CMListagemAgruparOTResponsavel"
        Me.CMListagemAgruparOTResponsavel.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemAgruparOTResponsavel.Text = "Responsável OT"
        '
        'CMListagemAgruparSep1
        '
        Me.CMListagemAgruparSep1.Name = "CMListagemAgruparSep1"
        Me.CMListagemAgruparSep1.Size = New System.Drawing.Size(177, 6)
        '
        'CMListagemAgruparNenhum
        '
        Me.CMListagemAgruparNenhum.Name = "CMListagemAgruparNenhum"
        Me.CMListagemAgruparNenhum.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemAgruparNenhum.Text = "Nenhum"
        '
        'CMListagemVerFuncao
        '
        Me.CMListagemVerFuncao.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMListagemVerFuncaoCod, Me.CMListagemVerFuncaoDsc, Me.CMListagemVerFuncaoCodDsc})
        Me.CMListagemVerFuncao.Name = "CMListagemVerFuncao"
        Me.CMListagemVerFuncao.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerFuncao.Text = "Função"
        '
        'CMListagemVerFuncaoCod
        '
        Me.CMListagemVerFuncaoCod.Name = "CMListagemVerFuncaoCod"
        Me.CMListagemVerFuncaoCod.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerFuncaoCod.Text = "Código"
        '
        'CMListagemVerFuncaoDsc
        '
        Me.CMListagemVerFuncaoDsc.Name = "CMListagemVerFuncaoDsc"
        Me.CMListagemVerFuncaoDsc.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerFuncaoDsc.Text = "Descrição"
        '
        'CMListagemVerFuncaoCodDsc
        '
        Me.CMListagemVerFuncaoCodDsc.Name = "CMListagemVerFuncaoCodDsc"
        Me.CMListagemVerFuncaoCodDsc.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerFuncaoCodDsc.Text = "Código - Descrição"
        '
        'CMListagem
        '
        Me.CMListagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMListagemAbrir, Me.CMListagemExcluir, Me.CMListagemSep1, Me.CMListagemImprimir, Me.CMListagemSep2, Me.CMListagemPedidos, Me.CMListagemSep3, Me.CMListagemVer, Me.CMListagemSep4, Me.CMListagemAgrupar, Me.CMListagemSep5, Me.CMListagemConjunto, Me.CMListagemLimpar, Me.CMListagemSep7, Me.CMListagemLogPT, Me.ToolStripSeparator1})
        Me.CMListagem.Name = "CMListagem"
        Me.CMListagem.Size = New System.Drawing.Size(181, 356)
        '
        'CMListagemAbrir
        '
        Me.CMListagemAbrir.Name = "CMListagemAbrir"
        Me.CMListagemAbrir.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemAbrir.Text = "Abrir"
        '
        'CMListagemExcluir
        '
        Me.CMListagemExcluir.Name = "CMListagemExcluir"
        Me.CMListagemExcluir.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemExcluir.Text = "Excluir"
        '
        'CMListagemSep1
        '
        Me.CMListagemSep1.Name = "CMListagemSep1"
        Me.CMListagemSep1.Size = New System.Drawing.Size(177, 6)
        '
        'CMListagemImprimir
        '
        Me.CMListagemImprimir.Name = "CMListagemImprimir"
        Me.CMListagemImprimir.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemImprimir.Text = "Imprimir"
        '
        'CMListagemSep2
        '
        Me.CMListagemSep2.Name = "CMListagemSep2"
        Me.CMListagemSep2.Size = New System.Drawing.Size(177, 6)
        '
        'CMListagemPedidos
        '
        Me.CMListagemPedidos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMListagemPedidosTodos, Me.CMListagemPedidosComOrc, Me.CMListagemPedidosSemOrc, Me.CMListagemPedidosSep1, Me.CMListagemPedidosPendentes, Me.CMListagemPedidosOrcamentados, Me.CMListagemPedidosAprovados, Me.CMListagemPedidosRejeitados, Me.CMListagemPedidosAtendimento, Me.CMListagemPedidosAtendidos, Me.CMListagemPedidosConcluidos})
        Me.CMListagemPedidos.Name = "CMListagemPedidos"
        Me.CMListagemPedidos.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemPedidos.Text = "Pedidos"
        '
        'CMListagemPedidosTodos
        '
        Me.CMListagemPedidosTodos.Name = "CMListagemPedidosTodos"
        Me.CMListagemPedidosTodos.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemPedidosTodos.Text = "Todos"
        '
        'CMListagemPedidosComOrc
        '
        Me.CMListagemPedidosComOrc.Name = "CMListagemPedidosComOrc"
        Me.CMListagemPedidosComOrc.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemPedidosComOrc.Text = "Com Orçamento"
        '
        'CMListagemPedidosSemOrc
        '
        Me.CMListagemPedidosSemOrc.Name = "CMListagemPedidosSemOrc"
        Me.CMListagemPedidosSemOrc.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemPedidosSemOrc.Text = "Sem Orçamento"
        '
        'CMListagemPedidosSep1
        '
        Me.CMListagemPedidosSep1.Name = "CMListagemPedidosSep1"
        Me.CMListagemPedidosSep1.Size = New System.Drawing.Size(177, 6)
        '
        'CMListagemPedidosPendentes
        '
        Me.CMListagemPedidosPendentes.Name = "CMListagemPedidosPendentes"
        Me.CMListagemPedidosPendentes.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemPedidosPendentes.Text = "Pendentes"
        '
        'CMListagemPedidosOrcamentados
        '
        Me.CMListagemPedidosOrcamentados.Name = "CMListagemPedidosOrcamentados"
        Me.CMListagemPedidosOrcamentados.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemPedidosOrcamentados.Text = "Orçamentados"
        '
        'CMListagemPedidosAprovados
        '
        Me.CMListagemPedidosAprovados.Name = "CMListagemPedidosAprovados"
        Me.CMListagemPedidosAprovados.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemPedidosAprovados.Text = "Aprovados"
        '
        'CMListagemPedidosRejeitados
        '
        Me.CMListagemPedidosRejeitados.Name = "CMListagemPedidosRejeitados"
        Me.CMListagemPedidosRejeitados.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemPedidosRejeitados.Text = "Rejeitados"
        '
        'CMListagemPedidosAtendimento
        '
        Me.CMListagemPedidosAtendimento.Name = "CMListagemPedidosAtendimento"
        Me.CMListagemPedidosAtendimento.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemPedidosAtendimento.Text = "Em Atendimento"
        '
        'CMListagemPedidosAtendidos
        '
        Me.CMListagemPedidosAtendidos.Name = "CMListagemPedidosAtendidos"
        Me.CMListagemPedidosAtendidos.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemPedidosAtendidos.Text = "Atendidos"
        '
        'CMListagemPedidosConcluidos
        '
        Me.CMListagemPedidosConcluidos.Name = "CMListagemPedidosConcluidos"
        Me.CMListagemPedidosConcluidos.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemPedidosConcluidos.Text = "Concluídos"
        '
        'CMListagemSep3
        '
        Me.CMListagemSep3.Name = "CMListagemSep3"
        Me.CMListagemSep3.Size = New System.Drawing.Size(177, 6)
        '
        'CMListagemVer
        '
        Me.CMListagemVer.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMListagemVerLegenda, Me.CMListagemVerSep1, Me.CMListagemVerFuniconario, Me.CMListagemVerObjecto, Me.CMListagemVerObjectoCriticidade, Me.CMListagemVerEntidade, Me.CMListagemVerFuncao, Me.CMListagemVerInterventor, Me.CMListagemVerGrauUrgencia, Me.CMListagemVerEstadoPedido, Me.CMListagemVerDataConclusao, Me.CMListagemVerIndisponibilidade, Me.CMListagemVerSep2, Me.CMListagemVerOT, Me.CMListagemVerOTResponsavel, Me.CMListagemVerOTData})
        Me.CMListagemVer.Name = "CMListagemVer"
        Me.CMListagemVer.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVer.Text = "Ver"
        '
        'CMListagemVerLegenda
        '
        Me.CMListagemVerLegenda.Name = "CMListagemVerLegenda"
        Me.CMListagemVerLegenda.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerLegenda.Text = "Legenda"
        '
        'CMListagemVerSep1
        '
        Me.CMListagemVerSep1.Name = "CMListagemVerSep1"
        Me.CMListagemVerSep1.Size = New System.Drawing.Size(177, 6)
        '
        'CMListagemVerObjectoCriticidade
        '
        Me.CMListagemVerObjectoCriticidade.Name = "CMListagemVerObjectoCriticidade"
        Me.CMListagemVerObjectoCriticidade.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerObjectoCriticidade.Text = "Criticidade"
        '
        'CMListagemVerGrauUrgencia
        '
        Me.CMListagemVerGrauUrgencia.Name = "CMListagemVerGrauUrgencia"
        Me.CMListagemVerGrauUrgencia.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerGrauUrgencia.Text = "Grau de Urgência"
        '
        'CMListagemVerEstadoPedido
        '
        Me.CMListagemVerEstadoPedido.Name = "CMListagemVerEstadoPedido"
        Me.CMListagemVerEstadoPedido.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerEstadoPedido.Text = "Estado"
        '
        'CMListagemVerDataConclusao
        '
        Me.CMListagemVerDataConclusao.Name = "CMListagemVerDataConclusao"
        Me.CMListagemVerDataConclusao.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerDataConclusao.Text = "Data da Conclusão"
        '
        'CMListagemVerIndisponibilidade
        '
        Me.CMListagemVerIndisponibilidade.Name = "CMListagemVerIndisponibilidade"
        Me.CMListagemVerIndisponibilidade.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerIndisponibilidade.Text = "Indisponibilidade"
        '
        'CMListagemVerSep2
        '
        Me.CMListagemVerSep2.Name = "CMListagemVerSep2"
        Me.CMListagemVerSep2.Size = New System.Drawing.Size(177, 6)
        '
        'CMListagemVerOTData
        '
        Me.CMListagemVerOTData.Name = "CMListagemVerOTData"
        Me.CMListagemVerOTData.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemVerOTData.Text = "Data Prevista"
        '
        'CMListagemSep4
        '
        Me.CMListagemSep4.Name = "CMListagemSep4"
        Me.CMListagemSep4.Size = New System.Drawing.Size(177, 6)
        '
        'CMListagemSep5
        '
        Me.CMListagemSep5.Name = "CMListagemSep5"
        Me.CMListagemSep5.Size = New System.Drawing.Size(177, 6)
        '
        'CMListagemConjunto
        '
        Me.CMListagemConjunto.Name = "CMListagemConjunto"
        Me.CMListagemConjunto.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemConjunto.Text = "Conjunto"
        '
        'CMListagemLimpar
        '
        Me.CMListagemLimpar.Name = "CMListagemLimpar"
        Me.CMListagemLimpar.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemLimpar.Text = "Limpar Filtro"
        '
        'CMListagemSep7
        '
        Me.CMListagemSep7.Name = "CMListagemSep7"
        Me.CMListagemSep7.Size = New System.Drawing.Size(177, 6)
        '
        'CMListagemLogPT
        '
        Me.CMListagemLogPT.Name = "CMListagemLogPT"
        Me.CMListagemLogPT.Size = New System.Drawing.Size(180, 22)
        Me.CMListagemLogPT.Text = "Histórico dos Pedidos"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(177, 6)
        '
        'ToolTip
        '
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'TPedidosMan
        '
        Me.TPedidosMan.Interval = 1000
        '
        'PedNotifier
        '
        Me.PedNotifier.ContentFont = New System.Drawing.Font("Tahoma", 8.0!)
        Me.PedNotifier.ContentText = Nothing
        Me.PedNotifier.Image = Nothing
        Me.PedNotifier.OptionsMenu = Nothing
        Me.PedNotifier.Size = New System.Drawing.Size(400, 100)
        Me.PedNotifier.TitleFont = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.PedNotifier.TitleText = Nothing
        '
        'BWPedidosMan
        '
        Me.BWPedidosMan.WorkerSupportsCancellation = True
        '
        'PedidosMan
        '
        Me.Controls.Add(Me.SCPedidosMan)
        Me.Controls.Add(Me.TBLPedidosMan)
        Me.Controls.Add(Me.BarraEstado)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.DoubleBuffered = True
        Me.Name = "PedidosMan"
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1000, 600)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(860, 505)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pedidos de Manutenção"
        Me.CMListagem.ResumeLayout(False)
        Me.CMAgrupar.ResumeLayout(False)
        Me.CMVer.ResumeLayout(False)
        Me.CMPedidosMan.ResumeLayout(False)
        Me.BarraEstado.ResumeLayout(False)
        Me.PnlProcurar.ResumeLayout(False)
        Me.PnlProcurar.PerformLayout()
        Me.TBLPedidosMan.ResumeLayout(False)
        CType(Me.PBOrcamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBAprovadoDentroPrazo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBAprovadoTerminarPrazo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBAprovadoForaPrazo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBEmAtendimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBPendente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBRejeitado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBAtendido, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBConcluido, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBLegenda.ResumeLayout(False)
        Me.GBLegenda.PerformLayout()
        CType(Me.LVPedidos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCPedidosMan.Panel1.ResumeLayout(False)
        Me.SCPedidosMan.Panel2.ResumeLayout(False)
        CType(Me.SCPedidosMan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCPedidosMan.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
