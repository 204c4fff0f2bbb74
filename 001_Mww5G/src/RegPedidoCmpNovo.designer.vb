Partial Class RegPedidoCmpNovo
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegPedidoCmpNovo))
        Me.GBPedido = New System.Windows.Forms.GroupBox()
        Me.HoraConclusao = New System.Windows.Forms.Label()
        Me.DataConclusao = New System.Windows.Forms.Label()
        Me.AprovadoPor = New System.Windows.Forms.Label()
        Me.LBAprovadoPor = New System.Windows.Forms.Label()
        Me.LBDataConclusao = New System.Windows.Forms.Label()
        Me.Concluir = New System.Windows.Forms.Button()
        Me.Utilizador = New System.Windows.Forms.Label()
        Me.HoraPedido = New WindowsControl.TimeControl()
        Me.DataPedido = New WindowsControl.DateControl()
        Me.LBEstado = New System.Windows.Forms.Label()
        Me.Estado = New System.Windows.Forms.Label()
        Me.LBUtilizador = New System.Windows.Forms.Label()
        Me.LBTitulo = New System.Windows.Forms.Label()
        Me.Titulo = New System.Windows.Forms.TextBox()
        Me.LBDataPedido = New System.Windows.Forms.Label()
        Me.LBNroPedido = New System.Windows.Forms.Label()
        Me.NroPedido = New System.Windows.Forms.Label()
        Me.TBPedido = New System.Windows.Forms.TabControl()
        Me.TBArtigos = New System.Windows.Forms.TabPage()
        Me.GBArtigos = New System.Windows.Forms.GroupBox()
        Me.LBCustoTotalArtigos = New System.Windows.Forms.Label()
        Me.CustoTotalArtigos = New System.Windows.Forms.Label()
        Me.ExcluirArtigo = New System.Windows.Forms.Button()
        Me.IncluirArtigo = New System.Windows.Forms.Button()
        Me.SCArtigos = New System.Windows.Forms.SplitContainer()
        Me.LVPedArtigos = New WindowsControl.ListViewMWW()
        Me.CMListagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.LVEncArtigos = New WindowsControl.ListViewMWW()
        Me.AbrirArtigo = New System.Windows.Forms.Button()
        Me.TBObs = New System.Windows.Forms.TabPage()
        Me.GBArmazem = New System.Windows.Forms.GroupBox()
        Me.Observacoes = New System.Windows.Forms.TextBox()
        Me.TBMensagens = New System.Windows.Forms.TabPage()
        Me.GBMensagens = New System.Windows.Forms.GroupBox()
        Me.ResponderMensagem = New System.Windows.Forms.Button()
        Me.IncluirMensagem = New System.Windows.Forms.Button()
        Me.ExcluirMensagem = New System.Windows.Forms.Button()
        Me.AbrirMensagem = New System.Windows.Forms.Button()
        Me.SCMensagens = New System.Windows.Forms.SplitContainer()
        Me.LVMensagens = New WindowsControl.ListViewMWW()
        Me.CMMensagems = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMensagemMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirMensagemMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResponderMensagemMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMensagemMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mensagem = New System.Windows.Forms.TextBox()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.GBPedido.SuspendLayout()
        Me.TBPedido.SuspendLayout()
        Me.TBArtigos.SuspendLayout()
        Me.GBArtigos.SuspendLayout()
        CType(Me.SCArtigos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCArtigos.Panel1.SuspendLayout()
        Me.SCArtigos.Panel2.SuspendLayout()
        Me.SCArtigos.SuspendLayout()
        Me.CMListagem.SuspendLayout()
        Me.TBObs.SuspendLayout()
        Me.GBArmazem.SuspendLayout()
        Me.TBMensagens.SuspendLayout()
        Me.GBMensagens.SuspendLayout()
        CType(Me.SCMensagens, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCMensagens.Panel1.SuspendLayout()
        Me.SCMensagens.Panel2.SuspendLayout()
        Me.SCMensagens.SuspendLayout()
        Me.CMMensagems.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBPedido
        '
        Me.GBPedido.Controls.Add(Me.HoraConclusao)
        Me.GBPedido.Controls.Add(Me.DataConclusao)
        Me.GBPedido.Controls.Add(Me.AprovadoPor)
        Me.GBPedido.Controls.Add(Me.LBAprovadoPor)
        Me.GBPedido.Controls.Add(Me.LBDataConclusao)
        Me.GBPedido.Controls.Add(Me.Concluir)
        Me.GBPedido.Controls.Add(Me.Utilizador)
        Me.GBPedido.Controls.Add(Me.HoraPedido)
        Me.GBPedido.Controls.Add(Me.DataPedido)
        Me.GBPedido.Controls.Add(Me.LBEstado)
        Me.GBPedido.Controls.Add(Me.Estado)
        Me.GBPedido.Controls.Add(Me.LBUtilizador)
        Me.GBPedido.Controls.Add(Me.LBTitulo)
        Me.GBPedido.Controls.Add(Me.Titulo)
        Me.GBPedido.Controls.Add(Me.LBDataPedido)
        Me.GBPedido.Controls.Add(Me.LBNroPedido)
        Me.GBPedido.Controls.Add(Me.NroPedido)
        Me.GBPedido.Location = New System.Drawing.Point(10, 10)
        Me.GBPedido.Name = "GBPedido"
        Me.GBPedido.Size = New System.Drawing.Size(750, 155)
        Me.GBPedido.TabIndex = 0
        Me.GBPedido.TabStop = False
        '
        'HoraConclusao
        '
        Me.HoraConclusao.BackColor = System.Drawing.Color.White
        Me.HoraConclusao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HoraConclusao.Location = New System.Drawing.Point(613, 72)
        Me.HoraConclusao.Name = "HoraConclusao"
        Me.HoraConclusao.Size = New System.Drawing.Size(36, 20)
        Me.HoraConclusao.TabIndex = 11
        Me.HoraConclusao.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DataConclusao
        '
        Me.DataConclusao.BackColor = System.Drawing.Color.White
        Me.DataConclusao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataConclusao.Location = New System.Drawing.Point(527, 72)
        Me.DataConclusao.Name = "DataConclusao"
        Me.DataConclusao.Size = New System.Drawing.Size(75, 20)
        Me.DataConclusao.TabIndex = 10
        Me.DataConclusao.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AprovadoPor
        '
        Me.AprovadoPor.BackColor = System.Drawing.Color.White
        Me.AprovadoPor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AprovadoPor.Location = New System.Drawing.Point(387, 112)
        Me.AprovadoPor.Name = "AprovadoPor"
        Me.AprovadoPor.Size = New System.Drawing.Size(350, 20)
        Me.AprovadoPor.TabIndex = 16
        Me.AprovadoPor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBAprovadoPor
        '
        Me.LBAprovadoPor.AutoSize = True
        Me.LBAprovadoPor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBAprovadoPor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBAprovadoPor.Location = New System.Drawing.Point(384, 96)
        Me.LBAprovadoPor.Name = "LBAprovadoPor"
        Me.LBAprovadoPor.Size = New System.Drawing.Size(0, 13)
        Me.LBAprovadoPor.TabIndex = 15
        '
        'LBDataConclusao
        '
        Me.LBDataConclusao.AutoSize = True
        Me.LBDataConclusao.Location = New System.Drawing.Point(524, 56)
        Me.LBDataConclusao.Name = "LBDataConclusao"
        Me.LBDataConclusao.Size = New System.Drawing.Size(89, 13)
        Me.LBDataConclusao.TabIndex = 9
        Me.LBDataConclusao.Text = "Data Conclusão::"
        '
        'Concluir
        '
        Me.Concluir.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Concluir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Concluir.Location = New System.Drawing.Point(662, 70)
        Me.Concluir.Name = "Concluir"
        Me.Concluir.Size = New System.Drawing.Size(75, 23)
        Me.Concluir.TabIndex = 12
        Me.Concluir.Text = "Concluir"
        Me.Concluir.UseVisualStyleBackColor = True
        '
        'Utilizador
        '
        Me.Utilizador.BackColor = System.Drawing.Color.White
        Me.Utilizador.Location = New System.Drawing.Point(12, 112)
        Me.Utilizador.Name = "Utilizador"
        Me.Utilizador.Size = New System.Drawing.Size(358, 20)
        Me.Utilizador.TabIndex = 14
        Me.Utilizador.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HoraPedido
        '
        Me.HoraPedido.Location = New System.Drawing.Point(206, 72)
        Me.HoraPedido.Name = "HoraPedido"
        Me.HoraPedido.Size = New System.Drawing.Size(36, 20)
        Me.HoraPedido.TabIndex = 6
        '
        'DataPedido
        '
        Me.DataPedido.DateValue = ""
        Me.DataPedido.Location = New System.Drawing.Point(110, 72)
        Me.DataPedido.Name = "DataPedido"
        Me.DataPedido.ReadOnlyDate = False
        Me.DataPedido.Size = New System.Drawing.Size(90, 20)
        Me.DataPedido.TabIndex = 5
        '
        'LBEstado
        '
        Me.LBEstado.AutoSize = True
        Me.LBEstado.Location = New System.Drawing.Point(257, 56)
        Me.LBEstado.Name = "LBEstado"
        Me.LBEstado.Size = New System.Drawing.Size(43, 13)
        Me.LBEstado.TabIndex = 7
        Me.LBEstado.Text = "Estado:"
        '
        'Estado
        '
        Me.Estado.BackColor = System.Drawing.Color.White
        Me.Estado.Location = New System.Drawing.Point(260, 72)
        Me.Estado.Name = "Estado"
        Me.Estado.Size = New System.Drawing.Size(180, 20)
        Me.Estado.TabIndex = 8
        Me.Estado.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBUtilizador
        '
        Me.LBUtilizador.AutoSize = True
        Me.LBUtilizador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBUtilizador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBUtilizador.Location = New System.Drawing.Point(9, 96)
        Me.LBUtilizador.Name = "LBUtilizador"
        Me.LBUtilizador.Size = New System.Drawing.Size(53, 13)
        Me.LBUtilizador.TabIndex = 13
        Me.LBUtilizador.Text = "Utilizador:"
        '
        'LBTitulo
        '
        Me.LBTitulo.AutoSize = True
        Me.LBTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTitulo.ForeColor = System.Drawing.Color.Brown
        Me.LBTitulo.Location = New System.Drawing.Point(9, 16)
        Me.LBTitulo.Name = "LBTitulo"
        Me.LBTitulo.Size = New System.Drawing.Size(45, 13)
        Me.LBTitulo.TabIndex = 0
        Me.LBTitulo.Text = "Título:"
        '
        'Titulo
        '
        Me.Titulo.Location = New System.Drawing.Point(12, 32)
        Me.Titulo.MaxLength = 255
        Me.Titulo.Name = "Titulo"
        Me.Titulo.Size = New System.Drawing.Size(725, 20)
        Me.Titulo.TabIndex = 1
        '
        'LBDataPedido
        '
        Me.LBDataPedido.AutoSize = True
        Me.LBDataPedido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataPedido.ForeColor = System.Drawing.Color.Brown
        Me.LBDataPedido.Location = New System.Drawing.Point(107, 56)
        Me.LBDataPedido.Name = "LBDataPedido"
        Me.LBDataPedido.Size = New System.Drawing.Size(81, 13)
        Me.LBDataPedido.TabIndex = 4
        Me.LBDataPedido.Text = "Data Pedido:"
        '
        'LBNroPedido
        '
        Me.LBNroPedido.AutoSize = True
        Me.LBNroPedido.Location = New System.Drawing.Point(9, 56)
        Me.LBNroPedido.Name = "LBNroPedido"
        Me.LBNroPedido.Size = New System.Drawing.Size(61, 13)
        Me.LBNroPedido.TabIndex = 2
        Me.LBNroPedido.Text = "N.º Pedido:"
        '
        'NroPedido
        '
        Me.NroPedido.BackColor = System.Drawing.Color.White
        Me.NroPedido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NroPedido.Location = New System.Drawing.Point(12, 72)
        Me.NroPedido.Name = "NroPedido"
        Me.NroPedido.Size = New System.Drawing.Size(90, 20)
        Me.NroPedido.TabIndex = 3
        Me.NroPedido.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBPedido
        '
        Me.TBPedido.Controls.Add(Me.TBArtigos)
        Me.TBPedido.Controls.Add(Me.TBObs)
        Me.TBPedido.Controls.Add(Me.TBMensagens)
        Me.TBPedido.Location = New System.Drawing.Point(13, 185)
        Me.TBPedido.Name = "TBPedido"
        Me.TBPedido.SelectedIndex = 0
        Me.TBPedido.Size = New System.Drawing.Size(750, 372)
        Me.TBPedido.TabIndex = 1
        '
        'TBArtigos
        '
        Me.TBArtigos.Controls.Add(Me.GBArtigos)
        Me.TBArtigos.Location = New System.Drawing.Point(4, 22)
        Me.TBArtigos.Name = "TBArtigos"
        Me.TBArtigos.Padding = New System.Windows.Forms.Padding(3)
        Me.TBArtigos.Size = New System.Drawing.Size(742, 346)
        Me.TBArtigos.TabIndex = 0
        Me.TBArtigos.Text = "Artigos"
        Me.TBArtigos.UseVisualStyleBackColor = True
        '
        'GBArtigos
        '
        Me.GBArtigos.Controls.Add(Me.LBCustoTotalArtigos)
        Me.GBArtigos.Controls.Add(Me.CustoTotalArtigos)
        Me.GBArtigos.Controls.Add(Me.ExcluirArtigo)
        Me.GBArtigos.Controls.Add(Me.IncluirArtigo)
        Me.GBArtigos.Controls.Add(Me.SCArtigos)
        Me.GBArtigos.Controls.Add(Me.AbrirArtigo)
        Me.GBArtigos.Location = New System.Drawing.Point(10, 10)
        Me.GBArtigos.Name = "GBArtigos"
        Me.GBArtigos.Size = New System.Drawing.Size(720, 322)
        Me.GBArtigos.TabIndex = 0
        Me.GBArtigos.TabStop = False
        '
        'LBCustoTotalArtigos
        '
        Me.LBCustoTotalArtigos.AutoSize = True
        Me.LBCustoTotalArtigos.Location = New System.Drawing.Point(579, 274)
        Me.LBCustoTotalArtigos.Name = "LBCustoTotalArtigos"
        Me.LBCustoTotalArtigos.Size = New System.Drawing.Size(64, 13)
        Me.LBCustoTotalArtigos.TabIndex = 4
        Me.LBCustoTotalArtigos.Text = "Custo Total:"
        '
        'CustoTotalArtigos
        '
        Me.CustoTotalArtigos.BackColor = System.Drawing.Color.White
        Me.CustoTotalArtigos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoTotalArtigos.Location = New System.Drawing.Point(582, 290)
        Me.CustoTotalArtigos.Name = "CustoTotalArtigos"
        Me.CustoTotalArtigos.Size = New System.Drawing.Size(120, 20)
        Me.CustoTotalArtigos.TabIndex = 5
        Me.CustoTotalArtigos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ExcluirArtigo
        '
        Me.ExcluirArtigo.Image = CType(resources.GetObject("ExcluirArtigo.Image"), System.Drawing.Image)
        Me.ExcluirArtigo.Location = New System.Drawing.Point(78, 288)
        Me.ExcluirArtigo.Name = "ExcluirArtigo"
        Me.ExcluirArtigo.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirArtigo.TabIndex = 3
        Me.ExcluirArtigo.UseVisualStyleBackColor = True
        '
        'IncluirArtigo
        '
        Me.IncluirArtigo.Image = CType(resources.GetObject("IncluirArtigo.Image"), System.Drawing.Image)
        Me.IncluirArtigo.Location = New System.Drawing.Point(12, 288)
        Me.IncluirArtigo.Name = "IncluirArtigo"
        Me.IncluirArtigo.Size = New System.Drawing.Size(27, 23)
        Me.IncluirArtigo.TabIndex = 1
        Me.IncluirArtigo.UseVisualStyleBackColor = True
        '
        'SCArtigos
        '
        Me.SCArtigos.Location = New System.Drawing.Point(12, 20)
        Me.SCArtigos.Name = "SCArtigos"
        Me.SCArtigos.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SCArtigos.Panel1
        '
        Me.SCArtigos.Panel1.Controls.Add(Me.LVPedArtigos)
        Me.SCArtigos.Panel1MinSize = 75
        '
        'SCArtigos.Panel2
        '
        Me.SCArtigos.Panel2.Controls.Add(Me.LVEncArtigos)
        Me.SCArtigos.Panel2MinSize = 75
        Me.SCArtigos.Size = New System.Drawing.Size(690, 250)
        Me.SCArtigos.SplitterDistance = 125
        Me.SCArtigos.TabIndex = 0
        Me.SCArtigos.TabStop = False
        '
        'LVPedArtigos
        '
        Me.LVPedArtigos.ContextMenuStrip = Me.CMListagem
        Me.LVPedArtigos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVPedArtigos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVPedArtigos.FullRowSelect = True
        Me.LVPedArtigos.HideSelection = False
        Me.LVPedArtigos.Location = New System.Drawing.Point(0, 0)
        Me.LVPedArtigos.MultiSelect = False
        Me.LVPedArtigos.Name = "LVPedArtigos"
        Me.LVPedArtigos.ShowItemToolTips = True
        Me.LVPedArtigos.Size = New System.Drawing.Size(690, 125)
        Me.LVPedArtigos.SmallImageList = Me.ImageList
        Me.LVPedArtigos.TabIndex = 0
        Me.LVPedArtigos.UseCompatibleStateImageBehavior = False
        Me.LVPedArtigos.View = System.Windows.Forms.View.Details
        '
        'CMListagem
        '
        Me.CMListagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMenuItem, Me.AbrirMenuItem, Me.ExcluirMenuItem})
        Me.CMListagem.Name = "ContextMenuStrip1"
        Me.CMListagem.Size = New System.Drawing.Size(133, 70)
        '
        'IncluirMenuItem
        '
        Me.IncluirMenuItem.Image = CType(resources.GetObject("IncluirMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMenuItem.Name = "IncluirMenuItem"
        Me.IncluirMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.IncluirMenuItem.Text = "Incluir"
        '
        'AbrirMenuItem
        '
        Me.AbrirMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.AbrirMenuItem.Image = CType(resources.GetObject("AbrirMenuItem.Image"), System.Drawing.Image)
        Me.AbrirMenuItem.Name = "AbrirMenuItem"
        Me.AbrirMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.AbrirMenuItem.Text = "Abrir"
        '
        'ExcluirMenuItem
        '
        Me.ExcluirMenuItem.Image = CType(resources.GetObject("ExcluirMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMenuItem.Name = "ExcluirMenuItem"
        Me.ExcluirMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.ExcluirMenuItem.Text = "Excluir"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'LVEncArtigos
        '
        Me.LVEncArtigos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVEncArtigos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVEncArtigos.FullRowSelect = True
        Me.LVEncArtigos.HideSelection = False
        Me.LVEncArtigos.Location = New System.Drawing.Point(0, 0)
        Me.LVEncArtigos.MultiSelect = False
        Me.LVEncArtigos.Name = "LVEncArtigos"
        Me.LVEncArtigos.ShowItemToolTips = True
        Me.LVEncArtigos.Size = New System.Drawing.Size(690, 121)
        Me.LVEncArtigos.SmallImageList = Me.ImageList
        Me.LVEncArtigos.TabIndex = 0
        Me.LVEncArtigos.UseCompatibleStateImageBehavior = False
        Me.LVEncArtigos.View = System.Windows.Forms.View.Details
        '
        'AbrirArtigo
        '
        Me.AbrirArtigo.Image = CType(resources.GetObject("AbrirArtigo.Image"), System.Drawing.Image)
        Me.AbrirArtigo.Location = New System.Drawing.Point(45, 288)
        Me.AbrirArtigo.Name = "AbrirArtigo"
        Me.AbrirArtigo.Size = New System.Drawing.Size(27, 23)
        Me.AbrirArtigo.TabIndex = 2
        Me.AbrirArtigo.UseVisualStyleBackColor = True
        '
        'TBObs
        '
        Me.TBObs.Controls.Add(Me.GBArmazem)
        Me.TBObs.Location = New System.Drawing.Point(4, 22)
        Me.TBObs.Name = "TBObs"
        Me.TBObs.Size = New System.Drawing.Size(742, 346)
        Me.TBObs.TabIndex = 3
        Me.TBObs.Text = "Observações"
        Me.TBObs.UseVisualStyleBackColor = True
        '
        'GBArmazem
        '
        Me.GBArmazem.Controls.Add(Me.Observacoes)
        Me.GBArmazem.Location = New System.Drawing.Point(10, 10)
        Me.GBArmazem.Name = "GBArmazem"
        Me.GBArmazem.Size = New System.Drawing.Size(720, 322)
        Me.GBArmazem.TabIndex = 0
        Me.GBArmazem.TabStop = False
        '
        'Observacoes
        '
        Me.Observacoes.AcceptsReturn = True
        Me.Observacoes.AcceptsTab = True
        Me.Observacoes.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Observacoes.Location = New System.Drawing.Point(12, 20)
        Me.Observacoes.Multiline = True
        Me.Observacoes.Name = "Observacoes"
        Me.Observacoes.Size = New System.Drawing.Size(690, 280)
        Me.Observacoes.TabIndex = 0
        '
        'TBMensagens
        '
        Me.TBMensagens.Controls.Add(Me.GBMensagens)
        Me.TBMensagens.Location = New System.Drawing.Point(4, 22)
        Me.TBMensagens.Name = "TBMensagens"
        Me.TBMensagens.Size = New System.Drawing.Size(742, 346)
        Me.TBMensagens.TabIndex = 2
        Me.TBMensagens.Text = "Mensagens"
        Me.TBMensagens.UseVisualStyleBackColor = True
        '
        'GBMensagens
        '
        Me.GBMensagens.Controls.Add(Me.ResponderMensagem)
        Me.GBMensagens.Controls.Add(Me.IncluirMensagem)
        Me.GBMensagens.Controls.Add(Me.ExcluirMensagem)
        Me.GBMensagens.Controls.Add(Me.AbrirMensagem)
        Me.GBMensagens.Controls.Add(Me.SCMensagens)
        Me.GBMensagens.Location = New System.Drawing.Point(10, 10)
        Me.GBMensagens.Name = "GBMensagens"
        Me.GBMensagens.Size = New System.Drawing.Size(720, 322)
        Me.GBMensagens.TabIndex = 0
        Me.GBMensagens.TabStop = False
        '
        'ResponderMensagem
        '
        Me.ResponderMensagem.Image = CType(resources.GetObject("ResponderMensagem.Image"), System.Drawing.Image)
        Me.ResponderMensagem.Location = New System.Drawing.Point(78, 280)
        Me.ResponderMensagem.Name = "ResponderMensagem"
        Me.ResponderMensagem.Size = New System.Drawing.Size(27, 23)
        Me.ResponderMensagem.TabIndex = 2
        Me.ResponderMensagem.UseVisualStyleBackColor = True
        '
        'IncluirMensagem
        '
        Me.IncluirMensagem.Image = CType(resources.GetObject("IncluirMensagem.Image"), System.Drawing.Image)
        Me.IncluirMensagem.Location = New System.Drawing.Point(12, 280)
        Me.IncluirMensagem.Name = "IncluirMensagem"
        Me.IncluirMensagem.Size = New System.Drawing.Size(27, 23)
        Me.IncluirMensagem.TabIndex = 0
        Me.IncluirMensagem.UseVisualStyleBackColor = True
        '
        'ExcluirMensagem
        '
        Me.ExcluirMensagem.Image = CType(resources.GetObject("ExcluirMensagem.Image"), System.Drawing.Image)
        Me.ExcluirMensagem.Location = New System.Drawing.Point(111, 280)
        Me.ExcluirMensagem.Name = "ExcluirMensagem"
        Me.ExcluirMensagem.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirMensagem.TabIndex = 3
        Me.ExcluirMensagem.UseVisualStyleBackColor = True
        '
        'AbrirMensagem
        '
        Me.AbrirMensagem.Image = CType(resources.GetObject("AbrirMensagem.Image"), System.Drawing.Image)
        Me.AbrirMensagem.Location = New System.Drawing.Point(45, 280)
        Me.AbrirMensagem.Name = "AbrirMensagem"
        Me.AbrirMensagem.Size = New System.Drawing.Size(27, 23)
        Me.AbrirMensagem.TabIndex = 1
        Me.AbrirMensagem.UseVisualStyleBackColor = True
        '
        'SCMensagens
        '
        Me.SCMensagens.Location = New System.Drawing.Point(12, 20)
        Me.SCMensagens.Name = "SCMensagens"
        Me.SCMensagens.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SCMensagens.Panel1
        '
        Me.SCMensagens.Panel1.Controls.Add(Me.LVMensagens)
        Me.SCMensagens.Panel1MinSize = 75
        '
        'SCMensagens.Panel2
        '
        Me.SCMensagens.Panel2.Controls.Add(Me.Mensagem)
        Me.SCMensagens.Panel2MinSize = 75
        Me.SCMensagens.Size = New System.Drawing.Size(690, 250)
        Me.SCMensagens.SplitterDistance = 125
        Me.SCMensagens.TabIndex = 17
        Me.SCMensagens.TabStop = False
        '
        'LVMensagens
        '
        Me.LVMensagens.ContextMenuStrip = Me.CMMensagems
        Me.LVMensagens.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVMensagens.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVMensagens.FullRowSelect = True
        Me.LVMensagens.Location = New System.Drawing.Point(0, 0)
        Me.LVMensagens.MultiSelect = False
        Me.LVMensagens.Name = "LVMensagens"
        Me.LVMensagens.Size = New System.Drawing.Size(690, 125)
        Me.LVMensagens.SmallImageList = Me.ImageList
        Me.LVMensagens.TabIndex = 0
        Me.LVMensagens.UseCompatibleStateImageBehavior = False
        '
        'CMMensagems
        '
        Me.CMMensagems.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMensagemMenuItem, Me.AbrirMensagemMenuItem, Me.ResponderMensagemMenuItem, Me.ExcluirMensagemMenuItem})
        Me.CMMensagems.Name = "CMMensagems"
        Me.CMMensagems.Size = New System.Drawing.Size(133, 92)
        '
        'IncluirMensagemMenuItem
        '
        Me.IncluirMensagemMenuItem.Image = CType(resources.GetObject("IncluirMensagemMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMensagemMenuItem.Name = "IncluirMensagemMenuItem"
        Me.IncluirMensagemMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.IncluirMensagemMenuItem.Text = "Incluir"
        '
        'AbrirMensagemMenuItem
        '
        Me.AbrirMensagemMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.AbrirMensagemMenuItem.Image = CType(resources.GetObject("AbrirMensagemMenuItem.Image"), System.Drawing.Image)
        Me.AbrirMensagemMenuItem.Name = "AbrirMensagemMenuItem"
        Me.AbrirMensagemMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.AbrirMensagemMenuItem.Text = "Abrir"
        '
        'ResponderMensagemMenuItem
        '
        Me.ResponderMensagemMenuItem.Image = CType(resources.GetObject("ResponderMensagemMenuItem.Image"), System.Drawing.Image)
        Me.ResponderMensagemMenuItem.Name = "ResponderMensagemMenuItem"
        Me.ResponderMensagemMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.ResponderMensagemMenuItem.Text = "Responder"
        '
        'ExcluirMensagemMenuItem
        '
        Me.ExcluirMensagemMenuItem.Image = CType(resources.GetObject("ExcluirMensagemMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMensagemMenuItem.Name = "ExcluirMensagemMenuItem"
        Me.ExcluirMensagemMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirMensagemMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.ExcluirMensagemMenuItem.Text = "Excluir"
        '
        'Mensagem
        '
        Me.Mensagem.AcceptsReturn = True
        Me.Mensagem.AcceptsTab = True
        Me.Mensagem.BackColor = System.Drawing.Color.White
        Me.Mensagem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Mensagem.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Mensagem.Location = New System.Drawing.Point(0, 0)
        Me.Mensagem.MaxLength = 65535
        Me.Mensagem.Multiline = True
        Me.Mensagem.Name = "Mensagem"
        Me.Mensagem.ReadOnly = True
        Me.Mensagem.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.Mensagem.Size = New System.Drawing.Size(690, 121)
        Me.Mensagem.TabIndex = 0
        Me.Mensagem.TabStop = False
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(685, 563)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 9
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(523, 563)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 7
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(604, 563)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 8
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(75, 563)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 4
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(171, 563)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 5
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(44, 563)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 3
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(202, 563)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 6
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(13, 563)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 2
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'RegPedidoCmpNovo
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(776, 597)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.TBPedido)
        Me.Controls.Add(Me.GBPedido)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegPedidoCmpNovo"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pedido Compra"
        Me.GBPedido.ResumeLayout(False)
        Me.GBPedido.PerformLayout()
        Me.TBPedido.ResumeLayout(False)
        Me.TBArtigos.ResumeLayout(False)
        Me.GBArtigos.ResumeLayout(False)
        Me.GBArtigos.PerformLayout()
        Me.SCArtigos.Panel1.ResumeLayout(False)
        Me.SCArtigos.Panel2.ResumeLayout(False)
        CType(Me.SCArtigos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCArtigos.ResumeLayout(False)
        Me.CMListagem.ResumeLayout(False)
        Me.TBObs.ResumeLayout(False)
        Me.GBArmazem.ResumeLayout(False)
        Me.GBArmazem.PerformLayout()
        Me.TBMensagens.ResumeLayout(False)
        Me.GBMensagens.ResumeLayout(False)
        Me.SCMensagens.Panel1.ResumeLayout(False)
        Me.SCMensagens.Panel2.ResumeLayout(False)
        Me.SCMensagens.Panel2.PerformLayout()
        CType(Me.SCMensagens, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCMensagens.ResumeLayout(False)
        Me.CMMensagems.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
