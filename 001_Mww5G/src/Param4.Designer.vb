Partial Class Param4
    Inherits System.Windows.Forms.Form

    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents StatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents SC1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TVParam As WindowsControl.TreeViewMS
    Friend WithEvents Sep11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VaiPara As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ProcurarPor As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents Procurar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Limpar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents CMArvore As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ExpandirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMListagem As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents VaiParaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents LVParam As WindowsControl.ListViewMWW
    Friend WithEvents CarregaDadosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep1TVMenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Sep9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Sep1MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents Sep8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EstadoOT As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents Sep7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EstadoOTProgramada As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoOTEmCurso As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoOTTerminada As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoOTMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoOTProgramadaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoOTEmCursoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoOTTerminadaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep7MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ListaPrincipal As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ListaPrincipalMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep3MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Conjunto As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConjuntoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep8MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StockArmazemMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep5MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StockArmazem As System.Windows.Forms.ToolStripButton

    'NOTA: o procedimento seguinte é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.SC1 = New System.Windows.Forms.SplitContainer()
        Me.TB1 = New System.Windows.Forms.TableLayoutPanel()
        Me.LBTVParam = New System.Windows.Forms.Label()
        Me.LBTVView = New System.Windows.Forms.Label()
        Me.TVParam = New WindowsControl.TreeViewMS()
        Me.SC2 = New System.Windows.Forms.SplitContainer()
        Me.LVParam = New WindowsControl.ListViewMWW()
        Me.LVSubstitutos = New WindowsControl.ListViewMWW()
        Me.Objecto = New System.Windows.Forms.Button()
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.StatusBar = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Incluir = New System.Windows.Forms.ToolStripButton()
        Me.Abrir = New System.Windows.Forms.ToolStripButton()
        Me.Excluir = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.EstadoOT = New System.Windows.Forms.ToolStripSplitButton()
        Me.EstadoOTProgramada = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoOTEmCurso = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoOTExecutada = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoOTAprovada = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoOTTerminada = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoOTNaoRealizada = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.EstadoEnc = New System.Windows.Forms.ToolStripSplitButton()
        Me.EstadoEncPreparacao = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoEncPreparada = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoEncEmitida = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoEncRecPar = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoEncRecTot = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.StockArmazem = New System.Windows.Forms.ToolStripButton()
        Me.Fornecedores = New System.Windows.Forms.ToolStripButton()
        Me.Estatisticas = New System.Windows.Forms.ToolStripButton()
        Me.Sep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.Disponibilidade = New System.Windows.Forms.ToolStripButton()
        Me.Sep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ListaPrincipal = New System.Windows.Forms.ToolStripButton()
        Me.Sep6 = New System.Windows.Forms.ToolStripSeparator()
        Me.Artigos = New System.Windows.Forms.ToolStripSplitButton()
        Me.ArtigosTodos = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArtigosObjecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArtigosOT = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ProcurarPor = New System.Windows.Forms.ToolStripTextBox()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.Sep8 = New System.Windows.Forms.ToolStripSeparator()
        Me.Conjunto = New System.Windows.Forms.ToolStripButton()
        Me.Sep9 = New System.Windows.Forms.ToolStripSeparator()
        Me.Limpar = New System.Windows.Forms.ToolStripButton()
        Me.Sep10 = New System.Windows.Forms.ToolStripSeparator()
        Me.VaiPara = New System.Windows.Forms.ToolStripButton()
        Me.Sep11 = New System.Windows.Forms.ToolStripSeparator()
        Me.EstadoEncMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoEncPreparacaoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoEncPreparadaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoEncEmitidaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoEncRecParMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoEncRecTotMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTVParam = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMTVParamNormaMateriais = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTVParamArtigosObjeto = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTVParque = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMTVParqueSistemas = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTVParqueCenCusto = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTVParqueClientes = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTVParqueLocalizacoes = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMArvore = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CarregaDadosMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1TVMenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ExpandirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep2TVMenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.VaiParaTVMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMListagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.EstadoOTMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoOTProgramadaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoOTEmCursoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoOTExecutadaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoOTAprovadaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoOTTerminadaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoOTNaoRealizadaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep2MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.Sep3MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.StockArmazemMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FornecedoresMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstatisticasMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep5MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.DisponibilidadeMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep6MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ListaPrincipalMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep7MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ConjuntoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep8MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.LimparMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep4MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.VaiParaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ImageList7 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.SC1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SC1.Panel1.SuspendLayout()
        Me.SC1.Panel2.SuspendLayout()
        Me.SC1.SuspendLayout()
        Me.TB1.SuspendLayout()
        CType(Me.SC2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SC2.Panel1.SuspendLayout()
        Me.SC2.Panel2.SuspendLayout()
        Me.SC2.SuspendLayout()
        Me.StatusBar.SuspendLayout()
        Me.BarraFerramentas.SuspendLayout()
        Me.CMTVParam.SuspendLayout()
        Me.CMTVParque.SuspendLayout()
        Me.CMArvore.SuspendLayout()
        Me.CMListagem.SuspendLayout()
        Me.SuspendLayout()
        '
        'SC1
        '
        Me.SC1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SC1.Location = New System.Drawing.Point(0, 66)
        Me.SC1.Name = "SC1"
        Me.SC1.Size = New System.Drawing.Size(900, 412)
        Me.SC1.TabIndex = 0
        Me.SC1.SplitterDistance = 260
        '
        'SC1.Panel1
        '
        Me.SC1.Panel1.Controls.Add(Me.TB1)
        Me.SC1.Panel1.Controls.Add(Me.TVParam)
        '
        'SC1.Panel2
        '
        Me.SC1.Panel2.Controls.Add(Me.SC2)
        '
        'TB1
        '
        Me.TB1.Controls.Add(Me.LBTVParam, 0, 0)
        Me.TB1.Controls.Add(Me.LBTVView, 1, 0)
        Me.TB1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TB1.ColumnCount = 2
        Me.TB1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TB1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TB1.Location = New System.Drawing.Point(5, 5)
        Me.TB1.Name = "TB1"
        Me.TB1.Size = New System.Drawing.Size(250, 35)
        Me.TB1.TabIndex = 0
        Me.TB1.RowCount = 1
        Me.TB1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        '
        'LBTVParam
        '
        Me.LBTVParam.Location = New System.Drawing.Point(3, 0)
        Me.LBTVParam.Name = "LBTVParam"
        Me.LBTVParam.Size = New System.Drawing.Size(214, 35)
        Me.LBTVParam.TabIndex = 0
        Me.LBTVParam.Text = ""
        Me.LBTVParam.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBTVParam.AutoEllipsis = True
        Me.LBTVParam.Font = New System.Drawing.Font("Segoe UI Semibold", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTVParam.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBTVView
        '
        Me.LBTVView.Location = New System.Drawing.Point(220, 0)
        Me.LBTVView.Name = "LBTVView"
        Me.LBTVView.Size = New System.Drawing.Size(30, 35)
        Me.LBTVView.TabIndex = 1
        Me.LBTVView.Text = "▼"
        Me.LBTVView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBTVView.Margin = New System.Windows.Forms.Padding(0)
        Me.LBTVView.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TVParam
        '
        Me.TVParam.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TVParam.Location = New System.Drawing.Point(5, 45)
        Me.TVParam.Name = "TVParam"
        Me.TVParam.Size = New System.Drawing.Size(250, 362)
        Me.TVParam.TabIndex = 1
        Me.TVParam.ContextMenuStrip = Me.CMArvore
        Me.TVParam.HideSelection = False
        Me.TVParam.ImageIndex = 0
        Me.TVParam.ImageList = Me.ImageList
        Me.TVParam.SelectedImageIndex = 0
        '
        'SC2
        '
        Me.SC2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SC2.Location = New System.Drawing.Point(0, 0)
        Me.SC2.Name = "SC2"
        Me.SC2.Size = New System.Drawing.Size(636, 412)
        Me.SC2.TabIndex = 0
        Me.SC2.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SC2.SplitterDistance = 260
        '
        'SC2.Panel1
        '
        Me.SC2.Panel1.Controls.Add(Me.LVParam)
        '
        'SC2.Panel2
        '
        Me.SC2.Panel2.Controls.Add(Me.LVSubstitutos)
        '
        'LVParam
        '
        Me.LVParam.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LVParam.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVParam.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVParam.FullRowSelect = True
        Me.LVParam.HideSelection = False
        Me.LVParam.MultiSelect = False
        Me.LVParam.Name = "LVParam"
        Me.LVParam.ShowItemToolTips = True
        Me.LVParam.TabIndex = 1
        Me.LVParam.UseCompatibleStateImageBehavior = False
        Me.LVParam.Location = New System.Drawing.Point(0, 0)
        Me.LVParam.Size = New System.Drawing.Size(636, 260)
        Me.LVParam.ContextMenuStrip = Me.CMListagem
        '
        'LVSubstitutos
        '
        Me.LVSubstitutos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVSubstitutos.Location = New System.Drawing.Point(0, 0)
        Me.LVSubstitutos.Name = "LVSubstitutos"
        Me.LVSubstitutos.Size = New System.Drawing.Size(636, 148)
        Me.LVSubstitutos.TabIndex = 0
        Me.LVSubstitutos.ContextMenuStrip = Me.CMListagem
        Me.LVSubstitutos.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LVSubstitutos.FullRowSelect = True
        Me.LVSubstitutos.HideSelection = False
        Me.LVSubstitutos.MultiSelect = False
        Me.LVSubstitutos.ShowItemToolTips = True
        Me.LVSubstitutos.UseCompatibleStateImageBehavior = False
        Me.LVSubstitutos.View = System.Windows.Forms.View.Details
        '
        'Objecto
        '
        Me.Objecto.Location = New System.Drawing.Point(12, 37)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(90, 23)
        Me.Objecto.TabIndex = 1
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'CodObjecto
        '
        Me.CodObjecto.Location = New System.Drawing.Point(108, 38)
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(300, 20)
        Me.CodObjecto.TabIndex = 2
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        '
        'StatusBar
        '
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel})
        Me.StatusBar.Location = New System.Drawing.Point(0, 478)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Size = New System.Drawing.Size(900, 22)
        Me.StatusBar.TabIndex = 3
        Me.StatusBar.SizingGrip = False
        '
        'StatusLabel
        '
        Me.StatusLabel.AutoSize = False
        Me.StatusLabel.BackColor = System.Drawing.SystemColors.Control
        Me.StatusLabel.ForeColor = System.Drawing.Color.DimGray
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(200, 17)
        Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Incluir, Me.Abrir, Me.Excluir, Me.Sep1, Me.EstadoOT, Me.Sep2, Me.EstadoEnc, Me.Sep3, Me.StockArmazem, Me.Fornecedores, Me.Estatisticas, Me.Sep4, Me.Disponibilidade, Me.Sep5, Me.ListaPrincipal, Me.Sep6, Me.Artigos, Me.Sep7, Me.ProcurarPor, Me.Procurar, Me.Sep8, Me.Conjunto, Me.Sep9, Me.Limpar, Me.Sep10, Me.VaiPara, Me.Sep11})
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(900, 31)
        Me.BarraFerramentas.TabIndex = 4
        '
        'Incluir
        '
        Me.Incluir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Incluir.Name = "Incluir"
        Me.Incluir.Size = New System.Drawing.Size(28, 28)
        Me.Incluir.Text = "Novo"
        '
        'Abrir
        '
        Me.Abrir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Abrir.Name = "Abrir"
        Me.Abrir.Size = New System.Drawing.Size(28, 28)
        Me.Abrir.Text = "Abrir"
        '
        'Excluir
        '
        Me.Excluir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Excluir.Name = "Excluir"
        Me.Excluir.Size = New System.Drawing.Size(28, 28)
        Me.Excluir.Text = "Excluir"
        '
        'Sep1
        '
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(6, 31)
        '
        'EstadoOT
        '
        Me.EstadoOT.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EstadoOTProgramada, Me.EstadoOTEmCurso, Me.EstadoOTExecutada, Me.EstadoOTAprovada, Me.EstadoOTTerminada, Me.EstadoOTNaoRealizada})
        Me.EstadoOT.Name = "EstadoOT"
        Me.EstadoOT.Size = New System.Drawing.Size(104, 28)
        Me.EstadoOT.Text = "Estado da OT"
        '
        'EstadoOTProgramada
        '
        Me.EstadoOTProgramada.Name = "EstadoOTProgramada"
        Me.EstadoOTProgramada.Size = New System.Drawing.Size(180, 22)
        Me.EstadoOTProgramada.Text = "Pendente"
        '
        'EstadoOTEmCurso
        '
        Me.EstadoOTEmCurso.Name = "EstadoOTEmCurso"
        Me.EstadoOTEmCurso.Size = New System.Drawing.Size(180, 22)
        Me.EstadoOTEmCurso.Text = "Em Execução"
        '
        'EstadoOTExecutada
        '
        Me.EstadoOTExecutada.Name = "EstadoOTExecutada"
        Me.EstadoOTExecutada.Size = New System.Drawing.Size(180, 22)
        Me.EstadoOTExecutada.Text = "Execução Rejeitada"
        '
        'EstadoOTAprovada
        '
        Me.EstadoOTAprovada.Name = "EstadoOTAprovada"
        Me.EstadoOTAprovada.Size = New System.Drawing.Size(180, 22)
        Me.EstadoOTAprovada.Text = "Execução Aprovada"
        '
        'EstadoOTTerminada
        '
        Me.EstadoOTTerminada.Name = "EstadoOTTerminada"
        Me.EstadoOTTerminada.Size = New System.Drawing.Size(180, 22)
        Me.EstadoOTTerminada.Text = "Terminada"
        '
        'EstadoOTNaoRealizada
        '
        Me.EstadoOTNaoRealizada.Name = "EstadoOTNaoRealizada"
        Me.EstadoOTNaoRealizada.Size = New System.Drawing.Size(180, 22)
        Me.EstadoOTNaoRealizada.Text = "Não Realizada"
        '
        'Sep2
        '
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(6, 31)
        '
        'EstadoEnc
        '
        Me.EstadoEnc.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EstadoEncPreparacao, Me.EstadoEncPreparada, Me.EstadoEncEmitida, Me.EstadoEncRecPar, Me.EstadoEncRecTot})
        Me.EstadoEnc.Name = "EstadoEnc"
        Me.EstadoEnc.Size = New System.Drawing.Size(153, 28)
        Me.EstadoEnc.Text = "Estado da Encomenda"
        '
        'EstadoEncPreparacao
        '
        Me.EstadoEncPreparacao.Name = "EstadoEncPreparacao"
        Me.EstadoEncPreparacao.Size = New System.Drawing.Size(180, 22)
        Me.EstadoEncPreparacao.Text = "Rascunho"
        '
        'EstadoEncPreparada
        '
        Me.EstadoEncPreparada.Name = "EstadoEncPreparada"
        Me.EstadoEncPreparada.Size = New System.Drawing.Size(180, 22)
        Me.EstadoEncPreparada.Text = "Em Preparação"
        '
        'EstadoEncEmitida
        '
        Me.EstadoEncEmitida.Name = "EstadoEncEmitida"
        Me.EstadoEncEmitida.Size = New System.Drawing.Size(180, 22)
        Me.EstadoEncEmitida.Text = "Emitida"
        '
        'EstadoEncRecPar
        '
        Me.EstadoEncRecPar.Name = "EstadoEncRecPar"
        Me.EstadoEncRecPar.Size = New System.Drawing.Size(180, 22)
        Me.EstadoEncRecPar.Text = "Recebida Parcialmente"
        '
        'EstadoEncRecTot
        '
        Me.EstadoEncRecTot.Name = "EstadoEncRecTot"
        Me.EstadoEncRecTot.Size = New System.Drawing.Size(180, 22)
        Me.EstadoEncRecTot.Text = "Recebida"
        '
        'Sep3
        '
        Me.Sep3.Name = "Sep3"
        Me.Sep3.Size = New System.Drawing.Size(6, 31)
        '
        'StockArmazem
        '
        Me.StockArmazem.Name = "StockArmazem"
        Me.StockArmazem.Size = New System.Drawing.Size(133, 28)
        Me.StockArmazem.Text = "Stocks nos Armazéns"
        '
        'Fornecedores
        '
        Me.Fornecedores.Name = "Fornecedores"
        Me.Fornecedores.Size = New System.Drawing.Size(84, 28)
        Me.Fornecedores.Text = "Fornecedores"
        '
        'Estatisticas
        '
        Me.Estatisticas.Name = "Estatisticas"
        Me.Estatisticas.Size = New System.Drawing.Size(84, 28)
        Me.Estatisticas.Text = "Estatísticas"
        '
        'Sep4
        '
        Me.Sep4.Name = "Sep4"
        Me.Sep4.Size = New System.Drawing.Size(6, 31)
        '
        'Disponibilidade
        '
        Me.Disponibilidade.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Disponibilidade.Name = "Disponibilidade"
        Me.Disponibilidade.Size = New System.Drawing.Size(28, 28)
        Me.Disponibilidade.Text = "Análise Disponibilidade"
        '
        'Sep5
        '
        Me.Sep5.Name = "Sep5"
        Me.Sep5.Size = New System.Drawing.Size(6, 31)
        '
        'ListaPrincipal
        '
        Me.ListaPrincipal.Name = "ListaPrincipal"
        Me.ListaPrincipal.Size = New System.Drawing.Size(35, 28)
        Me.ListaPrincipal.Text = "Lista"
        '
        'Sep6
        '
        Me.Sep6.Name = "Sep6"
        Me.Sep6.Size = New System.Drawing.Size(6, 31)
        '
        'Artigos
        '
        Me.Artigos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ArtigosTodos, Me.ArtigosObjecto, Me.ArtigosOT})
        Me.Artigos.Name = "Artigos"
        Me.Artigos.Size = New System.Drawing.Size(132, 28)
        Me.Artigos.Text = "Todos os Artigos"
        '
        'ArtigosTodos
        '
        Me.ArtigosTodos.Name = "ArtigosTodos"
        Me.ArtigosTodos.Size = New System.Drawing.Size(180, 22)
        Me.ArtigosTodos.Text = "Todos os Artigos"
        '
        'ArtigosObjecto
        '
        Me.ArtigosObjecto.Name = "ArtigosObjecto"
        Me.ArtigosObjecto.Size = New System.Drawing.Size(180, 22)
        Me.ArtigosObjecto.Text = "Artigos do Objecto"
        '
        'ArtigosOT
        '
        Me.ArtigosOT.Name = "ArtigosOT"
        Me.ArtigosOT.Size = New System.Drawing.Size(180, 22)
        Me.ArtigosOT.Text = "Artigos da OT"
        '
        'Sep7
        '
        Me.Sep7.Name = "Sep7"
        Me.Sep7.Size = New System.Drawing.Size(6, 31)
        '
        'ProcurarPor
        '
        Me.ProcurarPor.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ProcurarPor.Name = "ProcurarPor"
        Me.ProcurarPor.Size = New System.Drawing.Size(100, 31)
        '
        'Procurar
        '
        Me.Procurar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Procurar.Name = "Procurar"
        Me.Procurar.Size = New System.Drawing.Size(28, 28)
        Me.Procurar.Text = "Procurar"
        '
        'Sep8
        '
        Me.Sep8.Name = "Sep8"
        Me.Sep8.Size = New System.Drawing.Size(6, 31)
        '
        'Conjunto
        '
        Me.Conjunto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Conjunto.Name = "Conjunto"
        Me.Conjunto.Size = New System.Drawing.Size(85, 28)
        Me.Conjunto.Text = "Conjunto"
        '
        'Sep9
        '
        Me.Sep9.Name = "Sep9"
        Me.Sep9.Size = New System.Drawing.Size(6, 31)
        '
        'Limpar
        '
        Me.Limpar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Limpar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Limpar.Name = "Limpar"
        Me.Limpar.Size = New System.Drawing.Size(78, 28)
        Me.Limpar.Text = "Limpar Filtro"
        '
        'Sep10
        '
        Me.Sep10.Name = "Sep10"
        Me.Sep10.Size = New System.Drawing.Size(6, 31)
        '
        'VaiPara
        '
        Me.VaiPara.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.VaiPara.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.VaiPara.Name = "VaiPara"
        Me.VaiPara.Size = New System.Drawing.Size(76, 28)
        Me.VaiPara.Text = "Vai Para"
        '
        'Sep11
        '
        Me.Sep11.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Sep11.Name = "Sep11"
        Me.Sep11.Size = New System.Drawing.Size(6, 31)
        '
        'EstadoEncMenuItem
        '
        Me.EstadoEncMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EstadoEncPreparacaoMenuItem, Me.EstadoEncPreparadaMenuItem, Me.EstadoEncEmitidaMenuItem, Me.EstadoEncRecParMenuItem, Me.EstadoEncRecTotMenuItem})
        Me.EstadoEncMenuItem.Name = "EstadoEncMenuItem"
        Me.EstadoEncMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.EstadoEncMenuItem.Text = "Estado da Encomenda"
        '
        'EstadoEncPreparacaoMenuItem
        '
        Me.EstadoEncPreparacaoMenuItem.Name = "EstadoEncPreparacaoMenuItem"
        Me.EstadoEncPreparacaoMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.EstadoEncPreparacaoMenuItem.Text = "Rascunho"
        '
        'EstadoEncPreparadaMenuItem
        '
        Me.EstadoEncPreparadaMenuItem.Name = "EstadoEncPreparadaMenuItem"
        Me.EstadoEncPreparadaMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.EstadoEncPreparadaMenuItem.Text = "Em Preparação"
        '
        'EstadoEncEmitidaMenuItem
        '
        Me.EstadoEncEmitidaMenuItem.Name = "EstadoEncEmitidaMenuItem"
        Me.EstadoEncEmitidaMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.EstadoEncEmitidaMenuItem.Text = "Emitida"
        '
        'EstadoEncRecParMenuItem
        '
        Me.EstadoEncRecParMenuItem.Name = "EstadoEncRecParMenuItem"
        Me.EstadoEncRecParMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.EstadoEncRecParMenuItem.Text = "Recebida Parcialmente"
        '
        'EstadoEncRecTotMenuItem
        '
        Me.EstadoEncRecTotMenuItem.Name = "EstadoEncRecTotMenuItem"
        Me.EstadoEncRecTotMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.EstadoEncRecTotMenuItem.Text = "Recebida"
        '
        'CMTVParam
        '
        Me.CMTVParam.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTVParamNormaMateriais, Me.CMTVParamArtigosObjeto})
        Me.CMTVParam.Name = "CMTVParam"
        Me.CMTVParam.Size = New System.Drawing.Size(181, 48)
        '
        'CMTVParamNormaMateriais
        '
        Me.CMTVParamNormaMateriais.Name = "CMTVParamNormaMateriais"
        Me.CMTVParamNormaMateriais.Size = New System.Drawing.Size(180, 22)
        Me.CMTVParamNormaMateriais.Text = "Normas de Preparação de Materiais"
        '
        'CMTVParamArtigosObjeto
        '
        Me.CMTVParamArtigosObjeto.Name = "CMTVParamArtigosObjeto"
        Me.CMTVParamArtigosObjeto.Size = New System.Drawing.Size(180, 22)
        Me.CMTVParamArtigosObjeto.Text = "Artigos do Objecto"
        '
        'CMTVParque
        '
        Me.CMTVParque.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTVParqueSistemas, Me.CMTVParqueCenCusto, Me.CMTVParqueClientes, Me.CMTVParqueLocalizacoes})
        Me.CMTVParque.Name = "CMTVParque"
        Me.CMTVParque.Size = New System.Drawing.Size(181, 92)
        '
        'CMTVParqueSistemas
        '
        Me.CMTVParqueSistemas.Name = "CMTVParqueSistemas"
        Me.CMTVParqueSistemas.Size = New System.Drawing.Size(180, 22)
        Me.CMTVParqueSistemas.Text = "Sistemas"
        '
        'CMTVParqueCenCusto
        '
        Me.CMTVParqueCenCusto.Name = "CMTVParqueCenCusto"
        Me.CMTVParqueCenCusto.Size = New System.Drawing.Size(180, 22)
        Me.CMTVParqueCenCusto.Text = "Centros de Custo"
        '
        'CMTVParqueClientes
        '
        Me.CMTVParqueClientes.Name = "CMTVParqueClientes"
        Me.CMTVParqueClientes.Size = New System.Drawing.Size(180, 22)
        Me.CMTVParqueClientes.Text = "Clientes"
        '
        'CMTVParqueLocalizacoes
        '
        Me.CMTVParqueLocalizacoes.Name = "CMTVParqueLocalizacoes"
        Me.CMTVParqueLocalizacoes.Size = New System.Drawing.Size(180, 22)
        Me.CMTVParqueLocalizacoes.Text = "Localizações"
        '
        'CMArvore
        '
        Me.CMArvore.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CarregaDadosMenuItem, Me.Sep1TVMenuItem, Me.ExpandirMenuItem, Me.Sep2TVMenuItem, Me.VaiParaTVMenuItem})
        Me.CMArvore.Name = "CMArvore"
        Me.CMArvore.Size = New System.Drawing.Size(181, 114)
        '
        'CarregaDadosMenuItem
        '
        Me.CarregaDadosMenuItem.Name = "CarregaDadosMenuItem"
        Me.CarregaDadosMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.CarregaDadosMenuItem.Text = "Carregar Dados"
        '
        'Sep1TVMenuItem
        '
        Me.Sep1TVMenuItem.Name = "Sep1TVMenuItem"
        Me.Sep1TVMenuItem.Size = New System.Drawing.Size(177, 6)
        '
        'ExpandirMenuItem
        '
        Me.ExpandirMenuItem.Name = "ExpandirMenuItem"
        Me.ExpandirMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ExpandirMenuItem.Text = "Expandir Tudo"
        '
        'Sep2TVMenuItem
        '
        Me.Sep2TVMenuItem.Name = "Sep2TVMenuItem"
        Me.Sep2TVMenuItem.Size = New System.Drawing.Size(177, 6)
        '
        'VaiParaTVMenuItem
        '
        Me.VaiParaTVMenuItem.Name = "VaiParaTVMenuItem"
        Me.VaiParaTVMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.VaiParaTVMenuItem.Text = "Vai Para"
        '
        'CMListagem
        '
        Me.CMListagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMenuItem, Me.AbrirMenuItem, Me.ExcluirMenuItem, Me.Sep1MenuItem, Me.EstadoOTMenuItem, Me.Sep2MenuItem, Me.EstadoEncMenuItem, Me.Sep3MenuItem, Me.StockArmazemMenuItem, Me.FornecedoresMenuItem, Me.EstatisticasMenuItem, Me.Sep5MenuItem, Me.DisponibilidadeMenuItem, Me.Sep6MenuItem, Me.ListaPrincipalMenuItem, Me.Sep7MenuItem, Me.ConjuntoMenuItem, Me.Sep8MenuItem, Me.LimparMenuItem, Me.Sep4MenuItem, Me.VaiParaMenuItem})
        Me.CMListagem.Name = "CMListagem"
        Me.CMListagem.Size = New System.Drawing.Size(181, 466)
        '
        'IncluirMenuItem
        '
        Me.IncluirMenuItem.Name = "IncluirMenuItem"
        Me.IncluirMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.IncluirMenuItem.Text = "Novo"
        '
        'AbrirMenuItem
        '
        Me.AbrirMenuItem.Name = "AbrirMenuItem"
        Me.AbrirMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.AbrirMenuItem.Text = "Abrir"
        '
        'ExcluirMenuItem
        '
        Me.ExcluirMenuItem.Name = "ExcluirMenuItem"
        Me.ExcluirMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.ExcluirMenuItem.Text = "Excluir"
        '
        'Sep1MenuItem
        '
        Me.Sep1MenuItem.Name = "Sep1MenuItem"
        Me.Sep1MenuItem.Size = New System.Drawing.Size(194, 6)
        '
        'EstadoOTMenuItem
        '
        Me.EstadoOTMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EstadoOTProgramadaMenuItem, Me.EstadoOTEmCursoMenuItem, Me.EstadoOTExecutadaMenuItem, Me.EstadoOTAprovadaMenuItem, Me.EstadoOTTerminadaMenuItem, Me.EstadoOTNaoRealizadaMenuItem})
        Me.EstadoOTMenuItem.Name = "EstadoOTMenuItem"
        Me.EstadoOTMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.EstadoOTMenuItem.Text = "Estado da OT"
        '
        'EstadoOTProgramadaMenuItem
        '
        Me.EstadoOTProgramadaMenuItem.Name = "EstadoOTProgramadaMenuItem"
        Me.EstadoOTProgramadaMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.EstadoOTProgramadaMenuItem.Text = "Pendente"
        '
        'EstadoOTEmCursoMenuItem
        '
        Me.EstadoOTEmCursoMenuItem.Name = "EstadoOTEmCursoMenuItem"
        Me.EstadoOTEmCursoMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.EstadoOTEmCursoMenuItem.Text = "Em Execução"
        '
        'EstadoOTExecutadaMenuItem
        '
        Me.EstadoOTExecutadaMenuItem.Name = "EstadoOTExecutadaMenuItem"
        Me.EstadoOTExecutadaMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.EstadoOTExecutadaMenuItem.Text = "Execução Rejeitada"
        '
        'EstadoOTAprovadaMenuItem
        '
        Me.EstadoOTAprovadaMenuItem.Name = "EstadoOTAprovadaMenuItem"
        Me.EstadoOTAprovadaMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.EstadoOTAprovadaMenuItem.Text = "Execução Aprovada"
        '
        'EstadoOTTerminadaMenuItem
        '
        Me.EstadoOTTerminadaMenuItem.Name = "EstadoOTTerminadaMenuItem"
        Me.EstadoOTTerminadaMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.EstadoOTTerminadaMenuItem.Text = "Terminada"
        '
        'EstadoOTNaoRealizadaMenuItem
        '
        Me.EstadoOTNaoRealizadaMenuItem.Name = "EstadoOTNaoRealizadaMenuItem"
        Me.EstadoOTNaoRealizadaMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.EstadoOTNaoRealizadaMenuItem.Text = "Não Realizada"
        '
        'Sep2MenuItem
        '
        Me.Sep2MenuItem.Name = "Sep2MenuItem"
        Me.Sep2MenuItem.Size = New System.Drawing.Size(194, 6)
        '
        'Sep3MenuItem
        '
        Me.Sep3MenuItem.Name = "Sep3MenuItem"
        Me.Sep3MenuItem.Size = New System.Drawing.Size(194, 6)
        '
        'StockArmazemMenuItem
        '
        Me.StockArmazemMenuItem.Name = "StockArmazemMenuItem"
        Me.StockArmazemMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.StockArmazemMenuItem.Text = "Stocks nos Armazéns"
        '
        'FornecedoresMenuItem
        '
        Me.FornecedoresMenuItem.Name = "FornecedoresMenuItem"
        Me.FornecedoresMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.FornecedoresMenuItem.Text = "Fornecedores"
        '
        'EstatisticasMenuItem
        '
        Me.EstatisticasMenuItem.Name = "EstatisticasMenuItem"
        Me.EstatisticasMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.EstatisticasMenuItem.Text = "Estatísticas"
        '
        'Sep5MenuItem
        '
        Me.Sep5MenuItem.Name = "Sep5MenuItem"
        Me.Sep5MenuItem.Size = New System.Drawing.Size(194, 6)
        '
        'DisponibilidadeMenuItem
        '
        Me.DisponibilidadeMenuItem.Name = "DisponibilidadeMenuItem"
        Me.DisponibilidadeMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.DisponibilidadeMenuItem.Text = "Análise Disponibilidade"
        '
        'Sep6MenuItem
        '
        Me.Sep6MenuItem.Name = "Sep6MenuItem"
        Me.Sep6MenuItem.Size = New System.Drawing.Size(194, 6)
        '
        'ListaPrincipalMenuItem
        '
        Me.ListaPrincipalMenuItem.Name = "ListaPrincipalMenuItem"
        Me.ListaPrincipalMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ListaPrincipalMenuItem.Text = "Lista"
        '
        'Sep7MenuItem
        '
        Me.Sep7MenuItem.Name = "Sep7MenuItem"
        Me.Sep7MenuItem.Size = New System.Drawing.Size(194, 6)
        '
        'ConjuntoMenuItem
        '
        Me.ConjuntoMenuItem.Name = "ConjuntoMenuItem"
        Me.ConjuntoMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.ConjuntoMenuItem.Text = "Conjunto"
        '
        'Sep8MenuItem
        '
        Me.Sep8MenuItem.Name = "Sep8MenuItem"
        Me.Sep8MenuItem.Size = New System.Drawing.Size(194, 6)
        '
        'LimparMenuItem
        '
        Me.LimparMenuItem.Name = "LimparMenuItem"
        Me.LimparMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.LimparMenuItem.Text = "Limpar Filtro"
        '
        'Sep4MenuItem
        '
        Me.Sep4MenuItem.Name = "Sep4MenuItem"
        Me.Sep4MenuItem.Size = New System.Drawing.Size(194, 6)
        '
        'VaiParaMenuItem
        '
        Me.VaiParaMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.VaiParaMenuItem.Name = "VaiParaMenuItem"
        Me.VaiParaMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.VaiParaMenuItem.Text = "Vai Para"
        '
        'ToolTip
        '
        '
        'ImageList7
        '
        Me.ImageList7.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList7.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList7.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'Param4
        '
        Me.Controls.Add(Me.SC1)
        Me.Controls.Add(Me.Objecto)
        Me.Controls.Add(Me.CodObjecto)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ContextMenuStrip = Me.CMListagem
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "Param4"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ClientSize = New System.Drawing.Size(900, 500)
        Me.Text = "Parâmetros"
        Me.CMListagem.ResumeLayout(False)
        Me.CMArvore.ResumeLayout(False)
        Me.CMTVParque.ResumeLayout(False)
        Me.CMTVParam.ResumeLayout(False)
        Me.BarraFerramentas.ResumeLayout(False)
        Me.StatusBar.ResumeLayout(False)
        Me.SC2.Panel1.ResumeLayout(False)
        Me.SC2.Panel2.ResumeLayout(False)
        CType(Me.SC2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SC2.ResumeLayout(False)
        Me.TB1.ResumeLayout(False)
        Me.SC1.Panel1.ResumeLayout(False)
        Me.SC1.Panel2.ResumeLayout(False)
        CType(Me.SC1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SC1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
