Partial Class PedidosMat
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PedidosMat))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Abrir = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Imprimir = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.StockArmazem = New System.Windows.Forms.ToolStripButton()
        Me.Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.PedCompra = New System.Windows.Forms.ToolStripSplitButton()
        Me.PedCompraNovo = New System.Windows.Forms.ToolStripMenuItem()
        Me.PedCompraSel = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaidaArmazem = New System.Windows.Forms.ToolStripButton()
        Me.Sep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.Ped = New System.Windows.Forms.ToolStripSplitButton()
        Me.PedPendentes = New System.Windows.Forms.ToolStripMenuItem()
        Me.PedAprovados = New System.Windows.Forms.ToolStripMenuItem()
        Me.PedRejeitados = New System.Windows.Forms.ToolStripMenuItem()
        Me.PedAtendimento = New System.Windows.Forms.ToolStripMenuItem()
        Me.PedAtendidos = New System.Windows.Forms.ToolStripMenuItem()
        Me.PedConcluidos = New System.Windows.Forms.ToolStripMenuItem()
        Me.PedArtPorReceber = New System.Windows.Forms.ToolStripMenuItem()
        Me.PedArtAtendimento = New System.Windows.Forms.ToolStripMenuItem()
        Me.PedArtParcial = New System.Windows.Forms.ToolStripMenuItem()
        Me.PedArtTotal = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep6 = New System.Windows.Forms.ToolStripSeparator()
        Me.Ver = New System.Windows.Forms.ToolStripSplitButton()
        Me.VerLegenda = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ProcurarPor = New System.Windows.Forms.ToolStripTextBox()
        Me.LBEM = New System.Windows.Forms.ToolStripLabel()
        Me.ProcurarEm = New System.Windows.Forms.ToolStripComboBox()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.Sep8 = New System.Windows.Forms.ToolStripSeparator()
        Me.Conjunto = New System.Windows.Forms.ToolStripButton()
        Me.Sep9 = New System.Windows.Forms.ToolStripSeparator()
        Me.Limpar = New System.Windows.Forms.ToolStripButton()
        Me.Sep10 = New System.Windows.Forms.ToolStripSeparator()
        Me.BarraEstado = New System.Windows.Forms.StatusStrip()
        Me.SLTotalPedidos = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SLNovosPedidos = New System.Windows.Forms.ToolStripStatusLabel()
        Me.CMListagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ImprimirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep2MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.StockArmazemMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep3MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.PedCompraMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PedCompraNovoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PedCompraSelMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep4MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.SaidaArmazemMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep5MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.PedidosMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PedPendentesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PedAprovadosMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PedRejeitadosMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PedAtendimentoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PedAtendidosMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PedConcluidosMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PedArtPorReceberMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PedArtAtendimentoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PedArtParcialMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PedArtTotalMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep6MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.VerMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerLegendaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep7MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ConjuntoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep8MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.LimparMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.SC1 = New System.Windows.Forms.SplitContainer()
        Me.Artigos = New System.Windows.Forms.Label()
        Me.Pedidos = New System.Windows.Forms.Label()
        Me.Margem = New System.Windows.Forms.Label()
        Me.LVPedidos = New WindowsControl.ListViewMWW()
        Me.GBLegenda = New System.Windows.Forms.GroupBox()
        Me.LBConcluido = New System.Windows.Forms.Label()
        Me.PBConcluido = New System.Windows.Forms.PictureBox()
        Me.LBAtendido = New System.Windows.Forms.Label()
        Me.PBAtendido = New System.Windows.Forms.PictureBox()
        Me.LBAtendimento = New System.Windows.Forms.Label()
        Me.PBAtendimento = New System.Windows.Forms.PictureBox()
        Me.LBRejeitado = New System.Windows.Forms.Label()
        Me.PBRejeitado = New System.Windows.Forms.PictureBox()
        Me.LBAprovado = New System.Windows.Forms.Label()
        Me.PBAprovado = New System.Windows.Forms.PictureBox()
        Me.LBPendente = New System.Windows.Forms.Label()
        Me.PBPendente = New System.Windows.Forms.PictureBox()
        Me.TPedidos = New System.Windows.Forms.Timer(Me.components)
        Me.BWActualizarPedidos = New System.ComponentModel.BackgroundWorker()
        Me.PedNotifier = New WindowsControl.PopupNotifier(Me.components)
        Me.BarraFerramentas.SuspendLayout()
        Me.BarraEstado.SuspendLayout()
        Me.CMListagem.SuspendLayout()
        CType(Me.SC1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SC1.Panel1.SuspendLayout()
        Me.SC1.Panel2.SuspendLayout()
        Me.SC1.SuspendLayout()
        Me.GBLegenda.SuspendLayout()
        CType(Me.PBConcluido, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBAtendido, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBAtendimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBRejeitado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBAprovado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBPendente, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Abrir, Me.Sep1, Me.Imprimir, Me.Sep2, Me.StockArmazem, Me.Sep3, Me.PedCompra, Me.Sep4, Me.SaidaArmazem, Me.Sep5, Me.Ped, Me.Sep6, Me.Ver, Me.Sep7, Me.ProcurarPor, Me.LBEM, Me.ProcurarEm, Me.Procurar, Me.Sep8, Me.Conjunto, Me.Sep9, Me.Limpar, Me.Sep10})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(844, 31)
        Me.BarraFerramentas.TabIndex = 0
        '
        'Abrir
        '
        Me.Abrir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Abrir.Image = CType(resources.GetObject("Abrir.Image"), System.Drawing.Image)
        Me.Abrir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Abrir.Name = "Abrir"
        Me.Abrir.Size = New System.Drawing.Size(28, 28)
        Me.Abrir.Text = "Abrir"
        '
        'Sep1
        '
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(6, 31)
        '
        'Imprimir
        '
        Me.Imprimir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Imprimir.Image = CType(resources.GetObject("Imprimir.Image"), System.Drawing.Image)
        Me.Imprimir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Imprimir.Name = "Imprimir"
        Me.Imprimir.Size = New System.Drawing.Size(28, 28)
        Me.Imprimir.Text = "Imprimir"
        '
        'Sep2
        '
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(6, 31)
        '
        'StockArmazem
        '
        Me.StockArmazem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.StockArmazem.Image = CType(resources.GetObject("StockArmazem.Image"), System.Drawing.Image)
        Me.StockArmazem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.StockArmazem.Name = "StockArmazem"
        Me.StockArmazem.Size = New System.Drawing.Size(28, 28)
        Me.StockArmazem.Text = "Stock Armazém"
        '
        'Sep3
        '
        Me.Sep3.Name = "Sep3"
        Me.Sep3.Size = New System.Drawing.Size(6, 31)
        '
        'PedCompra
        '
        Me.PedCompra.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PedCompra.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PedCompraNovo, Me.PedCompraSel})
        Me.PedCompra.Image = CType(resources.GetObject("PedCompra.Image"), System.Drawing.Image)
        Me.PedCompra.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PedCompra.Name = "PedCompra"
        Me.PedCompra.Size = New System.Drawing.Size(40, 28)
        Me.PedCompra.Text = "Pedidos Compra"
        '
        'PedCompraNovo
        '
        Me.PedCompraNovo.Name = "PedCompraNovo"
        Me.PedCompraNovo.Size = New System.Drawing.Size(220, 22)
        Me.PedCompraNovo.Text = "Novo Pedido Compra"
        '
        'PedCompraSel
        '
        Me.PedCompraSel.Name = "PedCompraSel"
        Me.PedCompraSel.Size = New System.Drawing.Size(220, 22)
        Me.PedCompraSel.Text = "Seleccionar Pedido Compra"
        '
        'Sep4
        '
        Me.Sep4.Name = "Sep4"
        Me.Sep4.Size = New System.Drawing.Size(6, 31)
        '
        'SaidaArmazem
        '
        Me.SaidaArmazem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaidaArmazem.Image = CType(resources.GetObject("SaidaArmazem.Image"), System.Drawing.Image)
        Me.SaidaArmazem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaidaArmazem.Name = "SaidaArmazem"
        Me.SaidaArmazem.Size = New System.Drawing.Size(28, 28)
        Me.SaidaArmazem.Text = "Saídas Armazém"
        '
        'Sep5
        '
        Me.Sep5.Name = "Sep5"
        Me.Sep5.Size = New System.Drawing.Size(6, 31)
        '
        'Ped
        '
        Me.Ped.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Ped.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PedPendentes, Me.PedAprovados, Me.PedRejeitados, Me.PedAtendimento, Me.PedAtendidos, Me.PedConcluidos, Me.PedArtPorReceber, Me.PedArtAtendimento, Me.PedArtParcial, Me.PedArtTotal})
        Me.Ped.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Ped.Name = "Ped"
        Me.Ped.Size = New System.Drawing.Size(65, 28)
        Me.Ped.Text = "Pedidos"
        '
        'PedPendentes
        '
        Me.PedPendentes.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PedPendentes.Name = "PedPendentes"
        Me.PedPendentes.Size = New System.Drawing.Size(195, 22)
        Me.PedPendentes.Text = "Pendentes"
        '
        'PedAprovados
        '
        Me.PedAprovados.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PedAprovados.Name = "PedAprovados"
        Me.PedAprovados.Size = New System.Drawing.Size(195, 22)
        Me.PedAprovados.Text = "Aprovados"
        '
        'PedRejeitados
        '
        Me.PedRejeitados.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PedRejeitados.Name = "PedRejeitados"
        Me.PedRejeitados.Size = New System.Drawing.Size(195, 22)
        Me.PedRejeitados.Text = "Rejeitados"
        '
        'PedAtendimento
        '
        Me.PedAtendimento.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PedAtendimento.Name = "PedAtendimento"
        Me.PedAtendimento.Size = New System.Drawing.Size(195, 22)
        Me.PedAtendimento.Text = "Em Atendimento"
        '
        'PedAtendidos
        '
        Me.PedAtendidos.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PedAtendidos.Name = "PedAtendidos"
        Me.PedAtendidos.Size = New System.Drawing.Size(195, 22)
        Me.PedAtendidos.Text = "Atendidos"
        '
        'PedConcluidos
        '
        Me.PedConcluidos.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PedConcluidos.Name = "PedConcluidos"
        Me.PedConcluidos.Size = New System.Drawing.Size(195, 22)
        Me.PedConcluidos.Text = "Concluídos"
        '
        'PedArtPorReceber
        '
        Me.PedArtPorReceber.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PedArtPorReceber.Name = "PedArtPorReceber"
        Me.PedArtPorReceber.Size = New System.Drawing.Size(195, 22)
        Me.PedArtPorReceber.Text = "Por Receber"
        '
        'PedArtAtendimento
        '
        Me.PedArtAtendimento.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PedArtAtendimento.Name = "PedArtAtendimento"
        Me.PedArtAtendimento.Size = New System.Drawing.Size(195, 22)
        Me.PedArtAtendimento.Text = "Em Atendimento"
        '
        'PedArtParcial
        '
        Me.PedArtParcial.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PedArtParcial.Name = "PedArtParcial"
        Me.PedArtParcial.Size = New System.Drawing.Size(195, 22)
        Me.PedArtParcial.Text = "Parcialmente Recebido"
        '
        'PedArtTotal
        '
        Me.PedArtTotal.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PedArtTotal.Name = "PedArtTotal"
        Me.PedArtTotal.Size = New System.Drawing.Size(195, 22)
        Me.PedArtTotal.Text = "Totalmente Recebido"
        '
        'Sep6
        '
        Me.Sep6.Name = "Sep6"
        Me.Sep6.Size = New System.Drawing.Size(6, 31)
        '
        'Ver
        '
        Me.Ver.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Ver.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VerLegenda})
        Me.Ver.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Ver.Name = "Ver"
        Me.Ver.Size = New System.Drawing.Size(39, 28)
        Me.Ver.Text = "Ver"
        '
        'VerLegenda
        '
        Me.VerLegenda.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.VerLegenda.Name = "VerLegenda"
        Me.VerLegenda.Size = New System.Drawing.Size(162, 22)
        Me.VerLegenda.Text = "Legenda Estados"
        '
        'Sep7
        '
        Me.Sep7.Name = "Sep7"
        Me.Sep7.Size = New System.Drawing.Size(6, 31)
        '
        'ProcurarPor
        '
        Me.ProcurarPor.Name = "ProcurarPor"
        Me.ProcurarPor.Size = New System.Drawing.Size(100, 31)
        '
        'LBEM
        '
        Me.LBEM.Name = "LBEM"
        Me.LBEM.Size = New System.Drawing.Size(27, 28)
        Me.LBEM.Text = "Em:"
        '
        'ProcurarEm
        '
        Me.ProcurarEm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ProcurarEm.Name = "ProcurarEm"
        Me.ProcurarEm.Size = New System.Drawing.Size(121, 31)
        '
        'Procurar
        '
        Me.Procurar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Procurar.Image = CType(resources.GetObject("Procurar.Image"), System.Drawing.Image)
        Me.Procurar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Procurar.Name = "Procurar"
        Me.Procurar.Size = New System.Drawing.Size(28, 28)
        Me.Procurar.Text = "Executar"
        '
        'Sep8
        '
        Me.Sep8.Name = "Sep8"
        Me.Sep8.Size = New System.Drawing.Size(6, 31)
        '
        'Conjunto
        '
        Me.Conjunto.Image = CType(resources.GetObject("Conjunto.Image"), System.Drawing.Image)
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
        'BarraEstado
        '
        Me.BarraEstado.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SLTotalPedidos, Me.SLNovosPedidos})
        Me.BarraEstado.Location = New System.Drawing.Point(0, 524)
        Me.BarraEstado.Name = "BarraEstado"
        Me.BarraEstado.Size = New System.Drawing.Size(844, 22)
        Me.BarraEstado.SizingGrip = False
        Me.BarraEstado.TabIndex = 1
        '
        'SLTotalPedidos
        '
        Me.SLTotalPedidos.AutoSize = False
        Me.SLTotalPedidos.BackColor = System.Drawing.Color.Transparent
        Me.SLTotalPedidos.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.SLTotalPedidos.ForeColor = System.Drawing.Color.DimGray
        Me.SLTotalPedidos.Name = "SLTotalPedidos"
        Me.SLTotalPedidos.Size = New System.Drawing.Size(150, 17)
        Me.SLTotalPedidos.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SLNovosPedidos
        '
        Me.SLNovosPedidos.AutoSize = False
        Me.SLNovosPedidos.BackColor = System.Drawing.Color.Transparent
        Me.SLNovosPedidos.ForeColor = System.Drawing.Color.DimGray
        Me.SLNovosPedidos.Margin = New System.Windows.Forms.Padding(5, 3, 0, 2)
        Me.SLNovosPedidos.Name = "SLNovosPedidos"
        Me.SLNovosPedidos.Size = New System.Drawing.Size(300, 17)
        Me.SLNovosPedidos.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CMListagem
        '
        Me.CMListagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AbrirMenuItem, Me.Sep1MenuItem, Me.ImprimirMenuItem, Me.Sep2MenuItem, Me.StockArmazemMenuItem, Me.Sep3MenuItem, Me.PedCompraMenuItem, Me.Sep4MenuItem, Me.SaidaArmazemMenuItem, Me.Sep5MenuItem, Me.PedidosMenuItem, Me.Sep6MenuItem, Me.VerMenuItem, Me.Sep7MenuItem, Me.ConjuntoMenuItem, Me.Sep8MenuItem, Me.LimparMenuItem})
        Me.CMListagem.Name = "ContextMenuStrip1"
        Me.CMListagem.Size = New System.Drawing.Size(163, 250)
        '
        'AbrirMenuItem
        '
        Me.AbrirMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AbrirMenuItem.Image = CType(resources.GetObject("AbrirMenuItem.Image"), System.Drawing.Image)
        Me.AbrirMenuItem.Name = "AbrirMenuItem"
        Me.AbrirMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.AbrirMenuItem.Text = "Abrir"
        '
        'Sep1MenuItem
        '
        Me.Sep1MenuItem.Name = "Sep1MenuItem"
        Me.Sep1MenuItem.Size = New System.Drawing.Size(159, 6)
        '
        'ImprimirMenuItem
        '
        Me.ImprimirMenuItem.Image = CType(resources.GetObject("ImprimirMenuItem.Image"), System.Drawing.Image)
        Me.ImprimirMenuItem.Name = "ImprimirMenuItem"
        Me.ImprimirMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ImprimirMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.ImprimirMenuItem.Text = "Imprimir"
        '
        'Sep2MenuItem
        '
        Me.Sep2MenuItem.Name = "Sep2MenuItem"
        Me.Sep2MenuItem.Size = New System.Drawing.Size(159, 6)
        '
        'StockArmazemMenuItem
        '
        Me.StockArmazemMenuItem.Image = CType(resources.GetObject("StockArmazemMenuItem.Image"), System.Drawing.Image)
        Me.StockArmazemMenuItem.Name = "StockArmazemMenuItem"
        Me.StockArmazemMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.StockArmazemMenuItem.Text = "Stock Armazém"
        '
        'Sep3MenuItem
        '
        Me.Sep3MenuItem.Name = "Sep3MenuItem"
        Me.Sep3MenuItem.Size = New System.Drawing.Size(159, 6)
        '
        'PedCompraMenuItem
        '
        Me.PedCompraMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PedCompraNovoMenuItem, Me.PedCompraSelMenuItem})
        Me.PedCompraMenuItem.Image = CType(resources.GetObject("PedCompraMenuItem.Image"), System.Drawing.Image)
        Me.PedCompraMenuItem.Name = "PedCompraMenuItem"
        Me.PedCompraMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.PedCompraMenuItem.Text = "Pedidos Compra"
        '
        'PedCompraNovoMenuItem
        '
        Me.PedCompraNovoMenuItem.Name = "PedCompraNovoMenuItem"
        Me.PedCompraNovoMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.PedCompraNovoMenuItem.Text = "Novo Pedido Compra"
        '
        'PedCompraSelMenuItem
        '
        Me.PedCompraSelMenuItem.Name = "PedCompraSelMenuItem"
        Me.PedCompraSelMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.PedCompraSelMenuItem.Text = "Seleccionar Pedido Compra"
        '
        'Sep4MenuItem
        '
        Me.Sep4MenuItem.Name = "Sep4MenuItem"
        Me.Sep4MenuItem.Size = New System.Drawing.Size(159, 6)
        '
        'SaidaArmazemMenuItem
        '
        Me.SaidaArmazemMenuItem.Image = CType(resources.GetObject("SaidaArmazemMenuItem.Image"), System.Drawing.Image)
        Me.SaidaArmazemMenuItem.Name = "SaidaArmazemMenuItem"
        Me.SaidaArmazemMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.SaidaArmazemMenuItem.Text = "Saídas Armazém"
        '
        'Sep5MenuItem
        '
        Me.Sep5MenuItem.Name = "Sep5MenuItem"
        Me.Sep5MenuItem.Size = New System.Drawing.Size(159, 6)
        '
        'PedidosMenuItem
        '
        Me.PedidosMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PedPendentesMenuItem, Me.PedAprovadosMenuItem, Me.PedRejeitadosMenuItem, Me.PedAtendimentoMenuItem, Me.PedAtendidosMenuItem, Me.PedConcluidosMenuItem, Me.PedArtPorReceberMenuItem, Me.PedArtAtendimentoMenuItem, Me.PedArtParcialMenuItem, Me.PedArtTotalMenuItem})
        Me.PedidosMenuItem.Name = "PedidosMenuItem"
        Me.PedidosMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.PedidosMenuItem.Text = "Pedidos"
        '
        'PedPendentesMenuItem
        '
        Me.PedPendentesMenuItem.Name = "PedPendentesMenuItem"
        Me.PedPendentesMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.PedPendentesMenuItem.Text = "Pendentes"
        '
        'PedAprovadosMenuItem
        '
        Me.PedAprovadosMenuItem.Name = "PedAprovadosMenuItem"
        Me.PedAprovadosMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.PedAprovadosMenuItem.Text = "Aprovados"
        '
        'PedRejeitadosMenuItem
        '
        Me.PedRejeitadosMenuItem.Name = "PedRejeitadosMenuItem"
        Me.PedRejeitadosMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.PedRejeitadosMenuItem.Text = "Rejeitados"
        '
        'PedAtendimentoMenuItem
        '
        Me.PedAtendimentoMenuItem.Name = "PedAtendimentoMenuItem"
        Me.PedAtendimentoMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.PedAtendimentoMenuItem.Text = "Em Atendimento"
        '
        'PedAtendidosMenuItem
        '
        Me.PedAtendidosMenuItem.Name = "PedAtendidosMenuItem"
        Me.PedAtendidosMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.PedAtendidosMenuItem.Text = "Atendidos"
        '
        'PedConcluidosMenuItem
        '
        Me.PedConcluidosMenuItem.Name = "PedConcluidosMenuItem"
        Me.PedConcluidosMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.PedConcluidosMenuItem.Text = "Concluídos"
        '
        'PedArtPorReceberMenuItem
        '
        Me.PedArtPorReceberMenuItem.Name = "PedArtPorReceberMenuItem"
        Me.PedArtPorReceberMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.PedArtPorReceberMenuItem.Text = "Por Receber"
        '
        'PedArtAtendimentoMenuItem
        '
        Me.PedArtAtendimentoMenuItem.Name = "PedArtAtendimentoMenuItem"
        Me.PedArtAtendimentoMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.PedArtAtendimentoMenuItem.Text = "Em Atendimento"
        '
        'PedArtParcialMenuItem
        '
        Me.PedArtParcialMenuItem.Name = "PedArtParcialMenuItem"
        Me.PedArtParcialMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.PedArtParcialMenuItem.Text = "Parcialmente Recebido"
        '
        'PedArtTotalMenuItem
        '
        Me.PedArtTotalMenuItem.Name = "PedArtTotalMenuItem"
        Me.PedArtTotalMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.PedArtTotalMenuItem.Text = "Totalmente Recebido"
        '
        'Sep6MenuItem
        '
        Me.Sep6MenuItem.Name = "Sep6MenuItem"
        Me.Sep6MenuItem.Size = New System.Drawing.Size(159, 6)
        '
        'VerMenuItem
        '
        Me.VerMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VerLegendaMenuItem})
        Me.VerMenuItem.Name = "VerMenuItem"
        Me.VerMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.VerMenuItem.Text = "Ver"
        '
        'VerLegendaMenuItem
        '
        Me.VerLegendaMenuItem.Name = "VerLegendaMenuItem"
        Me.VerLegendaMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.VerLegendaMenuItem.Text = "Legenda Estados"
        '
        'Sep7MenuItem
        '
        Me.Sep7MenuItem.Name = "Sep7MenuItem"
        Me.Sep7MenuItem.Size = New System.Drawing.Size(159, 6)
        '
        'ConjuntoMenuItem
        '
        Me.ConjuntoMenuItem.Image = CType(resources.GetObject("ConjuntoMenuItem.Image"), System.Drawing.Image)
        Me.ConjuntoMenuItem.Name = "ConjuntoMenuItem"
        Me.ConjuntoMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.ConjuntoMenuItem.Text = "Conjunto"
        '
        'Sep8MenuItem
        '
        Me.Sep8MenuItem.Name = "Sep8MenuItem"
        Me.Sep8MenuItem.Size = New System.Drawing.Size(159, 6)
        '
        'LimparMenuItem
        '
        Me.LimparMenuItem.Image = CType(resources.GetObject("LimparMenuItem.Image"), System.Drawing.Image)
        Me.LimparMenuItem.Name = "LimparMenuItem"
        Me.LimparMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.LimparMenuItem.Text = "Limpar Filtro"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'SC1
        '
        Me.SC1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SC1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SC1.IsSplitterFixed = True
        Me.SC1.Location = New System.Drawing.Point(0, 31)
        Me.SC1.Name = "SC1"
        Me.SC1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SC1.Panel1
        '
        Me.SC1.Panel1.Controls.Add(Me.Artigos)
        Me.SC1.Panel1.Controls.Add(Me.Pedidos)
        Me.SC1.Panel1.Controls.Add(Me.Margem)
        Me.SC1.Panel1.Controls.Add(Me.LVPedidos)
        '
        'SC1.Panel2
        '
        Me.SC1.Panel2.Controls.Add(Me.GBLegenda)
        Me.SC1.Size = New System.Drawing.Size(844, 493)
        Me.SC1.SplitterDistance = 369
        Me.SC1.TabIndex = 3
        Me.SC1.TabStop = False
        '
        'Artigos
        '
        Me.Artigos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Artigos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Artigos.Location = New System.Drawing.Point(190, 20)
        Me.Artigos.Name = "Artigos"
        Me.Artigos.Size = New System.Drawing.Size(100, 26)
        Me.Artigos.TabIndex = 1
        Me.Artigos.Text = "Artigos"
        Me.Artigos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pedidos
        '
        Me.Pedidos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pedidos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Pedidos.Location = New System.Drawing.Point(12, 20)
        Me.Pedidos.Name = "Pedidos"
        Me.Pedidos.Size = New System.Drawing.Size(140, 26)
        Me.Pedidos.TabIndex = 0
        Me.Pedidos.Text = "Pedidos Armazém"
        Me.Pedidos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Margem
        '
        Me.Margem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Margem.Location = New System.Drawing.Point(12, 20)
        Me.Margem.Name = "Margem"
        Me.Margem.Size = New System.Drawing.Size(820, 26)
        Me.Margem.TabIndex = 5
        '
        'LVPedidos
        '
        Me.LVPedidos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVPedidos.ContextMenuStrip = Me.CMListagem
        Me.LVPedidos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVPedidos.FullRowSelect = True
        Me.LVPedidos.HideSelection = False
        Me.LVPedidos.Location = New System.Drawing.Point(12, 60)
        Me.LVPedidos.MultiSelect = False
        Me.LVPedidos.Name = "LVPedidos"
        Me.LVPedidos.ShowItemToolTips = True
        Me.LVPedidos.Size = New System.Drawing.Size(820, 294)
        Me.LVPedidos.SmallImageList = Me.ImageList
        Me.LVPedidos.TabIndex = 2
        Me.LVPedidos.UseCompatibleStateImageBehavior = False
        Me.LVPedidos.View = System.Windows.Forms.View.Details
        '
        'GBLegenda
        '
        Me.GBLegenda.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBLegenda.Controls.Add(Me.LBConcluido)
        Me.GBLegenda.Controls.Add(Me.PBConcluido)
        Me.GBLegenda.Controls.Add(Me.LBAtendido)
        Me.GBLegenda.Controls.Add(Me.PBAtendido)
        Me.GBLegenda.Controls.Add(Me.LBAtendimento)
        Me.GBLegenda.Controls.Add(Me.PBAtendimento)
        Me.GBLegenda.Controls.Add(Me.LBRejeitado)
        Me.GBLegenda.Controls.Add(Me.PBRejeitado)
        Me.GBLegenda.Controls.Add(Me.LBAprovado)
        Me.GBLegenda.Controls.Add(Me.PBAprovado)
        Me.GBLegenda.Controls.Add(Me.LBPendente)
        Me.GBLegenda.Controls.Add(Me.PBPendente)
        Me.GBLegenda.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBLegenda.Location = New System.Drawing.Point(16, 5)
        Me.GBLegenda.Name = "GBLegenda"
        Me.GBLegenda.Size = New System.Drawing.Size(816, 100)
        Me.GBLegenda.TabIndex = 0
        Me.GBLegenda.TabStop = False
        Me.GBLegenda.Text = "Legenda Estados"
        '
        'LBConcluido
        '
        Me.LBConcluido.AutoSize = True
        Me.LBConcluido.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBConcluido.Location = New System.Drawing.Point(578, 32)
        Me.LBConcluido.Name = "LBConcluido"
        Me.LBConcluido.Size = New System.Drawing.Size(62, 15)
        Me.LBConcluido.TabIndex = 5
        Me.LBConcluido.Text = "Concluído"
        '
        'PBConcluido
        '
        Me.PBConcluido.Image = CType(resources.GetObject("PBConcluido.Image"), System.Drawing.Image)
        Me.PBConcluido.Location = New System.Drawing.Point(556, 30)
        Me.PBConcluido.Name = "PBConcluido"
        Me.PBConcluido.Size = New System.Drawing.Size(19, 19)
        Me.PBConcluido.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBConcluido.TabIndex = 14
        Me.PBConcluido.TabStop = False
        '
        'LBAtendido
        '
        Me.LBAtendido.AutoSize = True
        Me.LBAtendido.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBAtendido.Location = New System.Drawing.Point(378, 56)
        Me.LBAtendido.Name = "LBAtendido"
        Me.LBAtendido.Size = New System.Drawing.Size(56, 15)
        Me.LBAtendido.TabIndex = 4
        Me.LBAtendido.Text = "Atendido"
        '
        'PBAtendido
        '
        Me.PBAtendido.Image = CType(resources.GetObject("PBAtendido.Image"), System.Drawing.Image)
        Me.PBAtendido.Location = New System.Drawing.Point(356, 54)
        Me.PBAtendido.Name = "PBAtendido"
        Me.PBAtendido.Size = New System.Drawing.Size(19, 19)
        Me.PBAtendido.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBAtendido.TabIndex = 12
        Me.PBAtendido.TabStop = False
        '
        'LBAtendimento
        '
        Me.LBAtendimento.AutoSize = True
        Me.LBAtendimento.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBAtendimento.Location = New System.Drawing.Point(378, 32)
        Me.LBAtendimento.Name = "LBAtendimento"
        Me.LBAtendimento.Size = New System.Drawing.Size(97, 15)
        Me.LBAtendimento.TabIndex = 3
        Me.LBAtendimento.Text = "Em Atendimento"
        '
        'PBAtendimento
        '
        Me.PBAtendimento.Image = CType(resources.GetObject("PBAtendimento.Image"), System.Drawing.Image)
        Me.PBAtendimento.Location = New System.Drawing.Point(356, 30)
        Me.PBAtendimento.Name = "PBAtendimento"
        Me.PBAtendimento.Size = New System.Drawing.Size(19, 19)
        Me.PBAtendimento.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBAtendimento.TabIndex = 10
        Me.PBAtendimento.TabStop = False
        '
        'LBRejeitado
        '
        Me.LBRejeitado.AutoSize = True
        Me.LBRejeitado.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRejeitado.Location = New System.Drawing.Point(208, 56)
        Me.LBRejeitado.Name = "LBRejeitado"
        Me.LBRejeitado.Size = New System.Drawing.Size(56, 15)
        Me.LBRejeitado.TabIndex = 2
        Me.LBRejeitado.Text = "Rejeitado"
        '
        'PBRejeitado
        '
        Me.PBRejeitado.Image = CType(resources.GetObject("PBRejeitado.Image"), System.Drawing.Image)
        Me.PBRejeitado.Location = New System.Drawing.Point(186, 54)
        Me.PBRejeitado.Name = "PBRejeitado"
        Me.PBRejeitado.Size = New System.Drawing.Size(19, 19)
        Me.PBRejeitado.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBRejeitado.TabIndex = 8
        Me.PBRejeitado.TabStop = False
        '
        'LBAprovado
        '
        Me.LBAprovado.AutoSize = True
        Me.LBAprovado.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBAprovado.Location = New System.Drawing.Point(208, 32)
        Me.LBAprovado.Name = "LBAprovado"
        Me.LBAprovado.Size = New System.Drawing.Size(59, 15)
        Me.LBAprovado.TabIndex = 1
        Me.LBAprovado.Text = "Aprovado"
        '
        'PBAprovado
        '
        Me.PBAprovado.Image = CType(resources.GetObject("PBAprovado.Image"), System.Drawing.Image)
        Me.PBAprovado.Location = New System.Drawing.Point(186, 30)
        Me.PBAprovado.Name = "PBAprovado"
        Me.PBAprovado.Size = New System.Drawing.Size(19, 19)
        Me.PBAprovado.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBAprovado.TabIndex = 2
        Me.PBAprovado.TabStop = False
        '
        'LBPendente
        '
        Me.LBPendente.AutoSize = True
        Me.LBPendente.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPendente.Location = New System.Drawing.Point(38, 32)
        Me.LBPendente.Name = "LBPendente"
        Me.LBPendente.Size = New System.Drawing.Size(57, 15)
        Me.LBPendente.TabIndex = 0
        Me.LBPendente.Text = "Pendente"
        '
        'PBPendente
        '
        Me.PBPendente.Image = CType(resources.GetObject("PBPendente.Image"), System.Drawing.Image)
        Me.PBPendente.Location = New System.Drawing.Point(16, 30)
        Me.PBPendente.Name = "PBPendente"
        Me.PBPendente.Size = New System.Drawing.Size(19, 19)
        Me.PBPendente.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBPendente.TabIndex = 0
        Me.PBPendente.TabStop = False
        '
        'TPedidos
        '
        Me.TPedidos.Enabled = True
        Me.TPedidos.Interval = 15000
        '
        'BWActualizarPedidos
        '
        Me.BWActualizarPedidos.WorkerReportsProgress = True
        Me.BWActualizarPedidos.WorkerSupportsCancellation = True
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
        'PedidosMat
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(844, 546)
        Me.Controls.Add(Me.SC1)
        Me.Controls.Add(Me.BarraEstado)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.DoubleBuffered = True
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(860, 505)
        Me.Name = "PedidosMat"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pedidos Armazém"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.BarraEstado.ResumeLayout(False)
        Me.BarraEstado.PerformLayout()
        Me.CMListagem.ResumeLayout(False)
        Me.SC1.Panel1.ResumeLayout(False)
        Me.SC1.Panel2.ResumeLayout(False)
        CType(Me.SC1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SC1.ResumeLayout(False)
        Me.GBLegenda.ResumeLayout(False)
        Me.GBLegenda.PerformLayout()
        CType(Me.PBConcluido, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBAtendido, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBAtendimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBRejeitado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBAprovado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBPendente, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
