Partial Class RegFMP
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento seguinte é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegFMP))
        Me.TB1 = New System.Windows.Forms.TabControl
        Me.TabTarefas = New System.Windows.Forms.TabPage
        Me.GBTarefas = New System.Windows.Forms.GroupBox
        Me.Tarefas = New System.Windows.Forms.TextBox
        Me.TabPreparacoes = New System.Windows.Forms.TabPage
        Me.GBPreparacoes = New System.Windows.Forms.GroupBox
        Me.CBTarefas = New System.Windows.Forms.CheckBox
        Me.PrepVer = New System.Windows.Forms.Button
        Me.PrepBaixo = New System.Windows.Forms.Button
        Me.PrepCima = New System.Windows.Forms.Button
        Me.ExcluirPreparacao = New System.Windows.Forms.Button
        Me.AbrirPreparacao = New System.Windows.Forms.Button
        Me.IncluirPreparacao = New System.Windows.Forms.Button
        Me.SCPreparacoes = New System.Windows.Forms.SplitContainer
        Me.LVPreparacoes = New WindowsControl.ListViewMWW
        Me.CMPreparacoes = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirPrepMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.IncluirPrepBiblioMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.IncluirPrepTarefaMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AbrirPrepMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExcluirPrepMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CMPrepSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.PrepVerMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CMPrepSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.PrepCimaMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PrepBaixoMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TrfPreparacoes = New System.Windows.Forms.TextBox
        Me.TabMaoObra = New System.Windows.Forms.TabPage
        Me.GBMaoObra = New System.Windows.Forms.GroupBox
        Me.ExcluirMaoObra = New System.Windows.Forms.Button
        Me.CustoTotalMaoObra = New System.Windows.Forms.Label
        Me.AbrirMaoObra = New System.Windows.Forms.Button
        Me.LBCustoTotalMaoObra = New System.Windows.Forms.Label
        Me.IncluirMaoObra = New System.Windows.Forms.Button
        Me.LVMaoObra = New WindowsControl.ListViewMWW
        Me.CMListagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LBCustoMaoObra = New System.Windows.Forms.Label
        Me.CustoMaoObra = New System.Windows.Forms.Label
        Me.TabArtigos = New System.Windows.Forms.TabPage
        Me.GBMateriais = New System.Windows.Forms.GroupBox
        Me.ExcluirArtigo = New System.Windows.Forms.Button
        Me.CustoTotalArtigos = New System.Windows.Forms.Label
        Me.AbrirArtigo = New System.Windows.Forms.Button
        Me.LBCustoTotalArtigos = New System.Windows.Forms.Label
        Me.IncluirArtigo = New System.Windows.Forms.Button
        Me.LVArtigos = New WindowsControl.ListViewMWW
        Me.LBCustoArtigos = New System.Windows.Forms.Label
        Me.CustoArtigos = New System.Windows.Forms.Label
        Me.TabOutros = New System.Windows.Forms.TabPage
        Me.GBOutros = New System.Windows.Forms.GroupBox
        Me.ExcluirOutros = New System.Windows.Forms.Button
        Me.CustoTotalOutros = New System.Windows.Forms.Label
        Me.AbrirOutros = New System.Windows.Forms.Button
        Me.LBCustoTotalOutros = New System.Windows.Forms.Label
        Me.IncluirOutros = New System.Windows.Forms.Button
        Me.LVOutros = New WindowsControl.ListViewMWW
        Me.LBCustoOutros = New System.Windows.Forms.Label
        Me.CustoOutros = New System.Windows.Forms.Label
        Me.TabLeituras = New System.Windows.Forms.TabPage
        Me.GBLeituras = New System.Windows.Forms.GroupBox
        Me.DataAlarme2 = New System.Windows.Forms.Label
        Me.LBDataAlarme2 = New System.Windows.Forms.Label
        Me.VlrAlarme2 = New System.Windows.Forms.Label
        Me.LBVlrAlarme2 = New System.Windows.Forms.Label
        Me.DataAlarme1 = New System.Windows.Forms.Label
        Me.LBDataAlarme1 = New System.Windows.Forms.Label
        Me.VlrAlarme1 = New System.Windows.Forms.Label
        Me.LBVlrAlarme1 = New System.Windows.Forms.Label
        Me.ExcluirPontoLeitura = New System.Windows.Forms.Button
        Me.IncluirPontoLeitura = New System.Windows.Forms.Button
        Me.LVPontosLeitura = New WindowsControl.ListViewMWW
        Me.ImgPreparacoes = New System.Windows.Forms.ImageList(Me.components)
        Me.TabFerramentas = New System.Windows.Forms.TabPage
        Me.GBFerramentas = New System.Windows.Forms.GroupBox
        Me.ExcluirFerramenta = New System.Windows.Forms.Button
        Me.AbrirFerramenta = New System.Windows.Forms.Button
        Me.IncluirFerramenta = New System.Windows.Forms.Button
        Me.LVFerramentas = New WindowsControl.ListViewMWW
        Me.TabDocumentos = New System.Windows.Forms.TabPage
        Me.GBDocumentos = New System.Windows.Forms.GroupBox
        Me.ExcluirDocumento = New System.Windows.Forms.Button
        Me.AbrirDocumento = New System.Windows.Forms.Button
        Me.IncluirDocumento = New System.Windows.Forms.Button
        Me.LVDocumentos = New WindowsControl.ListViewMWW
        Me.GBPeriodicidade = New System.Windows.Forms.GroupBox
        Me.SelFMP = New System.Windows.Forms.Button
        Me.ProximaFMP = New System.Windows.Forms.TextBox
        Me.LBPróximaFMP = New System.Windows.Forms.Label
        Me.Registos = New System.Windows.Forms.TextBox
        Me.LBRegistos = New System.Windows.Forms.Label
        Me.UndCalendario = New System.Windows.Forms.ComboBox
        Me.Calendário = New System.Windows.Forms.TextBox
        Me.LBCalendário = New System.Windows.Forms.Label
        Me.TDM = New System.Windows.Forms.TextBox
        Me.LBTDM = New System.Windows.Forms.Label
        Me.DscFMP = New System.Windows.Forms.TextBox
        Me.LBDescriçãoFMP = New System.Windows.Forms.Label
        Me.CodFMP = New System.Windows.Forms.TextBox
        Me.LBCodFMP = New System.Windows.Forms.Label
        Me.TipoTrabalho = New System.Windows.Forms.Button
        Me.CodTipoTrabalho = New System.Windows.Forms.TextBox
        Me.Objecto = New System.Windows.Forms.Button
        Me.CodObjecto = New System.Windows.Forms.TextBox
        Me.Registo = New System.Windows.Forms.Label
        Me.Cancelar = New System.Windows.Forms.Button
        Me.OK = New System.Windows.Forms.Button
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Aplicar = New System.Windows.Forms.Button
        Me.CMIncluirPrep = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirPrepBiblio = New System.Windows.Forms.ToolStripMenuItem
        Me.IncluirPrepTarefa = New System.Windows.Forms.ToolStripMenuItem
        Me.MoveFirst = New System.Windows.Forms.Button
        Me.MoveLast = New System.Windows.Forms.Button
        Me.MovePrevious = New System.Windows.Forms.Button
        Me.MoveNext = New System.Windows.Forms.Button
        Me.CBInactivo = New System.Windows.Forms.CheckBox
        Me.CMListagemSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.VerMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.VerDocumento = New System.Windows.Forms.Button
        Me.TB1.SuspendLayout()
        Me.TabTarefas.SuspendLayout()
        Me.GBTarefas.SuspendLayout()
        Me.TabPreparacoes.SuspendLayout()
        Me.GBPreparacoes.SuspendLayout()
        CType(Me.SCPreparacoes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCPreparacoes.Panel1.SuspendLayout()
        Me.SCPreparacoes.Panel2.SuspendLayout()
        Me.SCPreparacoes.SuspendLayout()
        Me.CMPreparacoes.SuspendLayout()
        Me.TabMaoObra.SuspendLayout()
        Me.GBMaoObra.SuspendLayout()
        Me.CMListagem.SuspendLayout()
        Me.TabArtigos.SuspendLayout()
        Me.GBMateriais.SuspendLayout()
        Me.TabOutros.SuspendLayout()
        Me.GBOutros.SuspendLayout()
        Me.TabLeituras.SuspendLayout()
        Me.GBLeituras.SuspendLayout()
        Me.TabFerramentas.SuspendLayout()
        Me.GBFerramentas.SuspendLayout()
        Me.TabDocumentos.SuspendLayout()
        Me.GBDocumentos.SuspendLayout()
        Me.GBPeriodicidade.SuspendLayout()
        Me.CMIncluirPrep.SuspendLayout()
        Me.SuspendLayout()
        '
        'TB1
        '
        Me.TB1.Controls.Add(Me.TabTarefas)
        Me.TB1.Controls.Add(Me.TabPreparacoes)
        Me.TB1.Controls.Add(Me.TabMaoObra)
        Me.TB1.Controls.Add(Me.TabArtigos)
        Me.TB1.Controls.Add(Me.TabOutros)
        Me.TB1.Controls.Add(Me.TabLeituras)
        Me.TB1.Controls.Add(Me.TabFerramentas)
        Me.TB1.Controls.Add(Me.TabDocumentos)
        Me.TB1.Location = New System.Drawing.Point(12, 146)
        Me.TB1.Name = "TB1"
        Me.TB1.SelectedIndex = 0
        Me.TB1.Size = New System.Drawing.Size(768, 376)
        Me.TB1.TabIndex = 12
        '
        'TabTarefas
        '
        Me.TabTarefas.Controls.Add(Me.GBTarefas)
        Me.TabTarefas.Location = New System.Drawing.Point(4, 22)
        Me.TabTarefas.Name = "TabTarefas"
        Me.TabTarefas.Padding = New System.Windows.Forms.Padding(3)
        Me.TabTarefas.Size = New System.Drawing.Size(760, 350)
        Me.TabTarefas.TabIndex = 0
        Me.TabTarefas.Text = "Tarefas"
        Me.TabTarefas.UseVisualStyleBackColor = True
        '
        'GBTarefas
        '
        Me.GBTarefas.Controls.Add(Me.Tarefas)
        Me.GBTarefas.Location = New System.Drawing.Point(10, 10)
        Me.GBTarefas.Name = "GBTarefas"
        Me.GBTarefas.Size = New System.Drawing.Size(736, 328)
        Me.GBTarefas.TabIndex = 0
        Me.GBTarefas.TabStop = False
        '
        'Tarefas
        '
        Me.Tarefas.AcceptsReturn = True
        Me.Tarefas.AcceptsTab = True
        Me.Tarefas.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tarefas.Location = New System.Drawing.Point(12, 32)
        Me.Tarefas.Multiline = True
        Me.Tarefas.Name = "Tarefas"
        Me.Tarefas.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Tarefas.Size = New System.Drawing.Size(710, 280)
        Me.Tarefas.TabIndex = 1
        '
        'TabPreparacoes
        '
        Me.TabPreparacoes.Controls.Add(Me.GBPreparacoes)
        Me.TabPreparacoes.Location = New System.Drawing.Point(4, 22)
        Me.TabPreparacoes.Name = "TabPreparacoes"
        Me.TabPreparacoes.Size = New System.Drawing.Size(760, 350)
        Me.TabPreparacoes.TabIndex = 5
        Me.TabPreparacoes.Text = "Preparações"
        Me.TabPreparacoes.UseVisualStyleBackColor = True
        '
        'GBPreparacoes
        '
        Me.GBPreparacoes.Controls.Add(Me.CBTarefas)
        Me.GBPreparacoes.Controls.Add(Me.PrepVer)
        Me.GBPreparacoes.Controls.Add(Me.PrepBaixo)
        Me.GBPreparacoes.Controls.Add(Me.PrepCima)
        Me.GBPreparacoes.Controls.Add(Me.ExcluirPreparacao)
        Me.GBPreparacoes.Controls.Add(Me.AbrirPreparacao)
        Me.GBPreparacoes.Controls.Add(Me.IncluirPreparacao)
        Me.GBPreparacoes.Controls.Add(Me.SCPreparacoes)
        Me.GBPreparacoes.Location = New System.Drawing.Point(10, 10)
        Me.GBPreparacoes.Name = "GBPreparacoes"
        Me.GBPreparacoes.Size = New System.Drawing.Size(736, 328)
        Me.GBPreparacoes.TabIndex = 0
        Me.GBPreparacoes.TabStop = False
        '
        'CBTarefas
        '
        Me.CBTarefas.AutoSize = True
        Me.CBTarefas.Location = New System.Drawing.Point(18, 14)
        Me.CBTarefas.Name = "CBTarefas"
        Me.CBTarefas.Size = New System.Drawing.Size(110, 17)
        Me.CBTarefas.TabIndex = 0
        Me.CBTarefas.Text = "Seleccionar Tudo"
        Me.CBTarefas.UseVisualStyleBackColor = True
        '
        'PrepVer
        '
        Me.PrepVer.ImageIndex = 0
        Me.PrepVer.Location = New System.Drawing.Point(695, 290)
        Me.PrepVer.Name = "PrepVer"
        Me.PrepVer.Size = New System.Drawing.Size(27, 23)
        Me.PrepVer.TabIndex = 6
        Me.PrepVer.UseVisualStyleBackColor = True
        '
        'PrepBaixo
        '
        Me.PrepBaixo.Image = CType(resources.GetObject("PrepBaixo.Image"), System.Drawing.Image)
        Me.PrepBaixo.Location = New System.Drawing.Point(662, 290)
        Me.PrepBaixo.Name = "PrepBaixo"
        Me.PrepBaixo.Size = New System.Drawing.Size(27, 23)
        Me.PrepBaixo.TabIndex = 5
        Me.PrepBaixo.UseVisualStyleBackColor = True
        '
        'PrepCima
        '
        Me.PrepCima.Image = CType(resources.GetObject("PrepCima.Image"), System.Drawing.Image)
        Me.PrepCima.Location = New System.Drawing.Point(629, 290)
        Me.PrepCima.Name = "PrepCima"
        Me.PrepCima.Size = New System.Drawing.Size(27, 23)
        Me.PrepCima.TabIndex = 4
        Me.PrepCima.UseVisualStyleBackColor = True
        '
        'ExcluirPreparacao
        '
        Me.ExcluirPreparacao.Image = CType(resources.GetObject("ExcluirPreparacao.Image"), System.Drawing.Image)
        Me.ExcluirPreparacao.Location = New System.Drawing.Point(78, 290)
        Me.ExcluirPreparacao.Name = "ExcluirPreparacao"
        Me.ExcluirPreparacao.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirPreparacao.TabIndex = 3
        Me.ExcluirPreparacao.UseVisualStyleBackColor = True
        '
        'AbrirPreparacao
        '
        Me.AbrirPreparacao.Image = CType(resources.GetObject("AbrirPreparacao.Image"), System.Drawing.Image)
        Me.AbrirPreparacao.Location = New System.Drawing.Point(45, 290)
        Me.AbrirPreparacao.Name = "AbrirPreparacao"
        Me.AbrirPreparacao.Size = New System.Drawing.Size(27, 23)
        Me.AbrirPreparacao.TabIndex = 2
        Me.AbrirPreparacao.UseVisualStyleBackColor = True
        '
        'IncluirPreparacao
        '
        Me.IncluirPreparacao.Image = CType(resources.GetObject("IncluirPreparacao.Image"), System.Drawing.Image)
        Me.IncluirPreparacao.Location = New System.Drawing.Point(12, 290)
        Me.IncluirPreparacao.Name = "IncluirPreparacao"
        Me.IncluirPreparacao.Size = New System.Drawing.Size(27, 23)
        Me.IncluirPreparacao.TabIndex = 1
        Me.IncluirPreparacao.UseVisualStyleBackColor = True
        '
        'SCPreparacoes
        '
        Me.SCPreparacoes.Location = New System.Drawing.Point(12, 32)
        Me.SCPreparacoes.Name = "SCPreparacoes"
        Me.SCPreparacoes.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SCPreparacoes.Panel1
        '
        Me.SCPreparacoes.Panel1.Controls.Add(Me.LVPreparacoes)
        '
        'SCPreparacoes.Panel2
        '
        Me.SCPreparacoes.Panel2.Controls.Add(Me.TrfPreparacoes)
        Me.SCPreparacoes.Size = New System.Drawing.Size(710, 240)
        Me.SCPreparacoes.SplitterDistance = 140
        Me.SCPreparacoes.TabIndex = 0
        Me.SCPreparacoes.TabStop = False
        '
        'LVPreparacoes
        '
        Me.LVPreparacoes.CheckBoxes = True
        Me.LVPreparacoes.ContextMenuStrip = Me.CMPreparacoes
        Me.LVPreparacoes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVPreparacoes.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVPreparacoes.FullRowSelect = True
        Me.LVPreparacoes.HideSelection = False
        Me.LVPreparacoes.Location = New System.Drawing.Point(0, 0)
        Me.LVPreparacoes.MultiSelect = False
        Me.LVPreparacoes.Name = "LVPreparacoes"
        Me.LVPreparacoes.ShowItemToolTips = True
        Me.LVPreparacoes.Size = New System.Drawing.Size(710, 140)
        Me.LVPreparacoes.TabIndex = 0
        Me.LVPreparacoes.UseCompatibleStateImageBehavior = False
        Me.LVPreparacoes.View = System.Windows.Forms.View.Details
        '
        'CMPreparacoes
        '
        Me.CMPreparacoes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirPrepMenuItem, Me.AbrirPrepMenuItem, Me.ExcluirPrepMenuItem, Me.CMPrepSep1, Me.PrepVerMenuItem, Me.CMPrepSep2, Me.PrepCimaMenuItem, Me.PrepBaixoMenuItem})
        Me.CMPreparacoes.Name = "ContextMenuStrip1"
        Me.CMPreparacoes.Size = New System.Drawing.Size(178, 148)
        '
        'IncluirPrepMenuItem
        '
        Me.IncluirPrepMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirPrepBiblioMenuItem, Me.IncluirPrepTarefaMenuItem})
        Me.IncluirPrepMenuItem.Image = CType(resources.GetObject("IncluirPrepMenuItem.Image"), System.Drawing.Image)
        Me.IncluirPrepMenuItem.Name = "IncluirPrepMenuItem"
        Me.IncluirPrepMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.IncluirPrepMenuItem.Text = "Novo"
        '
        'IncluirPrepBiblioMenuItem
        '
        Me.IncluirPrepBiblioMenuItem.Image = CType(resources.GetObject("IncluirPrepBiblioMenuItem.Image"), System.Drawing.Image)
        Me.IncluirPrepBiblioMenuItem.Name = "IncluirPrepBiblioMenuItem"
        Me.IncluirPrepBiblioMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.IncluirPrepBiblioMenuItem.Text = "Biblioteca Preparações"
        '
        'IncluirPrepTarefaMenuItem
        '
        Me.IncluirPrepTarefaMenuItem.Name = "IncluirPrepTarefaMenuItem"
        Me.IncluirPrepTarefaMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.IncluirPrepTarefaMenuItem.Text = "Nova Preparação"
        '
        'AbrirPrepMenuItem
        '
        Me.AbrirPrepMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.AbrirPrepMenuItem.Image = CType(resources.GetObject("AbrirPrepMenuItem.Image"), System.Drawing.Image)
        Me.AbrirPrepMenuItem.Name = "AbrirPrepMenuItem"
        Me.AbrirPrepMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.AbrirPrepMenuItem.Text = "Abrir"
        '
        'ExcluirPrepMenuItem
        '
        Me.ExcluirPrepMenuItem.Image = CType(resources.GetObject("ExcluirPrepMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirPrepMenuItem.Name = "ExcluirPrepMenuItem"
        Me.ExcluirPrepMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirPrepMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ExcluirPrepMenuItem.Text = "Excluir"
        '
        'CMPrepSep1
        '
        Me.CMPrepSep1.Name = "CMPrepSep1"
        Me.CMPrepSep1.Size = New System.Drawing.Size(174, 6)
        '
        'PrepVerMenuItem
        '
        Me.PrepVerMenuItem.Name = "PrepVerMenuItem"
        Me.PrepVerMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.PrepVerMenuItem.Text = "Mostrar Preparação"
        '
        'CMPrepSep2
        '
        Me.CMPrepSep2.Name = "CMPrepSep2"
        Me.CMPrepSep2.Size = New System.Drawing.Size(174, 6)
        '
        'PrepCimaMenuItem
        '
        Me.PrepCimaMenuItem.Image = CType(resources.GetObject("PrepCimaMenuItem.Image"), System.Drawing.Image)
        Me.PrepCimaMenuItem.Name = "PrepCimaMenuItem"
        Me.PrepCimaMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.PrepCimaMenuItem.Text = "Para Cima"
        '
        'PrepBaixoMenuItem
        '
        Me.PrepBaixoMenuItem.Image = CType(resources.GetObject("PrepBaixoMenuItem.Image"), System.Drawing.Image)
        Me.PrepBaixoMenuItem.Name = "PrepBaixoMenuItem"
        Me.PrepBaixoMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.PrepBaixoMenuItem.Text = "Para Baixo"
        '
        'TrfPreparacoes
        '
        Me.TrfPreparacoes.AcceptsReturn = True
        Me.TrfPreparacoes.AcceptsTab = True
        Me.TrfPreparacoes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TrfPreparacoes.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrfPreparacoes.Location = New System.Drawing.Point(0, 0)
        Me.TrfPreparacoes.Multiline = True
        Me.TrfPreparacoes.Name = "TrfPreparacoes"
        Me.TrfPreparacoes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TrfPreparacoes.Size = New System.Drawing.Size(710, 96)
        Me.TrfPreparacoes.TabIndex = 0
        '
        'TabMaoObra
        '
        Me.TabMaoObra.Controls.Add(Me.GBMaoObra)
        Me.TabMaoObra.Location = New System.Drawing.Point(4, 22)
        Me.TabMaoObra.Name = "TabMaoObra"
        Me.TabMaoObra.Padding = New System.Windows.Forms.Padding(3)
        Me.TabMaoObra.Size = New System.Drawing.Size(760, 350)
        Me.TabMaoObra.TabIndex = 1
        Me.TabMaoObra.Text = "Mão de Obra"
        Me.TabMaoObra.UseVisualStyleBackColor = True
        '
        'GBMaoObra
        '
        Me.GBMaoObra.Controls.Add(Me.ExcluirMaoObra)
        Me.GBMaoObra.Controls.Add(Me.CustoTotalMaoObra)
        Me.GBMaoObra.Controls.Add(Me.AbrirMaoObra)
        Me.GBMaoObra.Controls.Add(Me.LBCustoTotalMaoObra)
        Me.GBMaoObra.Controls.Add(Me.IncluirMaoObra)
        Me.GBMaoObra.Controls.Add(Me.LVMaoObra)
        Me.GBMaoObra.Controls.Add(Me.LBCustoMaoObra)
        Me.GBMaoObra.Controls.Add(Me.CustoMaoObra)
        Me.GBMaoObra.Location = New System.Drawing.Point(10, 10)
        Me.GBMaoObra.Name = "GBMaoObra"
        Me.GBMaoObra.Size = New System.Drawing.Size(736, 328)
        Me.GBMaoObra.TabIndex = 0
        Me.GBMaoObra.TabStop = False
        '
        'ExcluirMaoObra
        '
        Me.ExcluirMaoObra.Image = CType(resources.GetObject("ExcluirMaoObra.Image"), System.Drawing.Image)
        Me.ExcluirMaoObra.Location = New System.Drawing.Point(78, 290)
        Me.ExcluirMaoObra.Name = "ExcluirMaoObra"
        Me.ExcluirMaoObra.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirMaoObra.TabIndex = 3
        Me.ExcluirMaoObra.UseVisualStyleBackColor = True
        '
        'CustoTotalMaoObra
        '
        Me.CustoTotalMaoObra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoTotalMaoObra.Location = New System.Drawing.Point(622, 293)
        Me.CustoTotalMaoObra.Name = "CustoTotalMaoObra"
        Me.CustoTotalMaoObra.Size = New System.Drawing.Size(100, 20)
        Me.CustoTotalMaoObra.TabIndex = 7
        Me.CustoTotalMaoObra.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AbrirMaoObra
        '
        Me.AbrirMaoObra.Image = CType(resources.GetObject("AbrirMaoObra.Image"), System.Drawing.Image)
        Me.AbrirMaoObra.Location = New System.Drawing.Point(45, 290)
        Me.AbrirMaoObra.Name = "AbrirMaoObra"
        Me.AbrirMaoObra.Size = New System.Drawing.Size(27, 23)
        Me.AbrirMaoObra.TabIndex = 2
        Me.AbrirMaoObra.UseVisualStyleBackColor = True
        '
        'LBCustoTotalMaoObra
        '
        Me.LBCustoTotalMaoObra.AutoSize = True
        Me.LBCustoTotalMaoObra.Location = New System.Drawing.Point(619, 277)
        Me.LBCustoTotalMaoObra.Name = "LBCustoTotalMaoObra"
        Me.LBCustoTotalMaoObra.Size = New System.Drawing.Size(64, 13)
        Me.LBCustoTotalMaoObra.TabIndex = 6
        Me.LBCustoTotalMaoObra.Text = "Custo Total:"
        '
        'IncluirMaoObra
        '
        Me.IncluirMaoObra.Image = CType(resources.GetObject("IncluirMaoObra.Image"), System.Drawing.Image)
        Me.IncluirMaoObra.Location = New System.Drawing.Point(12, 290)
        Me.IncluirMaoObra.Name = "IncluirMaoObra"
        Me.IncluirMaoObra.Size = New System.Drawing.Size(27, 23)
        Me.IncluirMaoObra.TabIndex = 1
        Me.IncluirMaoObra.UseVisualStyleBackColor = True
        '
        'LVMaoObra
        '
        Me.LVMaoObra.ContextMenuStrip = Me.CMListagem
        Me.LVMaoObra.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVMaoObra.FullRowSelect = True
        Me.LVMaoObra.HideSelection = False
        Me.LVMaoObra.Location = New System.Drawing.Point(12, 32)
        Me.LVMaoObra.MultiSelect = False
        Me.LVMaoObra.Name = "LVMaoObra"
        Me.LVMaoObra.ShowItemToolTips = True
        Me.LVMaoObra.Size = New System.Drawing.Size(710, 240)
        Me.LVMaoObra.TabIndex = 0
        Me.LVMaoObra.UseCompatibleStateImageBehavior = False
        Me.LVMaoObra.View = System.Windows.Forms.View.Details
        '
        'CMListagem
        '
        Me.CMListagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMenuItem, Me.AbrirMenuItem, Me.ExcluirMenuItem, Me.CMListagemSep1, Me.VerMenuItem})
        Me.CMListagem.Name = "ContextMenuStrip1"
        Me.CMListagem.Size = New System.Drawing.Size(134, 98)
        '
        'IncluirMenuItem
        '
        Me.IncluirMenuItem.Image = CType(resources.GetObject("IncluirMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMenuItem.Name = "IncluirMenuItem"
        Me.IncluirMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.IncluirMenuItem.Text = "Novo"
        '
        'AbrirMenuItem
        '
        Me.AbrirMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.AbrirMenuItem.Image = CType(resources.GetObject("AbrirMenuItem.Image"), System.Drawing.Image)
        Me.AbrirMenuItem.Name = "AbrirMenuItem"
        Me.AbrirMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.AbrirMenuItem.Text = "Abrir"
        '
        'ExcluirMenuItem
        '
        Me.ExcluirMenuItem.Image = CType(resources.GetObject("ExcluirMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMenuItem.Name = "ExcluirMenuItem"
        Me.ExcluirMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.ExcluirMenuItem.Text = "Excluir"
        '
        'LBCustoMaoObra
        '
        Me.LBCustoMaoObra.AutoSize = True
        Me.LBCustoMaoObra.Location = New System.Drawing.Point(483, 277)
        Me.LBCustoMaoObra.Name = "LBCustoMaoObra"
        Me.LBCustoMaoObra.Size = New System.Drawing.Size(56, 13)
        Me.LBCustoMaoObra.TabIndex = 4
        Me.LBCustoMaoObra.Text = "Custo HH:"
        '
        'CustoMaoObra
        '
        Me.CustoMaoObra.Location = New System.Drawing.Point(486, 293)
        Me.CustoMaoObra.Name = "CustoMaoObra"
        Me.CustoMaoObra.Size = New System.Drawing.Size(100, 20)
        Me.CustoMaoObra.TabIndex = 5
        Me.CustoMaoObra.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabArtigos
        '
        Me.TabArtigos.Controls.Add(Me.GBMateriais)
        Me.TabArtigos.Location = New System.Drawing.Point(4, 22)
        Me.TabArtigos.Name = "TabArtigos"
        Me.TabArtigos.Size = New System.Drawing.Size(760, 350)
        Me.TabArtigos.TabIndex = 2
        Me.TabArtigos.Text = "Artigos"
        Me.TabArtigos.UseVisualStyleBackColor = True
        '
        'GBMateriais
        '
        Me.GBMateriais.Controls.Add(Me.ExcluirArtigo)
        Me.GBMateriais.Controls.Add(Me.CustoTotalArtigos)
        Me.GBMateriais.Controls.Add(Me.AbrirArtigo)
        Me.GBMateriais.Controls.Add(Me.LBCustoTotalArtigos)
        Me.GBMateriais.Controls.Add(Me.IncluirArtigo)
        Me.GBMateriais.Controls.Add(Me.LVArtigos)
        Me.GBMateriais.Controls.Add(Me.LBCustoArtigos)
        Me.GBMateriais.Controls.Add(Me.CustoArtigos)
        Me.GBMateriais.Location = New System.Drawing.Point(10, 10)
        Me.GBMateriais.Name = "GBMateriais"
        Me.GBMateriais.Size = New System.Drawing.Size(736, 328)
        Me.GBMateriais.TabIndex = 0
        Me.GBMateriais.TabStop = False
        '
        'ExcluirArtigo
        '
        Me.ExcluirArtigo.Image = CType(resources.GetObject("ExcluirArtigo.Image"), System.Drawing.Image)
        Me.ExcluirArtigo.Location = New System.Drawing.Point(78, 290)
        Me.ExcluirArtigo.Name = "ExcluirArtigo"
        Me.ExcluirArtigo.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirArtigo.TabIndex = 3
        Me.ExcluirArtigo.UseVisualStyleBackColor = True
        '
        'CustoTotalArtigos
        '
        Me.CustoTotalArtigos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoTotalArtigos.Location = New System.Drawing.Point(622, 293)
        Me.CustoTotalArtigos.Name = "CustoTotalArtigos"
        Me.CustoTotalArtigos.Size = New System.Drawing.Size(100, 20)
        Me.CustoTotalArtigos.TabIndex = 7
        Me.CustoTotalArtigos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AbrirArtigo
        '
        Me.AbrirArtigo.Image = CType(resources.GetObject("AbrirArtigo.Image"), System.Drawing.Image)
        Me.AbrirArtigo.Location = New System.Drawing.Point(45, 290)
        Me.AbrirArtigo.Name = "AbrirArtigo"
        Me.AbrirArtigo.Size = New System.Drawing.Size(27, 23)
        Me.AbrirArtigo.TabIndex = 2
        Me.AbrirArtigo.UseVisualStyleBackColor = True
        '
        'LBCustoTotalArtigos
        '
        Me.LBCustoTotalArtigos.AutoSize = True
        Me.LBCustoTotalArtigos.Location = New System.Drawing.Point(619, 277)
        Me.LBCustoTotalArtigos.Name = "LBCustoTotalArtigos"
        Me.LBCustoTotalArtigos.Size = New System.Drawing.Size(64, 13)
        Me.LBCustoTotalArtigos.TabIndex = 6
        Me.LBCustoTotalArtigos.Text = "Custo Total:"
        '
        'IncluirArtigo
        '
        Me.IncluirArtigo.Image = CType(resources.GetObject("IncluirArtigo.Image"), System.Drawing.Image)
        Me.IncluirArtigo.Location = New System.Drawing.Point(12, 290)
        Me.IncluirArtigo.Name = "IncluirArtigo"
        Me.IncluirArtigo.Size = New System.Drawing.Size(27, 23)
        Me.IncluirArtigo.TabIndex = 1
        Me.IncluirArtigo.UseVisualStyleBackColor = True
        '
        'LVArtigos
        '
        Me.LVArtigos.ContextMenuStrip = Me.CMListagem
        Me.LVArtigos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVArtigos.FullRowSelect = True
        Me.LVArtigos.HideSelection = False
        Me.LVArtigos.Location = New System.Drawing.Point(12, 32)
        Me.LVArtigos.MultiSelect = False
        Me.LVArtigos.Name = "LVArtigos"
        Me.LVArtigos.ShowItemToolTips = True
        Me.LVArtigos.Size = New System.Drawing.Size(710, 240)
        Me.LVArtigos.TabIndex = 0
        Me.LVArtigos.UseCompatibleStateImageBehavior = False
        Me.LVArtigos.View = System.Windows.Forms.View.Details
        '
        'LBCustoArtigos
        '
        Me.LBCustoArtigos.AutoSize = True
        Me.LBCustoArtigos.Location = New System.Drawing.Point(483, 277)
        Me.LBCustoArtigos.Name = "LBCustoArtigos"
        Me.LBCustoArtigos.Size = New System.Drawing.Size(72, 13)
        Me.LBCustoArtigos.TabIndex = 4
        Me.LBCustoArtigos.Text = "Custo Artigos:"
        '
        'CustoArtigos
        '
        Me.CustoArtigos.Location = New System.Drawing.Point(486, 293)
        Me.CustoArtigos.Name = "CustoArtigos"
        Me.CustoArtigos.Size = New System.Drawing.Size(100, 20)
        Me.CustoArtigos.TabIndex = 5
        Me.CustoArtigos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabOutros
        '
        Me.TabOutros.Controls.Add(Me.GBOutros)
        Me.TabOutros.Location = New System.Drawing.Point(4, 22)
        Me.TabOutros.Name = "TabOutros"
        Me.TabOutros.Size = New System.Drawing.Size(760, 350)
        Me.TabOutros.TabIndex = 3
        Me.TabOutros.Text = "Outros"
        Me.TabOutros.UseVisualStyleBackColor = True
        '
        'GBOutros
        '
        Me.GBOutros.Controls.Add(Me.ExcluirOutros)
        Me.GBOutros.Controls.Add(Me.CustoTotalOutros)
        Me.GBOutros.Controls.Add(Me.AbrirOutros)
        Me.GBOutros.Controls.Add(Me.LBCustoTotalOutros)
        Me.GBOutros.Controls.Add(Me.IncluirOutros)
        Me.GBOutros.Controls.Add(Me.LVOutros)
        Me.GBOutros.Controls.Add(Me.LBCustoOutros)
        Me.GBOutros.Controls.Add(Me.CustoOutros)
        Me.GBOutros.Location = New System.Drawing.Point(10, 10)
        Me.GBOutros.Name = "GBOutros"
        Me.GBOutros.Size = New System.Drawing.Size(736, 328)
        Me.GBOutros.TabIndex = 0
        Me.GBOutros.TabStop = False
        '
        'ExcluirOutros
        '
        Me.ExcluirOutros.Image = CType(resources.GetObject("ExcluirOutros.Image"), System.Drawing.Image)
        Me.ExcluirOutros.Location = New System.Drawing.Point(78, 290)
        Me.ExcluirOutros.Name = "ExcluirOutros"
        Me.ExcluirOutros.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirOutros.TabIndex = 3
        Me.ExcluirOutros.UseVisualStyleBackColor = True
        '
        'CustoTotalOutros
        '
        Me.CustoTotalOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoTotalOutros.Location = New System.Drawing.Point(622, 293)
        Me.CustoTotalOutros.Name = "CustoTotalOutros"
        Me.CustoTotalOutros.Size = New System.Drawing.Size(100, 20)
        Me.CustoTotalOutros.TabIndex = 7
        Me.CustoTotalOutros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AbrirOutros
        '
        Me.AbrirOutros.Image = CType(resources.GetObject("AbrirOutros.Image"), System.Drawing.Image)
        Me.AbrirOutros.Location = New System.Drawing.Point(45, 290)
        Me.AbrirOutros.Name = "AbrirOutros"
        Me.AbrirOutros.Size = New System.Drawing.Size(27, 23)
        Me.AbrirOutros.TabIndex = 2
        Me.AbrirOutros.UseVisualStyleBackColor = True
        '
        'LBCustoTotalOutros
        '
        Me.LBCustoTotalOutros.AutoSize = True
        Me.LBCustoTotalOutros.Location = New System.Drawing.Point(619, 277)
        Me.LBCustoTotalOutros.Name = "LBCustoTotalOutros"
        Me.LBCustoTotalOutros.Size = New System.Drawing.Size(64, 13)
        Me.LBCustoTotalOutros.TabIndex = 6
        Me.LBCustoTotalOutros.Text = "Custo Total:"
        '
        'IncluirOutros
        '
        Me.IncluirOutros.Image = CType(resources.GetObject("IncluirOutros.Image"), System.Drawing.Image)
        Me.IncluirOutros.Location = New System.Drawing.Point(12, 290)
        Me.IncluirOutros.Name = "IncluirOutros"
        Me.IncluirOutros.Size = New System.Drawing.Size(27, 23)
        Me.IncluirOutros.TabIndex = 1
        Me.IncluirOutros.UseVisualStyleBackColor = True
        '
        'LVOutros
        '
        Me.LVOutros.ContextMenuStrip = Me.CMListagem
        Me.LVOutros.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVOutros.FullRowSelect = True
        Me.LVOutros.HideSelection = False
        Me.LVOutros.Location = New System.Drawing.Point(12, 32)
        Me.LVOutros.MultiSelect = False
        Me.LVOutros.Name = "LVOutros"
        Me.LVOutros.ShowItemToolTips = True
        Me.LVOutros.Size = New System.Drawing.Size(710, 240)
        Me.LVOutros.TabIndex = 0
        Me.LVOutros.UseCompatibleStateImageBehavior = False
        Me.LVOutros.View = System.Windows.Forms.View.Details
        '
        'LBCustoOutros
        '
        Me.LBCustoOutros.AutoSize = True
        Me.LBCustoOutros.Location = New System.Drawing.Point(483, 277)
        Me.LBCustoOutros.Name = "LBCustoOutros"
        Me.LBCustoOutros.Size = New System.Drawing.Size(71, 13)
        Me.LBCustoOutros.TabIndex = 4
        Me.LBCustoOutros.Text = "Custo Outros:"
        '
        'CustoOutros
        '
        Me.CustoOutros.Location = New System.Drawing.Point(486, 293)
        Me.CustoOutros.Name = "CustoOutros"
        Me.CustoOutros.Size = New System.Drawing.Size(100, 20)
        Me.CustoOutros.TabIndex = 5
        Me.CustoOutros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabLeituras
        '
        Me.TabLeituras.Controls.Add(Me.GBLeituras)
        Me.TabLeituras.Location = New System.Drawing.Point(4, 22)
        Me.TabLeituras.Name = "TabLeituras"
        Me.TabLeituras.Size = New System.Drawing.Size(760, 350)
        Me.TabLeituras.TabIndex = 6
        Me.TabLeituras.Text = "Leituras"
        Me.TabLeituras.UseVisualStyleBackColor = True
        '
        'GBLeituras
        '
        Me.GBLeituras.Controls.Add(Me.DataAlarme2)
        Me.GBLeituras.Controls.Add(Me.LBDataAlarme2)
        Me.GBLeituras.Controls.Add(Me.VlrAlarme2)
        Me.GBLeituras.Controls.Add(Me.LBVlrAlarme2)
        Me.GBLeituras.Controls.Add(Me.DataAlarme1)
        Me.GBLeituras.Controls.Add(Me.LBDataAlarme1)
        Me.GBLeituras.Controls.Add(Me.VlrAlarme1)
        Me.GBLeituras.Controls.Add(Me.LBVlrAlarme1)
        Me.GBLeituras.Controls.Add(Me.ExcluirPontoLeitura)
        Me.GBLeituras.Controls.Add(Me.IncluirPontoLeitura)
        Me.GBLeituras.Controls.Add(Me.LVPontosLeitura)
        Me.GBLeituras.Location = New System.Drawing.Point(10, 10)
        Me.GBLeituras.Name = "GBLeituras"
        Me.GBLeituras.Size = New System.Drawing.Size(736, 328)
        Me.GBLeituras.TabIndex = 0
        Me.GBLeituras.TabStop = False
        '
        'DataAlarme2
        '
        Me.DataAlarme2.BackColor = System.Drawing.Color.White
        Me.DataAlarme2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataAlarme2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DataAlarme2.Location = New System.Drawing.Point(602, 293)
        Me.DataAlarme2.Name = "DataAlarme2"
        Me.DataAlarme2.Size = New System.Drawing.Size(120, 20)
        Me.DataAlarme2.TabIndex = 10
        Me.DataAlarme2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBDataAlarme2
        '
        Me.LBDataAlarme2.AutoSize = True
        Me.LBDataAlarme2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataAlarme2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBDataAlarme2.Location = New System.Drawing.Point(599, 277)
        Me.LBDataAlarme2.Name = "LBDataAlarme2"
        Me.LBDataAlarme2.Size = New System.Drawing.Size(74, 13)
        Me.LBDataAlarme2.TabIndex = 9
        Me.LBDataAlarme2.Text = "Data Prevista:"
        Me.LBDataAlarme2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'VlrAlarme2
        '
        Me.VlrAlarme2.BackColor = System.Drawing.Color.White
        Me.VlrAlarme2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VlrAlarme2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VlrAlarme2.Location = New System.Drawing.Point(462, 293)
        Me.VlrAlarme2.Name = "VlrAlarme2"
        Me.VlrAlarme2.Size = New System.Drawing.Size(120, 20)
        Me.VlrAlarme2.TabIndex = 8
        Me.VlrAlarme2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBVlrAlarme2
        '
        Me.LBVlrAlarme2.AutoSize = True
        Me.LBVlrAlarme2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBVlrAlarme2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBVlrAlarme2.Location = New System.Drawing.Point(457, 277)
        Me.LBVlrAlarme2.Name = "LBVlrAlarme2"
        Me.LBVlrAlarme2.Size = New System.Drawing.Size(104, 13)
        Me.LBVlrAlarme2.TabIndex = 7
        Me.LBVlrAlarme2.Text = "Nível Alarme N.º 02:"
        Me.LBVlrAlarme2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DataAlarme1
        '
        Me.DataAlarme1.BackColor = System.Drawing.Color.White
        Me.DataAlarme1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataAlarme1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DataAlarme1.Location = New System.Drawing.Point(302, 293)
        Me.DataAlarme1.Name = "DataAlarme1"
        Me.DataAlarme1.Size = New System.Drawing.Size(120, 20)
        Me.DataAlarme1.TabIndex = 6
        Me.DataAlarme1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBDataAlarme1
        '
        Me.LBDataAlarme1.AutoSize = True
        Me.LBDataAlarme1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataAlarme1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBDataAlarme1.Location = New System.Drawing.Point(299, 277)
        Me.LBDataAlarme1.Name = "LBDataAlarme1"
        Me.LBDataAlarme1.Size = New System.Drawing.Size(74, 13)
        Me.LBDataAlarme1.TabIndex = 5
        Me.LBDataAlarme1.Text = "Data Prevista:"
        Me.LBDataAlarme1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'VlrAlarme1
        '
        Me.VlrAlarme1.BackColor = System.Drawing.Color.White
        Me.VlrAlarme1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VlrAlarme1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VlrAlarme1.Location = New System.Drawing.Point(162, 293)
        Me.VlrAlarme1.Name = "VlrAlarme1"
        Me.VlrAlarme1.Size = New System.Drawing.Size(120, 20)
        Me.VlrAlarme1.TabIndex = 4
        Me.VlrAlarme1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBVlrAlarme1
        '
        Me.LBVlrAlarme1.AutoSize = True
        Me.LBVlrAlarme1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBVlrAlarme1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBVlrAlarme1.Location = New System.Drawing.Point(159, 277)
        Me.LBVlrAlarme1.Name = "LBVlrAlarme1"
        Me.LBVlrAlarme1.Size = New System.Drawing.Size(104, 13)
        Me.LBVlrAlarme1.TabIndex = 3
        Me.LBVlrAlarme1.Text = "Nível Alarme N.º 01:"
        Me.LBVlrAlarme1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ExcluirPontoLeitura
        '
        Me.ExcluirPontoLeitura.Image = CType(resources.GetObject("ExcluirPontoLeitura.Image"), System.Drawing.Image)
        Me.ExcluirPontoLeitura.Location = New System.Drawing.Point(45, 290)
        Me.ExcluirPontoLeitura.Name = "ExcluirPontoLeitura"
        Me.ExcluirPontoLeitura.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirPontoLeitura.TabIndex = 2
        Me.ExcluirPontoLeitura.UseVisualStyleBackColor = True
        '
        'IncluirPontoLeitura
        '
        Me.IncluirPontoLeitura.Image = CType(resources.GetObject("IncluirPontoLeitura.Image"), System.Drawing.Image)
        Me.IncluirPontoLeitura.Location = New System.Drawing.Point(12, 290)
        Me.IncluirPontoLeitura.Name = "IncluirPontoLeitura"
        Me.IncluirPontoLeitura.Size = New System.Drawing.Size(27, 23)
        Me.IncluirPontoLeitura.TabIndex = 1
        Me.IncluirPontoLeitura.UseVisualStyleBackColor = True
        '
        'LVPontosLeitura
        '
        Me.LVPontosLeitura.ContextMenuStrip = Me.CMListagem
        Me.LVPontosLeitura.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVPontosLeitura.FullRowSelect = True
        Me.LVPontosLeitura.HideSelection = False
        Me.LVPontosLeitura.Location = New System.Drawing.Point(12, 32)
        Me.LVPontosLeitura.MultiSelect = False
        Me.LVPontosLeitura.Name = "LVPontosLeitura"
        Me.LVPontosLeitura.ShowItemToolTips = True
        Me.LVPontosLeitura.Size = New System.Drawing.Size(710, 240)
        Me.LVPontosLeitura.SmallImageList = Me.ImgPreparacoes
        Me.LVPontosLeitura.TabIndex = 0
        Me.LVPontosLeitura.UseCompatibleStateImageBehavior = False
        Me.LVPontosLeitura.View = System.Windows.Forms.View.Details
        '
        'ImgPreparacoes
        '
        Me.ImgPreparacoes.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImgPreparacoes.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImgPreparacoes.TransparentColor = System.Drawing.Color.Transparent
        '
        'TabFerramentas
        '
        Me.TabFerramentas.Controls.Add(Me.GBFerramentas)
        Me.TabFerramentas.Location = New System.Drawing.Point(4, 22)
        Me.TabFerramentas.Name = "TabFerramentas"
        Me.TabFerramentas.Size = New System.Drawing.Size(760, 350)
        Me.TabFerramentas.TabIndex = 7
        Me.TabFerramentas.Text = "Ferramentas"
        Me.TabFerramentas.UseVisualStyleBackColor = True
        '
        'GBFerramentas
        '
        Me.GBFerramentas.Controls.Add(Me.ExcluirFerramenta)
        Me.GBFerramentas.Controls.Add(Me.AbrirFerramenta)
        Me.GBFerramentas.Controls.Add(Me.IncluirFerramenta)
        Me.GBFerramentas.Controls.Add(Me.LVFerramentas)
        Me.GBFerramentas.Location = New System.Drawing.Point(10, 10)
        Me.GBFerramentas.Name = "GBFerramentas"
        Me.GBFerramentas.Size = New System.Drawing.Size(736, 328)
        Me.GBFerramentas.TabIndex = 0
        Me.GBFerramentas.TabStop = False
        '
        'ExcluirFerramenta
        '
        Me.ExcluirFerramenta.Image = CType(resources.GetObject("ExcluirFerramenta.Image"), System.Drawing.Image)
        Me.ExcluirFerramenta.Location = New System.Drawing.Point(78, 290)
        Me.ExcluirFerramenta.Name = "ExcluirFerramenta"
        Me.ExcluirFerramenta.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirFerramenta.TabIndex = 3
        Me.ExcluirFerramenta.UseVisualStyleBackColor = True
        '
        'AbrirFerramenta
        '
        Me.AbrirFerramenta.Image = CType(resources.GetObject("AbrirFerramenta.Image"), System.Drawing.Image)
        Me.AbrirFerramenta.Location = New System.Drawing.Point(45, 290)
        Me.AbrirFerramenta.Name = "AbrirFerramenta"
        Me.AbrirFerramenta.Size = New System.Drawing.Size(27, 23)
        Me.AbrirFerramenta.TabIndex = 2
        Me.AbrirFerramenta.UseVisualStyleBackColor = True
        '
        'IncluirFerramenta
        '
        Me.IncluirFerramenta.Image = CType(resources.GetObject("IncluirFerramenta.Image"), System.Drawing.Image)
        Me.IncluirFerramenta.Location = New System.Drawing.Point(12, 290)
        Me.IncluirFerramenta.Name = "IncluirFerramenta"
        Me.IncluirFerramenta.Size = New System.Drawing.Size(27, 23)
        Me.IncluirFerramenta.TabIndex = 1
        Me.IncluirFerramenta.UseVisualStyleBackColor = True
        '
        'LVFerramentas
        '
        Me.LVFerramentas.ContextMenuStrip = Me.CMListagem
        Me.LVFerramentas.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVFerramentas.FullRowSelect = True
        Me.LVFerramentas.HideSelection = False
        Me.LVFerramentas.Location = New System.Drawing.Point(12, 32)
        Me.LVFerramentas.MultiSelect = False
        Me.LVFerramentas.Name = "LVFerramentas"
        Me.LVFerramentas.ShowItemToolTips = True
        Me.LVFerramentas.Size = New System.Drawing.Size(710, 240)
        Me.LVFerramentas.TabIndex = 0
        Me.LVFerramentas.UseCompatibleStateImageBehavior = False
        Me.LVFerramentas.View = System.Windows.Forms.View.Details
        '
        'TabDocumentos
        '
        Me.TabDocumentos.Controls.Add(Me.GBDocumentos)
        Me.TabDocumentos.Location = New System.Drawing.Point(4, 22)
        Me.TabDocumentos.Name = "TabDocumentos"
        Me.TabDocumentos.Size = New System.Drawing.Size(760, 350)
        Me.TabDocumentos.TabIndex = 4
        Me.TabDocumentos.Text = "Documentos"
        Me.TabDocumentos.UseVisualStyleBackColor = True
        '
        'GBDocumentos
        '
        Me.GBDocumentos.Controls.Add(Me.VerDocumento)
        Me.GBDocumentos.Controls.Add(Me.ExcluirDocumento)
        Me.GBDocumentos.Controls.Add(Me.AbrirDocumento)
        Me.GBDocumentos.Controls.Add(Me.IncluirDocumento)
        Me.GBDocumentos.Controls.Add(Me.LVDocumentos)
        Me.GBDocumentos.Location = New System.Drawing.Point(10, 10)
        Me.GBDocumentos.Name = "GBDocumentos"
        Me.GBDocumentos.Size = New System.Drawing.Size(736, 328)
        Me.GBDocumentos.TabIndex = 0
        Me.GBDocumentos.TabStop = False
        '
        'ExcluirDocumento
        '
        Me.ExcluirDocumento.Image = CType(resources.GetObject("ExcluirDocumento.Image"), System.Drawing.Image)
        Me.ExcluirDocumento.Location = New System.Drawing.Point(78, 290)
        Me.ExcluirDocumento.Name = "ExcluirDocumento"
        Me.ExcluirDocumento.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirDocumento.TabIndex = 4
        Me.ExcluirDocumento.UseVisualStyleBackColor = True
        '
        'AbrirDocumento
        '
        Me.AbrirDocumento.Image = CType(resources.GetObject("AbrirDocumento.Image"), System.Drawing.Image)
        Me.AbrirDocumento.Location = New System.Drawing.Point(45, 290)
        Me.AbrirDocumento.Name = "AbrirDocumento"
        Me.AbrirDocumento.Size = New System.Drawing.Size(27, 23)
        Me.AbrirDocumento.TabIndex = 3
        Me.AbrirDocumento.UseVisualStyleBackColor = True
        '
        'IncluirDocumento
        '
        Me.IncluirDocumento.Image = CType(resources.GetObject("IncluirDocumento.Image"), System.Drawing.Image)
        Me.IncluirDocumento.Location = New System.Drawing.Point(12, 290)
        Me.IncluirDocumento.Name = "IncluirDocumento"
        Me.IncluirDocumento.Size = New System.Drawing.Size(27, 23)
        Me.IncluirDocumento.TabIndex = 2
        Me.IncluirDocumento.UseVisualStyleBackColor = True
        '
        'LVDocumentos
        '
        Me.LVDocumentos.ContextMenuStrip = Me.CMListagem
        Me.LVDocumentos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVDocumentos.FullRowSelect = True
        Me.LVDocumentos.HideSelection = False
        Me.LVDocumentos.Location = New System.Drawing.Point(12, 32)
        Me.LVDocumentos.MultiSelect = False
        Me.LVDocumentos.Name = "LVDocumentos"
        Me.LVDocumentos.ShowItemToolTips = True
        Me.LVDocumentos.Size = New System.Drawing.Size(710, 240)
        Me.LVDocumentos.TabIndex = 1
        Me.LVDocumentos.UseCompatibleStateImageBehavior = False
        Me.LVDocumentos.View = System.Windows.Forms.View.Details
        '
        'GBPeriodicidade
        '
        Me.GBPeriodicidade.Controls.Add(Me.SelFMP)
        Me.GBPeriodicidade.Controls.Add(Me.ProximaFMP)
        Me.GBPeriodicidade.Controls.Add(Me.LBPróximaFMP)
        Me.GBPeriodicidade.Controls.Add(Me.Registos)
        Me.GBPeriodicidade.Controls.Add(Me.LBRegistos)
        Me.GBPeriodicidade.Controls.Add(Me.UndCalendario)
        Me.GBPeriodicidade.Controls.Add(Me.Calendário)
        Me.GBPeriodicidade.Controls.Add(Me.LBCalendário)
        Me.GBPeriodicidade.Location = New System.Drawing.Point(490, 14)
        Me.GBPeriodicidade.Name = "GBPeriodicidade"
        Me.GBPeriodicidade.Size = New System.Drawing.Size(290, 118)
        Me.GBPeriodicidade.TabIndex = 10
        Me.GBPeriodicidade.TabStop = False
        Me.GBPeriodicidade.Text = "Periodicidade"
        '
        'SelFMP
        '
        Me.SelFMP.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SelFMP.Location = New System.Drawing.Point(96, 79)
        Me.SelFMP.Name = "SelFMP"
        Me.SelFMP.Size = New System.Drawing.Size(100, 23)
        Me.SelFMP.TabIndex = 5
        Me.SelFMP.Text = "Próxima FMP"
        Me.SelFMP.UseVisualStyleBackColor = True
        '
        'ProximaFMP
        '
        Me.ProximaFMP.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.ProximaFMP.Location = New System.Drawing.Point(202, 80)
        Me.ProximaFMP.MaxLength = 10
        Me.ProximaFMP.Name = "ProximaFMP"
        Me.ProximaFMP.Size = New System.Drawing.Size(71, 20)
        Me.ProximaFMP.TabIndex = 7
        '
        'LBPróximaFMP
        '
        Me.LBPróximaFMP.AutoSize = True
        Me.LBPróximaFMP.Location = New System.Drawing.Point(199, 65)
        Me.LBPróximaFMP.Name = "LBPróximaFMP"
        Me.LBPróximaFMP.Size = New System.Drawing.Size(72, 13)
        Me.LBPróximaFMP.TabIndex = 6
        Me.LBPróximaFMP.Text = "Próxima FMP:"
        '
        'Registos
        '
        Me.Registos.Location = New System.Drawing.Point(202, 40)
        Me.Registos.MaxLength = 12
        Me.Registos.Name = "Registos"
        Me.Registos.Size = New System.Drawing.Size(71, 20)
        Me.Registos.TabIndex = 4
        Me.Registos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBRegistos
        '
        Me.LBRegistos.AutoSize = True
        Me.LBRegistos.Location = New System.Drawing.Point(199, 25)
        Me.LBRegistos.Name = "LBRegistos"
        Me.LBRegistos.Size = New System.Drawing.Size(51, 13)
        Me.LBRegistos.TabIndex = 3
        Me.LBRegistos.Text = "Registos:"
        '
        'UndCalendario
        '
        Me.UndCalendario.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.UndCalendario.FormattingEnabled = True
        Me.UndCalendario.Location = New System.Drawing.Point(96, 39)
        Me.UndCalendario.Name = "UndCalendario"
        Me.UndCalendario.Size = New System.Drawing.Size(100, 21)
        Me.UndCalendario.TabIndex = 2
        '
        'Calendário
        '
        Me.Calendário.Location = New System.Drawing.Point(19, 39)
        Me.Calendário.MaxLength = 5
        Me.Calendário.Name = "Calendário"
        Me.Calendário.Size = New System.Drawing.Size(71, 20)
        Me.Calendário.TabIndex = 1
        Me.Calendário.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBCalendário
        '
        Me.LBCalendário.AutoSize = True
        Me.LBCalendário.Location = New System.Drawing.Point(16, 24)
        Me.LBCalendário.Name = "LBCalendário"
        Me.LBCalendário.Size = New System.Drawing.Size(60, 13)
        Me.LBCalendário.TabIndex = 0
        Me.LBCalendário.Text = "Calendário:"
        '
        'TDM
        '
        Me.TDM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TDM.Location = New System.Drawing.Point(388, 105)
        Me.TDM.MaxLength = 5
        Me.TDM.Name = "TDM"
        Me.TDM.Size = New System.Drawing.Size(90, 20)
        Me.TDM.TabIndex = 9
        Me.TDM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBTDM
        '
        Me.LBTDM.AutoSize = True
        Me.LBTDM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTDM.ForeColor = System.Drawing.Color.Brown
        Me.LBTDM.Location = New System.Drawing.Point(385, 89)
        Me.LBTDM.Name = "LBTDM"
        Me.LBTDM.Size = New System.Drawing.Size(93, 13)
        Me.LBTDM.TabIndex = 8
        Me.LBTDM.Text = "Prev. TDM (H):"
        '
        'DscFMP
        '
        Me.DscFMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DscFMP.Location = New System.Drawing.Point(108, 105)
        Me.DscFMP.MaxLength = 255
        Me.DscFMP.Name = "DscFMP"
        Me.DscFMP.Size = New System.Drawing.Size(270, 20)
        Me.DscFMP.TabIndex = 7
        '
        'LBDescriçãoFMP
        '
        Me.LBDescriçãoFMP.AutoSize = True
        Me.LBDescriçãoFMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDescriçãoFMP.ForeColor = System.Drawing.Color.Brown
        Me.LBDescriçãoFMP.Location = New System.Drawing.Point(105, 89)
        Me.LBDescriçãoFMP.Name = "LBDescriçãoFMP"
        Me.LBDescriçãoFMP.Size = New System.Drawing.Size(68, 13)
        Me.LBDescriçãoFMP.TabIndex = 6
        Me.LBDescriçãoFMP.Text = "Descrição:"
        '
        'CodFMP
        '
        Me.CodFMP.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodFMP.Location = New System.Drawing.Point(12, 105)
        Me.CodFMP.MaxLength = 10
        Me.CodFMP.Name = "CodFMP"
        Me.CodFMP.Size = New System.Drawing.Size(90, 20)
        Me.CodFMP.TabIndex = 5
        '
        'LBCodFMP
        '
        Me.LBCodFMP.AutoSize = True
        Me.LBCodFMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodFMP.ForeColor = System.Drawing.Color.Brown
        Me.LBCodFMP.Location = New System.Drawing.Point(9, 89)
        Me.LBCodFMP.Name = "LBCodFMP"
        Me.LBCodFMP.Size = New System.Drawing.Size(50, 13)
        Me.LBCodFMP.TabIndex = 4
        Me.LBCodFMP.Text = "Código:"
        '
        'TipoTrabalho
        '
        Me.TipoTrabalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TipoTrabalho.ForeColor = System.Drawing.Color.Brown
        Me.TipoTrabalho.Location = New System.Drawing.Point(12, 63)
        Me.TipoTrabalho.Name = "TipoTrabalho"
        Me.TipoTrabalho.Size = New System.Drawing.Size(90, 23)
        Me.TipoTrabalho.TabIndex = 2
        Me.TipoTrabalho.Text = "Tipo Trab."
        Me.TipoTrabalho.UseVisualStyleBackColor = True
        '
        'CodTipoTrabalho
        '
        Me.CodTipoTrabalho.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoTrabalho.Location = New System.Drawing.Point(108, 65)
        Me.CodTipoTrabalho.MaxLength = 3
        Me.CodTipoTrabalho.Name = "CodTipoTrabalho"
        Me.CodTipoTrabalho.Size = New System.Drawing.Size(370, 20)
        Me.CodTipoTrabalho.TabIndex = 3
        '
        'Objecto
        '
        Me.Objecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Objecto.ForeColor = System.Drawing.Color.Brown
        Me.Objecto.Location = New System.Drawing.Point(12, 28)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(90, 23)
        Me.Objecto.TabIndex = 0
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(108, 30)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(370, 20)
        Me.CodObjecto.TabIndex = 1
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(74, 528)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 15
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(624, 528)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 19
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(543, 528)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 18
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(705, 528)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 20
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'CMIncluirPrep
        '
        Me.CMIncluirPrep.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirPrepBiblio, Me.IncluirPrepTarefa})
        Me.CMIncluirPrep.Name = "CMIncluirPrep"
        Me.CMIncluirPrep.Size = New System.Drawing.Size(194, 48)
        '
        'IncluirPrepBiblio
        '
        Me.IncluirPrepBiblio.Image = CType(resources.GetObject("IncluirPrepBiblio.Image"), System.Drawing.Image)
        Me.IncluirPrepBiblio.Name = "IncluirPrepBiblio"
        Me.IncluirPrepBiblio.Size = New System.Drawing.Size(193, 22)
        Me.IncluirPrepBiblio.Text = "Biblioteca Preparações"
        '
        'IncluirPrepTarefa
        '
        Me.IncluirPrepTarefa.Name = "IncluirPrepTarefa"
        Me.IncluirPrepTarefa.Size = New System.Drawing.Size(193, 22)
        Me.IncluirPrepTarefa.Text = "Nova Preparação"
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(12, 528)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 13
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(201, 528)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 17
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(43, 528)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 14
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(170, 528)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 16
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'CBInactivo
        '
        Me.CBInactivo.AutoSize = True
        Me.CBInactivo.Location = New System.Drawing.Point(705, 138)
        Me.CBInactivo.Name = "CBInactivo"
        Me.CBInactivo.Size = New System.Drawing.Size(64, 17)
        Me.CBInactivo.TabIndex = 11
        Me.CBInactivo.Text = "Inactivo"
        Me.CBInactivo.UseVisualStyleBackColor = True
        '
        'CMListagemSep1
        '
        Me.CMListagemSep1.Name = "CMListagemSep1"
        Me.CMListagemSep1.Size = New System.Drawing.Size(130, 6)
        '
        'VerMenuItem
        '
        Me.VerMenuItem.Image = CType(resources.GetObject("VerMenuItem.Image"), System.Drawing.Image)
        Me.VerMenuItem.Name = "VerMenuItem"
        Me.VerMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.VerMenuItem.Text = "Ver"
        '
        'VerDocumento
        '
        Me.VerDocumento.Image = CType(resources.GetObject("VerDocumento.Image"), System.Drawing.Image)
        Me.VerDocumento.Location = New System.Drawing.Point(111, 290)
        Me.VerDocumento.Name = "VerDocumento"
        Me.VerDocumento.Size = New System.Drawing.Size(27, 23)
        Me.VerDocumento.TabIndex = 5
        Me.VerDocumento.UseVisualStyleBackColor = True
        '
        'RegFMP
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(794, 561)
        Me.Controls.Add(Me.CBInactivo)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.TB1)
        Me.Controls.Add(Me.GBPeriodicidade)
        Me.Controls.Add(Me.TipoTrabalho)
        Me.Controls.Add(Me.Objecto)
        Me.Controls.Add(Me.DscFMP)
        Me.Controls.Add(Me.CodTipoTrabalho)
        Me.Controls.Add(Me.TDM)
        Me.Controls.Add(Me.CodObjecto)
        Me.Controls.Add(Me.LBDescriçãoFMP)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.LBTDM)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.CodFMP)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.LBCodFMP)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegFMP"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ficha Manutenção Planeada"
        Me.TB1.ResumeLayout(False)
        Me.TabTarefas.ResumeLayout(False)
        Me.GBTarefas.ResumeLayout(False)
        Me.GBTarefas.PerformLayout()
        Me.TabPreparacoes.ResumeLayout(False)
        Me.GBPreparacoes.ResumeLayout(False)
        Me.GBPreparacoes.PerformLayout()
        Me.SCPreparacoes.Panel1.ResumeLayout(False)
        Me.SCPreparacoes.Panel2.ResumeLayout(False)
        Me.SCPreparacoes.Panel2.PerformLayout()
        CType(Me.SCPreparacoes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCPreparacoes.ResumeLayout(False)
        Me.CMPreparacoes.ResumeLayout(False)
        Me.TabMaoObra.ResumeLayout(False)
        Me.GBMaoObra.ResumeLayout(False)
        Me.GBMaoObra.PerformLayout()
        Me.CMListagem.ResumeLayout(False)
        Me.TabArtigos.ResumeLayout(False)
        Me.GBMateriais.ResumeLayout(False)
        Me.GBMateriais.PerformLayout()
        Me.TabOutros.ResumeLayout(False)
        Me.GBOutros.ResumeLayout(False)
        Me.GBOutros.PerformLayout()
        Me.TabLeituras.ResumeLayout(False)
        Me.GBLeituras.ResumeLayout(False)
        Me.GBLeituras.PerformLayout()
        Me.TabFerramentas.ResumeLayout(False)
        Me.GBFerramentas.ResumeLayout(False)
        Me.TabDocumentos.ResumeLayout(False)
        Me.GBDocumentos.ResumeLayout(False)
        Me.GBPeriodicidade.ResumeLayout(False)
        Me.GBPeriodicidade.PerformLayout()
        Me.CMIncluirPrep.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
