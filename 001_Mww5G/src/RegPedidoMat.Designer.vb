Partial Class RegPedidoMat
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento que se segue é necessário para o Windows Form Designer
    'Pode ser modificado utilizando o Windows Form Designer.  
    'Não o modifique utilizando o editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegPedidoMat))
        Me.GBPedido = New System.Windows.Forms.GroupBox
        Me.Rejeitar = New System.Windows.Forms.Button
        Me.AprovadoPor = New System.Windows.Forms.Label
        Me.Aprovar = New System.Windows.Forms.Button
        Me.LBAprovadoPor = New System.Windows.Forms.Label
        Me.HoraConclusao = New System.Windows.Forms.Label
        Me.DataConclusao = New System.Windows.Forms.Label
        Me.HoraPedido = New System.Windows.Forms.Label
        Me.DataPedido = New System.Windows.Forms.Label
        Me.Titulo = New System.Windows.Forms.Label
        Me.LBDataConclusao = New System.Windows.Forms.Label
        Me.Utilizador = New System.Windows.Forms.Label
        Me.LBEstado = New System.Windows.Forms.Label
        Me.Estado = New System.Windows.Forms.Label
        Me.LBUtilizador = New System.Windows.Forms.Label
        Me.LBTitulo = New System.Windows.Forms.Label
        Me.LBDataPedido = New System.Windows.Forms.Label
        Me.LBNroPedido = New System.Windows.Forms.Label
        Me.NroPedido = New System.Windows.Forms.Label
        Me.Armazem = New System.Windows.Forms.Button
        Me.CodArmazem = New System.Windows.Forms.TextBox
        Me.TBPedido = New System.Windows.Forms.TabControl
        Me.TBDestino = New System.Windows.Forms.TabPage
        Me.GBArmazem = New System.Windows.Forms.GroupBox
        Me.GBDestino = New System.Windows.Forms.GroupBox
        Me.CenCusto = New System.Windows.Forms.Button
        Me.Rubrica = New System.Windows.Forms.Button
        Me.CodRubrica = New System.Windows.Forms.TextBox
        Me.OT = New System.Windows.Forms.Button
        Me.CodCenCusto = New System.Windows.Forms.TextBox
        Me.CodOT = New System.Windows.Forms.TextBox
        Me.Objecto = New System.Windows.Forms.Button
        Me.CodObjecto = New System.Windows.Forms.TextBox
        Me.TBArtigos = New System.Windows.Forms.TabPage
        Me.GBArtigos = New System.Windows.Forms.GroupBox
        Me.PedCompra = New System.Windows.Forms.Button
        Me.StockArtigos = New System.Windows.Forms.Button
        Me.SCArtigos = New System.Windows.Forms.SplitContainer
        Me.LBReqArtigo = New System.Windows.Forms.Label
        Me.LVArtigosReq = New WindowsControl.ListViewMWW
        Me.CMArtigos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirArtigoMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AbrirArtigoMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator
        Me.StockArtigosMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PedCompraMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PedCompraNovoMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PedCompraSeleccionarMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RemessaFinalMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.LBEntArtigo = New System.Windows.Forms.Label
        Me.LVArtigosEnt = New WindowsControl.ListViewMWW
        Me.IncluirArtigo = New System.Windows.Forms.Button
        Me.AbrirArtigo = New System.Windows.Forms.Button
        Me.TBPedCompra = New System.Windows.Forms.TabPage
        Me.GBPedCompra = New System.Windows.Forms.GroupBox
        Me.ExcluirPedCompra = New System.Windows.Forms.Button
        Me.AbrirPedCompra = New System.Windows.Forms.Button
        Me.LVPedCompra = New WindowsControl.ListViewMWW
        Me.CMMensagems = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMensagemMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AbrirMensagemMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ResponderMensagemMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExcluirMensagemMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TBMensagens = New System.Windows.Forms.TabPage
        Me.GBMensagens = New System.Windows.Forms.GroupBox
        Me.ResponderMensagem = New System.Windows.Forms.Button
        Me.IncluirMensagem = New System.Windows.Forms.Button
        Me.ExcluirMensagem = New System.Windows.Forms.Button
        Me.AbrirMensagem = New System.Windows.Forms.Button
        Me.SCMensagens = New System.Windows.Forms.SplitContainer
        Me.LVMensagens = New WindowsControl.ListViewMWW
        Me.Mensagem = New System.Windows.Forms.TextBox
        Me.Aplicar = New System.Windows.Forms.Button
        Me.OK = New System.Windows.Forms.Button
        Me.Cancelar = New System.Windows.Forms.Button
        Me.Registo = New System.Windows.Forms.Label
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.CMPedCompra = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PedCompraNovo = New System.Windows.Forms.ToolStripMenuItem
        Me.PedCompraSeleccionar = New System.Windows.Forms.ToolStripMenuItem
        Me.MoveFirst = New System.Windows.Forms.Button
        Me.MoveNext = New System.Windows.Forms.Button
        Me.MovePrevious = New System.Windows.Forms.Button
        Me.MoveLast = New System.Windows.Forms.Button
        Me.GBPedido.SuspendLayout()
        Me.TBPedido.SuspendLayout()
        Me.TBDestino.SuspendLayout()
        Me.GBArmazem.SuspendLayout()
        Me.GBDestino.SuspendLayout()
        Me.TBArtigos.SuspendLayout()
        Me.GBArtigos.SuspendLayout()
        CType(Me.SCArtigos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCArtigos.Panel1.SuspendLayout()
        Me.SCArtigos.Panel2.SuspendLayout()
        Me.SCArtigos.SuspendLayout()
        Me.CMArtigos.SuspendLayout()
        Me.TBPedCompra.SuspendLayout()
        Me.GBPedCompra.SuspendLayout()
        Me.CMMensagems.SuspendLayout()
        Me.TBMensagens.SuspendLayout()
        Me.GBMensagens.SuspendLayout()
        CType(Me.SCMensagens, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCMensagens.Panel1.SuspendLayout()
        Me.SCMensagens.Panel2.SuspendLayout()
        Me.SCMensagens.SuspendLayout()
        Me.CMPedCompra.SuspendLayout()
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
        'Armazem
        '
        Me.Armazem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Armazem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Armazem.Location = New System.Drawing.Point(12, 30)
        Me.Armazem.Name = "Armazem"
        Me.Armazem.Size = New System.Drawing.Size(90, 23)
        Me.Armazem.TabIndex = 0
        Me.Armazem.Text = "Armazém"
        Me.Armazem.UseVisualStyleBackColor = True
        '
        'CodArmazem
        '
        Me.CodArmazem.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArmazem.Location = New System.Drawing.Point(108, 32)
        Me.CodArmazem.MaxLength = 4
        Me.CodArmazem.Name = "CodArmazem"
        Me.CodArmazem.Size = New System.Drawing.Size(600, 20)
        Me.CodArmazem.TabIndex = 1
        '
        'TBPedido
        '
        Me.TBPedido.Controls.Add(Me.TBDestino)
        Me.TBPedido.Controls.Add(Me.TBArtigos)
        Me.TBPedido.Controls.Add(Me.TBPedCompra)
        Me.TBPedido.Controls.Add(Me.TBMensagens)
        Me.TBPedido.Location = New System.Drawing.Point(13, 185)
        Me.TBPedido.Name = "TBPedido"
        Me.TBPedido.SelectedIndex = 0
        Me.TBPedido.Size = New System.Drawing.Size(750, 452)
        Me.TBPedido.TabIndex = 1
        '
        'TBDestino
        '
        Me.TBDestino.Controls.Add(Me.GBArmazem)
        Me.TBDestino.Controls.Add(Me.GBDestino)
        Me.TBDestino.Location = New System.Drawing.Point(4, 22)
        Me.TBDestino.Name = "TBDestino"
        Me.TBDestino.Size = New System.Drawing.Size(742, 426)
        Me.TBDestino.TabIndex = 3
        Me.TBDestino.Text = "Destino"
        Me.TBDestino.UseVisualStyleBackColor = True
        '
        'GBArmazem
        '
        Me.GBArmazem.Controls.Add(Me.Armazem)
        Me.GBArmazem.Controls.Add(Me.CodArmazem)
        Me.GBArmazem.Location = New System.Drawing.Point(10, 10)
        Me.GBArmazem.Name = "GBArmazem"
        Me.GBArmazem.Size = New System.Drawing.Size(720, 78)
        Me.GBArmazem.TabIndex = 0
        Me.GBArmazem.TabStop = False
        '
        'GBDestino
        '
        Me.GBDestino.Controls.Add(Me.CenCusto)
        Me.GBDestino.Controls.Add(Me.Rubrica)
        Me.GBDestino.Controls.Add(Me.CodRubrica)
        Me.GBDestino.Controls.Add(Me.OT)
        Me.GBDestino.Controls.Add(Me.CodCenCusto)
        Me.GBDestino.Controls.Add(Me.CodOT)
        Me.GBDestino.Controls.Add(Me.Objecto)
        Me.GBDestino.Controls.Add(Me.CodObjecto)
        Me.GBDestino.Location = New System.Drawing.Point(10, 98)
        Me.GBDestino.Name = "GBDestino"
        Me.GBDestino.Size = New System.Drawing.Size(720, 314)
        Me.GBDestino.TabIndex = 1
        Me.GBDestino.TabStop = False
        '
        'CenCusto
        '
        Me.CenCusto.Location = New System.Drawing.Point(12, 100)
        Me.CenCusto.Name = "CenCusto"
        Me.CenCusto.Size = New System.Drawing.Size(90, 23)
        Me.CenCusto.TabIndex = 4
        Me.CenCusto.Text = "C. Custo"
        Me.CenCusto.UseVisualStyleBackColor = True
        '
        'Rubrica
        '
        Me.Rubrica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rubrica.ForeColor = System.Drawing.Color.Brown
        Me.Rubrica.Location = New System.Drawing.Point(12, 135)
        Me.Rubrica.Name = "Rubrica"
        Me.Rubrica.Size = New System.Drawing.Size(90, 23)
        Me.Rubrica.TabIndex = 6
        Me.Rubrica.Text = "Rubrica"
        Me.Rubrica.UseVisualStyleBackColor = True
        '
        'CodRubrica
        '
        Me.CodRubrica.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRubrica.Location = New System.Drawing.Point(108, 137)
        Me.CodRubrica.MaxLength = 20
        Me.CodRubrica.Name = "CodRubrica"
        Me.CodRubrica.Size = New System.Drawing.Size(600, 20)
        Me.CodRubrica.TabIndex = 7
        '
        'OT
        '
        Me.OT.Location = New System.Drawing.Point(12, 30)
        Me.OT.Name = "OT"
        Me.OT.Size = New System.Drawing.Size(90, 23)
        Me.OT.TabIndex = 0
        Me.OT.Text = "OT"
        Me.OT.UseVisualStyleBackColor = True
        '
        'CodCenCusto
        '
        Me.CodCenCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCenCusto.Location = New System.Drawing.Point(108, 102)
        Me.CodCenCusto.MaxLength = 20
        Me.CodCenCusto.Name = "CodCenCusto"
        Me.CodCenCusto.Size = New System.Drawing.Size(600, 20)
        Me.CodCenCusto.TabIndex = 5
        '
        'CodOT
        '
        Me.CodOT.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodOT.Location = New System.Drawing.Point(108, 32)
        Me.CodOT.MaxLength = 6
        Me.CodOT.Name = "CodOT"
        Me.CodOT.Size = New System.Drawing.Size(600, 20)
        Me.CodOT.TabIndex = 1
        '
        'Objecto
        '
        Me.Objecto.Location = New System.Drawing.Point(12, 65)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(90, 23)
        Me.Objecto.TabIndex = 2
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(108, 67)
        Me.CodObjecto.MaxLength = 20
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(600, 20)
        Me.CodObjecto.TabIndex = 3
        '
        'TBArtigos
        '
        Me.TBArtigos.Controls.Add(Me.GBArtigos)
        Me.TBArtigos.Location = New System.Drawing.Point(4, 22)
        Me.TBArtigos.Name = "TBArtigos"
        Me.TBArtigos.Padding = New System.Windows.Forms.Padding(3)
        Me.TBArtigos.Size = New System.Drawing.Size(742, 426)
        Me.TBArtigos.TabIndex = 0
        Me.TBArtigos.Text = "Artigos"
        Me.TBArtigos.UseVisualStyleBackColor = True
        '
        'GBArtigos
        '
        Me.GBArtigos.Controls.Add(Me.PedCompra)
        Me.GBArtigos.Controls.Add(Me.StockArtigos)
        Me.GBArtigos.Controls.Add(Me.SCArtigos)
        Me.GBArtigos.Controls.Add(Me.IncluirArtigo)
        Me.GBArtigos.Controls.Add(Me.AbrirArtigo)
        Me.GBArtigos.Location = New System.Drawing.Point(10, 10)
        Me.GBArtigos.Name = "GBArtigos"
        Me.GBArtigos.Size = New System.Drawing.Size(720, 402)
        Me.GBArtigos.TabIndex = 0
        Me.GBArtigos.TabStop = False
        '
        'PedCompra
        '
        Me.PedCompra.Image = CType(resources.GetObject("PedCompra.Image"), System.Drawing.Image)
        Me.PedCompra.Location = New System.Drawing.Point(111, 360)
        Me.PedCompra.Name = "PedCompra"
        Me.PedCompra.Size = New System.Drawing.Size(27, 23)
        Me.PedCompra.TabIndex = 4
        Me.PedCompra.UseVisualStyleBackColor = True
        '
        'StockArtigos
        '
        Me.StockArtigos.Image = CType(resources.GetObject("StockArtigos.Image"), System.Drawing.Image)
        Me.StockArtigos.Location = New System.Drawing.Point(78, 360)
        Me.StockArtigos.Name = "StockArtigos"
        Me.StockArtigos.Size = New System.Drawing.Size(27, 23)
        Me.StockArtigos.TabIndex = 3
        Me.StockArtigos.UseVisualStyleBackColor = True
        '
        'SCArtigos
        '
        Me.SCArtigos.Location = New System.Drawing.Point(12, 20)
        Me.SCArtigos.Name = "SCArtigos"
        Me.SCArtigos.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SCArtigos.Panel1
        '
        Me.SCArtigos.Panel1.Controls.Add(Me.LBReqArtigo)
        Me.SCArtigos.Panel1.Controls.Add(Me.LVArtigosReq)
        Me.SCArtigos.Panel1MinSize = 100
        '
        'SCArtigos.Panel2
        '
        Me.SCArtigos.Panel2.Controls.Add(Me.LBEntArtigo)
        Me.SCArtigos.Panel2.Controls.Add(Me.LVArtigosEnt)
        Me.SCArtigos.Panel2MinSize = 100
        Me.SCArtigos.Size = New System.Drawing.Size(692, 330)
        Me.SCArtigos.SplitterDistance = 200
        Me.SCArtigos.TabIndex = 4
        Me.SCArtigos.TabStop = False
        '
        'LBReqArtigo
        '
        Me.LBReqArtigo.AutoSize = True
        Me.LBReqArtigo.Location = New System.Drawing.Point(0, 2)
        Me.LBReqArtigo.Name = "LBReqArtigo"
        Me.LBReqArtigo.Size = New System.Drawing.Size(66, 13)
        Me.LBReqArtigo.TabIndex = 0
        Me.LBReqArtigo.Text = "Requisitado:"
        '
        'LVArtigosReq
        '
        Me.LVArtigosReq.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LVArtigosReq.ContextMenuStrip = Me.CMArtigos
        Me.LVArtigosReq.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVArtigosReq.FullRowSelect = True
        Me.LVArtigosReq.HideSelection = False
        Me.LVArtigosReq.Location = New System.Drawing.Point(0, 16)
        Me.LVArtigosReq.MultiSelect = False
        Me.LVArtigosReq.Name = "LVArtigosReq"
        Me.LVArtigosReq.ShowItemToolTips = True
        Me.LVArtigosReq.Size = New System.Drawing.Size(692, 180)
        Me.LVArtigosReq.SmallImageList = Me.ImageList
        Me.LVArtigosReq.TabIndex = 1
        Me.LVArtigosReq.UseCompatibleStateImageBehavior = False
        Me.LVArtigosReq.View = System.Windows.Forms.View.Details
        '
        'CMArtigos
        '
        Me.CMArtigos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirArtigoMenuItem, Me.AbrirArtigoMenuItem, Me.Sep1MenuItem, Me.StockArtigosMenuItem, Me.PedCompraMenuItem, Me.RemessaFinalMenuItem})
        Me.CMArtigos.Name = "ContextMenuStrip1"
        Me.CMArtigos.Size = New System.Drawing.Size(185, 120)
        '
        'IncluirArtigoMenuItem
        '
        Me.IncluirArtigoMenuItem.Image = CType(resources.GetObject("IncluirArtigoMenuItem.Image"), System.Drawing.Image)
        Me.IncluirArtigoMenuItem.Name = "IncluirArtigoMenuItem"
        Me.IncluirArtigoMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.IncluirArtigoMenuItem.Text = "Novo"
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
        'StockArtigosMenuItem
        '
        Me.StockArtigosMenuItem.Image = CType(resources.GetObject("StockArtigosMenuItem.Image"), System.Drawing.Image)
        Me.StockArtigosMenuItem.Name = "StockArtigosMenuItem"
        Me.StockArtigosMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.StockArtigosMenuItem.Text = "Stock Armazéns"
        '
        'PedCompraMenuItem
        '
        Me.PedCompraMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PedCompraNovoMenuItem, Me.PedCompraSeleccionarMenuItem})
        Me.PedCompraMenuItem.Image = CType(resources.GetObject("PedCompraMenuItem.Image"), System.Drawing.Image)
        Me.PedCompraMenuItem.Name = "PedCompraMenuItem"
        Me.PedCompraMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.PedCompraMenuItem.Text = "Pedidos Compra"
        '
        'PedCompraNovoMenuItem
        '
        Me.PedCompraNovoMenuItem.Name = "PedCompraNovoMenuItem"
        Me.PedCompraNovoMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.PedCompraNovoMenuItem.Text = "Novo Pedido Compra"
        '
        'PedCompraSeleccionarMenuItem
        '
        Me.PedCompraSeleccionarMenuItem.Name = "PedCompraSeleccionarMenuItem"
        Me.PedCompraSeleccionarMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.PedCompraSeleccionarMenuItem.Text = "Seleccionar Pedido Compra"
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
        'LBEntArtigo
        '
        Me.LBEntArtigo.AutoSize = True
        Me.LBEntArtigo.Location = New System.Drawing.Point(0, 2)
        Me.LBEntArtigo.Name = "LBEntArtigo"
        Me.LBEntArtigo.Size = New System.Drawing.Size(63, 13)
        Me.LBEntArtigo.TabIndex = 0
        Me.LBEntArtigo.Text = "Forneceido:"
        '
        'LVArtigosEnt
        '
        Me.LVArtigosEnt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LVArtigosEnt.ContextMenuStrip = Me.CMArtigos
        Me.LVArtigosEnt.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVArtigosEnt.FullRowSelect = True
        Me.LVArtigosEnt.HideSelection = False
        Me.LVArtigosEnt.Location = New System.Drawing.Point(0, 16)
        Me.LVArtigosEnt.MultiSelect = False
        Me.LVArtigosEnt.Name = "LVArtigosEnt"
        Me.LVArtigosEnt.ShowItemToolTips = True
        Me.LVArtigosEnt.Size = New System.Drawing.Size(692, 110)
        Me.LVArtigosEnt.SmallImageList = Me.ImageList
        Me.LVArtigosEnt.TabIndex = 1
        Me.LVArtigosEnt.UseCompatibleStateImageBehavior = False
        Me.LVArtigosEnt.View = System.Windows.Forms.View.Details
        '
        'IncluirArtigo
        '
        Me.IncluirArtigo.Image = CType(resources.GetObject("IncluirArtigo.Image"), System.Drawing.Image)
        Me.IncluirArtigo.Location = New System.Drawing.Point(12, 360)
        Me.IncluirArtigo.Name = "IncluirArtigo"
        Me.IncluirArtigo.Size = New System.Drawing.Size(27, 23)
        Me.IncluirArtigo.TabIndex = 1
        Me.IncluirArtigo.UseVisualStyleBackColor = True
        '
        'AbrirArtigo
        '
        Me.AbrirArtigo.Image = CType(resources.GetObject("AbrirArtigo.Image"), System.Drawing.Image)
        Me.AbrirArtigo.Location = New System.Drawing.Point(45, 360)
        Me.AbrirArtigo.Name = "AbrirArtigo"
        Me.AbrirArtigo.Size = New System.Drawing.Size(27, 23)
        Me.AbrirArtigo.TabIndex = 2
        Me.AbrirArtigo.UseVisualStyleBackColor = True
        '
        'TBPedCompra
        '
        Me.TBPedCompra.Controls.Add(Me.GBPedCompra)
        Me.TBPedCompra.Location = New System.Drawing.Point(4, 22)
        Me.TBPedCompra.Name = "TBPedCompra"
        Me.TBPedCompra.Size = New System.Drawing.Size(742, 426)
        Me.TBPedCompra.TabIndex = 4
        Me.TBPedCompra.Text = "Pedidos Compra"
        Me.TBPedCompra.UseVisualStyleBackColor = True
        '
        'GBPedCompra
        '
        Me.GBPedCompra.Controls.Add(Me.ExcluirPedCompra)
        Me.GBPedCompra.Controls.Add(Me.AbrirPedCompra)
        Me.GBPedCompra.Controls.Add(Me.LVPedCompra)
        Me.GBPedCompra.Location = New System.Drawing.Point(10, 10)
        Me.GBPedCompra.Name = "GBPedCompra"
        Me.GBPedCompra.Size = New System.Drawing.Size(720, 402)
        Me.GBPedCompra.TabIndex = 0
        Me.GBPedCompra.TabStop = False
        '
        'ExcluirPedCompra
        '
        Me.ExcluirPedCompra.Image = CType(resources.GetObject("ExcluirPedCompra.Image"), System.Drawing.Image)
        Me.ExcluirPedCompra.Location = New System.Drawing.Point(45, 360)
        Me.ExcluirPedCompra.Name = "ExcluirPedCompra"
        Me.ExcluirPedCompra.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirPedCompra.TabIndex = 2
        Me.ExcluirPedCompra.UseVisualStyleBackColor = True
        '
        'AbrirPedCompra
        '
        Me.AbrirPedCompra.Image = CType(resources.GetObject("AbrirPedCompra.Image"), System.Drawing.Image)
        Me.AbrirPedCompra.Location = New System.Drawing.Point(12, 360)
        Me.AbrirPedCompra.Name = "AbrirPedCompra"
        Me.AbrirPedCompra.Size = New System.Drawing.Size(27, 23)
        Me.AbrirPedCompra.TabIndex = 1
        Me.AbrirPedCompra.UseVisualStyleBackColor = True
        '
        'LVPedCompra
        '
        Me.LVPedCompra.ContextMenuStrip = Me.CMMensagems
        Me.LVPedCompra.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVPedCompra.FullRowSelect = True
        Me.LVPedCompra.HideSelection = False
        Me.LVPedCompra.Location = New System.Drawing.Point(12, 20)
        Me.LVPedCompra.MultiSelect = False
        Me.LVPedCompra.Name = "LVPedCompra"
        Me.LVPedCompra.ShowItemToolTips = True
        Me.LVPedCompra.Size = New System.Drawing.Size(692, 330)
        Me.LVPedCompra.SmallImageList = Me.ImageList
        Me.LVPedCompra.TabIndex = 0
        Me.LVPedCompra.UseCompatibleStateImageBehavior = False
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
        'TBMensagens
        '
        Me.TBMensagens.Controls.Add(Me.GBMensagens)
        Me.TBMensagens.Location = New System.Drawing.Point(4, 22)
        Me.TBMensagens.Name = "TBMensagens"
        Me.TBMensagens.Size = New System.Drawing.Size(742, 426)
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
        Me.GBMensagens.Size = New System.Drawing.Size(720, 402)
        Me.GBMensagens.TabIndex = 0
        Me.GBMensagens.TabStop = False
        '
        'ResponderMensagem
        '
        Me.ResponderMensagem.Image = CType(resources.GetObject("ResponderMensagem.Image"), System.Drawing.Image)
        Me.ResponderMensagem.Location = New System.Drawing.Point(78, 360)
        Me.ResponderMensagem.Name = "ResponderMensagem"
        Me.ResponderMensagem.Size = New System.Drawing.Size(27, 23)
        Me.ResponderMensagem.TabIndex = 2
        Me.ResponderMensagem.UseVisualStyleBackColor = True
        '
        'IncluirMensagem
        '
        Me.IncluirMensagem.Image = CType(resources.GetObject("IncluirMensagem.Image"), System.Drawing.Image)
        Me.IncluirMensagem.Location = New System.Drawing.Point(12, 360)
        Me.IncluirMensagem.Name = "IncluirMensagem"
        Me.IncluirMensagem.Size = New System.Drawing.Size(27, 23)
        Me.IncluirMensagem.TabIndex = 0
        Me.IncluirMensagem.UseVisualStyleBackColor = True
        '
        'ExcluirMensagem
        '
        Me.ExcluirMensagem.Image = CType(resources.GetObject("ExcluirMensagem.Image"), System.Drawing.Image)
        Me.ExcluirMensagem.Location = New System.Drawing.Point(111, 360)
        Me.ExcluirMensagem.Name = "ExcluirMensagem"
        Me.ExcluirMensagem.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirMensagem.TabIndex = 3
        Me.ExcluirMensagem.UseVisualStyleBackColor = True
        '
        'AbrirMensagem
        '
        Me.AbrirMensagem.Image = CType(resources.GetObject("AbrirMensagem.Image"), System.Drawing.Image)
        Me.AbrirMensagem.Location = New System.Drawing.Point(45, 360)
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
        '
        'SCMensagens.Panel2
        '
        Me.SCMensagens.Panel2.Controls.Add(Me.Mensagem)
        Me.SCMensagens.Size = New System.Drawing.Size(690, 330)
        Me.SCMensagens.SplitterDistance = 165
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
        Me.LVMensagens.Size = New System.Drawing.Size(690, 165)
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
        Me.Mensagem.Size = New System.Drawing.Size(690, 161)
        Me.Mensagem.TabIndex = 0
        Me.Mensagem.TabStop = False
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(685, 643)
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
        Me.OK.Location = New System.Drawing.Point(523, 643)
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
        Me.Cancelar.Location = New System.Drawing.Point(604, 643)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 8
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(75, 643)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 4
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CMPedCompra
        '
        Me.CMPedCompra.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PedCompraNovo, Me.PedCompraSeleccionar})
        Me.CMPedCompra.Name = "CMPedCompra"
        Me.CMPedCompra.Size = New System.Drawing.Size(221, 48)
        '
        'PedCompraNovo
        '
        Me.PedCompraNovo.Name = "PedCompraNovo"
        Me.PedCompraNovo.Size = New System.Drawing.Size(220, 22)
        Me.PedCompraNovo.Text = "Novo Pedido Compra"
        '
        'PedCompraSeleccionar
        '
        Me.PedCompraSeleccionar.Name = "PedCompraSeleccionar"
        Me.PedCompraSeleccionar.Size = New System.Drawing.Size(220, 22)
        Me.PedCompraSeleccionar.Text = "Seleccionar Pedido Compra"
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(13, 643)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 2
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(171, 643)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 5
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(44, 643)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 3
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(202, 643)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 6
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'RegPedidoMat
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(776, 677)
        Me.ControlBox = False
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
        Me.Name = "RegPedidoMat"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pedido Armazém"
        Me.GBPedido.ResumeLayout(False)
        Me.GBPedido.PerformLayout()
        Me.TBPedido.ResumeLayout(False)
        Me.TBDestino.ResumeLayout(False)
        Me.GBArmazem.ResumeLayout(False)
        Me.GBArmazem.PerformLayout()
        Me.GBDestino.ResumeLayout(False)
        Me.GBDestino.PerformLayout()
        Me.TBArtigos.ResumeLayout(False)
        Me.GBArtigos.ResumeLayout(False)
        Me.SCArtigos.Panel1.ResumeLayout(False)
        Me.SCArtigos.Panel1.PerformLayout()
        Me.SCArtigos.Panel2.ResumeLayout(False)
        Me.SCArtigos.Panel2.PerformLayout()
        CType(Me.SCArtigos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCArtigos.ResumeLayout(False)
        Me.CMArtigos.ResumeLayout(False)
        Me.TBPedCompra.ResumeLayout(False)
        Me.GBPedCompra.ResumeLayout(False)
        Me.CMMensagems.ResumeLayout(False)
        Me.TBMensagens.ResumeLayout(False)
        Me.GBMensagens.ResumeLayout(False)
        Me.SCMensagens.Panel1.ResumeLayout(False)
        Me.SCMensagens.Panel2.ResumeLayout(False)
        Me.SCMensagens.Panel2.PerformLayout()
        CType(Me.SCMensagens, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCMensagens.ResumeLayout(False)
        Me.CMPedCompra.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
