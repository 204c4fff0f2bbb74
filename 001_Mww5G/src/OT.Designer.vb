Partial Class OT
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OT))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Novo = New System.Windows.Forms.ToolStripButton()
        Me.Abrir = New System.Windows.Forms.ToolStripButton()
        Me.Repetir = New System.Windows.Forms.ToolStripButton()
        Me.Excluir = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Imprimir = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.EstadoOT = New System.Windows.Forms.ToolStripSplitButton()
        Me.EstadoOTProgramada = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoOTEmCurso = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoOTExecutada = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoOTAprovada = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoOTTerminada = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoOTNaoRealizada = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.TiposTrabalho = New System.Windows.Forms.ToolStripSplitButton()
        Me.Sep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveFirst = New System.Windows.Forms.ToolStripButton()
        Me.MovePrevious = New System.Windows.Forms.ToolStripButton()
        Me.Registo = New System.Windows.Forms.ToolStripLabel()
        Me.MoveNext = New System.Windows.Forms.ToolStripButton()
        Me.MoveLast = New System.Windows.Forms.ToolStripButton()
        Me.Sep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.Conjunto = New System.Windows.Forms.ToolStripButton()
        Me.Sep6 = New System.Windows.Forms.ToolStripSeparator()
        Me.LimparFiltro = New System.Windows.Forms.ToolStripButton()
        Me.Sep7 = New System.Windows.Forms.ToolStripSeparator()
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.Objecto = New System.Windows.Forms.Button()
        Me.LVOT = New WindowsControl.ListViewMWW()
        Me.CMOT = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NovoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RepetirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ImprimirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep2MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.EstadoOTMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoOTProgramadaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoOTEmCursoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoOTExecutadaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoOTAprovadaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoOTTerminadaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoOTNaoRealizadaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep3MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.TiposTrabalhoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep7MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ConjuntoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep5MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.LimparFiltroMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.BarraEstado = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.EstadoOTEncerrada = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoOTEncerradaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BarraFerramentas.SuspendLayout()
        Me.CMOT.SuspendLayout()
        Me.BarraEstado.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Novo, Me.Abrir, Me.Repetir, Me.Excluir, Me.Sep1, Me.Imprimir, Me.Sep2, Me.EstadoOT, Me.Sep3, Me.TiposTrabalho, Me.Sep4, Me.MoveFirst, Me.MovePrevious, Me.Registo, Me.MoveNext, Me.MoveLast, Me.Sep5, Me.Conjunto, Me.Sep6, Me.LimparFiltro, Me.Sep7})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(854, 31)
        Me.BarraFerramentas.TabIndex = 0
        '
        'Novo
        '
        Me.Novo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Novo.Image = CType(resources.GetObject("Novo.Image"), System.Drawing.Image)
        Me.Novo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Novo.Name = "Novo"
        Me.Novo.Size = New System.Drawing.Size(28, 28)
        Me.Novo.Text = "Novo"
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
        'Repetir
        '
        Me.Repetir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Repetir.Image = CType(resources.GetObject("Repetir.Image"), System.Drawing.Image)
        Me.Repetir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Repetir.Name = "Repetir"
        Me.Repetir.Size = New System.Drawing.Size(28, 28)
        Me.Repetir.Text = "Repetir"
        '
        'Excluir
        '
        Me.Excluir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Excluir.Image = CType(resources.GetObject("Excluir.Image"), System.Drawing.Image)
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
        'EstadoOT
        '
        Me.EstadoOT.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.EstadoOT.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EstadoOTProgramada, Me.EstadoOTEmCurso, Me.EstadoOTExecutada, Me.EstadoOTAprovada, Me.EstadoOTTerminada, Me.EstadoOTNaoRealizada, Me.EstadoOTEncerrada})
        Me.EstadoOT.Image = CType(resources.GetObject("EstadoOT.Image"), System.Drawing.Image)
        Me.EstadoOT.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EstadoOT.Name = "EstadoOT"
        Me.EstadoOT.Size = New System.Drawing.Size(75, 28)
        Me.EstadoOT.Text = "Estado OT"
        '
        'EstadoOTProgramada
        '
        Me.EstadoOTProgramada.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EstadoOTProgramada.Name = "EstadoOTProgramada"
        Me.EstadoOTProgramada.Size = New System.Drawing.Size(180, 22)
        Me.EstadoOTProgramada.Text = "Programada"
        '
        'EstadoOTEmCurso
        '
        Me.EstadoOTEmCurso.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EstadoOTEmCurso.Name = "EstadoOTEmCurso"
        Me.EstadoOTEmCurso.Size = New System.Drawing.Size(180, 22)
        Me.EstadoOTEmCurso.Text = "Em Curso"
        '
        'EstadoOTExecutada
        '
        Me.EstadoOTExecutada.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EstadoOTExecutada.Name = "EstadoOTExecutada"
        Me.EstadoOTExecutada.Size = New System.Drawing.Size(180, 22)
        Me.EstadoOTExecutada.Text = "Executada"
        '
        'EstadoOTAprovada
        '
        Me.EstadoOTAprovada.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EstadoOTAprovada.Name = "EstadoOTAprovada"
        Me.EstadoOTAprovada.Size = New System.Drawing.Size(180, 22)
        Me.EstadoOTAprovada.Text = "Aprovada"
        '
        'EstadoOTTerminada
        '
        Me.EstadoOTTerminada.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EstadoOTTerminada.Name = "EstadoOTTerminada"
        Me.EstadoOTTerminada.Size = New System.Drawing.Size(180, 22)
        Me.EstadoOTTerminada.Text = "Terminada"
        '
        'EstadoOTNaoRealizada
        '
        Me.EstadoOTNaoRealizada.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EstadoOTNaoRealizada.Name = "EstadoOTNaoRealizada"
        Me.EstadoOTNaoRealizada.Size = New System.Drawing.Size(180, 22)
        Me.EstadoOTNaoRealizada.Text = "Não Realizada"
        '
        'Sep3
        '
        Me.Sep3.Name = "Sep3"
        Me.Sep3.Size = New System.Drawing.Size(6, 31)
        '
        'TiposTrabalho
        '
        Me.TiposTrabalho.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TiposTrabalho.Image = CType(resources.GetObject("TiposTrabalho.Image"), System.Drawing.Image)
        Me.TiposTrabalho.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TiposTrabalho.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TiposTrabalho.Name = "TiposTrabalho"
        Me.TiposTrabalho.Size = New System.Drawing.Size(99, 28)
        Me.TiposTrabalho.Text = "Tipos Trabalho"
        '
        'Sep4
        '
        Me.Sep4.Name = "Sep4"
        Me.Sep4.Size = New System.Drawing.Size(6, 31)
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
        Me.MoveNext.Text = "Registo Seguinte"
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
        'Sep5
        '
        Me.Sep5.Name = "Sep5"
        Me.Sep5.Size = New System.Drawing.Size(6, 31)
        '
        'Conjunto
        '
        Me.Conjunto.Image = CType(resources.GetObject("Conjunto.Image"), System.Drawing.Image)
        Me.Conjunto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Conjunto.Name = "Conjunto"
        Me.Conjunto.Size = New System.Drawing.Size(85, 28)
        Me.Conjunto.Text = "Conjunto"
        '
        'Sep6
        '
        Me.Sep6.Name = "Sep6"
        Me.Sep6.Size = New System.Drawing.Size(6, 31)
        '
        'LimparFiltro
        '
        Me.LimparFiltro.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.LimparFiltro.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LimparFiltro.Name = "LimparFiltro"
        Me.LimparFiltro.Size = New System.Drawing.Size(78, 28)
        Me.LimparFiltro.Text = "Limpar Filtro"
        '
        'Sep7
        '
        Me.Sep7.Name = "Sep7"
        Me.Sep7.Size = New System.Drawing.Size(6, 31)
        '
        'CodObjecto
        '
        Me.CodObjecto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(98, 40)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(744, 20)
        Me.CodObjecto.TabIndex = 2
        '
        'Objecto
        '
        Me.Objecto.BackColor = System.Drawing.SystemColors.Control
        Me.Objecto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Objecto.Location = New System.Drawing.Point(12, 38)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(80, 23)
        Me.Objecto.TabIndex = 1
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = False
        '
        'LVOT
        '
        Me.LVOT.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVOT.ContextMenuStrip = Me.CMOT
        Me.LVOT.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVOT.FullRowSelect = True
        Me.LVOT.HideSelection = False
        Me.LVOT.Location = New System.Drawing.Point(12, 78)
        Me.LVOT.MultiSelect = False
        Me.LVOT.Name = "LVOT"
        Me.LVOT.ShowItemToolTips = True
        Me.LVOT.Size = New System.Drawing.Size(830, 351)
        Me.LVOT.SmallImageList = Me.ImageList
        Me.LVOT.TabIndex = 3
        Me.LVOT.UseCompatibleStateImageBehavior = False
        Me.LVOT.View = System.Windows.Forms.View.Details
        '
        'CMOT
        '
        Me.CMOT.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NovoMenuItem, Me.AbrirMenuItem, Me.RepetirMenuItem, Me.ExcluirMenuItem, Me.Sep1MenuItem, Me.ImprimirMenuItem, Me.Sep2MenuItem, Me.EstadoOTMenuItem, Me.Sep3MenuItem, Me.TiposTrabalhoMenuItem, Me.Sep7MenuItem, Me.ConjuntoMenuItem, Me.Sep5MenuItem, Me.LimparFiltroMenuItem})
        Me.CMOT.Name = "ContextMenuStrip1"
        Me.CMOT.Size = New System.Drawing.Size(162, 232)
        '
        'NovoMenuItem
        '
        Me.NovoMenuItem.Image = CType(resources.GetObject("NovoMenuItem.Image"), System.Drawing.Image)
        Me.NovoMenuItem.Name = "NovoMenuItem"
        Me.NovoMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.NovoMenuItem.Text = "Novo"
        '
        'AbrirMenuItem
        '
        Me.AbrirMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.AbrirMenuItem.Image = CType(resources.GetObject("AbrirMenuItem.Image"), System.Drawing.Image)
        Me.AbrirMenuItem.Name = "AbrirMenuItem"
        Me.AbrirMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.AbrirMenuItem.Text = "Abrir"
        '
        'RepetirMenuItem
        '
        Me.RepetirMenuItem.Image = CType(resources.GetObject("RepetirMenuItem.Image"), System.Drawing.Image)
        Me.RepetirMenuItem.Name = "RepetirMenuItem"
        Me.RepetirMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.RepetirMenuItem.Text = "Repetir"
        '
        'ExcluirMenuItem
        '
        Me.ExcluirMenuItem.Image = CType(resources.GetObject("ExcluirMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMenuItem.Name = "ExcluirMenuItem"
        Me.ExcluirMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ExcluirMenuItem.Text = "Excluir"
        '
        'Sep1MenuItem
        '
        Me.Sep1MenuItem.Name = "Sep1MenuItem"
        Me.Sep1MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'ImprimirMenuItem
        '
        Me.ImprimirMenuItem.Image = CType(resources.GetObject("ImprimirMenuItem.Image"), System.Drawing.Image)
        Me.ImprimirMenuItem.Name = "ImprimirMenuItem"
        Me.ImprimirMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ImprimirMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ImprimirMenuItem.Text = "Imprimir"
        '
        'Sep2MenuItem
        '
        Me.Sep2MenuItem.Name = "Sep2MenuItem"
        Me.Sep2MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'EstadoOTMenuItem
        '
        Me.EstadoOTMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EstadoOTProgramadaMenuItem, Me.EstadoOTEmCursoMenuItem, Me.EstadoOTExecutadaMenuItem, Me.EstadoOTAprovadaMenuItem, Me.EstadoOTTerminadaMenuItem, Me.EstadoOTNaoRealizadaMenuItem, Me.EstadoOTEncerradaMenuItem})
        Me.EstadoOTMenuItem.Name = "EstadoOTMenuItem"
        Me.EstadoOTMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.EstadoOTMenuItem.Text = "Estado OT"
        '
        'EstadoOTProgramadaMenuItem
        '
        Me.EstadoOTProgramadaMenuItem.Name = "EstadoOTProgramadaMenuItem"
        Me.EstadoOTProgramadaMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.EstadoOTProgramadaMenuItem.Text = "Programada"
        '
        'EstadoOTEmCursoMenuItem
        '
        Me.EstadoOTEmCursoMenuItem.Name = "EstadoOTEmCursoMenuItem"
        Me.EstadoOTEmCursoMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.EstadoOTEmCursoMenuItem.Text = "Em Curso"
        '
        'EstadoOTExecutadaMenuItem
        '
        Me.EstadoOTExecutadaMenuItem.Name = "EstadoOTExecutadaMenuItem"
        Me.EstadoOTExecutadaMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.EstadoOTExecutadaMenuItem.Text = "Executada"
        '
        'EstadoOTAprovadaMenuItem
        '
        Me.EstadoOTAprovadaMenuItem.Name = "EstadoOTAprovadaMenuItem"
        Me.EstadoOTAprovadaMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.EstadoOTAprovadaMenuItem.Text = "Aprovada"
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
        'Sep3MenuItem
        '
        Me.Sep3MenuItem.Name = "Sep3MenuItem"
        Me.Sep3MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'TiposTrabalhoMenuItem
        '
        Me.TiposTrabalhoMenuItem.Image = CType(resources.GetObject("TiposTrabalhoMenuItem.Image"), System.Drawing.Image)
        Me.TiposTrabalhoMenuItem.Name = "TiposTrabalhoMenuItem"
        Me.TiposTrabalhoMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.TiposTrabalhoMenuItem.Text = "Tipos Trabalho"
        '
        'Sep7MenuItem
        '
        Me.Sep7MenuItem.Name = "Sep7MenuItem"
        Me.Sep7MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'ConjuntoMenuItem
        '
        Me.ConjuntoMenuItem.Image = CType(resources.GetObject("ConjuntoMenuItem.Image"), System.Drawing.Image)
        Me.ConjuntoMenuItem.Name = "ConjuntoMenuItem"
        Me.ConjuntoMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ConjuntoMenuItem.Text = "Conjunto"
        '
        'Sep5MenuItem
        '
        Me.Sep5MenuItem.Name = "Sep5MenuItem"
        Me.Sep5MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'LimparFiltroMenuItem
        '
        Me.LimparFiltroMenuItem.Image = CType(resources.GetObject("LimparFiltroMenuItem.Image"), System.Drawing.Image)
        Me.LimparFiltroMenuItem.Name = "LimparFiltroMenuItem"
        Me.LimparFiltroMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.LimparFiltroMenuItem.Text = "Limpar Filtro"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(26, 26)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'BarraEstado
        '
        Me.BarraEstado.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel})
        Me.BarraEstado.Location = New System.Drawing.Point(0, 444)
        Me.BarraEstado.Name = "BarraEstado"
        Me.BarraEstado.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.BarraEstado.Size = New System.Drawing.Size(854, 22)
        Me.BarraEstado.SizingGrip = False
        Me.BarraEstado.TabIndex = 4
        '
        'StatusLabel
        '
        Me.StatusLabel.BackColor = System.Drawing.SystemColors.Control
        Me.StatusLabel.ForeColor = System.Drawing.Color.DimGray
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(0, 17)
        Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'EstadoOTEncerrada
        '
        Me.EstadoOTEncerrada.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EstadoOTEncerrada.Name = "EstadoOTEncerrada"
        Me.EstadoOTEncerrada.Size = New System.Drawing.Size(180, 22)
        Me.EstadoOTEncerrada.Text = "Encerrada"
        '
        'EstadoOTEncerradaMenuItem
        '
        Me.EstadoOTEncerradaMenuItem.Name = "EstadoOTEncerradaMenuItem"
        Me.EstadoOTEncerradaMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.EstadoOTEncerradaMenuItem.Text = "Encerrada"
        '
        'OT
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(854, 466)
        Me.Controls.Add(Me.BarraEstado)
        Me.Controls.Add(Me.LVOT)
        Me.Controls.Add(Me.CodObjecto)
        Me.Controls.Add(Me.Objecto)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 380)
        Me.Name = "OT"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ordens Trabalho"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.CMOT.ResumeLayout(False)
        Me.BarraEstado.ResumeLayout(False)
        Me.BarraEstado.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents Novo As System.Windows.Forms.ToolStripButton
    Friend WithEvents Abrir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Excluir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Imprimir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveFirst As System.Windows.Forms.ToolStripButton
    Friend WithEvents MovePrevious As System.Windows.Forms.ToolStripButton
    Friend WithEvents Registo As System.Windows.Forms.ToolStripLabel
End Class
