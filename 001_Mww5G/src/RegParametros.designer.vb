Partial Class RegParametros
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado utilizando o Windows Form Designer.  
    'Não o modifique utilizando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegParametros))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Incluir = New System.Windows.Forms.ToolStripButton()
        Me.Abrir = New System.Windows.Forms.ToolStripButton()
        Me.Excluir = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Actualizar = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Imprimir = New System.Windows.Forms.ToolStripButton()
        Me.Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveFirst = New System.Windows.Forms.ToolStripButton()
        Me.MovePrevious = New System.Windows.Forms.ToolStripButton()
        Me.Registo = New System.Windows.Forms.ToolStripLabel()
        Me.MoveNext = New System.Windows.Forms.ToolStripButton()
        Me.MoveLast = New System.Windows.Forms.ToolStripButton()
        Me.Sep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.LimparFiltro = New System.Windows.Forms.ToolStripButton()
        Me.Sep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.Analise = New System.Windows.Forms.ToolStripSplitButton()
        Me.AnlAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnlNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnlCustos = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnlHH = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnlTempos = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnlNumero = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnlPersonalizado = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep6 = New System.Windows.Forms.ToolStripSeparator()
        Me.CodEntidade = New System.Windows.Forms.TextBox()
        Me.Entidade = New System.Windows.Forms.Button()
        Me.LVParametros = New WindowsControl.ListViewMWW()
        Me.CMParametros = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ActualizarMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep2MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ImprimirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep3MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.LimparFiltroMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep4MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.AnaliseMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnlAllMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnlNoneMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnlCustosMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnlHHMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnlTemposMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnlNumeroMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnlPersonalizadoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BarraEstado = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.CBAno = New System.Windows.Forms.ComboBox()
        Me.LBAno = New System.Windows.Forms.Label()
        Me.Parametros = New System.Windows.Forms.Button()
        Me.LBParametros = New System.Windows.Forms.Label()
        Me.LBAviso = New System.Windows.Forms.Label()
        Me.BarraFerramentas.SuspendLayout()
        Me.CMParametros.SuspendLayout()
        Me.BarraEstado.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Incluir, Me.Abrir, Me.Excluir, Me.Sep1, Me.Actualizar, Me.Sep2, Me.Imprimir, Me.Sep3, Me.MoveFirst, Me.MovePrevious, Me.Registo, Me.MoveNext, Me.MoveLast, Me.Sep4, Me.LimparFiltro, Me.Sep5, Me.Analise, Me.Sep6})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(992, 31)
        Me.BarraFerramentas.TabIndex = 0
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
        'Actualizar
        '
        Me.Actualizar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Actualizar.Image = CType(resources.GetObject("Actualizar.Image"), System.Drawing.Image)
        Me.Actualizar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Actualizar.Name = "Actualizar"
        Me.Actualizar.Size = New System.Drawing.Size(28, 28)
        Me.Actualizar.Text = "Actualizar"
        '
        'Sep2
        '
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(6, 31)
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
        'Sep3
        '
        Me.Sep3.Name = "Sep3"
        Me.Sep3.Size = New System.Drawing.Size(6, 31)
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
        'Sep4
        '
        Me.Sep4.Name = "Sep4"
        Me.Sep4.Size = New System.Drawing.Size(6, 31)
        '
        'LimparFiltro
        '
        Me.LimparFiltro.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.LimparFiltro.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LimparFiltro.Name = "LimparFiltro"
        Me.LimparFiltro.Size = New System.Drawing.Size(78, 28)
        Me.LimparFiltro.Text = "Limpar Filtro"
        '
        'Sep5
        '
        Me.Sep5.Name = "Sep5"
        Me.Sep5.Size = New System.Drawing.Size(6, 31)
        '
        'Analise
        '
        Me.Analise.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Analise.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AnlAll, Me.AnlNone, Me.AnlCustos, Me.AnlHH, Me.AnlTempos, Me.AnlNumero, Me.AnlPersonalizado})
        Me.Analise.Image = CType(resources.GetObject("Analise.Image"), System.Drawing.Image)
        Me.Analise.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Analise.Name = "Analise"
        Me.Analise.Size = New System.Drawing.Size(66, 28)
        Me.Analise.Text = "Análises"
        '
        'AnlAll
        '
        Me.AnlAll.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.AnlAll.Name = "AnlAll"
        Me.AnlAll.Size = New System.Drawing.Size(208, 22)
        Me.AnlAll.Text = "Todos"
        '
        'AnlNone
        '
        Me.AnlNone.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.AnlNone.Name = "AnlNone"
        Me.AnlNone.Size = New System.Drawing.Size(208, 22)
        Me.AnlNone.Text = "Nenhum"
        '
        'AnlCustos
        '
        Me.AnlCustos.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.AnlCustos.Name = "AnlCustos"
        Me.AnlCustos.Size = New System.Drawing.Size(208, 22)
        Me.AnlCustos.Text = "Custos"
        '
        'AnlHH
        '
        Me.AnlHH.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.AnlHH.Name = "AnlHH"
        Me.AnlHH.Size = New System.Drawing.Size(208, 22)
        Me.AnlHH.Text = "Totais HH"
        '
        'AnlTempos
        '
        Me.AnlTempos.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.AnlTempos.Name = "AnlTempos"
        Me.AnlTempos.Size = New System.Drawing.Size(208, 22)
        Me.AnlTempos.Text = "Tempos"
        '
        'AnlNumero
        '
        Me.AnlNumero.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.AnlNumero.Name = "AnlNumero"
        Me.AnlNumero.Size = New System.Drawing.Size(208, 22)
        Me.AnlNumero.Text = "Número Acontecimentos"
        '
        'AnlPersonalizado
        '
        Me.AnlPersonalizado.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.AnlPersonalizado.Name = "AnlPersonalizado"
        Me.AnlPersonalizado.Size = New System.Drawing.Size(208, 22)
        Me.AnlPersonalizado.Text = "Personalizado"
        '
        'Sep6
        '
        Me.Sep6.Name = "Sep6"
        Me.Sep6.Size = New System.Drawing.Size(6, 31)
        '
        'CodEntidade
        '
        Me.CodEntidade.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CodEntidade.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEntidade.Location = New System.Drawing.Point(98, 50)
        Me.CodEntidade.MaxLength = 30
        Me.CodEntidade.Name = "CodEntidade"
        Me.CodEntidade.Size = New System.Drawing.Size(800, 20)
        Me.CodEntidade.TabIndex = 2
        '
        'Entidade
        '
        Me.Entidade.BackColor = System.Drawing.SystemColors.Control
        Me.Entidade.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Entidade.Location = New System.Drawing.Point(12, 48)
        Me.Entidade.Name = "Entidade"
        Me.Entidade.Size = New System.Drawing.Size(80, 23)
        Me.Entidade.TabIndex = 1
        Me.Entidade.Text = "Objecto"
        Me.Entidade.UseVisualStyleBackColor = False
        '
        'LVParametros
        '
        Me.LVParametros.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVParametros.CheckBoxes = True
        Me.LVParametros.ContextMenuStrip = Me.CMParametros
        Me.LVParametros.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LVParametros.FullRowSelect = True
        Me.LVParametros.HideSelection = False
        Me.LVParametros.Location = New System.Drawing.Point(12, 120)
        Me.LVParametros.MultiSelect = False
        Me.LVParametros.Name = "LVParametros"
        Me.LVParametros.ShowItemToolTips = True
        Me.LVParametros.Size = New System.Drawing.Size(968, 495)
        Me.LVParametros.TabIndex = 8
        Me.LVParametros.UseCompatibleStateImageBehavior = False
        Me.LVParametros.View = System.Windows.Forms.View.Details
        '
        'CMParametros
        '
        Me.CMParametros.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMenuItem, Me.AbrirMenuItem, Me.ExcluirMenuItem, Me.Sep1MenuItem, Me.ActualizarMenuItem, Me.Sep2MenuItem, Me.ImprimirMenuItem, Me.Sep3MenuItem, Me.LimparFiltroMenuItem, Me.Sep4MenuItem, Me.AnaliseMenuItem})
        Me.CMParametros.Name = "ContextMenuStrip1"
        Me.CMParametros.Size = New System.Drawing.Size(162, 182)
        '
        'IncluirMenuItem
        '
        Me.IncluirMenuItem.Image = CType(resources.GetObject("IncluirMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMenuItem.Name = "IncluirMenuItem"
        Me.IncluirMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.IncluirMenuItem.Text = "Novo"
        '
        'AbrirMenuItem
        '
        Me.AbrirMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.AbrirMenuItem.Image = CType(resources.GetObject("AbrirMenuItem.Image"), System.Drawing.Image)
        Me.AbrirMenuItem.Name = "AbrirMenuItem"
        Me.AbrirMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.AbrirMenuItem.Text = "Abrir"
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
        'ActualizarMenuItem
        '
        Me.ActualizarMenuItem.Image = CType(resources.GetObject("ActualizarMenuItem.Image"), System.Drawing.Image)
        Me.ActualizarMenuItem.Name = "ActualizarMenuItem"
        Me.ActualizarMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ActualizarMenuItem.Text = "Actualizar"
        '
        'Sep2MenuItem
        '
        Me.Sep2MenuItem.Name = "Sep2MenuItem"
        Me.Sep2MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'ImprimirMenuItem
        '
        Me.ImprimirMenuItem.Image = CType(resources.GetObject("ImprimirMenuItem.Image"), System.Drawing.Image)
        Me.ImprimirMenuItem.Name = "ImprimirMenuItem"
        Me.ImprimirMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ImprimirMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ImprimirMenuItem.Text = "Imprimir"
        '
        'Sep3MenuItem
        '
        Me.Sep3MenuItem.Name = "Sep3MenuItem"
        Me.Sep3MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'LimparFiltroMenuItem
        '
        Me.LimparFiltroMenuItem.Name = "LimparFiltroMenuItem"
        Me.LimparFiltroMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.LimparFiltroMenuItem.Text = "Limpar Filtro"
        '
        'Sep4MenuItem
        '
        Me.Sep4MenuItem.Name = "Sep4MenuItem"
        Me.Sep4MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'AnaliseMenuItem
        '
        Me.AnaliseMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AnlAllMenuItem, Me.AnlNoneMenuItem, Me.AnlCustosMenuItem, Me.AnlHHMenuItem, Me.AnlTemposMenuItem, Me.AnlNumeroMenuItem, Me.AnlPersonalizadoMenuItem})
        Me.AnaliseMenuItem.Name = "AnaliseMenuItem"
        Me.AnaliseMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.AnaliseMenuItem.Text = "Análises"
        '
        'AnlAllMenuItem
        '
        Me.AnlAllMenuItem.Name = "AnlAllMenuItem"
        Me.AnlAllMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.AnlAllMenuItem.Text = "Todos"
        '
        'AnlNoneMenuItem
        '
        Me.AnlNoneMenuItem.Name = "AnlNoneMenuItem"
        Me.AnlNoneMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.AnlNoneMenuItem.Text = "Nenhum"
        '
        'AnlCustosMenuItem
        '
        Me.AnlCustosMenuItem.Name = "AnlCustosMenuItem"
        Me.AnlCustosMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.AnlCustosMenuItem.Text = "Custos"
        '
        'AnlHHMenuItem
        '
        Me.AnlHHMenuItem.Name = "AnlHHMenuItem"
        Me.AnlHHMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.AnlHHMenuItem.Text = "Totais HH"
        '
        'AnlTemposMenuItem
        '
        Me.AnlTemposMenuItem.Name = "AnlTemposMenuItem"
        Me.AnlTemposMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.AnlTemposMenuItem.Text = "Tempos"
        '
        'AnlNumeroMenuItem
        '
        Me.AnlNumeroMenuItem.Name = "AnlNumeroMenuItem"
        Me.AnlNumeroMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.AnlNumeroMenuItem.Text = "Número Acontecimentos"
        '
        'AnlPersonalizadoMenuItem
        '
        Me.AnlPersonalizadoMenuItem.Name = "AnlPersonalizadoMenuItem"
        Me.AnlPersonalizadoMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.AnlPersonalizadoMenuItem.Text = "Personalizado"
        '
        'BarraEstado
        '
        Me.BarraEstado.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel})
        Me.BarraEstado.Location = New System.Drawing.Point(0, 639)
        Me.BarraEstado.Name = "BarraEstado"
        Me.BarraEstado.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.BarraEstado.Size = New System.Drawing.Size(992, 22)
        Me.BarraEstado.SizingGrip = False
        Me.BarraEstado.TabIndex = 9
        Me.BarraEstado.Text = "StatusStrip1"
        '
        'StatusLabel
        '
        Me.StatusLabel.AutoSize = False
        Me.StatusLabel.BackColor = System.Drawing.SystemColors.Control
        Me.StatusLabel.ForeColor = System.Drawing.Color.DimGray
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(450, 17)
        Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBAno
        '
        Me.CBAno.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CBAno.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBAno.FormattingEnabled = True
        Me.CBAno.Location = New System.Drawing.Point(920, 50)
        Me.CBAno.MaxLength = 4
        Me.CBAno.Name = "CBAno"
        Me.CBAno.Size = New System.Drawing.Size(60, 21)
        Me.CBAno.TabIndex = 4
        '
        'LBAno
        '
        Me.LBAno.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBAno.AutoSize = True
        Me.LBAno.Location = New System.Drawing.Point(917, 34)
        Me.LBAno.Name = "LBAno"
        Me.LBAno.Size = New System.Drawing.Size(29, 13)
        Me.LBAno.TabIndex = 3
        Me.LBAno.Text = "Ano:"
        '
        'Parametros
        '
        Me.Parametros.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Parametros.BackColor = System.Drawing.SystemColors.Control
        Me.Parametros.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Parametros.Location = New System.Drawing.Point(830, 90)
        Me.Parametros.Name = "Parametros"
        Me.Parametros.Size = New System.Drawing.Size(150, 23)
        Me.Parametros.TabIndex = 7
        Me.Parametros.Text = "Parâmetros Automáticos"
        Me.Parametros.UseVisualStyleBackColor = False
        '
        'LBParametros
        '
        Me.LBParametros.AutoSize = True
        Me.LBParametros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBParametros.Location = New System.Drawing.Point(12, 96)
        Me.LBParametros.Name = "LBParametros"
        Me.LBParametros.Size = New System.Drawing.Size(70, 13)
        Me.LBParametros.TabIndex = 5
        Me.LBParametros.Text = "Parâmetros"
        '
        'LBAviso
        '
        Me.LBAviso.AutoSize = True
        Me.LBAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBAviso.ForeColor = System.Drawing.Color.DarkBlue
        Me.LBAviso.Location = New System.Drawing.Point(432, 96)
        Me.LBAviso.Name = "LBAviso"
        Me.LBAviso.Size = New System.Drawing.Size(53, 13)
        Me.LBAviso.TabIndex = 6
        Me.LBAviso.Text = "LBAviso"
        '
        'RegParametros
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(992, 661)
        Me.Controls.Add(Me.LBAviso)
        Me.Controls.Add(Me.LBAno)
        Me.Controls.Add(Me.LBParametros)
        Me.Controls.Add(Me.BarraEstado)
        Me.Controls.Add(Me.Parametros)
        Me.Controls.Add(Me.LVParametros)
        Me.Controls.Add(Me.CBAno)
        Me.Controls.Add(Me.CodEntidade)
        Me.Controls.Add(Me.Entidade)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(800, 380)
        Me.Name = "RegParametros"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Parâmetros"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.CMParametros.ResumeLayout(False)
        Me.BarraEstado.ResumeLayout(False)
        Me.BarraEstado.PerformLayout()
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
    Friend WithEvents MoveFirst As System.Windows.Forms.ToolStripButton
    Friend WithEvents MovePrevious As System.Windows.Forms.ToolStripButton
    Friend WithEvents Registo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents MoveNext As System.Windows.Forms.ToolStripButton
End Class
