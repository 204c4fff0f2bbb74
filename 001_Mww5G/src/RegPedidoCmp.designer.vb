Partial Class RegPedidoCmp
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegPedidoCmp))
        Me.GBPedido = New System.Windows.Forms.GroupBox()
        Me.Rejeitar = New System.Windows.Forms.Button()
        Me.AprovadoPor = New System.Windows.Forms.Label()
        Me.Aprovar = New System.Windows.Forms.Button()
        Me.LBAprovadoPor = New System.Windows.Forms.Label()
        Me.HoraConclusao = New System.Windows.Forms.Label()
        Me.DataConclusao = New System.Windows.Forms.Label()
        Me.HoraPedido = New System.Windows.Forms.Label()
        Me.DataPedido = New System.Windows.Forms.Label()
        Me.Titulo = New System.Windows.Forms.Label()
        Me.LBDataConclusao = New System.Windows.Forms.Label()
        Me.Utilizador = New System.Windows.Forms.Label()
        Me.LBEstado = New System.Windows.Forms.Label()
        Me.Estado = New System.Windows.Forms.Label()
        Me.LBUtilizador = New System.Windows.Forms.Label()
        Me.LBTitulo = New System.Windows.Forms.Label()
        Me.LBDataPedido = New System.Windows.Forms.Label()
        Me.LBNroPedido = New System.Windows.Forms.Label()
        Me.NroPedido = New System.Windows.Forms.Label()
        Me.CMArtigos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirArtigoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubstituirArtigoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirArtigoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.RemessaFinalMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.CMMensagems = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMensagemMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirMensagemMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResponderMensagemMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMensagemMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.TBPedido = New System.Windows.Forms.TabControl()
        Me.TBArtigos = New System.Windows.Forms.TabPage()
        Me.GBArtigos = New System.Windows.Forms.GroupBox()
        Me.SubstituirArtigo = New System.Windows.Forms.Button()
        Me.LBCustoArtigos = New System.Windows.Forms.Label()
        Me.CustoArtigos = New System.Windows.Forms.Label()
        Me.LBCustoTotalArtigos = New System.Windows.Forms.Label()
        Me.CustoTotalArtigos = New System.Windows.Forms.Label()
        Me.IncluirArtigo = New System.Windows.Forms.Button()
        Me.LVArtigos = New WindowsControl.ListViewMWW()
        Me.AbrirArtigo = New System.Windows.Forms.Button()
        Me.TBOutros = New System.Windows.Forms.TabPage()
        Me.GBOutros = New System.Windows.Forms.GroupBox()
        Me.LBCustoOutros = New System.Windows.Forms.Label()
        Me.CustoOutros = New System.Windows.Forms.Label()
        Me.LBCustoTotalOutros = New System.Windows.Forms.Label()
        Me.CustoTotalOutros = New System.Windows.Forms.Label()
        Me.LVOutros = New WindowsControl.ListViewMWW()
        Me.CMOutros = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AbrirOutroMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirOutro = New System.Windows.Forms.Button()
        Me.TBObs = New System.Windows.Forms.TabPage()
        Me.GBArmazem = New System.Windows.Forms.GroupBox()
        Me.Observacoes = New System.Windows.Forms.TextBox()
        Me.TBEncomendas = New System.Windows.Forms.TabPage()
        Me.GBEncomendas = New System.Windows.Forms.GroupBox()
        Me.LVEncomendas = New WindowsControl.ListViewMWW()
        Me.CMEncomenda = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirEncMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NovaEncMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelEncMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirEncMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirEncMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirEncomenda = New System.Windows.Forms.Button()
        Me.IncluirEncomenda = New System.Windows.Forms.Button()
        Me.AbrirEncomenda = New System.Windows.Forms.Button()
        Me.TBMensagens = New System.Windows.Forms.TabPage()
        Me.GBMensagens = New System.Windows.Forms.GroupBox()
        Me.ResponderMensagem = New System.Windows.Forms.Button()
        Me.IncluirMensagem = New System.Windows.Forms.Button()
        Me.ExcluirMensagem = New System.Windows.Forms.Button()
        Me.AbrirMensagem = New System.Windows.Forms.Button()
        Me.SCMensagens = New System.Windows.Forms.SplitContainer()
        Me.LVMensagens = New WindowsControl.ListViewMWW()
        Me.Mensagem = New System.Windows.Forms.TextBox()
        Me.CMIncluir = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMEncIncluirEnc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMEncSelEnc = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.TBNotas = New System.Windows.Forms.TabPage()
        Me.GBNotas = New System.Windows.Forms.GroupBox()
        Me.NotaVer = New System.Windows.Forms.Button()
        Me.IncluirNota = New System.Windows.Forms.Button()
        Me.ExcluirNota = New System.Windows.Forms.Button()
        Me.AbrirNota = New System.Windows.Forms.Button()
        Me.SCNotas = New System.Windows.Forms.SplitContainer()
        Me.LVNotas = New WindowsControl.ListViewMWW()
        Me.DscNota = New System.Windows.Forms.TextBox()
        Me.CMNotas = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirNotaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirNotaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirNotaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMNotaSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.VerNotaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GBPedido.SuspendLayout()
        Me.CMArtigos.SuspendLayout()
        Me.CMMensagems.SuspendLayout()
        Me.TBPedido.SuspendLayout()
        Me.TBArtigos.SuspendLayout()
        Me.GBArtigos.SuspendLayout()
        Me.TBOutros.SuspendLayout()
        Me.GBOutros.SuspendLayout()
        Me.CMOutros.SuspendLayout()
        Me.TBObs.SuspendLayout()
        Me.GBArmazem.SuspendLayout()
        Me.TBEncomendas.SuspendLayout()
        Me.GBEncomendas.SuspendLayout()
        Me.CMEncomenda.SuspendLayout()
        Me.TBMensagens.SuspendLayout()
        Me.GBMensagens.SuspendLayout()
        CType(Me.SCMensagens, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCMensagens.Panel1.SuspendLayout()
        Me.SCMensagens.Panel2.SuspendLayout()
        Me.SCMensagens.SuspendLayout()
        Me.CMIncluir.SuspendLayout()
        Me.TBNotas.SuspendLayout()
        Me.GBNotas.SuspendLayout()
        CType(Me.SCNotas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCNotas.Panel1.SuspendLayout()
        Me.SCNotas.Panel2.SuspendLayout()
        Me.SCNotas.SuspendLayout()
        Me.CMNotas.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBPedido
        '
        Me.GBPedido.Controls.Add(Me.Rejeitar)
        Me.GBPedido.Controls.Add(Me.AprovadoPor)
        Me.GBPedido.Controls.Add(Me.Aprovar)
        Me.GBPedido.Controls.Add(Me.LBAprovadoPor)
        Me.GBPedido.Controls.Add(Me.HoraConclusao)
        Me.GBPedido.Controls.Add(Me.DataConclusao)
        Me.GBPedido.Controls.Add(Me.HoraPedido)
        Me.GBPedido.Controls.Add(Me.DataPedido)
        Me.GBPedido.Controls.Add(Me.Titulo)
        Me.GBPedido.Controls.Add(Me.LBDataConclusao)
        Me.GBPedido.Controls.Add(Me.Utilizador)
        Me.GBPedido.Controls.Add(Me.LBEstado)
        Me.GBPedido.Controls.Add(Me.Estado)
        Me.GBPedido.Controls.Add(Me.LBUtilizador)
        Me.GBPedido.Controls.Add(Me.LBTitulo)
        Me.GBPedido.Controls.Add(Me.LBDataPedido)
        Me.GBPedido.Controls.Add(Me.LBNroPedido)
        Me.GBPedido.Controls.Add(Me.NroPedido)
        Me.GBPedido.Location = New System.Drawing.Point(10, 10)
        Me.GBPedido.Name = "GBPedido"
        Me.GBPedido.Size = New System.Drawing.Size(750, 155)
        Me.GBPedido.TabIndex = 0
        Me.GBPedido.TabStop = False
        '
        'Rejeitar
        '
        Me.Rejeitar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Rejeitar.Location = New System.Drawing.Point(526, 70)
        Me.Rejeitar.Name = "Rejeitar"
        Me.Rejeitar.Size = New System.Drawing.Size(75, 23)
        Me.Rejeitar.TabIndex = 10
        Me.Rejeitar.Text = "Rejeitar"
        Me.Rejeitar.UseVisualStyleBackColor = True
        '
        'AprovadoPor
        '
        Me.AprovadoPor.BackColor = System.Drawing.Color.White
        Me.AprovadoPor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AprovadoPor.Location = New System.Drawing.Point(387, 112)
        Me.AprovadoPor.Name = "AprovadoPor"
        Me.AprovadoPor.Size = New System.Drawing.Size(350, 20)
        Me.AprovadoPor.TabIndex = 17
        Me.AprovadoPor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Aprovar
        '
        Me.Aprovar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aprovar.Location = New System.Drawing.Point(440, 70)
        Me.Aprovar.Name = "Aprovar"
        Me.Aprovar.Size = New System.Drawing.Size(75, 23)
        Me.Aprovar.TabIndex = 9
        Me.Aprovar.Text = "Aprovar"
        Me.Aprovar.UseVisualStyleBackColor = True
        '
        'LBAprovadoPor
        '
        Me.LBAprovadoPor.AutoSize = True
        Me.LBAprovadoPor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBAprovadoPor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBAprovadoPor.Location = New System.Drawing.Point(384, 96)
        Me.LBAprovadoPor.Name = "LBAprovadoPor"
        Me.LBAprovadoPor.Size = New System.Drawing.Size(0, 13)
        Me.LBAprovadoPor.TabIndex = 16
        '
        'HoraConclusao
        '
        Me.HoraConclusao.BackColor = System.Drawing.Color.White
        Me.HoraConclusao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HoraConclusao.Location = New System.Drawing.Point(701, 72)
        Me.HoraConclusao.Name = "HoraConclusao"
        Me.HoraConclusao.Size = New System.Drawing.Size(36, 20)
        Me.HoraConclusao.TabIndex = 13
        Me.HoraConclusao.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DataConclusao
        '
        Me.DataConclusao.BackColor = System.Drawing.Color.White
        Me.DataConclusao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataConclusao.Location = New System.Drawing.Point(618, 72)
        Me.DataConclusao.Name = "DataConclusao"
        Me.DataConclusao.Size = New System.Drawing.Size(75, 20)
        Me.DataConclusao.TabIndex = 12
        Me.DataConclusao.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HoraPedido
        '
        Me.HoraPedido.BackColor = System.Drawing.Color.White
        Me.HoraPedido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HoraPedido.Location = New System.Drawing.Point(193, 72)
        Me.HoraPedido.Name = "HoraPedido"
        Me.HoraPedido.Size = New System.Drawing.Size(36, 20)
        Me.HoraPedido.TabIndex = 6
        Me.HoraPedido.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DataPedido
        '
        Me.DataPedido.BackColor = System.Drawing.Color.White
        Me.DataPedido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataPedido.Location = New System.Drawing.Point(110, 72)
        Me.DataPedido.Name = "DataPedido"
        Me.DataPedido.Size = New System.Drawing.Size(75, 20)
        Me.DataPedido.TabIndex = 5
        Me.DataPedido.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Titulo
        '
        Me.Titulo.BackColor = System.Drawing.Color.White
        Me.Titulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Titulo.Location = New System.Drawing.Point(12, 32)
        Me.Titulo.Name = "Titulo"
        Me.Titulo.Size = New System.Drawing.Size(725, 20)
        Me.Titulo.TabIndex = 1
        Me.Titulo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBDataConclusao
        '
        Me.LBDataConclusao.AutoSize = True
        Me.LBDataConclusao.Location = New System.Drawing.Point(615, 56)
        Me.LBDataConclusao.Name = "LBDataConclusao"
        Me.LBDataConclusao.Size = New System.Drawing.Size(89, 13)
        Me.LBDataConclusao.TabIndex = 11
        Me.LBDataConclusao.Text = "Data Conclusão::"
        '
        'Utilizador
        '
        Me.Utilizador.BackColor = System.Drawing.Color.White
        Me.Utilizador.Location = New System.Drawing.Point(12, 112)
        Me.Utilizador.Name = "Utilizador"
        Me.Utilizador.Size = New System.Drawing.Size(350, 20)
        Me.Utilizador.TabIndex = 15
        Me.Utilizador.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBEstado
        '
        Me.LBEstado.AutoSize = True
        Me.LBEstado.Location = New System.Drawing.Point(247, 56)
        Me.LBEstado.Name = "LBEstado"
        Me.LBEstado.Size = New System.Drawing.Size(43, 13)
        Me.LBEstado.TabIndex = 7
        Me.LBEstado.Text = "Estado:"
        '
        'Estado
        '
        Me.Estado.BackColor = System.Drawing.Color.White
        Me.Estado.Location = New System.Drawing.Point(250, 72)
        Me.Estado.Name = "Estado"
        Me.Estado.Size = New System.Drawing.Size(160, 20)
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
        Me.LBUtilizador.TabIndex = 14
        Me.LBUtilizador.Text = "Utilizador:"
        '
        'LBTitulo
        '
        Me.LBTitulo.AutoSize = True
        Me.LBTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBTitulo.Location = New System.Drawing.Point(9, 16)
        Me.LBTitulo.Name = "LBTitulo"
        Me.LBTitulo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBTitulo.Size = New System.Drawing.Size(38, 13)
        Me.LBTitulo.TabIndex = 0
        Me.LBTitulo.Text = "Título:"
        '
        'LBDataPedido
        '
        Me.LBDataPedido.AutoSize = True
        Me.LBDataPedido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataPedido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBDataPedido.Location = New System.Drawing.Point(107, 56)
        Me.LBDataPedido.Name = "LBDataPedido"
        Me.LBDataPedido.Size = New System.Drawing.Size(69, 13)
        Me.LBDataPedido.TabIndex = 4
        Me.LBDataPedido.Text = "Data Pedido:"
        '
        'LBNroPedido
        '
        Me.LBNroPedido.AutoSize = True
        Me.LBNroPedido.Location = New System.Drawing.Point(9, 56)
        Me.LBNroPedido.Name = "LBNroPedido"
        Me.LBNroPedido.Size = New System.Drawing.Size(61, 13)
        Me.LBNroPedido.TabIndex = 3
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
        'CMArtigos
        '
        Me.CMArtigos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirArtigoMenuItem, Me.SubstituirArtigoMenuItem, Me.AbrirArtigoMenuItem, Me.Sep1MenuItem, Me.RemessaFinalMenuItem})
        Me.CMArtigos.Name = "ContextMenuStrip1"
        Me.CMArtigos.Size = New System.Drawing.Size(185, 98)
        '
        'IncluirArtigoMenuItem
        '
        Me.IncluirArtigoMenuItem.Image = CType(resources.GetObject("IncluirArtigoMenuItem.Image"), System.Drawing.Image)
        Me.IncluirArtigoMenuItem.Name = "IncluirArtigoMenuItem"
        Me.IncluirArtigoMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.IncluirArtigoMenuItem.Text = "Novo Artigo"
        '
        'SubstituirArtigoMenuItem
        '
        Me.SubstituirArtigoMenuItem.Image = CType(resources.GetObject("SubstituirArtigoMenuItem.Image"), System.Drawing.Image)
        Me.SubstituirArtigoMenuItem.Name = "SubstituirArtigoMenuItem"
        Me.SubstituirArtigoMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.SubstituirArtigoMenuItem.Text = "Substituir Artigo"
        '
        'AbrirArtigoMenuItem
        '
        Me.AbrirArtigoMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.AbrirArtigoMenuItem.Image = CType(resources.GetObject("AbrirArtigoMenuItem.Image"), System.Drawing.Image)
        Me.AbrirArtigoMenuItem.Name = "AbrirArtigoMenuItem"
        Me.AbrirArtigoMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.AbrirArtigoMenuItem.Text = "Abrir"
        '
        'Sep1MenuItem
        '
        Me.Sep1MenuItem.Name = "Sep1MenuItem"
        Me.Sep1MenuItem.Size = New System.Drawing.Size(181, 6)
        '
        'RemessaFinalMenuItem
        '
        Me.RemessaFinalMenuItem.Name = "RemessaFinalMenuItem"
        Me.RemessaFinalMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.RemessaFinalMenuItem.Text = "Remessa Final Artigo"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'CMMensagems
        '
        Me.CMMensagems.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMensagemMenuItem, Me.AbrirMensagemMenuItem, Me.ResponderMensagemMenuItem, Me.ExcluirMensagemMenuItem})
        Me.CMMensagems.Name = "CMMensagems"
        Me.CMMensagems.Size = New System.Drawing.Size(134, 92)
        '
        'IncluirMensagemMenuItem
        '
        Me.IncluirMensagemMenuItem.Image = CType(resources.GetObject("IncluirMensagemMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMensagemMenuItem.Name = "IncluirMensagemMenuItem"
        Me.IncluirMensagemMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.IncluirMensagemMenuItem.Text = "Incluir"
        '
        'AbrirMensagemMenuItem
        '
        Me.AbrirMensagemMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.AbrirMensagemMenuItem.Image = CType(resources.GetObject("AbrirMensagemMenuItem.Image"), System.Drawing.Image)
        Me.AbrirMensagemMenuItem.Name = "AbrirMensagemMenuItem"
        Me.AbrirMensagemMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.AbrirMensagemMenuItem.Text = "Abrir"
        '
        'ResponderMensagemMenuItem
        '
        Me.ResponderMensagemMenuItem.Image = CType(resources.GetObject("ResponderMensagemMenuItem.Image"), System.Drawing.Image)
        Me.ResponderMensagemMenuItem.Name = "ResponderMensagemMenuItem"
        Me.ResponderMensagemMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.ResponderMensagemMenuItem.Text = "Responder"
        '
        'ExcluirMensagemMenuItem
        '
        Me.ExcluirMensagemMenuItem.Image = CType(resources.GetObject("ExcluirMensagemMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMensagemMenuItem.Name = "ExcluirMensagemMenuItem"
        Me.ExcluirMensagemMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirMensagemMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.ExcluirMensagemMenuItem.Text = "Excluir"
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
        'TBPedido
        '
        Me.TBPedido.Controls.Add(Me.TBArtigos)
        Me.TBPedido.Controls.Add(Me.TBOutros)
        Me.TBPedido.Controls.Add(Me.TBObs)
        Me.TBPedido.Controls.Add(Me.TBEncomendas)
        Me.TBPedido.Controls.Add(Me.TBMensagens)
        Me.TBPedido.Controls.Add(Me.TBNotas)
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
        Me.GBArtigos.Controls.Add(Me.SubstituirArtigo)
        Me.GBArtigos.Controls.Add(Me.LBCustoArtigos)
        Me.GBArtigos.Controls.Add(Me.CustoArtigos)
        Me.GBArtigos.Controls.Add(Me.LBCustoTotalArtigos)
        Me.GBArtigos.Controls.Add(Me.CustoTotalArtigos)
        Me.GBArtigos.Controls.Add(Me.IncluirArtigo)
        Me.GBArtigos.Controls.Add(Me.LVArtigos)
        Me.GBArtigos.Controls.Add(Me.AbrirArtigo)
        Me.GBArtigos.Location = New System.Drawing.Point(10, 10)
        Me.GBArtigos.Name = "GBArtigos"
        Me.GBArtigos.Size = New System.Drawing.Size(720, 322)
        Me.GBArtigos.TabIndex = 0
        Me.GBArtigos.TabStop = False
        '
        'SubstituirArtigo
        '
        Me.SubstituirArtigo.Image = CType(resources.GetObject("SubstituirArtigo.Image"), System.Drawing.Image)
        Me.SubstituirArtigo.Location = New System.Drawing.Point(45, 288)
        Me.SubstituirArtigo.Name = "SubstituirArtigo"
        Me.SubstituirArtigo.Size = New System.Drawing.Size(27, 23)
        Me.SubstituirArtigo.TabIndex = 2
        Me.SubstituirArtigo.UseVisualStyleBackColor = True
        '
        'LBCustoArtigos
        '
        Me.LBCustoArtigos.AutoSize = True
        Me.LBCustoArtigos.Location = New System.Drawing.Point(427, 274)
        Me.LBCustoArtigos.Name = "LBCustoArtigos"
        Me.LBCustoArtigos.Size = New System.Drawing.Size(72, 13)
        Me.LBCustoArtigos.TabIndex = 4
        Me.LBCustoArtigos.Text = "Custo Artigos:"
        '
        'CustoArtigos
        '
        Me.CustoArtigos.BackColor = System.Drawing.Color.White
        Me.CustoArtigos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoArtigos.Location = New System.Drawing.Point(430, 290)
        Me.CustoArtigos.Name = "CustoArtigos"
        Me.CustoArtigos.Size = New System.Drawing.Size(120, 20)
        Me.CustoArtigos.TabIndex = 5
        Me.CustoArtigos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBCustoTotalArtigos
        '
        Me.LBCustoTotalArtigos.AutoSize = True
        Me.LBCustoTotalArtigos.Location = New System.Drawing.Point(579, 274)
        Me.LBCustoTotalArtigos.Name = "LBCustoTotalArtigos"
        Me.LBCustoTotalArtigos.Size = New System.Drawing.Size(64, 13)
        Me.LBCustoTotalArtigos.TabIndex = 6
        Me.LBCustoTotalArtigos.Text = "Custo Total:"
        '
        'CustoTotalArtigos
        '
        Me.CustoTotalArtigos.BackColor = System.Drawing.Color.White
        Me.CustoTotalArtigos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoTotalArtigos.Location = New System.Drawing.Point(582, 290)
        Me.CustoTotalArtigos.Name = "CustoTotalArtigos"
        Me.CustoTotalArtigos.Size = New System.Drawing.Size(120, 20)
        Me.CustoTotalArtigos.TabIndex = 7
        Me.CustoTotalArtigos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        'LVArtigos
        '
        Me.LVArtigos.ContextMenuStrip = Me.CMArtigos
        Me.LVArtigos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVArtigos.FullRowSelect = True
        Me.LVArtigos.HideSelection = False
        Me.LVArtigos.Location = New System.Drawing.Point(12, 20)
        Me.LVArtigos.MultiSelect = False
        Me.LVArtigos.Name = "LVArtigos"
        Me.LVArtigos.ShowItemToolTips = True
        Me.LVArtigos.Size = New System.Drawing.Size(690, 250)
        Me.LVArtigos.SmallImageList = Me.ImageList
        Me.LVArtigos.TabIndex = 0
        Me.LVArtigos.UseCompatibleStateImageBehavior = False
        Me.LVArtigos.View = System.Windows.Forms.View.Details
        '
        'AbrirArtigo
        '
        Me.AbrirArtigo.Image = CType(resources.GetObject("AbrirArtigo.Image"), System.Drawing.Image)
        Me.AbrirArtigo.Location = New System.Drawing.Point(78, 288)
        Me.AbrirArtigo.Name = "AbrirArtigo"
        Me.AbrirArtigo.Size = New System.Drawing.Size(27, 23)
        Me.AbrirArtigo.TabIndex = 3
        Me.AbrirArtigo.UseVisualStyleBackColor = True
        '
        'TBOutros
        '
        Me.TBOutros.Controls.Add(Me.GBOutros)
        Me.TBOutros.Location = New System.Drawing.Point(4, 22)
        Me.TBOutros.Name = "TBOutros"
        Me.TBOutros.Size = New System.Drawing.Size(742, 346)
        Me.TBOutros.TabIndex = 4
        Me.TBOutros.Text = "Outros"
        Me.TBOutros.UseVisualStyleBackColor = True
        '
        'GBOutros
        '
        Me.GBOutros.Controls.Add(Me.LBCustoOutros)
        Me.GBOutros.Controls.Add(Me.CustoOutros)
        Me.GBOutros.Controls.Add(Me.LBCustoTotalOutros)
        Me.GBOutros.Controls.Add(Me.CustoTotalOutros)
        Me.GBOutros.Controls.Add(Me.LVOutros)
        Me.GBOutros.Controls.Add(Me.AbrirOutro)
        Me.GBOutros.Location = New System.Drawing.Point(10, 10)
        Me.GBOutros.Name = "GBOutros"
        Me.GBOutros.Size = New System.Drawing.Size(720, 322)
        Me.GBOutros.TabIndex = 0
        Me.GBOutros.TabStop = False
        '
        'LBCustoOutros
        '
        Me.LBCustoOutros.AutoSize = True
        Me.LBCustoOutros.Location = New System.Drawing.Point(427, 274)
        Me.LBCustoOutros.Name = "LBCustoOutros"
        Me.LBCustoOutros.Size = New System.Drawing.Size(71, 13)
        Me.LBCustoOutros.TabIndex = 2
        Me.LBCustoOutros.Text = "Custo Outros:"
        '
        'CustoOutros
        '
        Me.CustoOutros.BackColor = System.Drawing.Color.White
        Me.CustoOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoOutros.Location = New System.Drawing.Point(430, 290)
        Me.CustoOutros.Name = "CustoOutros"
        Me.CustoOutros.Size = New System.Drawing.Size(120, 20)
        Me.CustoOutros.TabIndex = 3
        Me.CustoOutros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBCustoTotalOutros
        '
        Me.LBCustoTotalOutros.AutoSize = True
        Me.LBCustoTotalOutros.Location = New System.Drawing.Point(579, 274)
        Me.LBCustoTotalOutros.Name = "LBCustoTotalOutros"
        Me.LBCustoTotalOutros.Size = New System.Drawing.Size(64, 13)
        Me.LBCustoTotalOutros.TabIndex = 4
        Me.LBCustoTotalOutros.Text = "Custo Total:"
        '
        'CustoTotalOutros
        '
        Me.CustoTotalOutros.BackColor = System.Drawing.Color.White
        Me.CustoTotalOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoTotalOutros.Location = New System.Drawing.Point(582, 290)
        Me.CustoTotalOutros.Name = "CustoTotalOutros"
        Me.CustoTotalOutros.Size = New System.Drawing.Size(120, 20)
        Me.CustoTotalOutros.TabIndex = 5
        Me.CustoTotalOutros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LVOutros
        '
        Me.LVOutros.ContextMenuStrip = Me.CMOutros
        Me.LVOutros.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVOutros.FullRowSelect = True
        Me.LVOutros.HideSelection = False
        Me.LVOutros.Location = New System.Drawing.Point(12, 20)
        Me.LVOutros.MultiSelect = False
        Me.LVOutros.Name = "LVOutros"
        Me.LVOutros.ShowItemToolTips = True
        Me.LVOutros.Size = New System.Drawing.Size(690, 250)
        Me.LVOutros.SmallImageList = Me.ImageList
        Me.LVOutros.TabIndex = 0
        Me.LVOutros.UseCompatibleStateImageBehavior = False
        Me.LVOutros.View = System.Windows.Forms.View.Details
        '
        'CMOutros
        '
        Me.CMOutros.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AbrirOutroMenuItem})
        Me.CMOutros.Name = "ContextMenuStrip1"
        Me.CMOutros.Size = New System.Drawing.Size(103, 26)
        '
        'AbrirOutroMenuItem
        '
        Me.AbrirOutroMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.AbrirOutroMenuItem.Image = CType(resources.GetObject("AbrirOutroMenuItem.Image"), System.Drawing.Image)
        Me.AbrirOutroMenuItem.Name = "AbrirOutroMenuItem"
        Me.AbrirOutroMenuItem.Size = New System.Drawing.Size(102, 22)
        Me.AbrirOutroMenuItem.Text = "Abrir"
        '
        'AbrirOutro
        '
        Me.AbrirOutro.Image = CType(resources.GetObject("AbrirOutro.Image"), System.Drawing.Image)
        Me.AbrirOutro.Location = New System.Drawing.Point(12, 288)
        Me.AbrirOutro.Name = "AbrirOutro"
        Me.AbrirOutro.Size = New System.Drawing.Size(27, 23)
        Me.AbrirOutro.TabIndex = 1
        Me.AbrirOutro.UseVisualStyleBackColor = True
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
        Me.Observacoes.BackColor = System.Drawing.Color.White
        Me.Observacoes.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Observacoes.Location = New System.Drawing.Point(12, 20)
        Me.Observacoes.Multiline = True
        Me.Observacoes.Name = "Observacoes"
        Me.Observacoes.Size = New System.Drawing.Size(690, 280)
        Me.Observacoes.TabIndex = 0
        '
        'TBEncomendas
        '
        Me.TBEncomendas.Controls.Add(Me.GBEncomendas)
        Me.TBEncomendas.Location = New System.Drawing.Point(4, 22)
        Me.TBEncomendas.Name = "TBEncomendas"
        Me.TBEncomendas.Size = New System.Drawing.Size(742, 346)
        Me.TBEncomendas.TabIndex = 5
        Me.TBEncomendas.Text = "Encomendas"
        Me.TBEncomendas.UseVisualStyleBackColor = True
        '
        'GBEncomendas
        '
        Me.GBEncomendas.Controls.Add(Me.LVEncomendas)
        Me.GBEncomendas.Controls.Add(Me.ExcluirEncomenda)
        Me.GBEncomendas.Controls.Add(Me.IncluirEncomenda)
        Me.GBEncomendas.Controls.Add(Me.AbrirEncomenda)
        Me.GBEncomendas.Location = New System.Drawing.Point(10, 10)
        Me.GBEncomendas.Name = "GBEncomendas"
        Me.GBEncomendas.Size = New System.Drawing.Size(720, 322)
        Me.GBEncomendas.TabIndex = 1
        Me.GBEncomendas.TabStop = False
        '
        'LVEncomendas
        '
        Me.LVEncomendas.ContextMenuStrip = Me.CMEncomenda
        Me.LVEncomendas.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVEncomendas.FullRowSelect = True
        Me.LVEncomendas.HideSelection = False
        Me.LVEncomendas.Location = New System.Drawing.Point(12, 20)
        Me.LVEncomendas.MultiSelect = False
        Me.LVEncomendas.Name = "LVEncomendas"
        Me.LVEncomendas.ShowItemToolTips = True
        Me.LVEncomendas.Size = New System.Drawing.Size(690, 250)
        Me.LVEncomendas.SmallImageList = Me.ImageList
        Me.LVEncomendas.TabIndex = 0
        Me.LVEncomendas.UseCompatibleStateImageBehavior = False
        Me.LVEncomendas.View = System.Windows.Forms.View.Details
        '
        'CMEncomenda
        '
        Me.CMEncomenda.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirEncMenuItem, Me.AbrirEncMenuItem, Me.ExcluirEncMenuItem})
        Me.CMEncomenda.Name = "CMLVPedidos"
        Me.CMEncomenda.Size = New System.Drawing.Size(134, 70)
        '
        'IncluirEncMenuItem
        '
        Me.IncluirEncMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NovaEncMenuItem, Me.SelEncMenuItem})
        Me.IncluirEncMenuItem.Image = CType(resources.GetObject("IncluirEncMenuItem.Image"), System.Drawing.Image)
        Me.IncluirEncMenuItem.Name = "IncluirEncMenuItem"
        Me.IncluirEncMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.IncluirEncMenuItem.Text = "Incluir"
        '
        'NovaEncMenuItem
        '
        Me.NovaEncMenuItem.Name = "NovaEncMenuItem"
        Me.NovaEncMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.NovaEncMenuItem.Text = "Nova Encomenda"
        '
        'SelEncMenuItem
        '
        Me.SelEncMenuItem.Name = "SelEncMenuItem"
        Me.SelEncMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.SelEncMenuItem.Text = "Seleccionar Encomenda"
        '
        'AbrirEncMenuItem
        '
        Me.AbrirEncMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AbrirEncMenuItem.Image = CType(resources.GetObject("AbrirEncMenuItem.Image"), System.Drawing.Image)
        Me.AbrirEncMenuItem.Name = "AbrirEncMenuItem"
        Me.AbrirEncMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.AbrirEncMenuItem.Text = "Abrir"
        '
        'ExcluirEncMenuItem
        '
        Me.ExcluirEncMenuItem.Image = CType(resources.GetObject("ExcluirEncMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirEncMenuItem.Name = "ExcluirEncMenuItem"
        Me.ExcluirEncMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirEncMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.ExcluirEncMenuItem.Text = "Excluir"
        '
        'ExcluirEncomenda
        '
        Me.ExcluirEncomenda.Image = CType(resources.GetObject("ExcluirEncomenda.Image"), System.Drawing.Image)
        Me.ExcluirEncomenda.Location = New System.Drawing.Point(78, 280)
        Me.ExcluirEncomenda.Name = "ExcluirEncomenda"
        Me.ExcluirEncomenda.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirEncomenda.TabIndex = 3
        Me.ExcluirEncomenda.UseVisualStyleBackColor = True
        '
        'IncluirEncomenda
        '
        Me.IncluirEncomenda.Image = CType(resources.GetObject("IncluirEncomenda.Image"), System.Drawing.Image)
        Me.IncluirEncomenda.Location = New System.Drawing.Point(12, 280)
        Me.IncluirEncomenda.Name = "IncluirEncomenda"
        Me.IncluirEncomenda.Size = New System.Drawing.Size(27, 23)
        Me.IncluirEncomenda.TabIndex = 1
        Me.IncluirEncomenda.UseVisualStyleBackColor = True
        '
        'AbrirEncomenda
        '
        Me.AbrirEncomenda.Image = CType(resources.GetObject("AbrirEncomenda.Image"), System.Drawing.Image)
        Me.AbrirEncomenda.Location = New System.Drawing.Point(45, 280)
        Me.AbrirEncomenda.Name = "AbrirEncomenda"
        Me.AbrirEncomenda.Size = New System.Drawing.Size(27, 23)
        Me.AbrirEncomenda.TabIndex = 2
        Me.AbrirEncomenda.UseVisualStyleBackColor = True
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
        Me.LVMensagens.HideSelection = False
        Me.LVMensagens.Location = New System.Drawing.Point(0, 0)
        Me.LVMensagens.MultiSelect = False
        Me.LVMensagens.Name = "LVMensagens"
        Me.LVMensagens.Size = New System.Drawing.Size(690, 125)
        Me.LVMensagens.SmallImageList = Me.ImageList
        Me.LVMensagens.TabIndex = 0
        Me.LVMensagens.UseCompatibleStateImageBehavior = False
        '
        'Mensagem
        '
        Me.Mensagem.AcceptsReturn = True
        Me.Mensagem.AcceptsTab = True
        Me.Mensagem.BackColor = System.Drawing.Color.White
        Me.Mensagem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Mensagem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        'CMIncluir
        '
        Me.CMIncluir.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMEncIncluirEnc, Me.CMEncSelEnc})
        Me.CMIncluir.Name = "CMIncluir"
        Me.CMIncluir.Size = New System.Drawing.Size(201, 48)
        '
        'CMEncIncluirEnc
        '
        Me.CMEncIncluirEnc.Name = "CMEncIncluirEnc"
        Me.CMEncIncluirEnc.Size = New System.Drawing.Size(200, 22)
        Me.CMEncIncluirEnc.Text = "Nova Encomenda"
        '
        'CMEncSelEnc
        '
        Me.CMEncSelEnc.Name = "CMEncSelEnc"
        Me.CMEncSelEnc.Size = New System.Drawing.Size(200, 22)
        Me.CMEncSelEnc.Text = "Seleccionar Encomenda"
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
        'TBNotas
        '
        Me.TBNotas.Controls.Add(Me.GBNotas)
        Me.TBNotas.Location = New System.Drawing.Point(4, 22)
        Me.TBNotas.Name = "TBNotas"
        Me.TBNotas.Padding = New System.Windows.Forms.Padding(3)
        Me.TBNotas.Size = New System.Drawing.Size(742, 346)
        Me.TBNotas.TabIndex = 6
        Me.TBNotas.Text = "Notas"
        Me.TBNotas.UseVisualStyleBackColor = True
        '
        'GBNotas
        '
        Me.GBNotas.Controls.Add(Me.NotaVer)
        Me.GBNotas.Controls.Add(Me.IncluirNota)
        Me.GBNotas.Controls.Add(Me.ExcluirNota)
        Me.GBNotas.Controls.Add(Me.AbrirNota)
        Me.GBNotas.Controls.Add(Me.SCNotas)
        Me.GBNotas.Location = New System.Drawing.Point(10, 10)
        Me.GBNotas.Name = "GBNotas"
        Me.GBNotas.Size = New System.Drawing.Size(720, 322)
        Me.GBNotas.TabIndex = 1
        Me.GBNotas.TabStop = False
        '
        'NotaVer
        '
        Me.NotaVer.Location = New System.Drawing.Point(675, 280)
        Me.NotaVer.Name = "NotaVer"
        Me.NotaVer.Size = New System.Drawing.Size(27, 23)
        Me.NotaVer.TabIndex = 4
        Me.NotaVer.UseVisualStyleBackColor = True
        '
        'IncluirNota
        '
        Me.IncluirNota.Image = CType(resources.GetObject("IncluirNota.Image"), System.Drawing.Image)
        Me.IncluirNota.Location = New System.Drawing.Point(12, 280)
        Me.IncluirNota.Name = "IncluirNota"
        Me.IncluirNota.Size = New System.Drawing.Size(27, 23)
        Me.IncluirNota.TabIndex = 1
        Me.IncluirNota.UseVisualStyleBackColor = True
        '
        'ExcluirNota
        '
        Me.ExcluirNota.Image = CType(resources.GetObject("ExcluirNota.Image"), System.Drawing.Image)
        Me.ExcluirNota.Location = New System.Drawing.Point(78, 280)
        Me.ExcluirNota.Name = "ExcluirNota"
        Me.ExcluirNota.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirNota.TabIndex = 3
        Me.ExcluirNota.UseVisualStyleBackColor = True
        '
        'AbrirNota
        '
        Me.AbrirNota.Image = CType(resources.GetObject("AbrirNota.Image"), System.Drawing.Image)
        Me.AbrirNota.Location = New System.Drawing.Point(45, 280)
        Me.AbrirNota.Name = "AbrirNota"
        Me.AbrirNota.Size = New System.Drawing.Size(27, 23)
        Me.AbrirNota.TabIndex = 2
        Me.AbrirNota.UseVisualStyleBackColor = True
        '
        'SCNotas
        '
        Me.SCNotas.Location = New System.Drawing.Point(12, 20)
        Me.SCNotas.Name = "SCNotas"
        Me.SCNotas.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SCNotas.Panel1
        '
        Me.SCNotas.Panel1.Controls.Add(Me.LVNotas)
        Me.SCNotas.Panel1MinSize = 75
        '
        'SCNotas.Panel2
        '
        Me.SCNotas.Panel2.Controls.Add(Me.DscNota)
        Me.SCNotas.Panel2MinSize = 75
        Me.SCNotas.Size = New System.Drawing.Size(690, 250)
        Me.SCNotas.SplitterDistance = 125
        Me.SCNotas.TabIndex = 18
        Me.SCNotas.TabStop = False
        '
        'LVNotas
        '
        Me.LVNotas.ContextMenuStrip = Me.CMNotas
        Me.LVNotas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVNotas.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LVNotas.FullRowSelect = True
        Me.LVNotas.HideSelection = False
        Me.LVNotas.Location = New System.Drawing.Point(0, 0)
        Me.LVNotas.MultiSelect = False
        Me.LVNotas.Name = "LVNotas"
        Me.LVNotas.Size = New System.Drawing.Size(690, 125)
        Me.LVNotas.TabIndex = 0
        Me.LVNotas.UseCompatibleStateImageBehavior = False
        Me.LVNotas.View = System.Windows.Forms.View.Details
        '
        'DscNota
        '
        Me.DscNota.AcceptsReturn = True
        Me.DscNota.AcceptsTab = True
        Me.DscNota.BackColor = System.Drawing.Color.White
        Me.DscNota.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DscNota.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DscNota.Location = New System.Drawing.Point(0, 0)
        Me.DscNota.MaxLength = 65535
        Me.DscNota.Multiline = True
        Me.DscNota.Name = "DscNota"
        Me.DscNota.ReadOnly = True
        Me.DscNota.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.DscNota.Size = New System.Drawing.Size(690, 121)
        Me.DscNota.TabIndex = 0
        Me.DscNota.TabStop = False
        '
        'CMNotas
        '
        Me.CMNotas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirNotaMenuItem, Me.AbrirNotaMenuItem, Me.ExcluirNotaMenuItem, Me.CMNotaSep1, Me.VerNotaMenuItem})
        Me.CMNotas.Name = "ContextMenuStrip1"
        Me.CMNotas.Size = New System.Drawing.Size(145, 98)
        '
        'IncluirNotaMenuItem
        '
        Me.IncluirNotaMenuItem.Image = CType(resources.GetObject("IncluirNotaMenuItem.Image"), System.Drawing.Image)
        Me.IncluirNotaMenuItem.Name = "IncluirNotaMenuItem"
        Me.IncluirNotaMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.IncluirNotaMenuItem.Text = "Novo"
        '
        'AbrirNotaMenuItem
        '
        Me.AbrirNotaMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AbrirNotaMenuItem.Image = CType(resources.GetObject("AbrirNotaMenuItem.Image"), System.Drawing.Image)
        Me.AbrirNotaMenuItem.Name = "AbrirNotaMenuItem"
        Me.AbrirNotaMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.AbrirNotaMenuItem.Text = "Abrir"
        '
        'ExcluirNotaMenuItem
        '
        Me.ExcluirNotaMenuItem.Image = CType(resources.GetObject("ExcluirNotaMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirNotaMenuItem.Name = "ExcluirNotaMenuItem"
        Me.ExcluirNotaMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirNotaMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.ExcluirNotaMenuItem.Text = "Excluir"
        '
        'CMNotaSep1
        '
        Me.CMNotaSep1.Name = "CMNotaSep1"
        Me.CMNotaSep1.Size = New System.Drawing.Size(141, 6)
        '
        'VerNotaMenuItem
        '
        Me.VerNotaMenuItem.Name = "VerNotaMenuItem"
        Me.VerNotaMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.VerNotaMenuItem.Text = "Mostrar Nota"
        '
        'RegPedidoCmp
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(776, 597)
        Me.ControlBox = False
        Me.Controls.Add(Me.TBPedido)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.GBPedido)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegPedidoCmp"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pedido Compra"
        Me.GBPedido.ResumeLayout(False)
        Me.GBPedido.PerformLayout()
        Me.CMArtigos.ResumeLayout(False)
        Me.CMMensagems.ResumeLayout(False)
        Me.TBPedido.ResumeLayout(False)
        Me.TBArtigos.ResumeLayout(False)
        Me.GBArtigos.ResumeLayout(False)
        Me.GBArtigos.PerformLayout()
        Me.TBOutros.ResumeLayout(False)
        Me.GBOutros.ResumeLayout(False)
        Me.GBOutros.PerformLayout()
        Me.CMOutros.ResumeLayout(False)
        Me.TBObs.ResumeLayout(False)
        Me.GBArmazem.ResumeLayout(False)
        Me.GBArmazem.PerformLayout()
        Me.TBEncomendas.ResumeLayout(False)
        Me.GBEncomendas.ResumeLayout(False)
        Me.CMEncomenda.ResumeLayout(False)
        Me.TBMensagens.ResumeLayout(False)
        Me.GBMensagens.ResumeLayout(False)
        Me.SCMensagens.Panel1.ResumeLayout(False)
        Me.SCMensagens.Panel2.ResumeLayout(False)
        Me.SCMensagens.Panel2.PerformLayout()
        CType(Me.SCMensagens, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCMensagens.ResumeLayout(False)
        Me.CMIncluir.ResumeLayout(False)
        Me.TBNotas.ResumeLayout(False)
        Me.GBNotas.ResumeLayout(False)
        Me.SCNotas.Panel1.ResumeLayout(False)
        Me.SCNotas.Panel2.ResumeLayout(False)
        Me.SCNotas.Panel2.PerformLayout()
        CType(Me.SCNotas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCNotas.ResumeLayout(False)
        Me.CMNotas.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
