Partial Class Param2
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Param2))
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.Sep2MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Incluir = New System.Windows.Forms.ToolStripButton()
        Me.Abrir = New System.Windows.Forms.ToolStripButton()
        Me.Repetir = New System.Windows.Forms.ToolStripButton()
        Me.Excluir = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Imprimir = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Mail = New System.Windows.Forms.ToolStripButton()
        Me.Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.Disponibilidade = New System.Windows.Forms.ToolStripButton()
        Me.Sep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoedaGlobal = New System.Windows.Forms.ToolStripButton()
        Me.Sep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.TipoProjecto = New System.Windows.Forms.ToolStripSplitButton()
        Me.TipoProjectoOTCriar = New System.Windows.Forms.ToolStripMenuItem()
        Me.TipoProjectoOTGerir = New System.Windows.Forms.ToolStripMenuItem()
        Me.TipoProjectoOTAgrupar = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep6 = New System.Windows.Forms.ToolStripSeparator()
        Me.TipObjecto = New System.Windows.Forms.ToolStripSplitButton()
        Me.TipObjectoObjecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.TipObjectoTodos = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.BarraEstado = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SLNovosPedidos = New System.Windows.Forms.ToolStripStatusLabel()
        Me.CMListagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RepetirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImprimirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MailMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep3MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.DisponibilidadeMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep4MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.MoedaGlobalMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep5MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.TipoProjectoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TipoProjectoOTCriarMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TipoProjectoOTGerirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TipoProjectoOTAgruparMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep6MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.TipObjectoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TipObjectoObjectoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TipObjectoTodosMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep7MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ConjuntoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep8MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.LimparMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep9MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.VaiParaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.LVParam = New WindowsControl.ListViewMWW()
        Me.BarraFerramentas.SuspendLayout()
        Me.BarraEstado.SuspendLayout()
        Me.CMListagem.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sep1MenuItem
        '
        Me.Sep1MenuItem.Name = "Sep1MenuItem"
        Me.Sep1MenuItem.Size = New System.Drawing.Size(194, 6)
        '
        'Sep2MenuItem
        '
        Me.Sep2MenuItem.Name = "Sep2MenuItem"
        Me.Sep2MenuItem.Size = New System.Drawing.Size(194, 6)
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Incluir, Me.Abrir, Me.Repetir, Me.Excluir, Me.Sep1, Me.Imprimir, Me.Sep2, Me.Mail, Me.Sep3, Me.Disponibilidade, Me.Sep4, Me.MoedaGlobal, Me.Sep5, Me.TipoProjecto, Me.Sep6, Me.TipObjecto, Me.Sep7, Me.ProcurarPor, Me.Procurar, Me.Sep8, Me.Conjunto, Me.Sep9, Me.Limpar, Me.Sep10, Me.VaiPara, Me.Sep11})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(864, 31)
        Me.BarraFerramentas.TabIndex = 10
        '
        'Incluir
        '
        Me.Incluir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Incluir.Image = CType(resources.GetObject("Incluir.Image"), System.Drawing.Image)
        Me.Incluir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Incluir.Name = "Incluir"
        Me.Incluir.Size = New System.Drawing.Size(28, 28)
        Me.Incluir.Text = "Novo"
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
        'Mail
        '
        Me.Mail.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Mail.Image = CType(resources.GetObject("Mail.Image"), System.Drawing.Image)
        Me.Mail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Mail.Name = "Mail"
        Me.Mail.Size = New System.Drawing.Size(28, 28)
        Me.Mail.Text = "E-Mail"
        '
        'Sep3
        '
        Me.Sep3.Name = "Sep3"
        Me.Sep3.Size = New System.Drawing.Size(6, 31)
        '
        'Disponibilidade
        '
        Me.Disponibilidade.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Disponibilidade.Image = CType(resources.GetObject("Disponibilidade.Image"), System.Drawing.Image)
        Me.Disponibilidade.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Disponibilidade.Name = "Disponibilidade"
        Me.Disponibilidade.Size = New System.Drawing.Size(28, 28)
        Me.Disponibilidade.Text = "Análise Disponibilidade"
        '
        'Sep4
        '
        Me.Sep4.Name = "Sep4"
        Me.Sep4.Size = New System.Drawing.Size(6, 31)
        '
        'MoedaGlobal
        '
        Me.MoedaGlobal.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MoedaGlobal.Image = CType(resources.GetObject("MoedaGlobal.Image"), System.Drawing.Image)
        Me.MoedaGlobal.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MoedaGlobal.Name = "MoedaGlobal"
        Me.MoedaGlobal.Size = New System.Drawing.Size(28, 28)
        Me.MoedaGlobal.Text = "Moeda Global"
        '
        'Sep5
        '
        Me.Sep5.Name = "Sep5"
        Me.Sep5.Size = New System.Drawing.Size(6, 31)
        '
        'TipoProjecto
        '
        Me.TipoProjecto.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TipoProjecto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TipoProjectoOTCriar, Me.TipoProjectoOTGerir, Me.TipoProjectoOTAgrupar})
        Me.TipoProjecto.Image = CType(resources.GetObject("TipoProjecto.Image"), System.Drawing.Image)
        Me.TipoProjecto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TipoProjecto.Name = "TipoProjecto"
        Me.TipoProjecto.Size = New System.Drawing.Size(93, 28)
        Me.TipoProjecto.Text = "Tipo Projecto"
        '
        'TipoProjectoOTCriar
        '
        Me.TipoProjectoOTCriar.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TipoProjectoOTCriar.Name = "TipoProjectoOTCriar"
        Me.TipoProjectoOTCriar.Size = New System.Drawing.Size(206, 22)
        Me.TipoProjectoOTCriar.Text = "Criar Ordens Trabalho"
        '
        'TipoProjectoOTGerir
        '
        Me.TipoProjectoOTGerir.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TipoProjectoOTGerir.Name = "TipoProjectoOTGerir"
        Me.TipoProjectoOTGerir.Size = New System.Drawing.Size(206, 22)
        Me.TipoProjectoOTGerir.Text = "Gerir Ordens Trabalho"
        '
        'TipoProjectoOTAgrupar
        '
        Me.TipoProjectoOTAgrupar.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TipoProjectoOTAgrupar.Name = "TipoProjectoOTAgrupar"
        Me.TipoProjectoOTAgrupar.Size = New System.Drawing.Size(206, 22)
        Me.TipoProjectoOTAgrupar.Text = "Agrupar Ordens Trabalho"
        '
        'Sep6
        '
        Me.Sep6.Name = "Sep6"
        Me.Sep6.Size = New System.Drawing.Size(6, 31)
        '
        'TipObjecto
        '
        Me.TipObjecto.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TipObjecto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TipObjectoObjecto, Me.TipObjectoTodos})
        Me.TipObjecto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TipObjecto.Image = CType(resources.GetObject("TipObjecto.Image"), System.Drawing.Image)
        Me.TipObjecto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TipObjecto.Name = "TipObjecto"
        Me.TipObjecto.Size = New System.Drawing.Size(91, 28)
        Me.TipObjecto.Text = "Tipo Objecto"
        '
        'TipObjectoObjecto
        '
        Me.TipObjectoObjecto.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TipObjectoObjecto.Name = "TipObjectoObjecto"
        Me.TipObjectoObjecto.Size = New System.Drawing.Size(180, 22)
        Me.TipObjectoObjecto.Text = "Tipo Objecto"
        '
        'TipObjectoTodos
        '
        Me.TipObjectoTodos.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TipObjectoTodos.Name = "TipObjectoTodos"
        Me.TipObjectoTodos.Size = New System.Drawing.Size(180, 22)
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
        Me.Procurar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Procurar.Image = CType(resources.GetObject("Procurar.Image"), System.Drawing.Image)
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
        Me.Limpar.Image = CType(resources.GetObject("Limpar.Image"), System.Drawing.Image)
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
        Me.VaiPara.Image = CType(resources.GetObject("VaiPara.Image"), System.Drawing.Image)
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
        'BarraEstado
        '
        Me.BarraEstado.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel, Me.SLNovosPedidos})
        Me.BarraEstado.Location = New System.Drawing.Point(0, 324)
        Me.BarraEstado.Name = "BarraEstado"
        Me.BarraEstado.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.BarraEstado.Size = New System.Drawing.Size(864, 22)
        Me.BarraEstado.SizingGrip = False
        Me.BarraEstado.TabIndex = 0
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
        'SLNovosPedidos
        '
        Me.SLNovosPedidos.ForeColor = System.Drawing.Color.DimGray
        Me.SLNovosPedidos.Name = "SLNovosPedidos"
        Me.SLNovosPedidos.Size = New System.Drawing.Size(0, 17)
        '
        'CMListagem
        '
        Me.CMListagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMenuItem, Me.AbrirMenuItem, Me.RepetirMenuItem, Me.ExcluirMenuItem, Me.Sep1MenuItem, Me.ImprimirMenuItem, Me.Sep2MenuItem, Me.MailMenuItem, Me.Sep3MenuItem, Me.DisponibilidadeMenuItem, Me.Sep4MenuItem, Me.MoedaGlobalMenuItem, Me.Sep5MenuItem, Me.TipoProjectoMenuItem, Me.Sep6MenuItem, Me.TipObjectoMenuItem, Me.Sep7MenuItem, Me.ConjuntoMenuItem, Me.Sep8MenuItem, Me.LimparMenuItem, Me.Sep9MenuItem, Me.VaiParaMenuItem})
        Me.CMListagem.Name = "ContextMenuStrip"
        Me.CMListagem.Size = New System.Drawing.Size(198, 344)
        '
        'IncluirMenuItem
        '
        Me.IncluirMenuItem.Image = CType(resources.GetObject("IncluirMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMenuItem.Name = "IncluirMenuItem"
        Me.IncluirMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.IncluirMenuItem.Text = "Novo"
        '
        'AbrirMenuItem
        '
        Me.AbrirMenuItem.Image = CType(resources.GetObject("AbrirMenuItem.Image"), System.Drawing.Image)
        Me.AbrirMenuItem.Name = "AbrirMenuItem"
        Me.AbrirMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.AbrirMenuItem.Text = "Abrir"
        '
        'RepetirMenuItem
        '
        Me.RepetirMenuItem.Image = CType(resources.GetObject("RepetirMenuItem.Image"), System.Drawing.Image)
        Me.RepetirMenuItem.Name = "RepetirMenuItem"
        Me.RepetirMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.RepetirMenuItem.Text = "Repetir"
        '
        'ExcluirMenuItem
        '
        Me.ExcluirMenuItem.Image = CType(resources.GetObject("ExcluirMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMenuItem.Name = "ExcluirMenuItem"
        Me.ExcluirMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.ExcluirMenuItem.Text = "Excluir"
        '
        'ImprimirMenuItem
        '
        Me.ImprimirMenuItem.Image = CType(resources.GetObject("ImprimirMenuItem.Image"), System.Drawing.Image)
        Me.ImprimirMenuItem.Name = "ImprimirMenuItem"
        Me.ImprimirMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ImprimirMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.ImprimirMenuItem.Text = "Imprimir"
        '
        'MailMenuItem
        '
        Me.MailMenuItem.Image = CType(resources.GetObject("MailMenuItem.Image"), System.Drawing.Image)
        Me.MailMenuItem.Name = "MailMenuItem"
        Me.MailMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.MailMenuItem.Text = "E-Mail"
        '
        'Sep3MenuItem
        '
        Me.Sep3MenuItem.Name = "Sep3MenuItem"
        Me.Sep3MenuItem.Size = New System.Drawing.Size(194, 6)
        '
        'DisponibilidadeMenuItem
        '
        Me.DisponibilidadeMenuItem.Image = CType(resources.GetObject("DisponibilidadeMenuItem.Image"), System.Drawing.Image)
        Me.DisponibilidadeMenuItem.Name = "DisponibilidadeMenuItem"
        Me.DisponibilidadeMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.DisponibilidadeMenuItem.Text = "Análise Disponibilidade"
        '
        'Sep4MenuItem
        '
        Me.Sep4MenuItem.Name = "Sep4MenuItem"
        Me.Sep4MenuItem.Size = New System.Drawing.Size(194, 6)
        '
        'MoedaGlobalMenuItem
        '
        Me.MoedaGlobalMenuItem.Image = CType(resources.GetObject("MoedaGlobalMenuItem.Image"), System.Drawing.Image)
        Me.MoedaGlobalMenuItem.Name = "MoedaGlobalMenuItem"
        Me.MoedaGlobalMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.MoedaGlobalMenuItem.Text = "Moeda Global"
        '
        'Sep5MenuItem
        '
        Me.Sep5MenuItem.Name = "Sep5MenuItem"
        Me.Sep5MenuItem.Size = New System.Drawing.Size(194, 6)
        '
        'TipoProjectoMenuItem
        '
        Me.TipoProjectoMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TipoProjectoOTCriarMenuItem, Me.TipoProjectoOTGerirMenuItem, Me.TipoProjectoOTAgruparMenuItem})
        Me.TipoProjectoMenuItem.Image = CType(resources.GetObject("TipoProjectoMenuItem.Image"), System.Drawing.Image)
        Me.TipoProjectoMenuItem.Name = "TipoProjectoMenuItem"
        Me.TipoProjectoMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.TipoProjectoMenuItem.Text = "Tipo Projecto"
        '
        'TipoProjectoOTCriarMenuItem
        '
        Me.TipoProjectoOTCriarMenuItem.Name = "TipoProjectoOTCriarMenuItem"
        Me.TipoProjectoOTCriarMenuItem.Size = New System.Drawing.Size(206, 22)
        Me.TipoProjectoOTCriarMenuItem.Text = "Criar Ordens Trabalho"
        '
        'TipoProjectoOTGerirMenuItem
        '
        Me.TipoProjectoOTGerirMenuItem.Name = "TipoProjectoOTGerirMenuItem"
        Me.TipoProjectoOTGerirMenuItem.Size = New System.Drawing.Size(206, 22)
        Me.TipoProjectoOTGerirMenuItem.Text = "Gerir Ordens Trabalho"
        '
        'TipoProjectoOTAgruparMenuItem
        '
        Me.TipoProjectoOTAgruparMenuItem.Name = "TipoProjectoOTAgruparMenuItem"
        Me.TipoProjectoOTAgruparMenuItem.Size = New System.Drawing.Size(206, 22)
        Me.TipoProjectoOTAgruparMenuItem.Text = "Agrupar Ordens Trabalho"
        '
        'Sep6MenuItem
        '
        Me.Sep6MenuItem.Name = "Sep6MenuItem"
        Me.Sep6MenuItem.Size = New System.Drawing.Size(194, 6)
        '
        'TipObjectoMenuItem
        '
        Me.TipObjectoMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TipObjectoObjectoMenuItem, Me.TipObjectoTodosMenuItem})
        Me.TipObjectoMenuItem.Image = CType(resources.GetObject("TipObjectoMenuItem.Image"), System.Drawing.Image)
        Me.TipObjectoMenuItem.Name = "TipObjectoMenuItem"
        Me.TipObjectoMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.TipObjectoMenuItem.Text = "Tipo Objecto"
        '
        'TipObjectoObjectoMenuItem
        '
        Me.TipObjectoObjectoMenuItem.Name = "TipObjectoObjectoMenuItem"
        Me.TipObjectoObjectoMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.TipObjectoObjectoMenuItem.Text = "Tipo Objecto"
        '
        'TipObjectoTodosMenuItem
        '
        Me.TipObjectoTodosMenuItem.Name = "TipObjectoTodosMenuItem"
        Me.TipObjectoTodosMenuItem.Size = New System.Drawing.Size(180, 22)
        '
        'Sep7MenuItem
        '
        Me.Sep7MenuItem.Name = "Sep7MenuItem"
        Me.Sep7MenuItem.Size = New System.Drawing.Size(194, 6)
        '
        'ConjuntoMenuItem
        '
        Me.ConjuntoMenuItem.Image = CType(resources.GetObject("ConjuntoMenuItem.Image"), System.Drawing.Image)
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
        Me.LimparMenuItem.Image = CType(resources.GetObject("LimparMenuItem.Image"), System.Drawing.Image)
        Me.LimparMenuItem.Name = "LimparMenuItem"
        Me.LimparMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.LimparMenuItem.Text = "Limpar Filtro"
        '
        'Sep9MenuItem
        '
        Me.Sep9MenuItem.Name = "Sep9MenuItem"
        Me.Sep9MenuItem.Size = New System.Drawing.Size(194, 6)
        '
        'VaiParaMenuItem
        '
        Me.VaiParaMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.VaiParaMenuItem.Image = CType(resources.GetObject("VaiParaMenuItem.Image"), System.Drawing.Image)
        Me.VaiParaMenuItem.Name = "VaiParaMenuItem"
        Me.VaiParaMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.VaiParaMenuItem.Text = "Vai Para"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'LVParam
        '
        Me.LVParam.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LVParam.ContextMenuStrip = Me.CMListagem
        Me.LVParam.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVParam.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVParam.FullRowSelect = True
        Me.LVParam.HideSelection = False
        Me.LVParam.Location = New System.Drawing.Point(0, 31)
        Me.LVParam.MultiSelect = False
        Me.LVParam.Name = "LVParam"
        Me.LVParam.ShowItemToolTips = True
        Me.LVParam.Size = New System.Drawing.Size(864, 293)
        Me.LVParam.TabIndex = 1
        Me.LVParam.UseCompatibleStateImageBehavior = False
        '
        'Param2
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(864, 346)
        Me.ContextMenuStrip = Me.CMListagem
        Me.Controls.Add(Me.LVParam)
        Me.Controls.Add(Me.BarraEstado)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "Param2"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Param2"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.BarraEstado.ResumeLayout(False)
        Me.BarraEstado.PerformLayout()
        Me.CMListagem.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents VaiParaMenuItem As ToolStripMenuItem
    Friend WithEvents Sep1MenuItem As ToolStripSeparator
    Friend WithEvents IncluirMenuItem As ToolStripMenuItem
    Friend WithEvents AbrirMenuItem As ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As ToolStripMenuItem
    Friend WithEvents Sep2MenuItem As ToolStripSeparator
End Class
