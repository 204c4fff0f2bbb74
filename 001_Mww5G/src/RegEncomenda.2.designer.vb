Partial Class RegEncomenda
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegEncomenda))
        Me.EstadoEncomenda = New System.Windows.Forms.Label()
        Me.LB1 = New System.Windows.Forms.Label()
        Me.LBDscTipoEncomenda = New System.Windows.Forms.Label()
        Me.DscTipoEncomenda = New System.Windows.Forms.Label()
        Me.CodEstrutura = New System.Windows.Forms.TextBox()
        Me.LBEstrutura = New System.Windows.Forms.Label()
        Me.CodTipoEncomenda = New System.Windows.Forms.TextBox()
        Me.TipoEncomenda = New System.Windows.Forms.Button()
        Me.LBDscEncomenda = New System.Windows.Forms.Label()
        Me.DscEncomenda = New System.Windows.Forms.TextBox()
        Me.RectangleShape1 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.TBEncomenda = New System.Windows.Forms.TabControl()
        Me.TBIdentificacao = New System.Windows.Forms.TabPage()
        Me.GBIdentificacao = New System.Windows.Forms.GroupBox()
        Me.TBCodEnc02 = New System.Windows.Forms.TextBox()
        Me.TBCodEnc01 = New System.Windows.Forms.TextBox()
        Me.LBCodEnc02 = New System.Windows.Forms.Label()
        Me.LBCodEnc01 = New System.Windows.Forms.Label()
        Me.CBCodEnc02 = New System.Windows.Forms.ComboBox()
        Me.CBCodEnc01 = New System.Windows.Forms.ComboBox()
        Me.CodMoeda = New System.Windows.Forms.TextBox()
        Me.Moeda = New System.Windows.Forms.Button()
        Me.LBObservacoes = New System.Windows.Forms.Label()
        Me.Observacoes = New System.Windows.Forms.TextBox()
        Me.FornecedorLimpar = New System.Windows.Forms.Label()
        Me.CBFornecedor = New System.Windows.Forms.ComboBox()
        Me.LBCondEspeciais = New System.Windows.Forms.Label()
        Me.CondEspeciais = New System.Windows.Forms.TextBox()
        Me.CodCondPagamento = New System.Windows.Forms.TextBox()
        Me.CondPagamento = New System.Windows.Forms.Button()
        Me.CodLocalEntrega = New System.Windows.Forms.TextBox()
        Me.LocalEntrega = New System.Windows.Forms.Button()
        Me.LBRefFornecedor = New System.Windows.Forms.Label()
        Me.LBDataEncNcs = New System.Windows.Forms.Label()
        Me.LBPrioridade = New System.Windows.Forms.Label()
        Me.LBDataEnc = New System.Windows.Forms.Label()
        Me.RefFornecedor = New System.Windows.Forms.TextBox()
        Me.DataEncNcs = New WindowsControl.DateControl()
        Me.DataEnc = New WindowsControl.DateControl()
        Me.CBPrioridade = New System.Windows.Forms.ComboBox()
        Me.Fornecedor = New System.Windows.Forms.Button()
        Me.CodResponsavel = New System.Windows.Forms.TextBox()
        Me.Responsavel = New System.Windows.Forms.Button()
        Me.TBArtigos = New System.Windows.Forms.TabPage()
        Me.GBArtigos = New System.Windows.Forms.GroupBox()
        Me.SCArtigos = New System.Windows.Forms.SplitContainer()
        Me.LBEncArtigo = New System.Windows.Forms.Label()
        Me.LVArtigosEnc = New WindowsControl.ListViewMWW()
        Me.CMListView = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.RemessaFinalMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep2MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.SubstituirArtigoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep3MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ImprimirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep4MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.SelFornecedorMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.LBRecArtigo = New System.Windows.Forms.Label()
        Me.LVArtigosRec = New WindowsControl.ListViewMWW()
        Me.ExcluirArtigo = New System.Windows.Forms.Button()
        Me.IncluirArtigo = New System.Windows.Forms.Button()
        Me.AbrirArtigo = New System.Windows.Forms.Button()
        Me.LBConsultaArt = New System.Windows.Forms.Label()
        Me.CBConsultaArt = New System.Windows.Forms.ComboBox()
        Me.LBSubTotEncArtigo = New System.Windows.Forms.Label()
        Me.SubTotEncArtigo = New System.Windows.Forms.Label()
        Me.LBSubTotRecArtigo = New System.Windows.Forms.Label()
        Me.SubTotRecArtigo = New System.Windows.Forms.Label()
        Me.TBOutros = New System.Windows.Forms.TabPage()
        Me.GBOutros = New System.Windows.Forms.GroupBox()
        Me.SubTotRecOutros = New System.Windows.Forms.Label()
        Me.LBSubTotRecOutros = New System.Windows.Forms.Label()
        Me.SCOutros = New System.Windows.Forms.SplitContainer()
        Me.LBEncOutros = New System.Windows.Forms.Label()
        Me.LVOutrosEnc = New WindowsControl.ListViewMWW()
        Me.LVOutrosRec = New WindowsControl.ListViewMWW()
        Me.LBRecOutros = New System.Windows.Forms.Label()
        Me.SubTotEncOutros = New System.Windows.Forms.Label()
        Me.LBSubTotEncOutros = New System.Windows.Forms.Label()
        Me.ExcluirOutros = New System.Windows.Forms.Button()
        Me.IncluirOutros = New System.Windows.Forms.Button()
        Me.AbrirOutros = New System.Windows.Forms.Button()
        Me.LBConsultaOutros = New System.Windows.Forms.Label()
        Me.CBConsultasOutros = New System.Windows.Forms.ComboBox()
        Me.TBCustos = New System.Windows.Forms.TabPage()
        Me.GBCustos = New System.Windows.Forms.GroupBox()
        Me.TotCustos = New System.Windows.Forms.Label()
        Me.LBTotCustos = New System.Windows.Forms.Label()
        Me.TotOutros = New System.Windows.Forms.Label()
        Me.LBTotOutros = New System.Windows.Forms.Label()
        Me.TotArtigos = New System.Windows.Forms.Label()
        Me.LBTotArtigos = New System.Windows.Forms.Label()
        Me.Total = New System.Windows.Forms.Label()
        Me.LBTotal = New System.Windows.Forms.Label()
        Me.ExcluirCusto = New System.Windows.Forms.Button()
        Me.IncluirCusto = New System.Windows.Forms.Button()
        Me.AbrirCusto = New System.Windows.Forms.Button()
        Me.LBCustos = New System.Windows.Forms.Label()
        Me.LVCustos = New WindowsControl.ListViewMWW()
        Me.TBConsultas = New System.Windows.Forms.TabPage()
        Me.GBConsultas = New System.Windows.Forms.GroupBox()
        Me.SelFornecedor = New System.Windows.Forms.Button()
        Me.ImprimirConsulta = New System.Windows.Forms.Button()
        Me.ExcluirConsulta = New System.Windows.Forms.Button()
        Me.IncluirConsulta = New System.Windows.Forms.Button()
        Me.LVConsultas = New WindowsControl.ListViewMWW()
        Me.TBPedidos = New System.Windows.Forms.TabPage()
        Me.GBPedidos = New System.Windows.Forms.GroupBox()
        Me.ExcluirPedido = New System.Windows.Forms.Button()
        Me.AbrirPedido = New System.Windows.Forms.Button()
        Me.IncluirPedido = New System.Windows.Forms.Button()
        Me.LVPedidos = New WindowsControl.ListViewMWW()
        Me.TBDocumentos = New System.Windows.Forms.TabPage()
        Me.GBDocumentos = New System.Windows.Forms.GroupBox()
        Me.ExcluirDocumento = New System.Windows.Forms.Button()
        Me.AbrirDocumento = New System.Windows.Forms.Button()
        Me.IncluirDocumento = New System.Windows.Forms.Button()
        Me.LVDocumentos = New WindowsControl.ListViewMWW()
        Me.TBNotasAdc = New System.Windows.Forms.TabPage()
        Me.GBNotasAdc = New System.Windows.Forms.GroupBox()
        Me.NotaAdcVer = New System.Windows.Forms.Button()
        Me.NotaAdcBaixo = New System.Windows.Forms.Button()
        Me.NotaAdcCima = New System.Windows.Forms.Button()
        Me.ExcluirNotaAdc = New System.Windows.Forms.Button()
        Me.IncluirNotaAdc = New System.Windows.Forms.Button()
        Me.SCNotasAdc = New System.Windows.Forms.SplitContainer()
        Me.LVNotasAdc = New WindowsControl.ListViewMWW()
        Me.CMNotasAdc = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirNotaAdcMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirNotaAdcMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMNotaAdcSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.VerNotaAdcMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMNotaAdcSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.NotaAdcCimaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NotaAdcBaixoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DscNotaAdc = New System.Windows.Forms.TextBox()
        Me.Registo = New System.Windows.Forms.Label()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Emitir = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Reverter = New System.Windows.Forms.Button()
        Me.MoedaEnc = New System.Windows.Forms.Label()
        Me.LBMoedaEnc = New System.Windows.Forms.Label()
        Me.Anular = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.TBEncomenda.SuspendLayout()
        Me.TBIdentificacao.SuspendLayout()
        Me.GBIdentificacao.SuspendLayout()
        Me.TBArtigos.SuspendLayout()
        Me.GBArtigos.SuspendLayout()
        CType(Me.SCArtigos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCArtigos.Panel1.SuspendLayout()
        Me.SCArtigos.Panel2.SuspendLayout()
        Me.SCArtigos.SuspendLayout()
        Me.CMListView.SuspendLayout()
        Me.TBOutros.SuspendLayout()
        Me.GBOutros.SuspendLayout()
        CType(Me.SCOutros, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCOutros.Panel1.SuspendLayout()
        Me.SCOutros.Panel2.SuspendLayout()
        Me.SCOutros.SuspendLayout()
        Me.TBCustos.SuspendLayout()
        Me.GBCustos.SuspendLayout()
        Me.TBConsultas.SuspendLayout()
        Me.GBConsultas.SuspendLayout()
        Me.TBPedidos.SuspendLayout()
        Me.GBPedidos.SuspendLayout()
        Me.TBDocumentos.SuspendLayout()
        Me.GBDocumentos.SuspendLayout()
        Me.TBNotasAdc.SuspendLayout()
        Me.GBNotasAdc.SuspendLayout()
        CType(Me.SCNotasAdc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCNotasAdc.Panel1.SuspendLayout()
        Me.SCNotasAdc.Panel2.SuspendLayout()
        Me.SCNotasAdc.SuspendLayout()
        Me.CMNotasAdc.SuspendLayout()
        Me.SuspendLayout()
        '
        'EstadoEncomenda
        '
        Me.EstadoEncomenda.BackColor = System.Drawing.Color.AliceBlue
        Me.EstadoEncomenda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EstadoEncomenda.ForeColor = System.Drawing.Color.MidnightBlue
        Me.EstadoEncomenda.Location = New System.Drawing.Point(648, 30)
        Me.EstadoEncomenda.Name = "EstadoEncomenda"
        Me.EstadoEncomenda.Size = New System.Drawing.Size(216, 20)
        Me.EstadoEncomenda.TabIndex = 8
        Me.EstadoEncomenda.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LB1
        '
        Me.LB1.AutoSize = True
        Me.LB1.Location = New System.Drawing.Point(54, 36)
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(10, 13)
        Me.LB1.TabIndex = 3
        Me.LB1.Text = "-"
        '
        'LBDscTipoEncomenda
        '
        Me.LBDscTipoEncomenda.AutoSize = True
        Me.LBDscTipoEncomenda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscTipoEncomenda.ForeColor = System.Drawing.Color.Brown
        Me.LBDscTipoEncomenda.Location = New System.Drawing.Point(169, 16)
        Me.LBDscTipoEncomenda.Name = "LBDscTipoEncomenda"
        Me.LBDscTipoEncomenda.Size = New System.Drawing.Size(106, 13)
        Me.LBDscTipoEncomenda.TabIndex = 6
        Me.LBDscTipoEncomenda.Text = "Tipo Encomenda:"
        '
        'DscTipoEncomenda
        '
        Me.DscTipoEncomenda.BackColor = System.Drawing.SystemColors.Window
        Me.DscTipoEncomenda.Location = New System.Drawing.Point(172, 32)
        Me.DscTipoEncomenda.Name = "DscTipoEncomenda"
        Me.DscTipoEncomenda.Size = New System.Drawing.Size(440, 20)
        Me.DscTipoEncomenda.TabIndex = 7
        Me.DscTipoEncomenda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CodEstrutura
        '
        Me.CodEstrutura.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEstrutura.Location = New System.Drawing.Point(66, 32)
        Me.CodEstrutura.MaxLength = 6
        Me.CodEstrutura.Name = "CodEstrutura"
        Me.CodEstrutura.Size = New System.Drawing.Size(50, 20)
        Me.CodEstrutura.TabIndex = 4
        '
        'LBEstrutura
        '
        Me.LBEstrutura.AutoSize = True
        Me.LBEstrutura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBEstrutura.ForeColor = System.Drawing.Color.Brown
        Me.LBEstrutura.Location = New System.Drawing.Point(9, 16)
        Me.LBEstrutura.Name = "LBEstrutura"
        Me.LBEstrutura.Size = New System.Drawing.Size(62, 13)
        Me.LBEstrutura.TabIndex = 1
        Me.LBEstrutura.Text = "Estrutura:"
        '
        'CodTipoEncomenda
        '
        Me.CodTipoEncomenda.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoEncomenda.Location = New System.Drawing.Point(12, 32)
        Me.CodTipoEncomenda.MaxLength = 3
        Me.CodTipoEncomenda.Name = "CodTipoEncomenda"
        Me.CodTipoEncomenda.Size = New System.Drawing.Size(40, 20)
        Me.CodTipoEncomenda.TabIndex = 2
        '
        'TipoEncomenda
        '
        Me.TipoEncomenda.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.TipoEncomenda.Location = New System.Drawing.Point(122, 30)
        Me.TipoEncomenda.Name = "TipoEncomenda"
        Me.TipoEncomenda.Size = New System.Drawing.Size(30, 23)
        Me.TipoEncomenda.TabIndex = 5
        Me.TipoEncomenda.Text = "..."
        Me.TipoEncomenda.UseVisualStyleBackColor = True
        '
        'LBDscEncomenda
        '
        Me.LBDscEncomenda.AutoSize = True
        Me.LBDscEncomenda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscEncomenda.ForeColor = System.Drawing.Color.Brown
        Me.LBDscEncomenda.Location = New System.Drawing.Point(9, 56)
        Me.LBDscEncomenda.Name = "LBDscEncomenda"
        Me.LBDscEncomenda.Size = New System.Drawing.Size(68, 13)
        Me.LBDscEncomenda.TabIndex = 9
        Me.LBDscEncomenda.Text = "Descrição:"
        '
        'DscEncomenda
        '
        Me.DscEncomenda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DscEncomenda.ForeColor = System.Drawing.Color.MidnightBlue
        Me.DscEncomenda.Location = New System.Drawing.Point(12, 72)
        Me.DscEncomenda.MaxLength = 255
        Me.DscEncomenda.Name = "DscEncomenda"
        Me.DscEncomenda.Size = New System.Drawing.Size(774, 20)
        Me.DscEncomenda.TabIndex = 10
        '
        'RectangleShape1
        '
        Me.RectangleShape1.BackColor = System.Drawing.Color.AliceBlue
        Me.RectangleShape1.BackStyle = Microsoft.VisualBasic.PowerPacks.BackStyle.Opaque
        Me.RectangleShape1.BorderColor = System.Drawing.Color.LightSteelBlue
        Me.RectangleShape1.CornerRadius = 4
        Me.RectangleShape1.Location = New System.Drawing.Point(625, 25)
        Me.RectangleShape1.Name = "RectangleShape1"
        Me.RectangleShape1.Size = New System.Drawing.Size(240, 28)
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.RectangleShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(878, 602)
        Me.ShapeContainer1.TabIndex = 0
        Me.ShapeContainer1.TabStop = False
        '
        'TBEncomenda
        '
        Me.TBEncomenda.Controls.Add(Me.TBIdentificacao)
        Me.TBEncomenda.Controls.Add(Me.TBArtigos)
        Me.TBEncomenda.Controls.Add(Me.TBOutros)
        Me.TBEncomenda.Controls.Add(Me.TBCustos)
        Me.TBEncomenda.Controls.Add(Me.TBConsultas)
        Me.TBEncomenda.Controls.Add(Me.TBPedidos)
        Me.TBEncomenda.Controls.Add(Me.TBDocumentos)
        Me.TBEncomenda.Controls.Add(Me.TBNotasAdc)
        Me.TBEncomenda.Location = New System.Drawing.Point(13, 112)
        Me.TBEncomenda.Name = "TBEncomenda"
        Me.TBEncomenda.SelectedIndex = 0
        Me.TBEncomenda.Size = New System.Drawing.Size(854, 450)
        Me.TBEncomenda.TabIndex = 13
        '
        'TBIdentificacao
        '
        Me.TBIdentificacao.Controls.Add(Me.GBIdentificacao)
        Me.TBIdentificacao.Location = New System.Drawing.Point(4, 22)
        Me.TBIdentificacao.Name = "TBIdentificacao"
        Me.TBIdentificacao.Padding = New System.Windows.Forms.Padding(3)
        Me.TBIdentificacao.Size = New System.Drawing.Size(846, 424)
        Me.TBIdentificacao.TabIndex = 0
        Me.TBIdentificacao.Text = "Identificação"
        Me.TBIdentificacao.UseVisualStyleBackColor = True
        '
        'GBIdentificacao
        '
        Me.GBIdentificacao.Controls.Add(Me.TBCodEnc02)
        Me.GBIdentificacao.Controls.Add(Me.TBCodEnc01)
        Me.GBIdentificacao.Controls.Add(Me.LBCodEnc02)
        Me.GBIdentificacao.Controls.Add(Me.LBCodEnc01)
        Me.GBIdentificacao.Controls.Add(Me.CBCodEnc02)
        Me.GBIdentificacao.Controls.Add(Me.CBCodEnc01)
        Me.GBIdentificacao.Controls.Add(Me.CodMoeda)
        Me.GBIdentificacao.Controls.Add(Me.Moeda)
        Me.GBIdentificacao.Controls.Add(Me.LBObservacoes)
        Me.GBIdentificacao.Controls.Add(Me.Observacoes)
        Me.GBIdentificacao.Controls.Add(Me.FornecedorLimpar)
        Me.GBIdentificacao.Controls.Add(Me.CBFornecedor)
        Me.GBIdentificacao.Controls.Add(Me.LBCondEspeciais)
        Me.GBIdentificacao.Controls.Add(Me.CondEspeciais)
        Me.GBIdentificacao.Controls.Add(Me.CodCondPagamento)
        Me.GBIdentificacao.Controls.Add(Me.CondPagamento)
        Me.GBIdentificacao.Controls.Add(Me.CodLocalEntrega)
        Me.GBIdentificacao.Controls.Add(Me.LocalEntrega)
        Me.GBIdentificacao.Controls.Add(Me.LBRefFornecedor)
        Me.GBIdentificacao.Controls.Add(Me.LBDataEncNcs)
        Me.GBIdentificacao.Controls.Add(Me.LBPrioridade)
        Me.GBIdentificacao.Controls.Add(Me.LBDataEnc)
        Me.GBIdentificacao.Controls.Add(Me.RefFornecedor)
        Me.GBIdentificacao.Controls.Add(Me.DataEncNcs)
        Me.GBIdentificacao.Controls.Add(Me.DataEnc)
        Me.GBIdentificacao.Controls.Add(Me.CBPrioridade)
        Me.GBIdentificacao.Controls.Add(Me.Fornecedor)
        Me.GBIdentificacao.Controls.Add(Me.CodResponsavel)
        Me.GBIdentificacao.Controls.Add(Me.Responsavel)
        Me.GBIdentificacao.Location = New System.Drawing.Point(10, 10)
        Me.GBIdentificacao.Name = "GBIdentificacao"
        Me.GBIdentificacao.Size = New System.Drawing.Size(823, 400)
        Me.GBIdentificacao.TabIndex = 0
        Me.GBIdentificacao.TabStop = False
        '
        'TBCodEnc02
        '
        Me.TBCodEnc02.Location = New System.Drawing.Point(470, 192)
        Me.TBCodEnc02.MaxLength = 50
        Me.TBCodEnc02.Name = "TBCodEnc02"
        Me.TBCodEnc02.Size = New System.Drawing.Size(120, 20)
        Me.TBCodEnc02.TabIndex = 25
        '
        'TBCodEnc01
        '
        Me.TBCodEnc01.Location = New System.Drawing.Point(470, 152)
        Me.TBCodEnc01.MaxLength = 50
        Me.TBCodEnc01.Name = "TBCodEnc01"
        Me.TBCodEnc01.Size = New System.Drawing.Size(120, 20)
        Me.TBCodEnc01.TabIndex = 22
        '
        'LBCodEnc02
        '
        Me.LBCodEnc02.AutoSize = True
        Me.LBCodEnc02.Location = New System.Drawing.Point(467, 176)
        Me.LBCodEnc02.Name = "LBCodEnc02"
        Me.LBCodEnc02.Size = New System.Drawing.Size(111, 13)
        Me.LBCodEnc02.TabIndex = 24
        Me.LBCodEnc02.Text = "Cod. Utilizador N.º 02:"
        '
        'LBCodEnc01
        '
        Me.LBCodEnc01.AutoSize = True
        Me.LBCodEnc01.Location = New System.Drawing.Point(467, 136)
        Me.LBCodEnc01.Name = "LBCodEnc01"
        Me.LBCodEnc01.Size = New System.Drawing.Size(111, 13)
        Me.LBCodEnc01.TabIndex = 21
        Me.LBCodEnc01.Text = "Cod. Utilizador N.º 01:"
        '
        'CBCodEnc02
        '
        Me.CBCodEnc02.FormattingEnabled = True
        Me.CBCodEnc02.Location = New System.Drawing.Point(627, 192)
        Me.CBCodEnc02.MaxLength = 50
        Me.CBCodEnc02.Name = "CBCodEnc02"
        Me.CBCodEnc02.Size = New System.Drawing.Size(120, 21)
        Me.CBCodEnc02.TabIndex = 26
        '
        'CBCodEnc01
        '
        Me.CBCodEnc01.FormattingEnabled = True
        Me.CBCodEnc01.Location = New System.Drawing.Point(627, 152)
        Me.CBCodEnc01.MaxLength = 50
        Me.CBCodEnc01.Name = "CBCodEnc01"
        Me.CBCodEnc01.Size = New System.Drawing.Size(120, 21)
        Me.CBCodEnc01.TabIndex = 23
        '
        'CodMoeda
        '
        Me.CodMoeda.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodMoeda.Location = New System.Drawing.Point(118, 192)
        Me.CodMoeda.MaxLength = 3
        Me.CodMoeda.Name = "CodMoeda"
        Me.CodMoeda.Size = New System.Drawing.Size(320, 20)
        Me.CodMoeda.TabIndex = 10
        '
        'Moeda
        '
        Me.Moeda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Moeda.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Moeda.Location = New System.Drawing.Point(12, 190)
        Me.Moeda.Name = "Moeda"
        Me.Moeda.Size = New System.Drawing.Size(100, 23)
        Me.Moeda.TabIndex = 9
        Me.Moeda.Text = "Moeda"
        Me.Moeda.UseVisualStyleBackColor = True
        '
        'LBObservacoes
        '
        Me.LBObservacoes.AutoSize = True
        Me.LBObservacoes.Location = New System.Drawing.Point(9, 224)
        Me.LBObservacoes.Name = "LBObservacoes"
        Me.LBObservacoes.Size = New System.Drawing.Size(73, 13)
        Me.LBObservacoes.TabIndex = 27
        Me.LBObservacoes.Text = "Observaçoes:"
        '
        'Observacoes
        '
        Me.Observacoes.AcceptsReturn = True
        Me.Observacoes.AcceptsTab = True
        Me.Observacoes.Location = New System.Drawing.Point(12, 240)
        Me.Observacoes.Multiline = True
        Me.Observacoes.Name = "Observacoes"
        Me.Observacoes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Observacoes.Size = New System.Drawing.Size(795, 140)
        Me.Observacoes.TabIndex = 28
        '
        'FornecedorLimpar
        '
        Me.FornecedorLimpar.AutoSize = True
        Me.FornecedorLimpar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FornecedorLimpar.Location = New System.Drawing.Point(424, 76)
        Me.FornecedorLimpar.Name = "FornecedorLimpar"
        Me.FornecedorLimpar.Size = New System.Drawing.Size(15, 13)
        Me.FornecedorLimpar.TabIndex = 4
        Me.FornecedorLimpar.Text = "X"
        '
        'CBFornecedor
        '
        Me.CBFornecedor.FormattingEnabled = True
        Me.CBFornecedor.Location = New System.Drawing.Point(118, 72)
        Me.CBFornecedor.MaxLength = 10
        Me.CBFornecedor.Name = "CBFornecedor"
        Me.CBFornecedor.Size = New System.Drawing.Size(300, 21)
        Me.CBFornecedor.Sorted = True
        Me.CBFornecedor.TabIndex = 3
        '
        'LBCondEspeciais
        '
        Me.LBCondEspeciais.AutoSize = True
        Me.LBCondEspeciais.Location = New System.Drawing.Point(467, 96)
        Me.LBCondEspeciais.Name = "LBCondEspeciais"
        Me.LBCondEspeciais.Size = New System.Drawing.Size(108, 13)
        Me.LBCondEspeciais.TabIndex = 19
        Me.LBCondEspeciais.Text = "Condições Especiais:"
        '
        'CondEspeciais
        '
        Me.CondEspeciais.Location = New System.Drawing.Point(470, 112)
        Me.CondEspeciais.MaxLength = 30
        Me.CondEspeciais.Name = "CondEspeciais"
        Me.CondEspeciais.Size = New System.Drawing.Size(337, 20)
        Me.CondEspeciais.TabIndex = 20
        '
        'CodCondPagamento
        '
        Me.CodCondPagamento.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCondPagamento.Location = New System.Drawing.Point(118, 152)
        Me.CodCondPagamento.MaxLength = 4
        Me.CodCondPagamento.Name = "CodCondPagamento"
        Me.CodCondPagamento.Size = New System.Drawing.Size(320, 20)
        Me.CodCondPagamento.TabIndex = 8
        '
        'CondPagamento
        '
        Me.CondPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CondPagamento.ForeColor = System.Drawing.Color.Brown
        Me.CondPagamento.Location = New System.Drawing.Point(12, 150)
        Me.CondPagamento.Name = "CondPagamento"
        Me.CondPagamento.Size = New System.Drawing.Size(100, 23)
        Me.CondPagamento.TabIndex = 7
        Me.CondPagamento.Text = "Cond. Pag."
        Me.CondPagamento.UseVisualStyleBackColor = True
        '
        'CodLocalEntrega
        '
        Me.CodLocalEntrega.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodLocalEntrega.Location = New System.Drawing.Point(118, 112)
        Me.CodLocalEntrega.MaxLength = 6
        Me.CodLocalEntrega.Name = "CodLocalEntrega"
        Me.CodLocalEntrega.Size = New System.Drawing.Size(320, 20)
        Me.CodLocalEntrega.TabIndex = 6
        '
        'LocalEntrega
        '
        Me.LocalEntrega.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LocalEntrega.ForeColor = System.Drawing.Color.Brown
        Me.LocalEntrega.Location = New System.Drawing.Point(12, 110)
        Me.LocalEntrega.Name = "LocalEntrega"
        Me.LocalEntrega.Size = New System.Drawing.Size(100, 23)
        Me.LocalEntrega.TabIndex = 5
        Me.LocalEntrega.Text = "Local Ent."
        Me.LocalEntrega.UseVisualStyleBackColor = True
        '
        'LBRefFornecedor
        '
        Me.LBRefFornecedor.AutoSize = True
        Me.LBRefFornecedor.Location = New System.Drawing.Point(564, 56)
        Me.LBRefFornecedor.Name = "LBRefFornecedor"
        Me.LBRefFornecedor.Size = New System.Drawing.Size(62, 13)
        Me.LBRefFornecedor.TabIndex = 17
        Me.LBRefFornecedor.Text = "Referência:"
        '
        'LBDataEncNcs
        '
        Me.LBDataEncNcs.AutoSize = True
        Me.LBDataEncNcs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataEncNcs.ForeColor = System.Drawing.Color.Brown
        Me.LBDataEncNcs.Location = New System.Drawing.Point(467, 56)
        Me.LBDataEncNcs.Name = "LBDataEncNcs"
        Me.LBDataEncNcs.Size = New System.Drawing.Size(69, 13)
        Me.LBDataEncNcs.TabIndex = 15
        Me.LBDataEncNcs.Text = "Data Nec.:"
        '
        'LBPrioridade
        '
        Me.LBPrioridade.AutoSize = True
        Me.LBPrioridade.Location = New System.Drawing.Point(564, 16)
        Me.LBPrioridade.Name = "LBPrioridade"
        Me.LBPrioridade.Size = New System.Drawing.Size(57, 13)
        Me.LBPrioridade.TabIndex = 13
        Me.LBPrioridade.Text = "Prioridade:"
        '
        'LBDataEnc
        '
        Me.LBDataEnc.AutoSize = True
        Me.LBDataEnc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataEnc.ForeColor = System.Drawing.Color.Brown
        Me.LBDataEnc.Location = New System.Drawing.Point(467, 16)
        Me.LBDataEnc.Name = "LBDataEnc"
        Me.LBDataEnc.Size = New System.Drawing.Size(38, 13)
        Me.LBDataEnc.TabIndex = 11
        Me.LBDataEnc.Text = "Data:"
        '
        'RefFornecedor
        '
        Me.RefFornecedor.Location = New System.Drawing.Point(567, 72)
        Me.RefFornecedor.MaxLength = 30
        Me.RefFornecedor.Name = "RefFornecedor"
        Me.RefFornecedor.Size = New System.Drawing.Size(240, 20)
        Me.RefFornecedor.TabIndex = 18
        '
        'DataEncNcs
        '
        Me.DataEncNcs.DateValue = ""
        Me.DataEncNcs.Location = New System.Drawing.Point(470, 72)
        Me.DataEncNcs.Name = "DataEncNcs"
        Me.DataEncNcs.ReadOnlyDate = False
        Me.DataEncNcs.Size = New System.Drawing.Size(85, 20)
        Me.DataEncNcs.TabIndex = 16
        '
        'DataEnc
        '
        Me.DataEnc.DateValue = ""
        Me.DataEnc.Location = New System.Drawing.Point(470, 32)
        Me.DataEnc.Name = "DataEnc"
        Me.DataEnc.ReadOnlyDate = False
        Me.DataEnc.Size = New System.Drawing.Size(85, 20)
        Me.DataEnc.TabIndex = 12
        '
        'CBPrioridade
        '
        Me.CBPrioridade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPrioridade.FormattingEnabled = True
        Me.CBPrioridade.Location = New System.Drawing.Point(567, 32)
        Me.CBPrioridade.Name = "CBPrioridade"
        Me.CBPrioridade.Size = New System.Drawing.Size(240, 21)
        Me.CBPrioridade.TabIndex = 14
        '
        'Fornecedor
        '
        Me.Fornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Fornecedor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Fornecedor.Location = New System.Drawing.Point(12, 70)
        Me.Fornecedor.Name = "Fornecedor"
        Me.Fornecedor.Size = New System.Drawing.Size(100, 23)
        Me.Fornecedor.TabIndex = 2
        Me.Fornecedor.Text = "Fornecedor"
        Me.Fornecedor.UseVisualStyleBackColor = True
        '
        'CodResponsavel
        '
        Me.CodResponsavel.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodResponsavel.Location = New System.Drawing.Point(118, 32)
        Me.CodResponsavel.MaxLength = 15
        Me.CodResponsavel.Name = "CodResponsavel"
        Me.CodResponsavel.Size = New System.Drawing.Size(320, 20)
        Me.CodResponsavel.TabIndex = 1
        '
        'Responsavel
        '
        Me.Responsavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Responsavel.ForeColor = System.Drawing.Color.Brown
        Me.Responsavel.Location = New System.Drawing.Point(12, 30)
        Me.Responsavel.Name = "Responsavel"
        Me.Responsavel.Size = New System.Drawing.Size(100, 23)
        Me.Responsavel.TabIndex = 0
        Me.Responsavel.Text = "Responsável"
        Me.Responsavel.UseVisualStyleBackColor = True
        '
        'TBArtigos
        '
        Me.TBArtigos.Controls.Add(Me.GBArtigos)
        Me.TBArtigos.Location = New System.Drawing.Point(4, 22)
        Me.TBArtigos.Name = "TBArtigos"
        Me.TBArtigos.Padding = New System.Windows.Forms.Padding(3)
        Me.TBArtigos.Size = New System.Drawing.Size(846, 424)
        Me.TBArtigos.TabIndex = 1
        Me.TBArtigos.Text = "Artigos"
        Me.TBArtigos.UseVisualStyleBackColor = True
        '
        'GBArtigos
        '
        Me.GBArtigos.Controls.Add(Me.SCArtigos)
        Me.GBArtigos.Controls.Add(Me.ExcluirArtigo)
        Me.GBArtigos.Controls.Add(Me.IncluirArtigo)
        Me.GBArtigos.Controls.Add(Me.AbrirArtigo)
        Me.GBArtigos.Controls.Add(Me.LBConsultaArt)
        Me.GBArtigos.Controls.Add(Me.CBConsultaArt)
        Me.GBArtigos.Controls.Add(Me.LBSubTotEncArtigo)
        Me.GBArtigos.Controls.Add(Me.SubTotEncArtigo)
        Me.GBArtigos.Controls.Add(Me.LBSubTotRecArtigo)
        Me.GBArtigos.Controls.Add(Me.SubTotRecArtigo)
        Me.GBArtigos.Location = New System.Drawing.Point(10, 10)
        Me.GBArtigos.Name = "GBArtigos"
        Me.GBArtigos.Size = New System.Drawing.Size(823, 400)
        Me.GBArtigos.TabIndex = 0
        Me.GBArtigos.TabStop = False
        '
        'SCArtigos
        '
        Me.SCArtigos.Location = New System.Drawing.Point(12, 16)
        Me.SCArtigos.Name = "SCArtigos"
        Me.SCArtigos.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SCArtigos.Panel1
        '
        Me.SCArtigos.Panel1.Controls.Add(Me.LBEncArtigo)
        Me.SCArtigos.Panel1.Controls.Add(Me.LVArtigosEnc)
        Me.SCArtigos.Panel1MinSize = 100
        '
        'SCArtigos.Panel2
        '
        Me.SCArtigos.Panel2.Controls.Add(Me.LBRecArtigo)
        Me.SCArtigos.Panel2.Controls.Add(Me.LVArtigosRec)
        Me.SCArtigos.Panel2MinSize = 100
        Me.SCArtigos.Size = New System.Drawing.Size(792, 320)
        Me.SCArtigos.SplitterDistance = 200
        Me.SCArtigos.TabIndex = 0
        Me.SCArtigos.TabStop = False
        '
        'LBEncArtigo
        '
        Me.LBEncArtigo.AutoSize = True
        Me.LBEncArtigo.Location = New System.Drawing.Point(0, 2)
        Me.LBEncArtigo.Name = "LBEncArtigo"
        Me.LBEncArtigo.Size = New System.Drawing.Size(79, 13)
        Me.LBEncArtigo.TabIndex = 0
        Me.LBEncArtigo.Text = "Encomendado:"
        '
        'LVArtigosEnc
        '
        Me.LVArtigosEnc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LVArtigosEnc.ContextMenuStrip = Me.CMListView
        Me.LVArtigosEnc.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVArtigosEnc.FullRowSelect = True
        Me.LVArtigosEnc.HideSelection = False
        Me.LVArtigosEnc.Location = New System.Drawing.Point(0, 16)
        Me.LVArtigosEnc.MultiSelect = False
        Me.LVArtigosEnc.Name = "LVArtigosEnc"
        Me.LVArtigosEnc.ShowItemToolTips = True
        Me.LVArtigosEnc.Size = New System.Drawing.Size(792, 180)
        Me.LVArtigosEnc.SmallImageList = Me.ImageList
        Me.LVArtigosEnc.TabIndex = 1
        Me.LVArtigosEnc.UseCompatibleStateImageBehavior = False
        Me.LVArtigosEnc.View = System.Windows.Forms.View.Details
        '
        'CMListView
        '
        Me.CMListView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMenuItem, Me.AbrirMenuItem, Me.ExcluirMenuItem, Me.Sep1MenuItem, Me.RemessaFinalMenuItem, Me.Sep2MenuItem, Me.SubstituirArtigoMenuItem, Me.Sep3MenuItem, Me.ImprimirMenuItem, Me.Sep4MenuItem, Me.SelFornecedorMenuItem})
        Me.CMListView.Name = "CMListView"
        Me.CMListView.Size = New System.Drawing.Size(198, 182)
        '
        'IncluirMenuItem
        '
        Me.IncluirMenuItem.Image = CType(resources.GetObject("IncluirMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMenuItem.Name = "IncluirMenuItem"
        Me.IncluirMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.IncluirMenuItem.Text = "Incluir"
        '
        'AbrirMenuItem
        '
        Me.AbrirMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.AbrirMenuItem.Image = CType(resources.GetObject("AbrirMenuItem.Image"), System.Drawing.Image)
        Me.AbrirMenuItem.Name = "AbrirMenuItem"
        Me.AbrirMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.AbrirMenuItem.Text = "Abrir"
        '
        'ExcluirMenuItem
        '
        Me.ExcluirMenuItem.Image = CType(resources.GetObject("ExcluirMenuItem.Image"), System.Drawing.Image)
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
        'RemessaFinalMenuItem
        '
        Me.RemessaFinalMenuItem.Name = "RemessaFinalMenuItem"
        Me.RemessaFinalMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.RemessaFinalMenuItem.Text = "Remessa Final Artigo"
        '
        'Sep2MenuItem
        '
        Me.Sep2MenuItem.Name = "Sep2MenuItem"
        Me.Sep2MenuItem.Size = New System.Drawing.Size(194, 6)
        '
        'SubstituirArtigoMenuItem
        '
        Me.SubstituirArtigoMenuItem.Image = CType(resources.GetObject("SubstituirArtigoMenuItem.Image"), System.Drawing.Image)
        Me.SubstituirArtigoMenuItem.Name = "SubstituirArtigoMenuItem"
        Me.SubstituirArtigoMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.SubstituirArtigoMenuItem.Text = "Substituir Artigo"
        '
        'Sep3MenuItem
        '
        Me.Sep3MenuItem.Name = "Sep3MenuItem"
        Me.Sep3MenuItem.Size = New System.Drawing.Size(194, 6)
        '
        'ImprimirMenuItem
        '
        Me.ImprimirMenuItem.Image = CType(resources.GetObject("ImprimirMenuItem.Image"), System.Drawing.Image)
        Me.ImprimirMenuItem.Name = "ImprimirMenuItem"
        Me.ImprimirMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ImprimirMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.ImprimirMenuItem.Text = "Imprimir"
        '
        'Sep4MenuItem
        '
        Me.Sep4MenuItem.Name = "Sep4MenuItem"
        Me.Sep4MenuItem.Size = New System.Drawing.Size(194, 6)
        '
        'SelFornecedorMenuItem
        '
        Me.SelFornecedorMenuItem.Name = "SelFornecedorMenuItem"
        Me.SelFornecedorMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.SelFornecedorMenuItem.Text = "Seleccionar Fornecedor"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'LBRecArtigo
        '
        Me.LBRecArtigo.AutoSize = True
        Me.LBRecArtigo.Location = New System.Drawing.Point(0, 2)
        Me.LBRecArtigo.Name = "LBRecArtigo"
        Me.LBRecArtigo.Size = New System.Drawing.Size(56, 13)
        Me.LBRecArtigo.TabIndex = 0
        Me.LBRecArtigo.Text = "Recebido:"
        '
        'LVArtigosRec
        '
        Me.LVArtigosRec.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LVArtigosRec.ContextMenuStrip = Me.CMListView
        Me.LVArtigosRec.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVArtigosRec.FullRowSelect = True
        Me.LVArtigosRec.HideSelection = False
        Me.LVArtigosRec.Location = New System.Drawing.Point(0, 16)
        Me.LVArtigosRec.MultiSelect = False
        Me.LVArtigosRec.Name = "LVArtigosRec"
        Me.LVArtigosRec.ShowItemToolTips = True
        Me.LVArtigosRec.Size = New System.Drawing.Size(792, 100)
        Me.LVArtigosRec.SmallImageList = Me.ImageList
        Me.LVArtigosRec.TabIndex = 1
        Me.LVArtigosRec.UseCompatibleStateImageBehavior = False
        Me.LVArtigosRec.View = System.Windows.Forms.View.Details
        '
        'ExcluirArtigo
        '
        Me.ExcluirArtigo.Image = CType(resources.GetObject("ExcluirArtigo.Image"), System.Drawing.Image)
        Me.ExcluirArtigo.Location = New System.Drawing.Point(78, 357)
        Me.ExcluirArtigo.Name = "ExcluirArtigo"
        Me.ExcluirArtigo.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirArtigo.TabIndex = 3
        Me.ExcluirArtigo.UseVisualStyleBackColor = True
        '
        'IncluirArtigo
        '
        Me.IncluirArtigo.Image = CType(resources.GetObject("IncluirArtigo.Image"), System.Drawing.Image)
        Me.IncluirArtigo.Location = New System.Drawing.Point(12, 357)
        Me.IncluirArtigo.Name = "IncluirArtigo"
        Me.IncluirArtigo.Size = New System.Drawing.Size(27, 23)
        Me.IncluirArtigo.TabIndex = 1
        Me.IncluirArtigo.UseVisualStyleBackColor = True
        '
        'AbrirArtigo
        '
        Me.AbrirArtigo.Image = CType(resources.GetObject("AbrirArtigo.Image"), System.Drawing.Image)
        Me.AbrirArtigo.Location = New System.Drawing.Point(45, 357)
        Me.AbrirArtigo.Name = "AbrirArtigo"
        Me.AbrirArtigo.Size = New System.Drawing.Size(27, 23)
        Me.AbrirArtigo.TabIndex = 2
        Me.AbrirArtigo.UseVisualStyleBackColor = True
        '
        'LBConsultaArt
        '
        Me.LBConsultaArt.AutoSize = True
        Me.LBConsultaArt.Location = New System.Drawing.Point(117, 343)
        Me.LBConsultaArt.Name = "LBConsultaArt"
        Me.LBConsultaArt.Size = New System.Drawing.Size(64, 13)
        Me.LBConsultaArt.TabIndex = 4
        Me.LBConsultaArt.Text = "Fornecedor:"
        '
        'CBConsultaArt
        '
        Me.CBConsultaArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBConsultaArt.FormattingEnabled = True
        Me.CBConsultaArt.Location = New System.Drawing.Point(120, 359)
        Me.CBConsultaArt.Name = "CBConsultaArt"
        Me.CBConsultaArt.Size = New System.Drawing.Size(320, 21)
        Me.CBConsultaArt.TabIndex = 5
        '
        'LBSubTotEncArtigo
        '
        Me.LBSubTotEncArtigo.AutoSize = True
        Me.LBSubTotEncArtigo.Location = New System.Drawing.Point(581, 344)
        Me.LBSubTotEncArtigo.Name = "LBSubTotEncArtigo"
        Me.LBSubTotEncArtigo.Size = New System.Drawing.Size(74, 13)
        Me.LBSubTotEncArtigo.TabIndex = 6
        Me.LBSubTotEncArtigo.Text = "Subtotal Enc.:"
        '
        'SubTotEncArtigo
        '
        Me.SubTotEncArtigo.Location = New System.Drawing.Point(584, 360)
        Me.SubTotEncArtigo.Name = "SubTotEncArtigo"
        Me.SubTotEncArtigo.Size = New System.Drawing.Size(100, 20)
        Me.SubTotEncArtigo.TabIndex = 7
        Me.SubTotEncArtigo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBSubTotRecArtigo
        '
        Me.LBSubTotRecArtigo.AutoSize = True
        Me.LBSubTotRecArtigo.Location = New System.Drawing.Point(701, 344)
        Me.LBSubTotRecArtigo.Name = "LBSubTotRecArtigo"
        Me.LBSubTotRecArtigo.Size = New System.Drawing.Size(75, 13)
        Me.LBSubTotRecArtigo.TabIndex = 8
        Me.LBSubTotRecArtigo.Text = "Subtotal Rec.:"
        '
        'SubTotRecArtigo
        '
        Me.SubTotRecArtigo.Location = New System.Drawing.Point(704, 360)
        Me.SubTotRecArtigo.Name = "SubTotRecArtigo"
        Me.SubTotRecArtigo.Size = New System.Drawing.Size(100, 20)
        Me.SubTotRecArtigo.TabIndex = 9
        Me.SubTotRecArtigo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TBOutros
        '
        Me.TBOutros.Controls.Add(Me.GBOutros)
        Me.TBOutros.Location = New System.Drawing.Point(4, 22)
        Me.TBOutros.Name = "TBOutros"
        Me.TBOutros.Size = New System.Drawing.Size(846, 424)
        Me.TBOutros.TabIndex = 2
        Me.TBOutros.Text = "Outros"
        Me.TBOutros.UseVisualStyleBackColor = True
        '
        'GBOutros
        '
        Me.GBOutros.Controls.Add(Me.SubTotRecOutros)
        Me.GBOutros.Controls.Add(Me.LBSubTotRecOutros)
        Me.GBOutros.Controls.Add(Me.SCOutros)
        Me.GBOutros.Controls.Add(Me.SubTotEncOutros)
        Me.GBOutros.Controls.Add(Me.LBSubTotEncOutros)
        Me.GBOutros.Controls.Add(Me.ExcluirOutros)
        Me.GBOutros.Controls.Add(Me.IncluirOutros)
        Me.GBOutros.Controls.Add(Me.AbrirOutros)
        Me.GBOutros.Controls.Add(Me.LBConsultaOutros)
        Me.GBOutros.Controls.Add(Me.CBConsultasOutros)
        Me.GBOutros.Location = New System.Drawing.Point(10, 10)
        Me.GBOutros.Name = "GBOutros"
        Me.GBOutros.Size = New System.Drawing.Size(823, 400)
        Me.GBOutros.TabIndex = 0
        Me.GBOutros.TabStop = False
        '
        'SubTotRecOutros
        '
        Me.SubTotRecOutros.Location = New System.Drawing.Point(704, 360)
        Me.SubTotRecOutros.Name = "SubTotRecOutros"
        Me.SubTotRecOutros.Size = New System.Drawing.Size(100, 20)
        Me.SubTotRecOutros.TabIndex = 9
        Me.SubTotRecOutros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBSubTotRecOutros
        '
        Me.LBSubTotRecOutros.AutoSize = True
        Me.LBSubTotRecOutros.Location = New System.Drawing.Point(701, 344)
        Me.LBSubTotRecOutros.Name = "LBSubTotRecOutros"
        Me.LBSubTotRecOutros.Size = New System.Drawing.Size(75, 13)
        Me.LBSubTotRecOutros.TabIndex = 8
        Me.LBSubTotRecOutros.Text = "Subtotal Rec.:"
        '
        'SCOutros
        '
        Me.SCOutros.Location = New System.Drawing.Point(12, 16)
        Me.SCOutros.Name = "SCOutros"
        Me.SCOutros.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SCOutros.Panel1
        '
        Me.SCOutros.Panel1.Controls.Add(Me.LBEncOutros)
        Me.SCOutros.Panel1.Controls.Add(Me.LVOutrosEnc)
        Me.SCOutros.Panel1MinSize = 100
        '
        'SCOutros.Panel2
        '
        Me.SCOutros.Panel2.Controls.Add(Me.LVOutrosRec)
        Me.SCOutros.Panel2.Controls.Add(Me.LBRecOutros)
        Me.SCOutros.Panel2MinSize = 100
        Me.SCOutros.Size = New System.Drawing.Size(792, 320)
        Me.SCOutros.SplitterDistance = 200
        Me.SCOutros.TabIndex = 0
        Me.SCOutros.TabStop = False
        '
        'LBEncOutros
        '
        Me.LBEncOutros.AutoSize = True
        Me.LBEncOutros.Location = New System.Drawing.Point(0, 2)
        Me.LBEncOutros.Name = "LBEncOutros"
        Me.LBEncOutros.Size = New System.Drawing.Size(79, 13)
        Me.LBEncOutros.TabIndex = 0
        Me.LBEncOutros.Text = "Encomendado:"
        '
        'LVOutrosEnc
        '
        Me.LVOutrosEnc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LVOutrosEnc.ContextMenuStrip = Me.CMListView
        Me.LVOutrosEnc.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVOutrosEnc.FullRowSelect = True
        Me.LVOutrosEnc.HideSelection = False
        Me.LVOutrosEnc.Location = New System.Drawing.Point(0, 16)
        Me.LVOutrosEnc.MultiSelect = False
        Me.LVOutrosEnc.Name = "LVOutrosEnc"
        Me.LVOutrosEnc.ShowItemToolTips = True
        Me.LVOutrosEnc.Size = New System.Drawing.Size(792, 180)
        Me.LVOutrosEnc.SmallImageList = Me.ImageList
        Me.LVOutrosEnc.TabIndex = 1
        Me.LVOutrosEnc.UseCompatibleStateImageBehavior = False
        Me.LVOutrosEnc.View = System.Windows.Forms.View.Details
        '
        'LVOutrosRec
        '
        Me.LVOutrosRec.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LVOutrosRec.ContextMenuStrip = Me.CMListView
        Me.LVOutrosRec.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVOutrosRec.FullRowSelect = True
        Me.LVOutrosRec.HideSelection = False
        Me.LVOutrosRec.Location = New System.Drawing.Point(0, 16)
        Me.LVOutrosRec.MultiSelect = False
        Me.LVOutrosRec.Name = "LVOutrosRec"
        Me.LVOutrosRec.ShowItemToolTips = True
        Me.LVOutrosRec.Size = New System.Drawing.Size(792, 100)
        Me.LVOutrosRec.SmallImageList = Me.ImageList
        Me.LVOutrosRec.TabIndex = 1
        Me.LVOutrosRec.UseCompatibleStateImageBehavior = False
        Me.LVOutrosRec.View = System.Windows.Forms.View.Details
        '
        'LBRecOutros
        '
        Me.LBRecOutros.AutoSize = True
        Me.LBRecOutros.Location = New System.Drawing.Point(0, 2)
        Me.LBRecOutros.Name = "LBRecOutros"
        Me.LBRecOutros.Size = New System.Drawing.Size(53, 13)
        Me.LBRecOutros.TabIndex = 0
        Me.LBRecOutros.Text = "Recebido"
        '
        'SubTotEncOutros
        '
        Me.SubTotEncOutros.Location = New System.Drawing.Point(584, 360)
        Me.SubTotEncOutros.Name = "SubTotEncOutros"
        Me.SubTotEncOutros.Size = New System.Drawing.Size(100, 20)
        Me.SubTotEncOutros.TabIndex = 7
        Me.SubTotEncOutros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBSubTotEncOutros
        '
        Me.LBSubTotEncOutros.AutoSize = True
        Me.LBSubTotEncOutros.Location = New System.Drawing.Point(581, 344)
        Me.LBSubTotEncOutros.Name = "LBSubTotEncOutros"
        Me.LBSubTotEncOutros.Size = New System.Drawing.Size(74, 13)
        Me.LBSubTotEncOutros.TabIndex = 6
        Me.LBSubTotEncOutros.Text = "Subtotal Enc.:"
        '
        'ExcluirOutros
        '
        Me.ExcluirOutros.Image = CType(resources.GetObject("ExcluirOutros.Image"), System.Drawing.Image)
        Me.ExcluirOutros.Location = New System.Drawing.Point(78, 357)
        Me.ExcluirOutros.Name = "ExcluirOutros"
        Me.ExcluirOutros.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirOutros.TabIndex = 3
        Me.ExcluirOutros.UseVisualStyleBackColor = True
        '
        'IncluirOutros
        '
        Me.IncluirOutros.Image = CType(resources.GetObject("IncluirOutros.Image"), System.Drawing.Image)
        Me.IncluirOutros.Location = New System.Drawing.Point(12, 357)
        Me.IncluirOutros.Name = "IncluirOutros"
        Me.IncluirOutros.Size = New System.Drawing.Size(27, 23)
        Me.IncluirOutros.TabIndex = 1
        Me.IncluirOutros.UseVisualStyleBackColor = True
        '
        'AbrirOutros
        '
        Me.AbrirOutros.Image = CType(resources.GetObject("AbrirOutros.Image"), System.Drawing.Image)
        Me.AbrirOutros.Location = New System.Drawing.Point(45, 357)
        Me.AbrirOutros.Name = "AbrirOutros"
        Me.AbrirOutros.Size = New System.Drawing.Size(27, 23)
        Me.AbrirOutros.TabIndex = 2
        Me.AbrirOutros.UseVisualStyleBackColor = True
        '
        'LBConsultaOutros
        '
        Me.LBConsultaOutros.AutoSize = True
        Me.LBConsultaOutros.Location = New System.Drawing.Point(117, 343)
        Me.LBConsultaOutros.Name = "LBConsultaOutros"
        Me.LBConsultaOutros.Size = New System.Drawing.Size(64, 13)
        Me.LBConsultaOutros.TabIndex = 4
        Me.LBConsultaOutros.Text = "Fornecedor:"
        '
        'CBConsultasOutros
        '
        Me.CBConsultasOutros.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBConsultasOutros.FormattingEnabled = True
        Me.CBConsultasOutros.Location = New System.Drawing.Point(120, 359)
        Me.CBConsultasOutros.Name = "CBConsultasOutros"
        Me.CBConsultasOutros.Size = New System.Drawing.Size(320, 21)
        Me.CBConsultasOutros.TabIndex = 5
        '
        'TBCustos
        '
        Me.TBCustos.Controls.Add(Me.GBCustos)
        Me.TBCustos.Location = New System.Drawing.Point(4, 22)
        Me.TBCustos.Name = "TBCustos"
        Me.TBCustos.Size = New System.Drawing.Size(846, 424)
        Me.TBCustos.TabIndex = 6
        Me.TBCustos.Text = "Custos"
        Me.TBCustos.UseVisualStyleBackColor = True
        '
        'GBCustos
        '
        Me.GBCustos.Controls.Add(Me.TotCustos)
        Me.GBCustos.Controls.Add(Me.LBTotCustos)
        Me.GBCustos.Controls.Add(Me.TotOutros)
        Me.GBCustos.Controls.Add(Me.LBTotOutros)
        Me.GBCustos.Controls.Add(Me.TotArtigos)
        Me.GBCustos.Controls.Add(Me.LBTotArtigos)
        Me.GBCustos.Controls.Add(Me.Total)
        Me.GBCustos.Controls.Add(Me.LBTotal)
        Me.GBCustos.Controls.Add(Me.ExcluirCusto)
        Me.GBCustos.Controls.Add(Me.IncluirCusto)
        Me.GBCustos.Controls.Add(Me.AbrirCusto)
        Me.GBCustos.Controls.Add(Me.LBCustos)
        Me.GBCustos.Controls.Add(Me.LVCustos)
        Me.GBCustos.Location = New System.Drawing.Point(10, 10)
        Me.GBCustos.Name = "GBCustos"
        Me.GBCustos.Size = New System.Drawing.Size(823, 400)
        Me.GBCustos.TabIndex = 0
        Me.GBCustos.TabStop = False
        '
        'TotCustos
        '
        Me.TotCustos.Location = New System.Drawing.Point(584, 360)
        Me.TotCustos.Name = "TotCustos"
        Me.TotCustos.Size = New System.Drawing.Size(100, 20)
        Me.TotCustos.TabIndex = 10
        Me.TotCustos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBTotCustos
        '
        Me.LBTotCustos.AutoSize = True
        Me.LBTotCustos.Location = New System.Drawing.Point(581, 344)
        Me.LBTotCustos.Name = "LBTotCustos"
        Me.LBTotCustos.Size = New System.Drawing.Size(77, 13)
        Me.LBTotCustos.TabIndex = 9
        Me.LBTotCustos.Text = "Desp. / Desc.:"
        '
        'TotOutros
        '
        Me.TotOutros.Location = New System.Drawing.Point(464, 360)
        Me.TotOutros.Name = "TotOutros"
        Me.TotOutros.Size = New System.Drawing.Size(100, 20)
        Me.TotOutros.TabIndex = 8
        Me.TotOutros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBTotOutros
        '
        Me.LBTotOutros.AutoSize = True
        Me.LBTotOutros.Location = New System.Drawing.Point(461, 344)
        Me.LBTotOutros.Name = "LBTotOutros"
        Me.LBTotOutros.Size = New System.Drawing.Size(83, 13)
        Me.LBTotOutros.TabIndex = 7
        Me.LBTotOutros.Text = "Subtotal Outros:"
        '
        'TotArtigos
        '
        Me.TotArtigos.Location = New System.Drawing.Point(344, 360)
        Me.TotArtigos.Name = "TotArtigos"
        Me.TotArtigos.Size = New System.Drawing.Size(100, 20)
        Me.TotArtigos.TabIndex = 6
        Me.TotArtigos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBTotArtigos
        '
        Me.LBTotArtigos.AutoSize = True
        Me.LBTotArtigos.Location = New System.Drawing.Point(341, 344)
        Me.LBTotArtigos.Name = "LBTotArtigos"
        Me.LBTotArtigos.Size = New System.Drawing.Size(84, 13)
        Me.LBTotArtigos.TabIndex = 5
        Me.LBTotArtigos.Text = "Subtotal Artigos:"
        '
        'Total
        '
        Me.Total.Location = New System.Drawing.Point(704, 360)
        Me.Total.Name = "Total"
        Me.Total.Size = New System.Drawing.Size(100, 20)
        Me.Total.TabIndex = 12
        Me.Total.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBTotal
        '
        Me.LBTotal.AutoSize = True
        Me.LBTotal.Location = New System.Drawing.Point(701, 344)
        Me.LBTotal.Name = "LBTotal"
        Me.LBTotal.Size = New System.Drawing.Size(64, 13)
        Me.LBTotal.TabIndex = 11
        Me.LBTotal.Text = "Custo Total:"
        '
        'ExcluirCusto
        '
        Me.ExcluirCusto.Image = CType(resources.GetObject("ExcluirCusto.Image"), System.Drawing.Image)
        Me.ExcluirCusto.Location = New System.Drawing.Point(78, 357)
        Me.ExcluirCusto.Name = "ExcluirCusto"
        Me.ExcluirCusto.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirCusto.TabIndex = 4
        Me.ExcluirCusto.UseVisualStyleBackColor = True
        '
        'IncluirCusto
        '
        Me.IncluirCusto.Image = CType(resources.GetObject("IncluirCusto.Image"), System.Drawing.Image)
        Me.IncluirCusto.Location = New System.Drawing.Point(12, 357)
        Me.IncluirCusto.Name = "IncluirCusto"
        Me.IncluirCusto.Size = New System.Drawing.Size(27, 23)
        Me.IncluirCusto.TabIndex = 2
        Me.IncluirCusto.UseVisualStyleBackColor = True
        '
        'AbrirCusto
        '
        Me.AbrirCusto.Image = CType(resources.GetObject("AbrirCusto.Image"), System.Drawing.Image)
        Me.AbrirCusto.Location = New System.Drawing.Point(45, 357)
        Me.AbrirCusto.Name = "AbrirCusto"
        Me.AbrirCusto.Size = New System.Drawing.Size(27, 23)
        Me.AbrirCusto.TabIndex = 3
        Me.AbrirCusto.UseVisualStyleBackColor = True
        '
        'LBCustos
        '
        Me.LBCustos.AutoSize = True
        Me.LBCustos.Location = New System.Drawing.Point(12, 18)
        Me.LBCustos.Name = "LBCustos"
        Me.LBCustos.Size = New System.Drawing.Size(170, 13)
        Me.LBCustos.TabIndex = 0
        Me.LBCustos.Text = "Despesas / Descontos Adicionais:"
        '
        'LVCustos
        '
        Me.LVCustos.ContextMenuStrip = Me.CMListView
        Me.LVCustos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVCustos.FullRowSelect = True
        Me.LVCustos.HideSelection = False
        Me.LVCustos.Location = New System.Drawing.Point(12, 32)
        Me.LVCustos.MultiSelect = False
        Me.LVCustos.Name = "LVCustos"
        Me.LVCustos.ShowItemToolTips = True
        Me.LVCustos.Size = New System.Drawing.Size(792, 304)
        Me.LVCustos.TabIndex = 1
        Me.LVCustos.UseCompatibleStateImageBehavior = False
        Me.LVCustos.View = System.Windows.Forms.View.Details
        '
        'TBConsultas
        '
        Me.TBConsultas.Controls.Add(Me.GBConsultas)
        Me.TBConsultas.Location = New System.Drawing.Point(4, 22)
        Me.TBConsultas.Name = "TBConsultas"
        Me.TBConsultas.Size = New System.Drawing.Size(846, 424)
        Me.TBConsultas.TabIndex = 3
        Me.TBConsultas.Text = "Consultas"
        Me.TBConsultas.UseVisualStyleBackColor = True
        '
        'GBConsultas
        '
        Me.GBConsultas.Controls.Add(Me.SelFornecedor)
        Me.GBConsultas.Controls.Add(Me.ImprimirConsulta)
        Me.GBConsultas.Controls.Add(Me.ExcluirConsulta)
        Me.GBConsultas.Controls.Add(Me.IncluirConsulta)
        Me.GBConsultas.Controls.Add(Me.LVConsultas)
        Me.GBConsultas.Location = New System.Drawing.Point(10, 10)
        Me.GBConsultas.Name = "GBConsultas"
        Me.GBConsultas.Size = New System.Drawing.Size(823, 400)
        Me.GBConsultas.TabIndex = 0
        Me.GBConsultas.TabStop = False
        '
        'SelFornecedor
        '
        Me.SelFornecedor.Location = New System.Drawing.Point(644, 360)
        Me.SelFornecedor.Name = "SelFornecedor"
        Me.SelFornecedor.Size = New System.Drawing.Size(160, 23)
        Me.SelFornecedor.TabIndex = 4
        Me.SelFornecedor.Text = "Seleccionar Fornecedor"
        Me.SelFornecedor.UseVisualStyleBackColor = True
        '
        'ImprimirConsulta
        '
        Me.ImprimirConsulta.Image = CType(resources.GetObject("ImprimirConsulta.Image"), System.Drawing.Image)
        Me.ImprimirConsulta.Location = New System.Drawing.Point(78, 360)
        Me.ImprimirConsulta.Name = "ImprimirConsulta"
        Me.ImprimirConsulta.Size = New System.Drawing.Size(27, 23)
        Me.ImprimirConsulta.TabIndex = 3
        Me.ImprimirConsulta.UseVisualStyleBackColor = True
        '
        'ExcluirConsulta
        '
        Me.ExcluirConsulta.Image = CType(resources.GetObject("ExcluirConsulta.Image"), System.Drawing.Image)
        Me.ExcluirConsulta.Location = New System.Drawing.Point(45, 360)
        Me.ExcluirConsulta.Name = "ExcluirConsulta"
        Me.ExcluirConsulta.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirConsulta.TabIndex = 2
        Me.ExcluirConsulta.UseVisualStyleBackColor = True
        '
        'IncluirConsulta
        '
        Me.IncluirConsulta.Image = CType(resources.GetObject("IncluirConsulta.Image"), System.Drawing.Image)
        Me.IncluirConsulta.Location = New System.Drawing.Point(12, 360)
        Me.IncluirConsulta.Name = "IncluirConsulta"
        Me.IncluirConsulta.Size = New System.Drawing.Size(27, 23)
        Me.IncluirConsulta.TabIndex = 1
        Me.IncluirConsulta.UseVisualStyleBackColor = True
        '
        'LVConsultas
        '
        Me.LVConsultas.ContextMenuStrip = Me.CMListView
        Me.LVConsultas.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVConsultas.FullRowSelect = True
        Me.LVConsultas.HideSelection = False
        Me.LVConsultas.Location = New System.Drawing.Point(12, 32)
        Me.LVConsultas.MultiSelect = False
        Me.LVConsultas.Name = "LVConsultas"
        Me.LVConsultas.ShowItemToolTips = True
        Me.LVConsultas.Size = New System.Drawing.Size(792, 304)
        Me.LVConsultas.TabIndex = 0
        Me.LVConsultas.UseCompatibleStateImageBehavior = False
        Me.LVConsultas.View = System.Windows.Forms.View.Details
        '
        'TBPedidos
        '
        Me.TBPedidos.Controls.Add(Me.GBPedidos)
        Me.TBPedidos.Location = New System.Drawing.Point(4, 22)
        Me.TBPedidos.Name = "TBPedidos"
        Me.TBPedidos.Size = New System.Drawing.Size(846, 424)
        Me.TBPedidos.TabIndex = 7
        Me.TBPedidos.Text = "Pedidos Compra"
        Me.TBPedidos.UseVisualStyleBackColor = True
        '
        'GBPedidos
        '
        Me.GBPedidos.Controls.Add(Me.ExcluirPedido)
        Me.GBPedidos.Controls.Add(Me.AbrirPedido)
        Me.GBPedidos.Controls.Add(Me.IncluirPedido)
        Me.GBPedidos.Controls.Add(Me.LVPedidos)
        Me.GBPedidos.Location = New System.Drawing.Point(10, 10)
        Me.GBPedidos.Name = "GBPedidos"
        Me.GBPedidos.Size = New System.Drawing.Size(823, 400)
        Me.GBPedidos.TabIndex = 0
        Me.GBPedidos.TabStop = False
        '
        'ExcluirPedido
        '
        Me.ExcluirPedido.Image = CType(resources.GetObject("ExcluirPedido.Image"), System.Drawing.Image)
        Me.ExcluirPedido.Location = New System.Drawing.Point(78, 360)
        Me.ExcluirPedido.Name = "ExcluirPedido"
        Me.ExcluirPedido.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirPedido.TabIndex = 3
        Me.ExcluirPedido.UseVisualStyleBackColor = True
        '
        'AbrirPedido
        '
        Me.AbrirPedido.Image = CType(resources.GetObject("AbrirPedido.Image"), System.Drawing.Image)
        Me.AbrirPedido.Location = New System.Drawing.Point(45, 360)
        Me.AbrirPedido.Name = "AbrirPedido"
        Me.AbrirPedido.Size = New System.Drawing.Size(27, 23)
        Me.AbrirPedido.TabIndex = 2
        Me.AbrirPedido.UseVisualStyleBackColor = True
        '
        'IncluirPedido
        '
        Me.IncluirPedido.Image = CType(resources.GetObject("IncluirPedido.Image"), System.Drawing.Image)
        Me.IncluirPedido.Location = New System.Drawing.Point(12, 360)
        Me.IncluirPedido.Name = "IncluirPedido"
        Me.IncluirPedido.Size = New System.Drawing.Size(27, 23)
        Me.IncluirPedido.TabIndex = 1
        Me.IncluirPedido.UseVisualStyleBackColor = True
        '
        'LVPedidos
        '
        Me.LVPedidos.ContextMenuStrip = Me.CMListView
        Me.LVPedidos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVPedidos.FullRowSelect = True
        Me.LVPedidos.HideSelection = False
        Me.LVPedidos.Location = New System.Drawing.Point(12, 32)
        Me.LVPedidos.MultiSelect = False
        Me.LVPedidos.Name = "LVPedidos"
        Me.LVPedidos.ShowItemToolTips = True
        Me.LVPedidos.Size = New System.Drawing.Size(792, 304)
        Me.LVPedidos.SmallImageList = Me.ImageList
        Me.LVPedidos.TabIndex = 0
        Me.LVPedidos.UseCompatibleStateImageBehavior = False
        Me.LVPedidos.View = System.Windows.Forms.View.Details
        '
        'TBDocumentos
        '
        Me.TBDocumentos.Controls.Add(Me.GBDocumentos)
        Me.TBDocumentos.Location = New System.Drawing.Point(4, 22)
        Me.TBDocumentos.Name = "TBDocumentos"
        Me.TBDocumentos.Size = New System.Drawing.Size(846, 424)
        Me.TBDocumentos.TabIndex = 8
        Me.TBDocumentos.Text = "Documentos"
        Me.TBDocumentos.UseVisualStyleBackColor = True
        '
        'GBDocumentos
        '
        Me.GBDocumentos.Controls.Add(Me.ExcluirDocumento)
        Me.GBDocumentos.Controls.Add(Me.AbrirDocumento)
        Me.GBDocumentos.Controls.Add(Me.IncluirDocumento)
        Me.GBDocumentos.Controls.Add(Me.LVDocumentos)
        Me.GBDocumentos.Location = New System.Drawing.Point(10, 10)
        Me.GBDocumentos.Name = "GBDocumentos"
        Me.GBDocumentos.Size = New System.Drawing.Size(823, 400)
        Me.GBDocumentos.TabIndex = 0
        Me.GBDocumentos.TabStop = False
        '
        'ExcluirDocumento
        '
        Me.ExcluirDocumento.Image = CType(resources.GetObject("ExcluirDocumento.Image"), System.Drawing.Image)
        Me.ExcluirDocumento.Location = New System.Drawing.Point(78, 360)
        Me.ExcluirDocumento.Name = "ExcluirDocumento"
        Me.ExcluirDocumento.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirDocumento.TabIndex = 3
        Me.ExcluirDocumento.UseVisualStyleBackColor = True
        '
        'AbrirDocumento
        '
        Me.AbrirDocumento.Image = CType(resources.GetObject("AbrirDocumento.Image"), System.Drawing.Image)
        Me.AbrirDocumento.Location = New System.Drawing.Point(45, 360)
        Me.AbrirDocumento.Name = "AbrirDocumento"
        Me.AbrirDocumento.Size = New System.Drawing.Size(27, 23)
        Me.AbrirDocumento.TabIndex = 2
        Me.AbrirDocumento.UseVisualStyleBackColor = True
        '
        'IncluirDocumento
        '
        Me.IncluirDocumento.Image = CType(resources.GetObject("IncluirDocumento.Image"), System.Drawing.Image)
        Me.IncluirDocumento.Location = New System.Drawing.Point(12, 360)
        Me.IncluirDocumento.Name = "IncluirDocumento"
        Me.IncluirDocumento.Size = New System.Drawing.Size(27, 23)
        Me.IncluirDocumento.TabIndex = 1
        Me.IncluirDocumento.UseVisualStyleBackColor = True
        '
        'LVDocumentos
        '
        Me.LVDocumentos.ContextMenuStrip = Me.CMListView
        Me.LVDocumentos.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LVDocumentos.FullRowSelect = True
        Me.LVDocumentos.HideSelection = False
        Me.LVDocumentos.Location = New System.Drawing.Point(12, 32)
        Me.LVDocumentos.MultiSelect = False
        Me.LVDocumentos.Name = "LVDocumentos"
        Me.LVDocumentos.Size = New System.Drawing.Size(792, 304)
        Me.LVDocumentos.TabIndex = 0
        Me.LVDocumentos.UseCompatibleStateImageBehavior = False
        Me.LVDocumentos.View = System.Windows.Forms.View.Details
        '
        'TBNotasAdc
        '
        Me.TBNotasAdc.Controls.Add(Me.GBNotasAdc)
        Me.TBNotasAdc.Location = New System.Drawing.Point(4, 22)
        Me.TBNotasAdc.Name = "TBNotasAdc"
        Me.TBNotasAdc.Size = New System.Drawing.Size(846, 424)
        Me.TBNotasAdc.TabIndex = 9
        Me.TBNotasAdc.Text = "Notas Adicionais"
        Me.TBNotasAdc.UseVisualStyleBackColor = True
        '
        'GBNotasAdc
        '
        Me.GBNotasAdc.Controls.Add(Me.NotaAdcVer)
        Me.GBNotasAdc.Controls.Add(Me.NotaAdcBaixo)
        Me.GBNotasAdc.Controls.Add(Me.NotaAdcCima)
        Me.GBNotasAdc.Controls.Add(Me.ExcluirNotaAdc)
        Me.GBNotasAdc.Controls.Add(Me.IncluirNotaAdc)
        Me.GBNotasAdc.Controls.Add(Me.SCNotasAdc)
        Me.GBNotasAdc.Location = New System.Drawing.Point(10, 10)
        Me.GBNotasAdc.Name = "GBNotasAdc"
        Me.GBNotasAdc.Size = New System.Drawing.Size(823, 400)
        Me.GBNotasAdc.TabIndex = 0
        Me.GBNotasAdc.TabStop = False
        '
        'NotaAdcVer
        '
        Me.NotaAdcVer.Location = New System.Drawing.Point(778, 360)
        Me.NotaAdcVer.Name = "NotaAdcVer"
        Me.NotaAdcVer.Size = New System.Drawing.Size(27, 23)
        Me.NotaAdcVer.TabIndex = 4
        Me.NotaAdcVer.UseVisualStyleBackColor = True
        '
        'NotaAdcBaixo
        '
        Me.NotaAdcBaixo.Image = CType(resources.GetObject("NotaAdcBaixo.Image"), System.Drawing.Image)
        Me.NotaAdcBaixo.Location = New System.Drawing.Point(745, 360)
        Me.NotaAdcBaixo.Name = "NotaAdcBaixo"
        Me.NotaAdcBaixo.Size = New System.Drawing.Size(27, 23)
        Me.NotaAdcBaixo.TabIndex = 3
        Me.NotaAdcBaixo.UseVisualStyleBackColor = True
        '
        'NotaAdcCima
        '
        Me.NotaAdcCima.Image = CType(resources.GetObject("NotaAdcCima.Image"), System.Drawing.Image)
        Me.NotaAdcCima.Location = New System.Drawing.Point(712, 360)
        Me.NotaAdcCima.Name = "NotaAdcCima"
        Me.NotaAdcCima.Size = New System.Drawing.Size(27, 23)
        Me.NotaAdcCima.TabIndex = 2
        Me.NotaAdcCima.UseVisualStyleBackColor = True
        '
        'ExcluirNotaAdc
        '
        Me.ExcluirNotaAdc.Image = CType(resources.GetObject("ExcluirNotaAdc.Image"), System.Drawing.Image)
        Me.ExcluirNotaAdc.Location = New System.Drawing.Point(45, 360)
        Me.ExcluirNotaAdc.Name = "ExcluirNotaAdc"
        Me.ExcluirNotaAdc.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirNotaAdc.TabIndex = 1
        Me.ExcluirNotaAdc.UseVisualStyleBackColor = True
        '
        'IncluirNotaAdc
        '
        Me.IncluirNotaAdc.Image = CType(resources.GetObject("IncluirNotaAdc.Image"), System.Drawing.Image)
        Me.IncluirNotaAdc.Location = New System.Drawing.Point(12, 360)
        Me.IncluirNotaAdc.Name = "IncluirNotaAdc"
        Me.IncluirNotaAdc.Size = New System.Drawing.Size(27, 23)
        Me.IncluirNotaAdc.TabIndex = 0
        Me.IncluirNotaAdc.UseVisualStyleBackColor = True
        '
        'SCNotasAdc
        '
        Me.SCNotasAdc.Location = New System.Drawing.Point(12, 32)
        Me.SCNotasAdc.Name = "SCNotasAdc"
        Me.SCNotasAdc.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SCNotasAdc.Panel1
        '
        Me.SCNotasAdc.Panel1.Controls.Add(Me.LVNotasAdc)
        Me.SCNotasAdc.Panel1MinSize = 100
        '
        'SCNotasAdc.Panel2
        '
        Me.SCNotasAdc.Panel2.Controls.Add(Me.DscNotaAdc)
        Me.SCNotasAdc.Panel2MinSize = 100
        Me.SCNotasAdc.Size = New System.Drawing.Size(792, 304)
        Me.SCNotasAdc.SplitterDistance = 150
        Me.SCNotasAdc.TabIndex = 0
        '
        'LVNotasAdc
        '
        Me.LVNotasAdc.ContextMenuStrip = Me.CMNotasAdc
        Me.LVNotasAdc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVNotasAdc.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVNotasAdc.FullRowSelect = True
        Me.LVNotasAdc.HideSelection = False
        Me.LVNotasAdc.Location = New System.Drawing.Point(0, 0)
        Me.LVNotasAdc.MultiSelect = False
        Me.LVNotasAdc.Name = "LVNotasAdc"
        Me.LVNotasAdc.ShowItemToolTips = True
        Me.LVNotasAdc.Size = New System.Drawing.Size(792, 150)
        Me.LVNotasAdc.TabIndex = 0
        Me.LVNotasAdc.UseCompatibleStateImageBehavior = False
        Me.LVNotasAdc.View = System.Windows.Forms.View.Details
        '
        'CMNotasAdc
        '
        Me.CMNotasAdc.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirNotaAdcMenuItem, Me.ExcluirNotaAdcMenuItem, Me.CMNotaAdcSep1, Me.VerNotaAdcMenuItem, Me.CMNotaAdcSep2, Me.NotaAdcCimaMenuItem, Me.NotaAdcBaixoMenuItem})
        Me.CMNotasAdc.Name = "ContextMenuStrip1"
        Me.CMNotasAdc.Size = New System.Drawing.Size(198, 126)
        '
        'IncluirNotaAdcMenuItem
        '
        Me.IncluirNotaAdcMenuItem.Image = CType(resources.GetObject("IncluirNotaAdcMenuItem.Image"), System.Drawing.Image)
        Me.IncluirNotaAdcMenuItem.Name = "IncluirNotaAdcMenuItem"
        Me.IncluirNotaAdcMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.IncluirNotaAdcMenuItem.Text = "Novo"
        '
        'ExcluirNotaAdcMenuItem
        '
        Me.ExcluirNotaAdcMenuItem.Image = CType(resources.GetObject("ExcluirNotaAdcMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirNotaAdcMenuItem.Name = "ExcluirNotaAdcMenuItem"
        Me.ExcluirNotaAdcMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirNotaAdcMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.ExcluirNotaAdcMenuItem.Text = "Excluir"
        '
        'CMNotaAdcSep1
        '
        Me.CMNotaAdcSep1.Name = "CMNotaAdcSep1"
        Me.CMNotaAdcSep1.Size = New System.Drawing.Size(194, 6)
        '
        'VerNotaAdcMenuItem
        '
        Me.VerNotaAdcMenuItem.Name = "VerNotaAdcMenuItem"
        Me.VerNotaAdcMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.VerNotaAdcMenuItem.Text = "Mostrar Nota Adicional"
        '
        'CMNotaAdcSep2
        '
        Me.CMNotaAdcSep2.Name = "CMNotaAdcSep2"
        Me.CMNotaAdcSep2.Size = New System.Drawing.Size(194, 6)
        '
        'NotaAdcCimaMenuItem
        '
        Me.NotaAdcCimaMenuItem.Image = CType(resources.GetObject("NotaAdcCimaMenuItem.Image"), System.Drawing.Image)
        Me.NotaAdcCimaMenuItem.Name = "NotaAdcCimaMenuItem"
        Me.NotaAdcCimaMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.NotaAdcCimaMenuItem.Text = "Para Cima"
        '
        'NotaAdcBaixoMenuItem
        '
        Me.NotaAdcBaixoMenuItem.Image = CType(resources.GetObject("NotaAdcBaixoMenuItem.Image"), System.Drawing.Image)
        Me.NotaAdcBaixoMenuItem.Name = "NotaAdcBaixoMenuItem"
        Me.NotaAdcBaixoMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.NotaAdcBaixoMenuItem.Text = "Para Baixo"
        '
        'DscNotaAdc
        '
        Me.DscNotaAdc.AcceptsReturn = True
        Me.DscNotaAdc.AcceptsTab = True
        Me.DscNotaAdc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DscNotaAdc.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DscNotaAdc.Location = New System.Drawing.Point(0, 0)
        Me.DscNotaAdc.Multiline = True
        Me.DscNotaAdc.Name = "DscNotaAdc"
        Me.DscNotaAdc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DscNotaAdc.Size = New System.Drawing.Size(792, 150)
        Me.DscNotaAdc.TabIndex = 0
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(75, 567)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 16
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(787, 567)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 24
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(706, 567)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 23
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(625, 567)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 22
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Emitir
        '
        Me.Emitir.Location = New System.Drawing.Point(310, 567)
        Me.Emitir.Name = "Emitir"
        Me.Emitir.Size = New System.Drawing.Size(75, 23)
        Me.Emitir.TabIndex = 19
        Me.Emitir.Text = "Emitir"
        Me.Emitir.UseVisualStyleBackColor = True
        '
        'Reverter
        '
        Me.Reverter.Location = New System.Drawing.Point(390, 567)
        Me.Reverter.Name = "Reverter"
        Me.Reverter.Size = New System.Drawing.Size(75, 23)
        Me.Reverter.TabIndex = 20
        Me.Reverter.Text = "Reverter"
        Me.Reverter.UseVisualStyleBackColor = True
        '
        'MoedaEnc
        '
        Me.MoedaEnc.Location = New System.Drawing.Point(802, 72)
        Me.MoedaEnc.Name = "MoedaEnc"
        Me.MoedaEnc.Size = New System.Drawing.Size(60, 20)
        Me.MoedaEnc.TabIndex = 12
        Me.MoedaEnc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBMoedaEnc
        '
        Me.LBMoedaEnc.AutoSize = True
        Me.LBMoedaEnc.Location = New System.Drawing.Point(799, 57)
        Me.LBMoedaEnc.Name = "LBMoedaEnc"
        Me.LBMoedaEnc.Size = New System.Drawing.Size(43, 13)
        Me.LBMoedaEnc.TabIndex = 11
        Me.LBMoedaEnc.Text = "Moeda:"
        '
        'Anular
        '
        Me.Anular.Location = New System.Drawing.Point(470, 567)
        Me.Anular.Name = "Anular"
        Me.Anular.Size = New System.Drawing.Size(75, 23)
        Me.Anular.TabIndex = 21
        Me.Anular.Text = "Anular"
        Me.Anular.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(13, 567)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 14
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(202, 567)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 18
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(171, 567)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 17
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(44, 567)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 15
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'RegEncomenda
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(878, 602)
        Me.Controls.Add(Me.Anular)
        Me.Controls.Add(Me.LBMoedaEnc)
        Me.Controls.Add(Me.MoedaEnc)
        Me.Controls.Add(Me.Reverter)
        Me.Controls.Add(Me.Emitir)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.TBEncomenda)
        Me.Controls.Add(Me.LBDscEncomenda)
        Me.Controls.Add(Me.DscEncomenda)
        Me.Controls.Add(Me.EstadoEncomenda)
        Me.Controls.Add(Me.LB1)
        Me.Controls.Add(Me.LBDscTipoEncomenda)
        Me.Controls.Add(Me.DscTipoEncomenda)
        Me.Controls.Add(Me.CodEstrutura)
        Me.Controls.Add(Me.LBEstrutura)
        Me.Controls.Add(Me.CodTipoEncomenda)
        Me.Controls.Add(Me.TipoEncomenda)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegEncomenda"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Encomenda"
        Me.TBEncomenda.ResumeLayout(False)
        Me.TBIdentificacao.ResumeLayout(False)
        Me.GBIdentificacao.ResumeLayout(False)
        Me.GBIdentificacao.PerformLayout()
        Me.TBArtigos.ResumeLayout(False)
        Me.GBArtigos.ResumeLayout(False)
        Me.GBArtigos.PerformLayout()
        Me.SCArtigos.Panel1.ResumeLayout(False)
        Me.SCArtigos.Panel1.PerformLayout()
        Me.SCArtigos.Panel2.ResumeLayout(False)
        Me.SCArtigos.Panel2.PerformLayout()
        CType(Me.SCArtigos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCArtigos.ResumeLayout(False)
        Me.CMListView.ResumeLayout(False)
        Me.TBOutros.ResumeLayout(False)
        Me.GBOutros.ResumeLayout(False)
        Me.GBOutros.PerformLayout()
        Me.SCOutros.Panel1.ResumeLayout(False)
        Me.SCOutros.Panel1.PerformLayout()
        Me.SCOutros.Panel2.ResumeLayout(False)
        Me.SCOutros.Panel2.PerformLayout()
        CType(Me.SCOutros, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCOutros.ResumeLayout(False)
        Me.TBCustos.ResumeLayout(False)
        Me.GBCustos.ResumeLayout(False)
        Me.GBCustos.PerformLayout()
        Me.TBConsultas.ResumeLayout(False)
        Me.GBConsultas.ResumeLayout(False)
        Me.TBPedidos.ResumeLayout(False)
        Me.GBPedidos.ResumeLayout(False)
        Me.TBDocumentos.ResumeLayout(False)
        Me.GBDocumentos.ResumeLayout(False)
        Me.TBNotasAdc.ResumeLayout(False)
        Me.GBNotasAdc.ResumeLayout(False)
        Me.SCNotasAdc.Panel1.ResumeLayout(False)
        Me.SCNotasAdc.Panel2.ResumeLayout(False)
        Me.SCNotasAdc.Panel2.PerformLayout()
        CType(Me.SCNotasAdc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCNotasAdc.ResumeLayout(False)
        Me.CMNotasAdc.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
