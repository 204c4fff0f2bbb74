<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModoFalha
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ModoFalha))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Incluir = New System.Windows.Forms.ToolStripButton()
        Me.Abrir = New System.Windows.Forms.ToolStripButton()
        Me.Excluir = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrepCima = New System.Windows.Forms.ToolStripButton()
        Me.PrepBaixo = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Imprimir = New System.Windows.Forms.ToolStripButton()
        Me.Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.Ver = New System.Windows.Forms.ToolStripSplitButton()
        Me.VerTarefas = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.VaiPara = New System.Windows.Forms.ToolStripButton()
        Me.Sep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.StatusBar = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SC1 = New System.Windows.Forms.SplitContainer()
        Me.TVFmea = New WindowsControl.TreeViewMS()
        Me.CMArvore = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirTVMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirTVMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1TVMenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ImprimirTVMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep2TVMenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ExpandirTVMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep3TVMenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.FecharTVMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.LBFmea = New System.Windows.Forms.Label()
        Me.SCTarefas = New System.Windows.Forms.SplitContainer()
        Me.LVAccoes = New WindowsControl.ListViewMWW()
        Me.CMListagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirLVMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirLVMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirLVMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1LVMenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.PrepCimaLVMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrepBaixoLVMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep2LVMenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ImprimirLVMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep3LVMenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.VerLVMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerTarefasLVMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep4LVMenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.VaiParaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LBAccoes = New System.Windows.Forms.Label()
        Me.Tarefa = New System.Windows.Forms.TextBox()
        Me.LBTarefa = New System.Windows.Forms.Label()
        Me.BarraFerramentas.SuspendLayout()
        Me.StatusBar.SuspendLayout()
        CType(Me.SC1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SC1.Panel1.SuspendLayout()
        Me.SC1.Panel2.SuspendLayout()
        Me.SC1.SuspendLayout()
        Me.CMArvore.SuspendLayout()
        CType(Me.SCTarefas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCTarefas.Panel1.SuspendLayout()
        Me.SCTarefas.Panel2.SuspendLayout()
        Me.SCTarefas.SuspendLayout()
        Me.CMListagem.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Incluir, Me.Abrir, Me.Excluir, Me.Sep1, Me.PrepCima, Me.PrepBaixo, Me.Sep2, Me.Imprimir, Me.Sep3, Me.Ver, Me.Sep4, Me.VaiPara, Me.Sep5})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(934, 31)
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
        Me.Excluir.Text = "ToolStripButton3"
        '
        'Sep1
        '
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(6, 31)
        '
        'PrepCima
        '
        Me.PrepCima.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrepCima.Image = CType(resources.GetObject("PrepCima.Image"), System.Drawing.Image)
        Me.PrepCima.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrepCima.Name = "PrepCima"
        Me.PrepCima.Size = New System.Drawing.Size(28, 28)
        Me.PrepCima.Text = "Para Cima"
        '
        'PrepBaixo
        '
        Me.PrepBaixo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrepBaixo.Image = CType(resources.GetObject("PrepBaixo.Image"), System.Drawing.Image)
        Me.PrepBaixo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrepBaixo.Name = "PrepBaixo"
        Me.PrepBaixo.Size = New System.Drawing.Size(28, 28)
        Me.PrepBaixo.Text = "Para Baixo"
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
        Me.VerTarefas.Size = New System.Drawing.Size(111, 22)
        Me.VerTarefas.Text = "Tarefas"
        '
        'Sep4
        '
        Me.Sep4.Name = "Sep4"
        Me.Sep4.Size = New System.Drawing.Size(6, 31)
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
        'Sep5
        '
        Me.Sep5.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Sep5.Name = "Sep5"
        Me.Sep5.Size = New System.Drawing.Size(6, 31)
        '
        'StatusBar
        '
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel})
        Me.StatusBar.Location = New System.Drawing.Point(0, 560)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.StatusBar.Size = New System.Drawing.Size(934, 22)
        Me.StatusBar.SizingGrip = False
        Me.StatusBar.TabIndex = 2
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
        'SC1
        '
        Me.SC1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SC1.Location = New System.Drawing.Point(0, 30)
        Me.SC1.Name = "SC1"
        '
        'SC1.Panel1
        '
        Me.SC1.Panel1.Controls.Add(Me.TVFmea)
        Me.SC1.Panel1.Controls.Add(Me.LBFmea)
        Me.SC1.Panel1.Padding = New System.Windows.Forms.Padding(5, 5, 0, 5)
        '
        'SC1.Panel2
        '
        Me.SC1.Panel2.Controls.Add(Me.SCTarefas)
        Me.SC1.Panel2.Padding = New System.Windows.Forms.Padding(0, 5, 5, 5)
        Me.SC1.Size = New System.Drawing.Size(934, 525)
        Me.SC1.SplitterDistance = 310
        Me.SC1.SplitterWidth = 6
        Me.SC1.TabIndex = 1
        Me.SC1.TabStop = False
        '
        'TVFmea
        '
        Me.TVFmea.ContextMenuStrip = Me.CMArvore
        Me.TVFmea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TVFmea.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TVFmea.HideSelection = False
        Me.TVFmea.ImageIndex = 0
        Me.TVFmea.ImageList = Me.ImageList
        Me.TVFmea.Location = New System.Drawing.Point(5, 30)
        Me.TVFmea.Name = "TVFmea"
        Me.TVFmea.SelectedImageIndex = 0
        Me.TVFmea.SelectedNodes = CType(resources.GetObject("TVFmea.SelectedNodes"), System.Collections.ArrayList)
        Me.TVFmea.ShowLines = False
        Me.TVFmea.Size = New System.Drawing.Size(305, 490)
        Me.TVFmea.TabIndex = 1
        '
        'CMArvore
        '
        Me.CMArvore.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirTVMenuItem, Me.ExcluirTVMenuItem, Me.Sep1TVMenuItem, Me.ImprimirTVMenuItem, Me.Sep2TVMenuItem, Me.ExpandirTVMenuItem, Me.Sep3TVMenuItem, Me.FecharTVMenuItem})
        Me.CMArvore.Name = "ContextMenuStrip1"
        Me.CMArvore.Size = New System.Drawing.Size(162, 132)
        '
        'IncluirTVMenuItem
        '
        Me.IncluirTVMenuItem.Image = CType(resources.GetObject("IncluirTVMenuItem.Image"), System.Drawing.Image)
        Me.IncluirTVMenuItem.Name = "IncluirTVMenuItem"
        Me.IncluirTVMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.IncluirTVMenuItem.Text = "Incluir"
        '
        'ExcluirTVMenuItem
        '
        Me.ExcluirTVMenuItem.Image = CType(resources.GetObject("ExcluirTVMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirTVMenuItem.Name = "ExcluirTVMenuItem"
        Me.ExcluirTVMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirTVMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ExcluirTVMenuItem.Text = "Excluir"
        '
        'Sep1TVMenuItem
        '
        Me.Sep1TVMenuItem.Name = "Sep1TVMenuItem"
        Me.Sep1TVMenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'ImprimirTVMenuItem
        '
        Me.ImprimirTVMenuItem.Image = CType(resources.GetObject("ImprimirTVMenuItem.Image"), System.Drawing.Image)
        Me.ImprimirTVMenuItem.Name = "ImprimirTVMenuItem"
        Me.ImprimirTVMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ImprimirTVMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ImprimirTVMenuItem.Text = "Imprimir"
        '
        'Sep2TVMenuItem
        '
        Me.Sep2TVMenuItem.Name = "Sep2TVMenuItem"
        Me.Sep2TVMenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'ExpandirTVMenuItem
        '
        Me.ExpandirTVMenuItem.Image = CType(resources.GetObject("ExpandirTVMenuItem.Image"), System.Drawing.Image)
        Me.ExpandirTVMenuItem.Name = "ExpandirTVMenuItem"
        Me.ExpandirTVMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ExpandirTVMenuItem.Text = "Expandir Tudo"
        '
        'Sep3TVMenuItem
        '
        Me.Sep3TVMenuItem.Name = "Sep3TVMenuItem"
        Me.Sep3TVMenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'FecharTVMenuItem
        '
        Me.FecharTVMenuItem.Image = CType(resources.GetObject("FecharTVMenuItem.Image"), System.Drawing.Image)
        Me.FecharTVMenuItem.Name = "FecharTVMenuItem"
        Me.FecharTVMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.FecharTVMenuItem.Text = "Fechar Tudo"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'LBFmea
        '
        Me.LBFmea.AutoEllipsis = True
        Me.LBFmea.BackColor = System.Drawing.SystemColors.Control
        Me.LBFmea.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBFmea.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBFmea.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBFmea.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBFmea.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBFmea.Location = New System.Drawing.Point(5, 5)
        Me.LBFmea.Name = "LBFmea"
        Me.LBFmea.Size = New System.Drawing.Size(305, 25)
        Me.LBFmea.TabIndex = 0
        Me.LBFmea.Text = "Árvore FMEA"
        Me.LBFmea.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SCTarefas
        '
        Me.SCTarefas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SCTarefas.Location = New System.Drawing.Point(0, 5)
        Me.SCTarefas.Name = "SCTarefas"
        Me.SCTarefas.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SCTarefas.Panel1
        '
        Me.SCTarefas.Panel1.Controls.Add(Me.LVAccoes)
        Me.SCTarefas.Panel1.Controls.Add(Me.LBAccoes)
        Me.SCTarefas.Panel1MinSize = 125
        '
        'SCTarefas.Panel2
        '
        Me.SCTarefas.Panel2.Controls.Add(Me.Tarefa)
        Me.SCTarefas.Panel2.Controls.Add(Me.LBTarefa)
        Me.SCTarefas.Panel2MinSize = 125
        Me.SCTarefas.Size = New System.Drawing.Size(609, 515)
        Me.SCTarefas.SplitterDistance = 300
        Me.SCTarefas.SplitterWidth = 6
        Me.SCTarefas.TabIndex = 2
        Me.SCTarefas.TabStop = False
        '
        'LVAccoes
        '
        Me.LVAccoes.ContextMenuStrip = Me.CMListagem
        Me.LVAccoes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVAccoes.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVAccoes.FullRowSelect = True
        Me.LVAccoes.HideSelection = False
        Me.LVAccoes.Location = New System.Drawing.Point(0, 25)
        Me.LVAccoes.MultiSelect = False
        Me.LVAccoes.Name = "LVAccoes"
        Me.LVAccoes.ShowItemToolTips = True
        Me.LVAccoes.Size = New System.Drawing.Size(609, 275)
        Me.LVAccoes.TabIndex = 1
        Me.LVAccoes.UseCompatibleStateImageBehavior = False
        Me.LVAccoes.View = System.Windows.Forms.View.Details
        '
        'CMListagem
        '
        Me.CMListagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirLVMenuItem, Me.AbrirLVMenuItem, Me.ExcluirLVMenuItem, Me.Sep1LVMenuItem, Me.PrepCimaLVMenuItem, Me.PrepBaixoLVMenuItem, Me.Sep2LVMenuItem, Me.ImprimirLVMenuItem, Me.Sep3LVMenuItem, Me.VerLVMenuItem, Me.Sep4LVMenuItem, Me.VaiParaMenuItem})
        Me.CMListagem.Name = "ContextMenuStrip2"
        Me.CMListagem.Size = New System.Drawing.Size(162, 204)
        '
        'IncluirLVMenuItem
        '
        Me.IncluirLVMenuItem.Image = CType(resources.GetObject("IncluirLVMenuItem.Image"), System.Drawing.Image)
        Me.IncluirLVMenuItem.Name = "IncluirLVMenuItem"
        Me.IncluirLVMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.IncluirLVMenuItem.Text = "Incluir"
        '
        'AbrirLVMenuItem
        '
        Me.AbrirLVMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.AbrirLVMenuItem.Image = CType(resources.GetObject("AbrirLVMenuItem.Image"), System.Drawing.Image)
        Me.AbrirLVMenuItem.Name = "AbrirLVMenuItem"
        Me.AbrirLVMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.AbrirLVMenuItem.Text = "Abrir"
        '
        'ExcluirLVMenuItem
        '
        Me.ExcluirLVMenuItem.Image = CType(resources.GetObject("ExcluirLVMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirLVMenuItem.Name = "ExcluirLVMenuItem"
        Me.ExcluirLVMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirLVMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ExcluirLVMenuItem.Text = "Excluir"
        '
        'Sep1LVMenuItem
        '
        Me.Sep1LVMenuItem.Name = "Sep1LVMenuItem"
        Me.Sep1LVMenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'PrepCimaLVMenuItem
        '
        Me.PrepCimaLVMenuItem.Image = CType(resources.GetObject("PrepCimaLVMenuItem.Image"), System.Drawing.Image)
        Me.PrepCimaLVMenuItem.Name = "PrepCimaLVMenuItem"
        Me.PrepCimaLVMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.PrepCimaLVMenuItem.Text = "Para Cima"
        '
        'PrepBaixoLVMenuItem
        '
        Me.PrepBaixoLVMenuItem.Image = CType(resources.GetObject("PrepBaixoLVMenuItem.Image"), System.Drawing.Image)
        Me.PrepBaixoLVMenuItem.Name = "PrepBaixoLVMenuItem"
        Me.PrepBaixoLVMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.PrepBaixoLVMenuItem.Text = "Para Baixo"
        '
        'Sep2LVMenuItem
        '
        Me.Sep2LVMenuItem.Name = "Sep2LVMenuItem"
        Me.Sep2LVMenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'ImprimirLVMenuItem
        '
        Me.ImprimirLVMenuItem.Image = CType(resources.GetObject("ImprimirLVMenuItem.Image"), System.Drawing.Image)
        Me.ImprimirLVMenuItem.Name = "ImprimirLVMenuItem"
        Me.ImprimirLVMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ImprimirLVMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ImprimirLVMenuItem.Text = "Imprimir"
        '
        'Sep3LVMenuItem
        '
        Me.Sep3LVMenuItem.Name = "Sep3LVMenuItem"
        Me.Sep3LVMenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'VerLVMenuItem
        '
        Me.VerLVMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VerTarefasLVMenuItem})
        Me.VerLVMenuItem.Name = "VerLVMenuItem"
        Me.VerLVMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.VerLVMenuItem.Text = "Ver"
        '
        'VerTarefasLVMenuItem
        '
        Me.VerTarefasLVMenuItem.Name = "VerTarefasLVMenuItem"
        Me.VerTarefasLVMenuItem.Size = New System.Drawing.Size(111, 22)
        Me.VerTarefasLVMenuItem.Text = "Tarefas"
        '
        'Sep4LVMenuItem
        '
        Me.Sep4LVMenuItem.Name = "Sep4LVMenuItem"
        Me.Sep4LVMenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'VaiParaMenuItem
        '
        Me.VaiParaMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.VaiParaMenuItem.Image = CType(resources.GetObject("VaiParaMenuItem.Image"), System.Drawing.Image)
        Me.VaiParaMenuItem.Name = "VaiParaMenuItem"
        Me.VaiParaMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.VaiParaMenuItem.Text = "Vai Para"
        '
        'LBAccoes
        '
        Me.LBAccoes.AutoEllipsis = True
        Me.LBAccoes.BackColor = System.Drawing.SystemColors.Control
        Me.LBAccoes.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBAccoes.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBAccoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBAccoes.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBAccoes.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBAccoes.Location = New System.Drawing.Point(0, 0)
        Me.LBAccoes.Name = "LBAccoes"
        Me.LBAccoes.Size = New System.Drawing.Size(609, 25)
        Me.LBAccoes.TabIndex = 0
        Me.LBAccoes.Text = "Acções Correctivas"
        Me.LBAccoes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tarefa
        '
        Me.Tarefa.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Tarefa.BackColor = System.Drawing.Color.White
        Me.Tarefa.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tarefa.Location = New System.Drawing.Point(0, 20)
        Me.Tarefa.Multiline = True
        Me.Tarefa.Name = "Tarefa"
        Me.Tarefa.ReadOnly = True
        Me.Tarefa.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.Tarefa.Size = New System.Drawing.Size(609, 186)
        Me.Tarefa.TabIndex = 1
        '
        'LBTarefa
        '
        Me.LBTarefa.AutoSize = True
        Me.LBTarefa.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTarefa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBTarefa.Location = New System.Drawing.Point(3, 4)
        Me.LBTarefa.Name = "LBTarefa"
        Me.LBTarefa.Size = New System.Drawing.Size(45, 13)
        Me.LBTarefa.TabIndex = 0
        Me.LBTarefa.Text = "Tarefas:"
        '
        'ModoFalha
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(934, 582)
        Me.ContextMenuStrip = Me.CMListagem
        Me.Controls.Add(Me.SC1)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(680, 400)
        Me.Name = "ModoFalha"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Modos Falha"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.SC1.Panel1.ResumeLayout(False)
        Me.SC1.Panel2.ResumeLayout(False)
        CType(Me.SC1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SC1.ResumeLayout(False)
        Me.CMArvore.ResumeLayout(False)
        Me.SCTarefas.Panel1.ResumeLayout(False)
        Me.SCTarefas.Panel2.ResumeLayout(False)
        Me.SCTarefas.Panel2.PerformLayout()
        CType(Me.SCTarefas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCTarefas.ResumeLayout(False)
        Me.CMListagem.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents StatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents SC1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TVFmea As WindowsControl.TreeViewMS
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents CMArvore As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMListagem As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents LVAccoes As WindowsControl.ListViewMWW
    Friend WithEvents Sep1LVMenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LBFmea As System.Windows.Forms.Label
    Friend WithEvents LBAccoes As System.Windows.Forms.Label
    Friend WithEvents Incluir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Abrir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Excluir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Imprimir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents IncluirTVMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirTVMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IncluirLVMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbrirLVMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirLVMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImprimirLVMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep2LVMenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Sep1TVMenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExpandirTVMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep2TVMenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FecharTVMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Ver As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents VerTarefas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VerLVMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerTarefasLVMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep3LVMenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SCTarefas As System.Windows.Forms.SplitContainer
    Friend WithEvents LBTarefa As System.Windows.Forms.Label
    Friend WithEvents Tarefa As System.Windows.Forms.TextBox
    Friend WithEvents PrepBaixo As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrepCima As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrepCimaLVMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrepBaixoLVMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep4LVMenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImprimirTVMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep3TVMenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VaiPara As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VaiParaMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
