<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TrfPendentes
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TrfPendentes))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip
        Me.Imprimir = New System.Windows.Forms.ToolStripButton
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator
        Me.Ver = New System.Windows.Forms.ToolStripSplitButton
        Me.VerTarefas = New System.Windows.Forms.ToolStripMenuItem
        Me.Sep3 = New System.Windows.Forms.ToolStripSeparator
        Me.MoveFirst = New System.Windows.Forms.ToolStripButton
        Me.MovePrevious = New System.Windows.Forms.ToolStripButton
        Me.Registo = New System.Windows.Forms.ToolStripLabel
        Me.MoveNext = New System.Windows.Forms.ToolStripButton
        Me.MoveLast = New System.Windows.Forms.ToolStripButton
        Me.Sep4 = New System.Windows.Forms.ToolStripSeparator
        Me.Conjunto = New System.Windows.Forms.ToolStripButton
        Me.Sep5 = New System.Windows.Forms.ToolStripSeparator
        Me.LimparFiltro = New System.Windows.Forms.ToolStripButton
        Me.Sep6 = New System.Windows.Forms.ToolStripSeparator
        Me.StatusBar = New System.Windows.Forms.StatusStrip
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.SCTrfPendentes = New System.Windows.Forms.SplitContainer
        Me.TVTipoTrabalho = New WindowsControl.TreeViewMS
        Me.CMTipoTrabalho = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CarregaDadosMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator
        Me.ExpandirMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.SCTarefas1 = New System.Windows.Forms.SplitContainer
        Me.LVTarefas = New WindowsControl.ListViewMWW
        Me.CMTarefas = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ImprimirMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Sep3MenuItem = New System.Windows.Forms.ToolStripSeparator
        Me.VerMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.VerTarefasMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Sep4MenuItem = New System.Windows.Forms.ToolStripSeparator
        Me.ConjuntoMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Sep5MenuItem = New System.Windows.Forms.ToolStripSeparator
        Me.LimparFiltroMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SCTarefas2 = New System.Windows.Forms.SplitContainer
        Me.Tarefa = New System.Windows.Forms.TextBox
        Me.LBTarefa = New System.Windows.Forms.Label
        Me.Observacoes = New System.Windows.Forms.TextBox
        Me.LBObservacoes = New System.Windows.Forms.Label
        Me.Objecto = New System.Windows.Forms.Button
        Me.CodObjecto = New System.Windows.Forms.TextBox
        Me.OTNova = New System.Windows.Forms.ToolStripButton
        Me.Excluir = New System.Windows.Forms.ToolStripButton
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator
        Me.OTNovaMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Sep2MenuItem = New System.Windows.Forms.ToolStripSeparator
        Me.BarraFerramentas.SuspendLayout()
        Me.StatusBar.SuspendLayout()
        CType(Me.SCTrfPendentes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCTrfPendentes.Panel1.SuspendLayout()
        Me.SCTrfPendentes.Panel2.SuspendLayout()
        Me.SCTrfPendentes.SuspendLayout()
        Me.CMTipoTrabalho.SuspendLayout()
        CType(Me.SCTarefas1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCTarefas1.Panel1.SuspendLayout()
        Me.SCTarefas1.Panel2.SuspendLayout()
        Me.SCTarefas1.SuspendLayout()
        Me.CMTarefas.SuspendLayout()
        CType(Me.SCTarefas2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCTarefas2.Panel1.SuspendLayout()
        Me.SCTarefas2.Panel2.SuspendLayout()
        Me.SCTarefas2.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OTNova, Me.Excluir, Me.Sep1, Me.Imprimir, Me.Sep2, Me.Ver, Me.Sep3, Me.MoveFirst, Me.MovePrevious, Me.Registo, Me.MoveNext, Me.MoveLast, Me.Sep4, Me.Conjunto, Me.Sep5, Me.LimparFiltro, Me.Sep6})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(924, 31)
        Me.BarraFerramentas.TabIndex = 0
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
        'Ver
        '
        Me.Ver.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Ver.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VerTarefas})
        Me.Ver.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Ver.Name = "Ver"
        Me.Ver.Size = New System.Drawing.Size(39, 28)
        Me.Ver.Text = "Ver"
        '
        'VerTarefas
        '
        Me.VerTarefas.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.VerTarefas.Name = "VerTarefas"
        Me.VerTarefas.Size = New System.Drawing.Size(110, 22)
        Me.VerTarefas.Text = "Tarefas"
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
        'Conjunto
        '
        Me.Conjunto.Image = CType(resources.GetObject("Conjunto.Image"), System.Drawing.Image)
        Me.Conjunto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Conjunto.Name = "Conjunto"
        Me.Conjunto.Size = New System.Drawing.Size(85, 28)
        Me.Conjunto.Text = "Conjunto"
        '
        'Sep5
        '
        Me.Sep5.Name = "Sep5"
        Me.Sep5.Size = New System.Drawing.Size(6, 31)
        '
        'LimparFiltro
        '
        Me.LimparFiltro.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.LimparFiltro.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LimparFiltro.Name = "LimparFiltro"
        Me.LimparFiltro.Size = New System.Drawing.Size(78, 28)
        Me.LimparFiltro.Text = "Limpar Filtro"
        '
        'Sep6
        '
        Me.Sep6.Name = "Sep6"
        Me.Sep6.Size = New System.Drawing.Size(6, 31)
        '
        'StatusBar
        '
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel})
        Me.StatusBar.Location = New System.Drawing.Point(0, 579)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.StatusBar.Size = New System.Drawing.Size(924, 22)
        Me.StatusBar.SizingGrip = False
        Me.StatusBar.TabIndex = 1
        Me.StatusBar.Text = "StatusStrip1"
        '
        'StatusLabel
        '
        Me.StatusLabel.BackColor = System.Drawing.SystemColors.Control
        Me.StatusLabel.ForeColor = System.Drawing.Color.DimGray
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(0, 17)
        Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SCTrfPendentes
        '
        Me.SCTrfPendentes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SCTrfPendentes.Location = New System.Drawing.Point(0, 57)
        Me.SCTrfPendentes.Name = "SCTrfPendentes"
        '
        'SCTrfPendentes.Panel1
        '
        Me.SCTrfPendentes.Panel1.Controls.Add(Me.TVTipoTrabalho)
        Me.SCTrfPendentes.Panel1.Padding = New System.Windows.Forms.Padding(5, 5, 0, 5)
        Me.SCTrfPendentes.Panel1MinSize = 125
        '
        'SCTrfPendentes.Panel2
        '
        Me.SCTrfPendentes.Panel2.Controls.Add(Me.SCTarefas1)
        Me.SCTrfPendentes.Panel2.Padding = New System.Windows.Forms.Padding(0, 5, 5, 5)
        Me.SCTrfPendentes.Panel2MinSize = 125
        Me.SCTrfPendentes.Size = New System.Drawing.Size(924, 522)
        Me.SCTrfPendentes.SplitterDistance = 283
        Me.SCTrfPendentes.TabIndex = 2
        Me.SCTrfPendentes.TabStop = False
        '
        'TVTipoTrabalho
        '
        Me.TVTipoTrabalho.ContextMenuStrip = Me.CMTipoTrabalho
        Me.TVTipoTrabalho.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TVTipoTrabalho.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TVTipoTrabalho.HideSelection = False
        Me.TVTipoTrabalho.ImageIndex = 0
        Me.TVTipoTrabalho.ImageList = Me.ImageList
        Me.TVTipoTrabalho.Location = New System.Drawing.Point(5, 5)
        Me.TVTipoTrabalho.Name = "TVTipoTrabalho"
        Me.TVTipoTrabalho.SelectedImageIndex = 0
        Me.TVTipoTrabalho.SelectedNodes = CType(resources.GetObject("TVTipoTrabalho.SelectedNodes"), System.Collections.ArrayList)
        Me.TVTipoTrabalho.ShowLines = False
        Me.TVTipoTrabalho.Size = New System.Drawing.Size(278, 512)
        Me.TVTipoTrabalho.TabIndex = 0
        '
        'CMTipoTrabalho
        '
        Me.CMTipoTrabalho.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CarregaDadosMenuItem, Me.Sep1MenuItem, Me.ExpandirMenuItem})
        Me.CMTipoTrabalho.Name = "ContextMenuStrip1"
        Me.CMTipoTrabalho.Size = New System.Drawing.Size(163, 54)
        '
        'CarregaDadosMenuItem
        '
        Me.CarregaDadosMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.CarregaDadosMenuItem.Name = "CarregaDadosMenuItem"
        Me.CarregaDadosMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.CarregaDadosMenuItem.Text = "Carregar Dados"
        '
        'Sep1MenuItem
        '
        Me.Sep1MenuItem.Name = "Sep1MenuItem"
        Me.Sep1MenuItem.Size = New System.Drawing.Size(159, 6)
        '
        'ExpandirMenuItem
        '
        Me.ExpandirMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ExpandirMenuItem.Image = CType(resources.GetObject("ExpandirMenuItem.Image"), System.Drawing.Image)
        Me.ExpandirMenuItem.Name = "ExpandirMenuItem"
        Me.ExpandirMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.ExpandirMenuItem.Text = "Expandir Tudo"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'SCTarefas1
        '
        Me.SCTarefas1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SCTarefas1.Location = New System.Drawing.Point(0, 5)
        Me.SCTarefas1.Name = "SCTarefas1"
        Me.SCTarefas1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SCTarefas1.Panel1
        '
        Me.SCTarefas1.Panel1.Controls.Add(Me.LVTarefas)
        Me.SCTarefas1.Panel1MinSize = 100
        '
        'SCTarefas1.Panel2
        '
        Me.SCTarefas1.Panel2.Controls.Add(Me.SCTarefas2)
        Me.SCTarefas1.Panel2MinSize = 100
        Me.SCTarefas1.Size = New System.Drawing.Size(632, 512)
        Me.SCTarefas1.SplitterDistance = 297
        Me.SCTarefas1.TabIndex = 0
        Me.SCTarefas1.TabStop = False
        '
        'LVTarefas
        '
        Me.LVTarefas.ContextMenuStrip = Me.CMTarefas
        Me.LVTarefas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVTarefas.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVTarefas.FullRowSelect = True
        Me.LVTarefas.HideSelection = False
        Me.LVTarefas.Location = New System.Drawing.Point(0, 0)
        Me.LVTarefas.Name = "LVTarefas"
        Me.LVTarefas.ShowItemToolTips = True
        Me.LVTarefas.Size = New System.Drawing.Size(632, 297)
        Me.LVTarefas.TabIndex = 0
        Me.LVTarefas.UseCompatibleStateImageBehavior = False
        Me.LVTarefas.View = System.Windows.Forms.View.Details
        '
        'CMTarefas
        '
        Me.CMTarefas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OTNovaMenuItem, Me.ExcluirMenuItem, Me.Sep2MenuItem, Me.ImprimirMenuItem, Me.Sep3MenuItem, Me.VerMenuItem, Me.Sep4MenuItem, Me.ConjuntoMenuItem, Me.Sep5MenuItem, Me.LimparFiltroMenuItem})
        Me.CMTarefas.Name = "ContextMenuStrip2"
        Me.CMTarefas.Size = New System.Drawing.Size(162, 160)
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
        'VerMenuItem
        '
        Me.VerMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VerTarefasMenuItem})
        Me.VerMenuItem.Name = "VerMenuItem"
        Me.VerMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.VerMenuItem.Text = "Ver"
        '
        'VerTarefasMenuItem
        '
        Me.VerTarefasMenuItem.Name = "VerTarefasMenuItem"
        Me.VerTarefasMenuItem.Size = New System.Drawing.Size(110, 22)
        Me.VerTarefasMenuItem.Text = "Tarefas"
        '
        'Sep4MenuItem
        '
        Me.Sep4MenuItem.Name = "Sep4MenuItem"
        Me.Sep4MenuItem.Size = New System.Drawing.Size(158, 6)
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
        'SCTarefas2
        '
        Me.SCTarefas2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SCTarefas2.Location = New System.Drawing.Point(0, 0)
        Me.SCTarefas2.Name = "SCTarefas2"
        '
        'SCTarefas2.Panel1
        '
        Me.SCTarefas2.Panel1.Controls.Add(Me.Tarefa)
        Me.SCTarefas2.Panel1.Controls.Add(Me.LBTarefa)
        Me.SCTarefas2.Panel1MinSize = 100
        '
        'SCTarefas2.Panel2
        '
        Me.SCTarefas2.Panel2.Controls.Add(Me.Observacoes)
        Me.SCTarefas2.Panel2.Controls.Add(Me.LBObservacoes)
        Me.SCTarefas2.Panel2MinSize = 100
        Me.SCTarefas2.Size = New System.Drawing.Size(632, 211)
        Me.SCTarefas2.SplitterDistance = 310
        Me.SCTarefas2.TabIndex = 0
        Me.SCTarefas2.TabStop = False
        '
        'Tarefa
        '
        Me.Tarefa.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Tarefa.BackColor = System.Drawing.Color.White
        Me.Tarefa.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tarefa.Location = New System.Drawing.Point(3, 20)
        Me.Tarefa.Multiline = True
        Me.Tarefa.Name = "Tarefa"
        Me.Tarefa.ReadOnly = True
        Me.Tarefa.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.Tarefa.Size = New System.Drawing.Size(304, 188)
        Me.Tarefa.TabIndex = 1
        '
        'LBTarefa
        '
        Me.LBTarefa.AutoSize = True
        Me.LBTarefa.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTarefa.Location = New System.Drawing.Point(3, 4)
        Me.LBTarefa.Name = "LBTarefa"
        Me.LBTarefa.Size = New System.Drawing.Size(46, 13)
        Me.LBTarefa.TabIndex = 0
        Me.LBTarefa.Text = "Tarefas:"
        '
        'Observacoes
        '
        Me.Observacoes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Observacoes.BackColor = System.Drawing.Color.White
        Me.Observacoes.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Observacoes.Location = New System.Drawing.Point(3, 20)
        Me.Observacoes.Multiline = True
        Me.Observacoes.Name = "Observacoes"
        Me.Observacoes.ReadOnly = True
        Me.Observacoes.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.Observacoes.Size = New System.Drawing.Size(312, 188)
        Me.Observacoes.TabIndex = 1
        '
        'LBObservacoes
        '
        Me.LBObservacoes.AutoSize = True
        Me.LBObservacoes.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBObservacoes.Location = New System.Drawing.Point(3, 4)
        Me.LBObservacoes.Name = "LBObservacoes"
        Me.LBObservacoes.Size = New System.Drawing.Size(75, 13)
        Me.LBObservacoes.TabIndex = 0
        Me.LBObservacoes.Text = "Observações:"
        '
        'Objecto
        '
        Me.Objecto.BackColor = System.Drawing.SystemColors.Control
        Me.Objecto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Objecto.Location = New System.Drawing.Point(5, 31)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(100, 23)
        Me.Objecto.TabIndex = 0
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = False
        '
        'CodObjecto
        '
        Me.CodObjecto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(111, 33)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(808, 20)
        Me.CodObjecto.TabIndex = 1
        '
        'OTNova
        '
        Me.OTNova.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OTNova.Image = CType(resources.GetObject("OTNova.Image"), System.Drawing.Image)
        Me.OTNova.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OTNova.Name = "OTNova"
        Me.OTNova.Size = New System.Drawing.Size(28, 28)
        Me.OTNova.Text = "Nova OT"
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
        'OTNovaMenuItem
        '
        Me.OTNovaMenuItem.Image = CType(resources.GetObject("OTNovaMenuItem.Image"), System.Drawing.Image)
        Me.OTNovaMenuItem.Name = "OTNovaMenuItem"
        Me.OTNovaMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.OTNovaMenuItem.Text = "Nova OT"
        '
        'ExcluirMenuItem
        '
        Me.ExcluirMenuItem.Image = CType(resources.GetObject("ExcluirMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMenuItem.Name = "ExcluirMenuItem"
        Me.ExcluirMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ExcluirMenuItem.Text = "Excluir"
        '
        'Sep2MenuItem
        '
        Me.Sep2MenuItem.Name = "Sep2MenuItem"
        Me.Sep2MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'TrfPendentes
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(924, 601)
        Me.ContextMenuStrip = Me.CMTarefas
        Me.Controls.Add(Me.CodObjecto)
        Me.Controls.Add(Me.Objecto)
        Me.Controls.Add(Me.SCTrfPendentes)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(720, 400)
        Me.Name = "TrfPendentes"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Tarefas Pendentes"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.SCTrfPendentes.Panel1.ResumeLayout(False)
        Me.SCTrfPendentes.Panel2.ResumeLayout(False)
        CType(Me.SCTrfPendentes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCTrfPendentes.ResumeLayout(False)
        Me.CMTipoTrabalho.ResumeLayout(False)
        Me.SCTarefas1.Panel1.ResumeLayout(False)
        Me.SCTarefas1.Panel2.ResumeLayout(False)
        CType(Me.SCTarefas1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCTarefas1.ResumeLayout(False)
        Me.CMTarefas.ResumeLayout(False)
        Me.SCTarefas2.Panel1.ResumeLayout(False)
        Me.SCTarefas2.Panel1.PerformLayout()
        Me.SCTarefas2.Panel2.ResumeLayout(False)
        Me.SCTarefas2.Panel2.PerformLayout()
        CType(Me.SCTarefas2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCTarefas2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents StatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents SCTrfPendentes As System.Windows.Forms.SplitContainer
    Friend WithEvents TVTipoTrabalho As WindowsControl.TreeViewMS
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Registo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents LimparFiltro As System.Windows.Forms.ToolStripButton
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents CMTipoTrabalho As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ExpandirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTarefas As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents LVTarefas As WindowsControl.ListViewMWW
    Friend WithEvents CarregaDadosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep1MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Sep3MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents Sep6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Ver As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents Sep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VerMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerTarefasMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Sep4MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Conjunto As System.Windows.Forms.ToolStripButton
    Friend WithEvents ConjuntoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep5MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SCTarefas1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SCTarefas2 As System.Windows.Forms.SplitContainer
    Friend WithEvents Tarefa As System.Windows.Forms.TextBox
    Friend WithEvents LBTarefa As System.Windows.Forms.Label
    Friend WithEvents Observacoes As System.Windows.Forms.TextBox
    Friend WithEvents LBObservacoes As System.Windows.Forms.Label
    Friend WithEvents Imprimir As System.Windows.Forms.ToolStripButton
    Friend WithEvents MoveFirst As System.Windows.Forms.ToolStripButton
    Friend WithEvents MovePrevious As System.Windows.Forms.ToolStripButton
    Friend WithEvents MoveNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents MoveLast As System.Windows.Forms.ToolStripButton
    Friend WithEvents VerTarefas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImprimirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LimparFiltroMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OTNova As System.Windows.Forms.ToolStripButton
    Friend WithEvents Excluir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OTNovaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep2MenuItem As System.Windows.Forms.ToolStripSeparator
End Class
