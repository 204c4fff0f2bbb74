Partial Class MovArmazem
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MovArmazem))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Incluir = New System.Windows.Forms.ToolStripButton()
        Me.Abrir = New System.Windows.Forms.ToolStripButton()
        Me.Excluir = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Imprimir = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Consolidar = New System.Windows.Forms.ToolStripButton()
        Me.Devolver = New System.Windows.Forms.ToolStripButton()
        Me.Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.Registos = New System.Windows.Forms.ToolStripSplitButton()
        Me.Reg10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegMes = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegAno = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegTodos = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ProcurarPor = New System.Windows.Forms.ToolStripTextBox()
        Me.LBEm = New System.Windows.Forms.ToolStripLabel()
        Me.ProcurarEm = New System.Windows.Forms.ToolStripComboBox()
        Me.Executar = New System.Windows.Forms.ToolStripButton()
        Me.Sep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.Conjunto = New System.Windows.Forms.ToolStripButton()
        Me.Sep6 = New System.Windows.Forms.ToolStripSeparator()
        Me.LimparFiltro = New System.Windows.Forms.ToolStripButton()
        Me.Sep7 = New System.Windows.Forms.ToolStripSeparator()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.StatusMov = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusMovPorConsolidar = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LVMovimentos = New WindowsControl.ListViewMWW()
        Me.CMListagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ImprimirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep2MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ConsolidarMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DevolverMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep3MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.RegistosMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Reg10MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegMesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegAnoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegTodosMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep4MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ConjuntoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep5MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.LimparFiltroMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.LBArmazem = New System.Windows.Forms.Label()
        Me.Armazem = New System.Windows.Forms.Label()
        Me.EntradasArtigos = New System.Windows.Forms.Label()
        Me.Entradas = New System.Windows.Forms.Label()
        Me.Margem = New System.Windows.Forms.Label()
        Me.BarraFerramentas.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.CMListagem.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Incluir, Me.Abrir, Me.Excluir, Me.Sep1, Me.Imprimir, Me.Sep2, Me.Consolidar, Me.Devolver, Me.Sep3, Me.Registos, Me.Sep4, Me.ProcurarPor, Me.LBEm, Me.ProcurarEm, Me.Executar, Me.Sep5, Me.Conjunto, Me.Sep6, Me.LimparFiltro, Me.Sep7})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(784, 31)
        Me.BarraFerramentas.TabIndex = 0
        '
        'Incluir
        '
        Me.Incluir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Incluir.Image = CType(resources.GetObject("Incluir.Image"), System.Drawing.Image)
        Me.Incluir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Incluir.Name = "Incluir"
        Me.Incluir.Size = New System.Drawing.Size(28, 28)
        Me.Incluir.Text = "Incluir"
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
        'Consolidar
        '
        Me.Consolidar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Consolidar.Image = CType(resources.GetObject("Consolidar.Image"), System.Drawing.Image)
        Me.Consolidar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Consolidar.Name = "Consolidar"
        Me.Consolidar.Size = New System.Drawing.Size(28, 28)
        Me.Consolidar.Text = "Consolidar"
        '
        'Devolver
        '
        Me.Devolver.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Devolver.Image = CType(resources.GetObject("Devolver.Image"), System.Drawing.Image)
        Me.Devolver.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Devolver.Name = "Devolver"
        Me.Devolver.Size = New System.Drawing.Size(28, 28)
        Me.Devolver.Text = "Devolver Armazém"
        '
        'Sep3
        '
        Me.Sep3.Name = "Sep3"
        Me.Sep3.Size = New System.Drawing.Size(6, 31)
        '
        'Registos
        '
        Me.Registos.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Registos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Reg10, Me.RegMes, Me.RegAno, Me.RegTodos})
        Me.Registos.Image = CType(resources.GetObject("Registos.Image"), System.Drawing.Image)
        Me.Registos.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Registos.Name = "Registos"
        Me.Registos.Size = New System.Drawing.Size(67, 28)
        Me.Registos.Text = "Registos"
        '
        'Reg10
        '
        Me.Reg10.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Reg10.Name = "Reg10"
        Me.Reg10.Size = New System.Drawing.Size(145, 22)
        Me.Reg10.Text = "Últimos 10"
        '
        'RegMes
        '
        Me.RegMes.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.RegMes.Name = "RegMes"
        Me.RegMes.Size = New System.Drawing.Size(145, 22)
        Me.RegMes.Text = "Mês Corrente"
        '
        'RegAno
        '
        Me.RegAno.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.RegAno.Name = "RegAno"
        Me.RegAno.Size = New System.Drawing.Size(145, 22)
        Me.RegAno.Text = "Ano Corrente"
        '
        'RegTodos
        '
        Me.RegTodos.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.RegTodos.Name = "RegTodos"
        Me.RegTodos.Size = New System.Drawing.Size(145, 22)
        Me.RegTodos.Text = "Todos"
        '
        'Sep4
        '
        Me.Sep4.Name = "Sep4"
        Me.Sep4.Size = New System.Drawing.Size(6, 31)
        '
        'ProcurarPor
        '
        Me.ProcurarPor.Name = "ProcurarPor"
        Me.ProcurarPor.Size = New System.Drawing.Size(100, 31)
        '
        'LBEm
        '
        Me.LBEm.Name = "LBEm"
        Me.LBEm.Size = New System.Drawing.Size(27, 28)
        Me.LBEm.Text = "Em:"
        '
        'ProcurarEm
        '
        Me.ProcurarEm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ProcurarEm.Name = "ProcurarEm"
        Me.ProcurarEm.Size = New System.Drawing.Size(121, 31)
        '
        'Executar
        '
        Me.Executar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Executar.Image = CType(resources.GetObject("Executar.Image"), System.Drawing.Image)
        Me.Executar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Executar.Name = "Executar"
        Me.Executar.Size = New System.Drawing.Size(28, 28)
        Me.Executar.Text = "Executar"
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
        Me.LimparFiltro.Image = CType(resources.GetObject("LimparFiltro.Image"), System.Drawing.Image)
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
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusMov, Me.StatusMovPorConsolidar})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 484)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.StatusStrip.Size = New System.Drawing.Size(784, 22)
        Me.StatusStrip.SizingGrip = False
        Me.StatusStrip.TabIndex = 6
        '
        'StatusMov
        '
        Me.StatusMov.AutoSize = False
        Me.StatusMov.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.StatusMov.ForeColor = System.Drawing.Color.DimGray
        Me.StatusMov.Name = "StatusMov"
        Me.StatusMov.Size = New System.Drawing.Size(225, 17)
        Me.StatusMov.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusMovPorConsolidar
        '
        Me.StatusMovPorConsolidar.AutoSize = False
        Me.StatusMovPorConsolidar.ForeColor = System.Drawing.Color.DimGray
        Me.StatusMovPorConsolidar.Name = "StatusMovPorConsolidar"
        Me.StatusMovPorConsolidar.Size = New System.Drawing.Size(225, 17)
        Me.StatusMovPorConsolidar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LVMovimentos
        '
        Me.LVMovimentos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVMovimentos.BackColor = System.Drawing.Color.White
        Me.LVMovimentos.ContextMenuStrip = Me.CMListagem
        Me.LVMovimentos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVMovimentos.FullRowSelect = True
        Me.LVMovimentos.HideSelection = False
        Me.LVMovimentos.Location = New System.Drawing.Point(12, 118)
        Me.LVMovimentos.MultiSelect = False
        Me.LVMovimentos.Name = "LVMovimentos"
        Me.LVMovimentos.ShowItemToolTips = True
        Me.LVMovimentos.Size = New System.Drawing.Size(758, 351)
        Me.LVMovimentos.SmallImageList = Me.ImageList
        Me.LVMovimentos.TabIndex = 5
        Me.LVMovimentos.UseCompatibleStateImageBehavior = False
        Me.LVMovimentos.View = System.Windows.Forms.View.Details
        '
        'CMListagem
        '
        Me.CMListagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMenuItem, Me.AbrirMenuItem, Me.ExcluirMenuItem, Me.Sep1MenuItem, Me.ImprimirMenuItem, Me.Sep2MenuItem, Me.ConsolidarMenuItem, Me.DevolverMenuItem, Me.Sep3MenuItem, Me.RegistosMenuItem, Me.Sep4MenuItem, Me.ConjuntoMenuItem, Me.Sep5MenuItem, Me.LimparFiltroMenuItem})
        Me.CMListagem.Name = "ContextMenuStrip1"
        Me.CMListagem.Size = New System.Drawing.Size(175, 232)
        '
        'IncluirMenuItem
        '
        Me.IncluirMenuItem.Image = CType(resources.GetObject("IncluirMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMenuItem.Name = "IncluirMenuItem"
        Me.IncluirMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.IncluirMenuItem.Text = "Novo"
        '
        'AbrirMenuItem
        '
        Me.AbrirMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.AbrirMenuItem.Image = CType(resources.GetObject("AbrirMenuItem.Image"), System.Drawing.Image)
        Me.AbrirMenuItem.Name = "AbrirMenuItem"
        Me.AbrirMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.AbrirMenuItem.Text = "Abrir"
        '
        'ExcluirMenuItem
        '
        Me.ExcluirMenuItem.Image = CType(resources.GetObject("ExcluirMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMenuItem.Name = "ExcluirMenuItem"
        Me.ExcluirMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.ExcluirMenuItem.Text = "Excluir"
        '
        'Sep1MenuItem
        '
        Me.Sep1MenuItem.Name = "Sep1MenuItem"
        Me.Sep1MenuItem.Size = New System.Drawing.Size(171, 6)
        '
        'ImprimirMenuItem
        '
        Me.ImprimirMenuItem.Image = CType(resources.GetObject("ImprimirMenuItem.Image"), System.Drawing.Image)
        Me.ImprimirMenuItem.Name = "ImprimirMenuItem"
        Me.ImprimirMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ImprimirMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.ImprimirMenuItem.Text = "Imprimir"
        '
        'Sep2MenuItem
        '
        Me.Sep2MenuItem.Name = "Sep2MenuItem"
        Me.Sep2MenuItem.Size = New System.Drawing.Size(171, 6)
        '
        'ConsolidarMenuItem
        '
        Me.ConsolidarMenuItem.Image = CType(resources.GetObject("ConsolidarMenuItem.Image"), System.Drawing.Image)
        Me.ConsolidarMenuItem.Name = "ConsolidarMenuItem"
        Me.ConsolidarMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.ConsolidarMenuItem.Text = "Consolidar"
        '
        'DevolverMenuItem
        '
        Me.DevolverMenuItem.Image = CType(resources.GetObject("DevolverMenuItem.Image"), System.Drawing.Image)
        Me.DevolverMenuItem.Name = "DevolverMenuItem"
        Me.DevolverMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.DevolverMenuItem.Text = "Devolver Armazém"
        '
        'Sep3MenuItem
        '
        Me.Sep3MenuItem.Name = "Sep3MenuItem"
        Me.Sep3MenuItem.Size = New System.Drawing.Size(171, 6)
        '
        'RegistosMenuItem
        '
        Me.RegistosMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Reg10MenuItem, Me.RegMesMenuItem, Me.RegAnoMenuItem, Me.RegTodosMenuItem})
        Me.RegistosMenuItem.Name = "RegistosMenuItem"
        Me.RegistosMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.RegistosMenuItem.Text = "Registos"
        '
        'Reg10MenuItem
        '
        Me.Reg10MenuItem.Name = "Reg10MenuItem"
        Me.Reg10MenuItem.Size = New System.Drawing.Size(145, 22)
        Me.Reg10MenuItem.Text = "Últimos 10"
        '
        'RegMesMenuItem
        '
        Me.RegMesMenuItem.Name = "RegMesMenuItem"
        Me.RegMesMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.RegMesMenuItem.Text = "Mês Corrente"
        '
        'RegAnoMenuItem
        '
        Me.RegAnoMenuItem.Name = "RegAnoMenuItem"
        Me.RegAnoMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.RegAnoMenuItem.Text = "Ano Corrente"
        '
        'RegTodosMenuItem
        '
        Me.RegTodosMenuItem.Name = "RegTodosMenuItem"
        Me.RegTodosMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.RegTodosMenuItem.Text = "Todos"
        '
        'Sep4MenuItem
        '
        Me.Sep4MenuItem.Name = "Sep4MenuItem"
        Me.Sep4MenuItem.Size = New System.Drawing.Size(171, 6)
        '
        'ConjuntoMenuItem
        '
        Me.ConjuntoMenuItem.Image = CType(resources.GetObject("ConjuntoMenuItem.Image"), System.Drawing.Image)
        Me.ConjuntoMenuItem.Name = "ConjuntoMenuItem"
        Me.ConjuntoMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.ConjuntoMenuItem.Text = "Conjunto"
        '
        'Sep5MenuItem
        '
        Me.Sep5MenuItem.Name = "Sep5MenuItem"
        Me.Sep5MenuItem.Size = New System.Drawing.Size(171, 6)
        '
        'LimparFiltroMenuItem
        '
        Me.LimparFiltroMenuItem.Image = CType(resources.GetObject("LimparFiltroMenuItem.Image"), System.Drawing.Image)
        Me.LimparFiltroMenuItem.Name = "LimparFiltroMenuItem"
        Me.LimparFiltroMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.LimparFiltroMenuItem.Text = "Limpar Filtro"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'LBArmazem
        '
        Me.LBArmazem.BackColor = System.Drawing.SystemColors.Control
        Me.LBArmazem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBArmazem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBArmazem.Location = New System.Drawing.Point(12, 40)
        Me.LBArmazem.Name = "LBArmazem"
        Me.LBArmazem.Size = New System.Drawing.Size(80, 20)
        Me.LBArmazem.TabIndex = 1
        Me.LBArmazem.Text = "Armazém"
        Me.LBArmazem.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Armazem
        '
        Me.Armazem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Armazem.BackColor = System.Drawing.Color.White
        Me.Armazem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Armazem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Armazem.Location = New System.Drawing.Point(98, 40)
        Me.Armazem.Name = "Armazem"
        Me.Armazem.Size = New System.Drawing.Size(672, 20)
        Me.Armazem.TabIndex = 2
        Me.Armazem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'EntradasArtigos
        '
        Me.EntradasArtigos.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EntradasArtigos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.EntradasArtigos.Location = New System.Drawing.Point(230, 78)
        Me.EntradasArtigos.Name = "EntradasArtigos"
        Me.EntradasArtigos.Size = New System.Drawing.Size(160, 26)
        Me.EntradasArtigos.TabIndex = 4
        Me.EntradasArtigos.Text = "Entradas Artigos"
        Me.EntradasArtigos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Entradas
        '
        Me.Entradas.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Entradas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Entradas.Location = New System.Drawing.Point(12, 78)
        Me.Entradas.Name = "Entradas"
        Me.Entradas.Size = New System.Drawing.Size(180, 26)
        Me.Entradas.TabIndex = 3
        Me.Entradas.Text = "Documentos Entradas"
        Me.Entradas.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Margem
        '
        Me.Margem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Margem.Location = New System.Drawing.Point(12, 78)
        Me.Margem.Name = "Margem"
        Me.Margem.Size = New System.Drawing.Size(758, 26)
        Me.Margem.TabIndex = 12
        Me.Margem.Text = "Label1"
        '
        'MovArmazem
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(784, 506)
        Me.Controls.Add(Me.EntradasArtigos)
        Me.Controls.Add(Me.Entradas)
        Me.Controls.Add(Me.Armazem)
        Me.Controls.Add(Me.LBArmazem)
        Me.Controls.Add(Me.LVMovimentos)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.Controls.Add(Me.Margem)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 380)
        Me.Name = "MovArmazem"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Movimentos Armazém"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.CMListagem.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents Incluir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Abrir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Excluir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Imprimir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusMov As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents LVMovimentos As WindowsControl.ListViewMWW
    Friend WithEvents CMListagem As System.Windows.Forms.ContextMenuStrip
End Class
