Partial Class EstatisticasArtigo
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento que se segue é exigido pelo Windows Form Designer
    'Pode ser aqui modificado utilizando o Windows Form Designer.  Não modifique
    'utilizando o editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EstatisticasArtigo))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip
        Me.Abrir = New System.Windows.Forms.ToolStripButton
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator
        Me.MoveFirst = New System.Windows.Forms.ToolStripButton
        Me.MovePrevious = New System.Windows.Forms.ToolStripButton
        Me.Registo = New System.Windows.Forms.ToolStripLabel
        Me.MoveNext = New System.Windows.Forms.ToolStripButton
        Me.MoveLast = New System.Windows.Forms.ToolStripButton
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator
        Me.LimparFiltro = New System.Windows.Forms.ToolStripButton
        Me.Sep3 = New System.Windows.Forms.ToolStripSeparator
        Me.StatusStrip = New System.Windows.Forms.StatusStrip
        Me.SLEstatisticas = New System.Windows.Forms.ToolStripStatusLabel
        Me.CodArtigo = New System.Windows.Forms.TextBox
        Me.Artigo = New System.Windows.Forms.Button
        Me.GBConsumos = New System.Windows.Forms.GroupBox
        Me.ConsumoMediaMensal = New System.Windows.Forms.Label
        Me.LBConsumoMediaMensal = New System.Windows.Forms.Label
        Me.ConsumoAnoCorrente = New System.Windows.Forms.Label
        Me.LBConsumoAnoCorrente = New System.Windows.Forms.Label
        Me.ConsumoAnoAmterior = New System.Windows.Forms.Label
        Me.LBConsumoAnoAmterior = New System.Windows.Forms.Label
        Me.LBQuantEncomendada = New System.Windows.Forms.Label
        Me.LBQuantPedidaCompra = New System.Windows.Forms.Label
        Me.QuantEncomendada = New System.Windows.Forms.Label
        Me.QuantPedidaCompra = New System.Windows.Forms.Label
        Me.Entradas = New System.Windows.Forms.Label
        Me.Saidas = New System.Windows.Forms.Label
        Me.Inventarios = New System.Windows.Forms.Label
        Me.Pedidos = New System.Windows.Forms.Label
        Me.Encomendas = New System.Windows.Forms.Label
        Me.LVEstatisticas = New WindowsControl.ListViewMWW
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.Margem = New System.Windows.Forms.Label
        Me.Estatisticas = New System.Windows.Forms.Label
        Me.GBSaldos = New System.Windows.Forms.GroupBox
        Me.LBQuantPedidaArmazem = New System.Windows.Forms.Label
        Me.QuantPedidaArmazem = New System.Windows.Forms.Label
        Me.PBQuantPedidaArmazem = New System.Windows.Forms.PictureBox
        Me.LB02 = New System.Windows.Forms.Label
        Me.PBStkSeguranca = New System.Windows.Forms.PictureBox
        Me.PBStkMinimo = New System.Windows.Forms.PictureBox
        Me.PBStkMaximo = New System.Windows.Forms.PictureBox
        Me.PBQuantEncomendada = New System.Windows.Forms.PictureBox
        Me.PBQuantPedidaCompra = New System.Windows.Forms.PictureBox
        Me.PBExistencia = New System.Windows.Forms.PictureBox
        Me.LB04 = New System.Windows.Forms.Label
        Me.LB03 = New System.Windows.Forms.Label
        Me.LB01 = New System.Windows.Forms.Label
        Me.LBSituacao = New System.Windows.Forms.Label
        Me.Situacao = New System.Windows.Forms.Label
        Me.LBStkSeguranca = New System.Windows.Forms.Label
        Me.StkSeguranca = New System.Windows.Forms.Label
        Me.LBStkMinimo = New System.Windows.Forms.Label
        Me.StkMinimo = New System.Windows.Forms.Label
        Me.LBStkMaximo = New System.Windows.Forms.Label
        Me.StkMaximo = New System.Windows.Forms.Label
        Me.LBExistencia = New System.Windows.Forms.Label
        Me.Existencia = New System.Windows.Forms.Label
        Me.PStock = New System.Windows.Forms.Panel
        Me.LBPontoEncomenda = New System.Windows.Forms.Label
        Me.PontoEncomenda = New System.Windows.Forms.Label
        Me.LBQEE = New System.Windows.Forms.Label
        Me.QEE = New System.Windows.Forms.Label
        Me.GBValor = New System.Windows.Forms.GroupBox
        Me.LBValStock = New System.Windows.Forms.Label
        Me.ValStock = New System.Windows.Forms.Label
        Me.LBCstMedio = New System.Windows.Forms.Label
        Me.CstMedio = New System.Windows.Forms.Label
        Me.GBGestao = New System.Windows.Forms.GroupBox
        Me.CMListagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMListagemAbrir = New System.Windows.Forms.ToolStripMenuItem
        Me.BarraFerramentas.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.GBConsumos.SuspendLayout()
        Me.GBSaldos.SuspendLayout()
        CType(Me.PBQuantPedidaArmazem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBStkSeguranca, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBStkMinimo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBStkMaximo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBQuantEncomendada, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBQuantPedidaCompra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBExistencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBValor.SuspendLayout()
        Me.GBGestao.SuspendLayout()
        Me.CMListagem.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Abrir, Me.Sep1, Me.MoveFirst, Me.MovePrevious, Me.Registo, Me.MoveNext, Me.MoveLast, Me.Sep2, Me.LimparFiltro, Me.Sep3})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(1114, 31)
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
        'MoveFirst
        '
        Me.MoveFirst.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(28, 28)
        Me.MoveFirst.Text = "Primeiro Registo"
        '
        'MovePrevious
        '
        Me.MovePrevious.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(28, 28)
        Me.MovePrevious.Text = "Registo Anterior"
        '
        'Registo
        '
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(0, 28)
        '
        'MoveNext
        '
        Me.MoveNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(28, 28)
        Me.MoveNext.Text = "Próximo Registo"
        Me.MoveNext.ToolTipText = "Registo Seguinte"
        '
        'MoveLast
        '
        Me.MoveLast.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(28, 28)
        Me.MoveLast.Text = "Último Registo"
        '
        'Sep2
        '
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(6, 31)
        '
        'LimparFiltro
        '
        Me.LimparFiltro.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.LimparFiltro.Image = CType(resources.GetObject("LimparFiltro.Image"), System.Drawing.Image)
        Me.LimparFiltro.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LimparFiltro.Name = "LimparFiltro"
        Me.LimparFiltro.Size = New System.Drawing.Size(78, 28)
        Me.LimparFiltro.Text = "Limpar Filtro"
        '
        'Sep3
        '
        Me.Sep3.Name = "Sep3"
        Me.Sep3.Size = New System.Drawing.Size(6, 31)
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SLEstatisticas})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 589)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.StatusStrip.Size = New System.Drawing.Size(1114, 22)
        Me.StatusStrip.SizingGrip = False
        Me.StatusStrip.TabIndex = 13
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'SLEstatisticas
        '
        Me.SLEstatisticas.AutoSize = False
        Me.SLEstatisticas.BackColor = System.Drawing.SystemColors.Control
        Me.SLEstatisticas.ForeColor = System.Drawing.Color.DimGray
        Me.SLEstatisticas.Name = "SLEstatisticas"
        Me.SLEstatisticas.Size = New System.Drawing.Size(550, 17)
        Me.SLEstatisticas.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CodArtigo
        '
        Me.CodArtigo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CodArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArtigo.Location = New System.Drawing.Point(98, 40)
        Me.CodArtigo.MaxLength = 40
        Me.CodArtigo.Name = "CodArtigo"
        Me.CodArtigo.Size = New System.Drawing.Size(1002, 20)
        Me.CodArtigo.TabIndex = 2
        '
        'Artigo
        '
        Me.Artigo.BackColor = System.Drawing.SystemColors.Control
        Me.Artigo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Artigo.Location = New System.Drawing.Point(12, 38)
        Me.Artigo.Name = "Artigo"
        Me.Artigo.Size = New System.Drawing.Size(80, 23)
        Me.Artigo.TabIndex = 1
        Me.Artigo.Text = "Artigo"
        Me.Artigo.UseVisualStyleBackColor = False
        '
        'GBConsumos
        '
        Me.GBConsumos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GBConsumos.BackColor = System.Drawing.SystemColors.Control
        Me.GBConsumos.Controls.Add(Me.ConsumoMediaMensal)
        Me.GBConsumos.Controls.Add(Me.LBConsumoMediaMensal)
        Me.GBConsumos.Controls.Add(Me.ConsumoAnoCorrente)
        Me.GBConsumos.Controls.Add(Me.LBConsumoAnoCorrente)
        Me.GBConsumos.Controls.Add(Me.ConsumoAnoAmterior)
        Me.GBConsumos.Controls.Add(Me.LBConsumoAnoAmterior)
        Me.GBConsumos.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBConsumos.Location = New System.Drawing.Point(12, 120)
        Me.GBConsumos.Name = "GBConsumos"
        Me.GBConsumos.Size = New System.Drawing.Size(196, 170)
        Me.GBConsumos.TabIndex = 9
        Me.GBConsumos.TabStop = False
        Me.GBConsumos.Text = "Consumos"
        '
        'ConsumoMediaMensal
        '
        Me.ConsumoMediaMensal.BackColor = System.Drawing.Color.White
        Me.ConsumoMediaMensal.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConsumoMediaMensal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ConsumoMediaMensal.Location = New System.Drawing.Point(24, 132)
        Me.ConsumoMediaMensal.Name = "ConsumoMediaMensal"
        Me.ConsumoMediaMensal.Size = New System.Drawing.Size(150, 20)
        Me.ConsumoMediaMensal.TabIndex = 5
        Me.ConsumoMediaMensal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBConsumoMediaMensal
        '
        Me.LBConsumoMediaMensal.AutoSize = True
        Me.LBConsumoMediaMensal.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBConsumoMediaMensal.Location = New System.Drawing.Point(21, 114)
        Me.LBConsumoMediaMensal.Name = "LBConsumoMediaMensal"
        Me.LBConsumoMediaMensal.Size = New System.Drawing.Size(109, 15)
        Me.LBConsumoMediaMensal.TabIndex = 4
        Me.LBConsumoMediaMensal.Text = "Média Mensal Ano:"
        Me.LBConsumoMediaMensal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ConsumoAnoCorrente
        '
        Me.ConsumoAnoCorrente.BackColor = System.Drawing.Color.White
        Me.ConsumoAnoCorrente.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConsumoAnoCorrente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ConsumoAnoCorrente.Location = New System.Drawing.Point(24, 87)
        Me.ConsumoAnoCorrente.Name = "ConsumoAnoCorrente"
        Me.ConsumoAnoCorrente.Size = New System.Drawing.Size(150, 20)
        Me.ConsumoAnoCorrente.TabIndex = 3
        Me.ConsumoAnoCorrente.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBConsumoAnoCorrente
        '
        Me.LBConsumoAnoCorrente.AutoSize = True
        Me.LBConsumoAnoCorrente.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBConsumoAnoCorrente.Location = New System.Drawing.Point(21, 69)
        Me.LBConsumoAnoCorrente.Name = "LBConsumoAnoCorrente"
        Me.LBConsumoAnoCorrente.Size = New System.Drawing.Size(97, 15)
        Me.LBConsumoAnoCorrente.TabIndex = 2
        Me.LBConsumoAnoCorrente.Text = "Acumulado Ano:"
        Me.LBConsumoAnoCorrente.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ConsumoAnoAmterior
        '
        Me.ConsumoAnoAmterior.BackColor = System.Drawing.Color.White
        Me.ConsumoAnoAmterior.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConsumoAnoAmterior.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ConsumoAnoAmterior.Location = New System.Drawing.Point(24, 42)
        Me.ConsumoAnoAmterior.Name = "ConsumoAnoAmterior"
        Me.ConsumoAnoAmterior.Size = New System.Drawing.Size(150, 20)
        Me.ConsumoAnoAmterior.TabIndex = 1
        Me.ConsumoAnoAmterior.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBConsumoAnoAmterior
        '
        Me.LBConsumoAnoAmterior.AutoSize = True
        Me.LBConsumoAnoAmterior.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBConsumoAnoAmterior.Location = New System.Drawing.Point(21, 24)
        Me.LBConsumoAnoAmterior.Name = "LBConsumoAnoAmterior"
        Me.LBConsumoAnoAmterior.Size = New System.Drawing.Size(78, 15)
        Me.LBConsumoAnoAmterior.TabIndex = 0
        Me.LBConsumoAnoAmterior.Text = "Ano Anterior:"
        Me.LBConsumoAnoAmterior.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBQuantEncomendada
        '
        Me.LBQuantEncomendada.AutoSize = True
        Me.LBQuantEncomendada.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBQuantEncomendada.Location = New System.Drawing.Point(421, 24)
        Me.LBQuantEncomendada.Name = "LBQuantEncomendada"
        Me.LBQuantEncomendada.Size = New System.Drawing.Size(89, 15)
        Me.LBQuantEncomendada.TabIndex = 6
        Me.LBQuantEncomendada.Text = "Quant. Encom.:"
        Me.LBQuantEncomendada.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBQuantPedidaCompra
        '
        Me.LBQuantPedidaCompra.AutoSize = True
        Me.LBQuantPedidaCompra.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBQuantPedidaCompra.Location = New System.Drawing.Point(241, 24)
        Me.LBQuantPedidaCompra.Name = "LBQuantPedidaCompra"
        Me.LBQuantPedidaCompra.Size = New System.Drawing.Size(131, 15)
        Me.LBQuantPedidaCompra.TabIndex = 3
        Me.LBQuantPedidaCompra.Text = "Quant. Pedida Compra:"
        Me.LBQuantPedidaCompra.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'QuantEncomendada
        '
        Me.QuantEncomendada.BackColor = System.Drawing.Color.White
        Me.QuantEncomendada.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QuantEncomendada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.QuantEncomendada.Location = New System.Drawing.Point(424, 42)
        Me.QuantEncomendada.Name = "QuantEncomendada"
        Me.QuantEncomendada.Size = New System.Drawing.Size(120, 20)
        Me.QuantEncomendada.TabIndex = 7
        Me.QuantEncomendada.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'QuantPedidaCompra
        '
        Me.QuantPedidaCompra.BackColor = System.Drawing.Color.White
        Me.QuantPedidaCompra.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QuantPedidaCompra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.QuantPedidaCompra.Location = New System.Drawing.Point(244, 42)
        Me.QuantPedidaCompra.Name = "QuantPedidaCompra"
        Me.QuantPedidaCompra.Size = New System.Drawing.Size(120, 20)
        Me.QuantPedidaCompra.TabIndex = 4
        Me.QuantPedidaCompra.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Entradas
        '
        Me.Entradas.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Entradas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Entradas.Location = New System.Drawing.Point(150, 80)
        Me.Entradas.Name = "Entradas"
        Me.Entradas.Size = New System.Drawing.Size(140, 26)
        Me.Entradas.TabIndex = 4
        Me.Entradas.Text = "Entradas Armazém"
        Me.Entradas.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Saidas
        '
        Me.Saidas.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Saidas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Saidas.Location = New System.Drawing.Point(315, 80)
        Me.Saidas.Name = "Saidas"
        Me.Saidas.Size = New System.Drawing.Size(140, 26)
        Me.Saidas.TabIndex = 5
        Me.Saidas.Text = "Saídas Armazém"
        Me.Saidas.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Inventarios
        '
        Me.Inventarios.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Inventarios.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Inventarios.Location = New System.Drawing.Point(460, 80)
        Me.Inventarios.Name = "Inventarios"
        Me.Inventarios.Size = New System.Drawing.Size(120, 26)
        Me.Inventarios.TabIndex = 6
        Me.Inventarios.Text = "Inventários"
        Me.Inventarios.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pedidos
        '
        Me.Pedidos.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pedidos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Pedidos.Location = New System.Drawing.Point(590, 80)
        Me.Pedidos.Name = "Pedidos"
        Me.Pedidos.Size = New System.Drawing.Size(140, 26)
        Me.Pedidos.TabIndex = 7
        Me.Pedidos.Text = "Pedidos Armazém"
        Me.Pedidos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Encomendas
        '
        Me.Encomendas.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Encomendas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Encomendas.Location = New System.Drawing.Point(770, 80)
        Me.Encomendas.Name = "Encomendas"
        Me.Encomendas.Size = New System.Drawing.Size(140, 26)
        Me.Encomendas.TabIndex = 8
        Me.Encomendas.Text = "Encomendas"
        Me.Encomendas.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LVEstatisticas
        '
        Me.LVEstatisticas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVEstatisticas.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVEstatisticas.FullRowSelect = True
        Me.LVEstatisticas.HideSelection = False
        Me.LVEstatisticas.Location = New System.Drawing.Point(12, 120)
        Me.LVEstatisticas.MultiSelect = False
        Me.LVEstatisticas.Name = "LVEstatisticas"
        Me.LVEstatisticas.ShowItemToolTips = True
        Me.LVEstatisticas.Size = New System.Drawing.Size(1088, 450)
        Me.LVEstatisticas.SmallImageList = Me.ImageList
        Me.LVEstatisticas.TabIndex = 9
        Me.LVEstatisticas.UseCompatibleStateImageBehavior = False
        Me.LVEstatisticas.View = System.Windows.Forms.View.Details
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'Margem
        '
        Me.Margem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Margem.Location = New System.Drawing.Point(12, 80)
        Me.Margem.Name = "Margem"
        Me.Margem.Size = New System.Drawing.Size(1088, 26)
        Me.Margem.TabIndex = 3
        '
        'Estatisticas
        '
        Me.Estatisticas.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Estatisticas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Estatisticas.Location = New System.Drawing.Point(12, 80)
        Me.Estatisticas.Name = "Estatisticas"
        Me.Estatisticas.Size = New System.Drawing.Size(120, 26)
        Me.Estatisticas.TabIndex = 3
        Me.Estatisticas.Text = "Estatísticas"
        Me.Estatisticas.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GBSaldos
        '
        Me.GBSaldos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBSaldos.Controls.Add(Me.LBQuantPedidaArmazem)
        Me.GBSaldos.Controls.Add(Me.QuantPedidaArmazem)
        Me.GBSaldos.Controls.Add(Me.PBQuantPedidaArmazem)
        Me.GBSaldos.Controls.Add(Me.LB02)
        Me.GBSaldos.Controls.Add(Me.PBStkSeguranca)
        Me.GBSaldos.Controls.Add(Me.PBStkMinimo)
        Me.GBSaldos.Controls.Add(Me.PBStkMaximo)
        Me.GBSaldos.Controls.Add(Me.PBQuantEncomendada)
        Me.GBSaldos.Controls.Add(Me.PBQuantPedidaCompra)
        Me.GBSaldos.Controls.Add(Me.PBExistencia)
        Me.GBSaldos.Controls.Add(Me.LB04)
        Me.GBSaldos.Controls.Add(Me.LB03)
        Me.GBSaldos.Controls.Add(Me.LB01)
        Me.GBSaldos.Controls.Add(Me.LBSituacao)
        Me.GBSaldos.Controls.Add(Me.Situacao)
        Me.GBSaldos.Controls.Add(Me.LBStkSeguranca)
        Me.GBSaldos.Controls.Add(Me.StkSeguranca)
        Me.GBSaldos.Controls.Add(Me.LBStkMinimo)
        Me.GBSaldos.Controls.Add(Me.StkMinimo)
        Me.GBSaldos.Controls.Add(Me.LBStkMaximo)
        Me.GBSaldos.Controls.Add(Me.StkMaximo)
        Me.GBSaldos.Controls.Add(Me.LBExistencia)
        Me.GBSaldos.Controls.Add(Me.Existencia)
        Me.GBSaldos.Controls.Add(Me.LBQuantEncomendada)
        Me.GBSaldos.Controls.Add(Me.QuantEncomendada)
        Me.GBSaldos.Controls.Add(Me.LBQuantPedidaCompra)
        Me.GBSaldos.Controls.Add(Me.QuantPedidaCompra)
        Me.GBSaldos.Controls.Add(Me.PStock)
        Me.GBSaldos.Location = New System.Drawing.Point(220, 120)
        Me.GBSaldos.Name = "GBSaldos"
        Me.GBSaldos.Size = New System.Drawing.Size(880, 450)
        Me.GBSaldos.TabIndex = 12
        Me.GBSaldos.TabStop = False
        Me.GBSaldos.Text = "Saldos"
        '
        'LBQuantPedidaArmazem
        '
        Me.LBQuantPedidaArmazem.AutoSize = True
        Me.LBQuantPedidaArmazem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBQuantPedidaArmazem.Location = New System.Drawing.Point(601, 24)
        Me.LBQuantPedidaArmazem.Name = "LBQuantPedidaArmazem"
        Me.LBQuantPedidaArmazem.Size = New System.Drawing.Size(139, 15)
        Me.LBQuantPedidaArmazem.TabIndex = 9
        Me.LBQuantPedidaArmazem.Text = "Quant. Pedida Armazém:"
        Me.LBQuantPedidaArmazem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'QuantPedidaArmazem
        '
        Me.QuantPedidaArmazem.BackColor = System.Drawing.Color.White
        Me.QuantPedidaArmazem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QuantPedidaArmazem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.QuantPedidaArmazem.Location = New System.Drawing.Point(604, 42)
        Me.QuantPedidaArmazem.Name = "QuantPedidaArmazem"
        Me.QuantPedidaArmazem.Size = New System.Drawing.Size(120, 20)
        Me.QuantPedidaArmazem.TabIndex = 10
        Me.QuantPedidaArmazem.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PBQuantPedidaArmazem
        '
        Me.PBQuantPedidaArmazem.Image = CType(resources.GetObject("PBQuantPedidaArmazem.Image"), System.Drawing.Image)
        Me.PBQuantPedidaArmazem.Location = New System.Drawing.Point(564, 36)
        Me.PBQuantPedidaArmazem.Name = "PBQuantPedidaArmazem"
        Me.PBQuantPedidaArmazem.Size = New System.Drawing.Size(32, 32)
        Me.PBQuantPedidaArmazem.TabIndex = 25
        Me.PBQuantPedidaArmazem.TabStop = False
        '
        'LB02
        '
        Me.LB02.AutoSize = True
        Me.LB02.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB02.Location = New System.Drawing.Point(187, 44)
        Me.LB02.Name = "LB02"
        Me.LB02.Size = New System.Drawing.Size(15, 15)
        Me.LB02.TabIndex = 2
        Me.LB02.Text = "+"
        '
        'PBStkSeguranca
        '
        Me.PBStkSeguranca.Image = CType(resources.GetObject("PBStkSeguranca.Image"), System.Drawing.Image)
        Me.PBStkSeguranca.Location = New System.Drawing.Point(23, 228)
        Me.PBStkSeguranca.Name = "PBStkSeguranca"
        Me.PBStkSeguranca.Size = New System.Drawing.Size(32, 32)
        Me.PBStkSeguranca.TabIndex = 23
        Me.PBStkSeguranca.TabStop = False
        '
        'PBStkMinimo
        '
        Me.PBStkMinimo.Image = CType(resources.GetObject("PBStkMinimo.Image"), System.Drawing.Image)
        Me.PBStkMinimo.Location = New System.Drawing.Point(23, 164)
        Me.PBStkMinimo.Name = "PBStkMinimo"
        Me.PBStkMinimo.Size = New System.Drawing.Size(32, 32)
        Me.PBStkMinimo.TabIndex = 22
        Me.PBStkMinimo.TabStop = False
        '
        'PBStkMaximo
        '
        Me.PBStkMaximo.Image = CType(resources.GetObject("PBStkMaximo.Image"), System.Drawing.Image)
        Me.PBStkMaximo.Location = New System.Drawing.Point(23, 100)
        Me.PBStkMaximo.Name = "PBStkMaximo"
        Me.PBStkMaximo.Size = New System.Drawing.Size(32, 32)
        Me.PBStkMaximo.TabIndex = 21
        Me.PBStkMaximo.TabStop = False
        '
        'PBQuantEncomendada
        '
        Me.PBQuantEncomendada.Image = CType(resources.GetObject("PBQuantEncomendada.Image"), System.Drawing.Image)
        Me.PBQuantEncomendada.Location = New System.Drawing.Point(384, 36)
        Me.PBQuantEncomendada.Name = "PBQuantEncomendada"
        Me.PBQuantEncomendada.Size = New System.Drawing.Size(32, 32)
        Me.PBQuantEncomendada.TabIndex = 20
        Me.PBQuantEncomendada.TabStop = False
        '
        'PBQuantPedidaCompra
        '
        Me.PBQuantPedidaCompra.Image = CType(resources.GetObject("PBQuantPedidaCompra.Image"), System.Drawing.Image)
        Me.PBQuantPedidaCompra.Location = New System.Drawing.Point(204, 36)
        Me.PBQuantPedidaCompra.Name = "PBQuantPedidaCompra"
        Me.PBQuantPedidaCompra.Size = New System.Drawing.Size(32, 32)
        Me.PBQuantPedidaCompra.TabIndex = 19
        Me.PBQuantPedidaCompra.TabStop = False
        '
        'PBExistencia
        '
        Me.PBExistencia.Image = CType(resources.GetObject("PBExistencia.Image"), System.Drawing.Image)
        Me.PBExistencia.Location = New System.Drawing.Point(24, 36)
        Me.PBExistencia.Name = "PBExistencia"
        Me.PBExistencia.Size = New System.Drawing.Size(32, 32)
        Me.PBExistencia.TabIndex = 18
        Me.PBExistencia.TabStop = False
        '
        'LB04
        '
        Me.LB04.AutoSize = True
        Me.LB04.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB04.Location = New System.Drawing.Point(727, 44)
        Me.LB04.Name = "LB04"
        Me.LB04.Size = New System.Drawing.Size(15, 15)
        Me.LB04.TabIndex = 11
        Me.LB04.Text = "="
        '
        'LB03
        '
        Me.LB03.AutoSize = True
        Me.LB03.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB03.Location = New System.Drawing.Point(367, 44)
        Me.LB03.Name = "LB03"
        Me.LB03.Size = New System.Drawing.Size(15, 15)
        Me.LB03.TabIndex = 5
        Me.LB03.Text = "+"
        '
        'LB01
        '
        Me.LB01.AutoSize = True
        Me.LB01.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB01.Location = New System.Drawing.Point(547, 44)
        Me.LB01.Name = "LB01"
        Me.LB01.Size = New System.Drawing.Size(12, 15)
        Me.LB01.TabIndex = 8
        Me.LB01.Text = "-"
        '
        'LBSituacao
        '
        Me.LBSituacao.AutoSize = True
        Me.LBSituacao.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBSituacao.Location = New System.Drawing.Point(741, 24)
        Me.LBSituacao.Name = "LBSituacao"
        Me.LBSituacao.Size = New System.Drawing.Size(55, 15)
        Me.LBSituacao.TabIndex = 12
        Me.LBSituacao.Text = "Situação:"
        Me.LBSituacao.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Situacao
        '
        Me.Situacao.BackColor = System.Drawing.Color.White
        Me.Situacao.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Situacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Situacao.Location = New System.Drawing.Point(744, 42)
        Me.Situacao.Name = "Situacao"
        Me.Situacao.Size = New System.Drawing.Size(120, 20)
        Me.Situacao.TabIndex = 13
        Me.Situacao.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBStkSeguranca
        '
        Me.LBStkSeguranca.AutoSize = True
        Me.LBStkSeguranca.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBStkSeguranca.Location = New System.Drawing.Point(61, 216)
        Me.LBStkSeguranca.Name = "LBStkSeguranca"
        Me.LBStkSeguranca.Size = New System.Drawing.Size(97, 15)
        Me.LBStkSeguranca.TabIndex = 18
        Me.LBStkSeguranca.Text = "Stock Segurança:"
        Me.LBStkSeguranca.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StkSeguranca
        '
        Me.StkSeguranca.BackColor = System.Drawing.Color.White
        Me.StkSeguranca.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StkSeguranca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StkSeguranca.Location = New System.Drawing.Point(64, 234)
        Me.StkSeguranca.Name = "StkSeguranca"
        Me.StkSeguranca.Size = New System.Drawing.Size(120, 20)
        Me.StkSeguranca.TabIndex = 19
        Me.StkSeguranca.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBStkMinimo
        '
        Me.LBStkMinimo.AutoSize = True
        Me.LBStkMinimo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBStkMinimo.Location = New System.Drawing.Point(61, 152)
        Me.LBStkMinimo.Name = "LBStkMinimo"
        Me.LBStkMinimo.Size = New System.Drawing.Size(82, 15)
        Me.LBStkMinimo.TabIndex = 16
        Me.LBStkMinimo.Text = "Nível Mínimo:"
        Me.LBStkMinimo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StkMinimo
        '
        Me.StkMinimo.BackColor = System.Drawing.Color.White
        Me.StkMinimo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StkMinimo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StkMinimo.Location = New System.Drawing.Point(64, 170)
        Me.StkMinimo.Name = "StkMinimo"
        Me.StkMinimo.Size = New System.Drawing.Size(120, 20)
        Me.StkMinimo.TabIndex = 17
        Me.StkMinimo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBStkMaximo
        '
        Me.LBStkMaximo.AutoSize = True
        Me.LBStkMaximo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBStkMaximo.Location = New System.Drawing.Point(61, 88)
        Me.LBStkMaximo.Name = "LBStkMaximo"
        Me.LBStkMaximo.Size = New System.Drawing.Size(84, 15)
        Me.LBStkMaximo.TabIndex = 14
        Me.LBStkMaximo.Text = "Nível Máximo:"
        Me.LBStkMaximo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StkMaximo
        '
        Me.StkMaximo.BackColor = System.Drawing.Color.White
        Me.StkMaximo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StkMaximo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StkMaximo.Location = New System.Drawing.Point(64, 106)
        Me.StkMaximo.Name = "StkMaximo"
        Me.StkMaximo.Size = New System.Drawing.Size(120, 20)
        Me.StkMaximo.TabIndex = 15
        Me.StkMaximo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBExistencia
        '
        Me.LBExistencia.AutoSize = True
        Me.LBExistencia.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBExistencia.Location = New System.Drawing.Point(61, 24)
        Me.LBExistencia.Name = "LBExistencia"
        Me.LBExistencia.Size = New System.Drawing.Size(62, 15)
        Me.LBExistencia.TabIndex = 0
        Me.LBExistencia.Text = "Existência:"
        Me.LBExistencia.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Existencia
        '
        Me.Existencia.BackColor = System.Drawing.Color.White
        Me.Existencia.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Existencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Existencia.Location = New System.Drawing.Point(64, 42)
        Me.Existencia.Name = "Existencia"
        Me.Existencia.Size = New System.Drawing.Size(120, 20)
        Me.Existencia.TabIndex = 1
        Me.Existencia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PStock
        '
        Me.PStock.Location = New System.Drawing.Point(304, 106)
        Me.PStock.Name = "PStock"
        Me.PStock.Size = New System.Drawing.Size(400, 200)
        Me.PStock.TabIndex = 20
        '
        'LBPontoEncomenda
        '
        Me.LBPontoEncomenda.AutoSize = True
        Me.LBPontoEncomenda.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPontoEncomenda.Location = New System.Drawing.Point(21, 69)
        Me.LBPontoEncomenda.Name = "LBPontoEncomenda"
        Me.LBPontoEncomenda.Size = New System.Drawing.Size(108, 15)
        Me.LBPontoEncomenda.TabIndex = 2
        Me.LBPontoEncomenda.Text = "Ponto Encomenda:"
        Me.LBPontoEncomenda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PontoEncomenda
        '
        Me.PontoEncomenda.BackColor = System.Drawing.Color.White
        Me.PontoEncomenda.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PontoEncomenda.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PontoEncomenda.Location = New System.Drawing.Point(24, 87)
        Me.PontoEncomenda.Name = "PontoEncomenda"
        Me.PontoEncomenda.Size = New System.Drawing.Size(153, 20)
        Me.PontoEncomenda.TabIndex = 3
        Me.PontoEncomenda.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBQEE
        '
        Me.LBQEE.AutoSize = True
        Me.LBQEE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBQEE.Location = New System.Drawing.Point(21, 24)
        Me.LBQEE.Name = "LBQEE"
        Me.LBQEE.Size = New System.Drawing.Size(31, 15)
        Me.LBQEE.TabIndex = 0
        Me.LBQEE.Text = "QEE:"
        Me.LBQEE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'QEE
        '
        Me.QEE.BackColor = System.Drawing.Color.White
        Me.QEE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QEE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.QEE.Location = New System.Drawing.Point(24, 42)
        Me.QEE.Name = "QEE"
        Me.QEE.Size = New System.Drawing.Size(150, 20)
        Me.QEE.TabIndex = 1
        Me.QEE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GBValor
        '
        Me.GBValor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GBValor.Controls.Add(Me.LBValStock)
        Me.GBValor.Controls.Add(Me.ValStock)
        Me.GBValor.Controls.Add(Me.LBCstMedio)
        Me.GBValor.Controls.Add(Me.CstMedio)
        Me.GBValor.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBValor.Location = New System.Drawing.Point(12, 300)
        Me.GBValor.Name = "GBValor"
        Me.GBValor.Size = New System.Drawing.Size(196, 130)
        Me.GBValor.TabIndex = 10
        Me.GBValor.TabStop = False
        Me.GBValor.Text = "Valor"
        '
        'LBValStock
        '
        Me.LBValStock.AutoSize = True
        Me.LBValStock.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBValStock.Location = New System.Drawing.Point(21, 69)
        Me.LBValStock.Name = "LBValStock"
        Me.LBValStock.Size = New System.Drawing.Size(68, 15)
        Me.LBValStock.TabIndex = 2
        Me.LBValStock.Text = "Valor Stock:"
        Me.LBValStock.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ValStock
        '
        Me.ValStock.BackColor = System.Drawing.Color.White
        Me.ValStock.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValStock.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ValStock.Location = New System.Drawing.Point(24, 87)
        Me.ValStock.Name = "ValStock"
        Me.ValStock.Size = New System.Drawing.Size(150, 20)
        Me.ValStock.TabIndex = 3
        Me.ValStock.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBCstMedio
        '
        Me.LBCstMedio.AutoSize = True
        Me.LBCstMedio.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCstMedio.Location = New System.Drawing.Point(21, 24)
        Me.LBCstMedio.Name = "LBCstMedio"
        Me.LBCstMedio.Size = New System.Drawing.Size(78, 15)
        Me.LBCstMedio.TabIndex = 0
        Me.LBCstMedio.Text = "Custo Médio:"
        Me.LBCstMedio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CstMedio
        '
        Me.CstMedio.BackColor = System.Drawing.Color.White
        Me.CstMedio.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CstMedio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CstMedio.Location = New System.Drawing.Point(24, 42)
        Me.CstMedio.Name = "CstMedio"
        Me.CstMedio.Size = New System.Drawing.Size(150, 20)
        Me.CstMedio.TabIndex = 1
        Me.CstMedio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GBGestao
        '
        Me.GBGestao.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GBGestao.Controls.Add(Me.LBPontoEncomenda)
        Me.GBGestao.Controls.Add(Me.QEE)
        Me.GBGestao.Controls.Add(Me.PontoEncomenda)
        Me.GBGestao.Controls.Add(Me.LBQEE)
        Me.GBGestao.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBGestao.Location = New System.Drawing.Point(15, 440)
        Me.GBGestao.Name = "GBGestao"
        Me.GBGestao.Size = New System.Drawing.Size(196, 130)
        Me.GBGestao.TabIndex = 11
        Me.GBGestao.TabStop = False
        Me.GBGestao.Text = "Gestão"
        '
        'CMListagem
        '
        Me.CMListagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMListagemAbrir})
        Me.CMListagem.Name = "CMListagem"
        Me.CMListagem.Size = New System.Drawing.Size(101, 26)
        '
        'CMListagemAbrir
        '
        Me.CMListagemAbrir.Image = CType(resources.GetObject("CMListagemAbrir.Image"), System.Drawing.Image)
        Me.CMListagemAbrir.Name = "CMListagemAbrir"
        Me.CMListagemAbrir.Size = New System.Drawing.Size(100, 22)
        Me.CMListagemAbrir.Text = "Abrir"
        '
        'EstatisticasArtigo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1114, 611)
        Me.Controls.Add(Me.GBGestao)
        Me.Controls.Add(Me.GBValor)
        Me.Controls.Add(Me.GBSaldos)
        Me.Controls.Add(Me.Estatisticas)
        Me.Controls.Add(Me.Encomendas)
        Me.Controls.Add(Me.Pedidos)
        Me.Controls.Add(Me.Inventarios)
        Me.Controls.Add(Me.Saidas)
        Me.Controls.Add(Me.Entradas)
        Me.Controls.Add(Me.CodArtigo)
        Me.Controls.Add(Me.Artigo)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.Controls.Add(Me.Margem)
        Me.Controls.Add(Me.GBConsumos)
        Me.Controls.Add(Me.LVEstatisticas)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(1130, 650)
        Me.Name = "EstatisticasArtigo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Estatísticas Artigo"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.GBConsumos.ResumeLayout(False)
        Me.GBConsumos.PerformLayout()
        Me.GBSaldos.ResumeLayout(False)
        Me.GBSaldos.PerformLayout()
        CType(Me.PBQuantPedidaArmazem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBStkSeguranca, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBStkMinimo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBStkMaximo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBQuantEncomendada, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBQuantPedidaCompra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBExistencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBValor.ResumeLayout(False)
        Me.GBValor.PerformLayout()
        Me.GBGestao.ResumeLayout(False)
        Me.GBGestao.PerformLayout()
        Me.CMListagem.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
