Partial Class RegPrep
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegPrep))
        Me.TB1 = New System.Windows.Forms.TabControl()
        Me.TabTarefas = New System.Windows.Forms.TabPage()
        Me.GBTarefas = New System.Windows.Forms.GroupBox()
        Me.Tarefas = New System.Windows.Forms.TextBox()
        Me.TabMaoObra = New System.Windows.Forms.TabPage()
        Me.GBMaoObra = New System.Windows.Forms.GroupBox()
        Me.ExcluirMaoObra = New System.Windows.Forms.Button()
        Me.CustoTotalMaoObra = New System.Windows.Forms.Label()
        Me.AbrirMaoObra = New System.Windows.Forms.Button()
        Me.LBCustoTotalMaoObra = New System.Windows.Forms.Label()
        Me.IncluirMaoObra = New System.Windows.Forms.Button()
        Me.LVMaoObra = New WindowsControl.ListViewMWW()
        Me.CMListagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Incluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.Abrir = New System.Windows.Forms.ToolStripMenuItem()
        Me.Excluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.LBCustoMaoObra = New System.Windows.Forms.Label()
        Me.CustoMaoObra = New System.Windows.Forms.Label()
        Me.TabArtigos = New System.Windows.Forms.TabPage()
        Me.GBMateriais = New System.Windows.Forms.GroupBox()
        Me.ExcluirArtigo = New System.Windows.Forms.Button()
        Me.CustoTotalArtigos = New System.Windows.Forms.Label()
        Me.AbrirArtigo = New System.Windows.Forms.Button()
        Me.LBCustoTotalArtigos = New System.Windows.Forms.Label()
        Me.IncluirArtigo = New System.Windows.Forms.Button()
        Me.LVArtigos = New WindowsControl.ListViewMWW()
        Me.LBCustoArtigos = New System.Windows.Forms.Label()
        Me.CustoArtigos = New System.Windows.Forms.Label()
        Me.TabOutros = New System.Windows.Forms.TabPage()
        Me.GBOutros = New System.Windows.Forms.GroupBox()
        Me.ExcluirOutros = New System.Windows.Forms.Button()
        Me.CustoTotalOutros = New System.Windows.Forms.Label()
        Me.AbrirOutros = New System.Windows.Forms.Button()
        Me.LBCustoTotalOutros = New System.Windows.Forms.Label()
        Me.IncluirOutros = New System.Windows.Forms.Button()
        Me.LVOutros = New WindowsControl.ListViewMWW()
        Me.LBCustoOutros = New System.Windows.Forms.Label()
        Me.CustoOutros = New System.Windows.Forms.Label()
        Me.TabDocumentos = New System.Windows.Forms.TabPage()
        Me.GBDocumentos = New System.Windows.Forms.GroupBox()
        Me.ExcluirDocumento = New System.Windows.Forms.Button()
        Me.AbrirDocumento = New System.Windows.Forms.Button()
        Me.IncluirDocumento = New System.Windows.Forms.Button()
        Me.LVDocumentos = New WindowsControl.ListViewMWW()
        Me.DscPrep = New System.Windows.Forms.TextBox()
        Me.LBDscPrep = New System.Windows.Forms.Label()
        Me.CodPrep = New System.Windows.Forms.TextBox()
        Me.LBCodPrep = New System.Windows.Forms.Label()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.TDM = New System.Windows.Forms.TextBox()
        Me.LBTDM = New System.Windows.Forms.Label()
        Me.CBPrep = New System.Windows.Forms.CheckBox()
        Me.VerDocumento = New System.Windows.Forms.Button()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Ver = New System.Windows.Forms.ToolStripMenuItem()
        Me.TB1.SuspendLayout()
        Me.TabTarefas.SuspendLayout()
        Me.GBTarefas.SuspendLayout()
        Me.TabMaoObra.SuspendLayout()
        Me.GBMaoObra.SuspendLayout()
        Me.CMListagem.SuspendLayout()
        Me.TabArtigos.SuspendLayout()
        Me.GBMateriais.SuspendLayout()
        Me.TabOutros.SuspendLayout()
        Me.GBOutros.SuspendLayout()
        Me.TabDocumentos.SuspendLayout()
        Me.GBDocumentos.SuspendLayout()
        Me.SuspendLayout()
        '
        'TB1
        '
        Me.TB1.Controls.Add(Me.TabTarefas)
        Me.TB1.Controls.Add(Me.TabMaoObra)
        Me.TB1.Controls.Add(Me.TabArtigos)
        Me.TB1.Controls.Add(Me.TabOutros)
        Me.TB1.Controls.Add(Me.TabDocumentos)
        Me.TB1.Location = New System.Drawing.Point(12, 90)
        Me.TB1.Name = "TB1"
        Me.TB1.SelectedIndex = 0
        Me.TB1.Size = New System.Drawing.Size(588, 296)
        Me.TB1.TabIndex = 7
        '
        'TabTarefas
        '
        Me.TabTarefas.Controls.Add(Me.GBTarefas)
        Me.TabTarefas.Location = New System.Drawing.Point(4, 22)
        Me.TabTarefas.Name = "TabTarefas"
        Me.TabTarefas.Padding = New System.Windows.Forms.Padding(3)
        Me.TabTarefas.Size = New System.Drawing.Size(580, 270)
        Me.TabTarefas.TabIndex = 0
        Me.TabTarefas.Text = "Tarefas"
        Me.TabTarefas.UseVisualStyleBackColor = True
        '
        'GBTarefas
        '
        Me.GBTarefas.Controls.Add(Me.Tarefas)
        Me.GBTarefas.Location = New System.Drawing.Point(10, 10)
        Me.GBTarefas.Name = "GBTarefas"
        Me.GBTarefas.Size = New System.Drawing.Size(556, 248)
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
        Me.Tarefas.Size = New System.Drawing.Size(530, 201)
        Me.Tarefas.TabIndex = 1
        '
        'TabMaoObra
        '
        Me.TabMaoObra.Controls.Add(Me.GBMaoObra)
        Me.TabMaoObra.Location = New System.Drawing.Point(4, 22)
        Me.TabMaoObra.Name = "TabMaoObra"
        Me.TabMaoObra.Padding = New System.Windows.Forms.Padding(3)
        Me.TabMaoObra.Size = New System.Drawing.Size(580, 270)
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
        Me.GBMaoObra.Size = New System.Drawing.Size(556, 248)
        Me.GBMaoObra.TabIndex = 0
        Me.GBMaoObra.TabStop = False
        '
        'ExcluirMaoObra
        '
        Me.ExcluirMaoObra.Image = CType(resources.GetObject("ExcluirMaoObra.Image"), System.Drawing.Image)
        Me.ExcluirMaoObra.Location = New System.Drawing.Point(78, 210)
        Me.ExcluirMaoObra.Name = "ExcluirMaoObra"
        Me.ExcluirMaoObra.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirMaoObra.TabIndex = 3
        Me.ExcluirMaoObra.UseVisualStyleBackColor = True
        '
        'CustoTotalMaoObra
        '
        Me.CustoTotalMaoObra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoTotalMaoObra.Location = New System.Drawing.Point(442, 213)
        Me.CustoTotalMaoObra.Name = "CustoTotalMaoObra"
        Me.CustoTotalMaoObra.Size = New System.Drawing.Size(100, 20)
        Me.CustoTotalMaoObra.TabIndex = 7
        Me.CustoTotalMaoObra.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AbrirMaoObra
        '
        Me.AbrirMaoObra.Image = CType(resources.GetObject("AbrirMaoObra.Image"), System.Drawing.Image)
        Me.AbrirMaoObra.Location = New System.Drawing.Point(45, 210)
        Me.AbrirMaoObra.Name = "AbrirMaoObra"
        Me.AbrirMaoObra.Size = New System.Drawing.Size(27, 23)
        Me.AbrirMaoObra.TabIndex = 2
        Me.AbrirMaoObra.UseVisualStyleBackColor = True
        '
        'LBCustoTotalMaoObra
        '
        Me.LBCustoTotalMaoObra.AutoSize = True
        Me.LBCustoTotalMaoObra.Location = New System.Drawing.Point(439, 197)
        Me.LBCustoTotalMaoObra.Name = "LBCustoTotalMaoObra"
        Me.LBCustoTotalMaoObra.Size = New System.Drawing.Size(64, 13)
        Me.LBCustoTotalMaoObra.TabIndex = 6
        Me.LBCustoTotalMaoObra.Text = "Custo Total:"
        '
        'IncluirMaoObra
        '
        Me.IncluirMaoObra.Image = CType(resources.GetObject("IncluirMaoObra.Image"), System.Drawing.Image)
        Me.IncluirMaoObra.Location = New System.Drawing.Point(12, 210)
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
        Me.LVMaoObra.Size = New System.Drawing.Size(530, 160)
        Me.LVMaoObra.TabIndex = 0
        Me.LVMaoObra.UseCompatibleStateImageBehavior = False
        Me.LVMaoObra.View = System.Windows.Forms.View.Details
        '
        'CMListagem
        '
        Me.CMListagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Incluir, Me.Abrir, Me.Excluir, Me.Sep1, Me.Ver})
        Me.CMListagem.Name = "ContextMenuStrip1"
        Me.CMListagem.Size = New System.Drawing.Size(134, 98)
        '
        'Incluir
        '
        Me.Incluir.Image = CType(resources.GetObject("Incluir.Image"), System.Drawing.Image)
        Me.Incluir.Name = "Incluir"
        Me.Incluir.Size = New System.Drawing.Size(133, 22)
        Me.Incluir.Text = "Novo"
        '
        'Abrir
        '
        Me.Abrir.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Abrir.Image = CType(resources.GetObject("Abrir.Image"), System.Drawing.Image)
        Me.Abrir.Name = "Abrir"
        Me.Abrir.Size = New System.Drawing.Size(133, 22)
        Me.Abrir.Text = "Abrir"
        '
        'Excluir
        '
        Me.Excluir.Image = CType(resources.GetObject("Excluir.Image"), System.Drawing.Image)
        Me.Excluir.Name = "Excluir"
        Me.Excluir.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.Excluir.Size = New System.Drawing.Size(133, 22)
        Me.Excluir.Text = "Excluir"
        '
        'LBCustoMaoObra
        '
        Me.LBCustoMaoObra.AutoSize = True
        Me.LBCustoMaoObra.Location = New System.Drawing.Point(303, 197)
        Me.LBCustoMaoObra.Name = "LBCustoMaoObra"
        Me.LBCustoMaoObra.Size = New System.Drawing.Size(56, 13)
        Me.LBCustoMaoObra.TabIndex = 4
        Me.LBCustoMaoObra.Text = "Custo HH:"
        '
        'CustoMaoObra
        '
        Me.CustoMaoObra.Location = New System.Drawing.Point(306, 213)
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
        Me.TabArtigos.Size = New System.Drawing.Size(580, 270)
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
        Me.GBMateriais.Size = New System.Drawing.Size(556, 248)
        Me.GBMateriais.TabIndex = 0
        Me.GBMateriais.TabStop = False
        '
        'ExcluirArtigo
        '
        Me.ExcluirArtigo.Image = CType(resources.GetObject("ExcluirArtigo.Image"), System.Drawing.Image)
        Me.ExcluirArtigo.Location = New System.Drawing.Point(78, 210)
        Me.ExcluirArtigo.Name = "ExcluirArtigo"
        Me.ExcluirArtigo.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirArtigo.TabIndex = 3
        Me.ExcluirArtigo.UseVisualStyleBackColor = True
        '
        'CustoTotalArtigos
        '
        Me.CustoTotalArtigos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoTotalArtigos.Location = New System.Drawing.Point(442, 213)
        Me.CustoTotalArtigos.Name = "CustoTotalArtigos"
        Me.CustoTotalArtigos.Size = New System.Drawing.Size(100, 20)
        Me.CustoTotalArtigos.TabIndex = 7
        Me.CustoTotalArtigos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AbrirArtigo
        '
        Me.AbrirArtigo.Image = CType(resources.GetObject("AbrirArtigo.Image"), System.Drawing.Image)
        Me.AbrirArtigo.Location = New System.Drawing.Point(45, 210)
        Me.AbrirArtigo.Name = "AbrirArtigo"
        Me.AbrirArtigo.Size = New System.Drawing.Size(27, 23)
        Me.AbrirArtigo.TabIndex = 2
        Me.AbrirArtigo.UseVisualStyleBackColor = True
        '
        'LBCustoTotalArtigos
        '
        Me.LBCustoTotalArtigos.AutoSize = True
        Me.LBCustoTotalArtigos.Location = New System.Drawing.Point(439, 197)
        Me.LBCustoTotalArtigos.Name = "LBCustoTotalArtigos"
        Me.LBCustoTotalArtigos.Size = New System.Drawing.Size(64, 13)
        Me.LBCustoTotalArtigos.TabIndex = 6
        Me.LBCustoTotalArtigos.Text = "Custo Total:"
        '
        'IncluirArtigo
        '
        Me.IncluirArtigo.Image = CType(resources.GetObject("IncluirArtigo.Image"), System.Drawing.Image)
        Me.IncluirArtigo.Location = New System.Drawing.Point(12, 210)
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
        Me.LVArtigos.Size = New System.Drawing.Size(530, 160)
        Me.LVArtigos.TabIndex = 0
        Me.LVArtigos.UseCompatibleStateImageBehavior = False
        Me.LVArtigos.View = System.Windows.Forms.View.Details
        '
        'LBCustoArtigos
        '
        Me.LBCustoArtigos.AutoSize = True
        Me.LBCustoArtigos.Location = New System.Drawing.Point(303, 197)
        Me.LBCustoArtigos.Name = "LBCustoArtigos"
        Me.LBCustoArtigos.Size = New System.Drawing.Size(72, 13)
        Me.LBCustoArtigos.TabIndex = 4
        Me.LBCustoArtigos.Text = "Custo Artigos:"
        '
        'CustoArtigos
        '
        Me.CustoArtigos.Location = New System.Drawing.Point(306, 213)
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
        Me.TabOutros.Size = New System.Drawing.Size(580, 270)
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
        Me.GBOutros.Size = New System.Drawing.Size(556, 248)
        Me.GBOutros.TabIndex = 0
        Me.GBOutros.TabStop = False
        '
        'ExcluirOutros
        '
        Me.ExcluirOutros.Image = CType(resources.GetObject("ExcluirOutros.Image"), System.Drawing.Image)
        Me.ExcluirOutros.Location = New System.Drawing.Point(78, 210)
        Me.ExcluirOutros.Name = "ExcluirOutros"
        Me.ExcluirOutros.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirOutros.TabIndex = 3
        Me.ExcluirOutros.UseVisualStyleBackColor = True
        '
        'CustoTotalOutros
        '
        Me.CustoTotalOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoTotalOutros.Location = New System.Drawing.Point(442, 213)
        Me.CustoTotalOutros.Name = "CustoTotalOutros"
        Me.CustoTotalOutros.Size = New System.Drawing.Size(100, 20)
        Me.CustoTotalOutros.TabIndex = 7
        Me.CustoTotalOutros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AbrirOutros
        '
        Me.AbrirOutros.Image = CType(resources.GetObject("AbrirOutros.Image"), System.Drawing.Image)
        Me.AbrirOutros.Location = New System.Drawing.Point(45, 210)
        Me.AbrirOutros.Name = "AbrirOutros"
        Me.AbrirOutros.Size = New System.Drawing.Size(27, 23)
        Me.AbrirOutros.TabIndex = 2
        Me.AbrirOutros.UseVisualStyleBackColor = True
        '
        'LBCustoTotalOutros
        '
        Me.LBCustoTotalOutros.AutoSize = True
        Me.LBCustoTotalOutros.Location = New System.Drawing.Point(439, 197)
        Me.LBCustoTotalOutros.Name = "LBCustoTotalOutros"
        Me.LBCustoTotalOutros.Size = New System.Drawing.Size(64, 13)
        Me.LBCustoTotalOutros.TabIndex = 6
        Me.LBCustoTotalOutros.Text = "Custo Total:"
        '
        'IncluirOutros
        '
        Me.IncluirOutros.Image = CType(resources.GetObject("IncluirOutros.Image"), System.Drawing.Image)
        Me.IncluirOutros.Location = New System.Drawing.Point(12, 210)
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
        Me.LVOutros.Size = New System.Drawing.Size(530, 160)
        Me.LVOutros.TabIndex = 0
        Me.LVOutros.UseCompatibleStateImageBehavior = False
        Me.LVOutros.View = System.Windows.Forms.View.Details
        '
        'LBCustoOutros
        '
        Me.LBCustoOutros.AutoSize = True
        Me.LBCustoOutros.Location = New System.Drawing.Point(303, 197)
        Me.LBCustoOutros.Name = "LBCustoOutros"
        Me.LBCustoOutros.Size = New System.Drawing.Size(71, 13)
        Me.LBCustoOutros.TabIndex = 4
        Me.LBCustoOutros.Text = "Custo Outros:"
        '
        'CustoOutros
        '
        Me.CustoOutros.Location = New System.Drawing.Point(306, 213)
        Me.CustoOutros.Name = "CustoOutros"
        Me.CustoOutros.Size = New System.Drawing.Size(100, 20)
        Me.CustoOutros.TabIndex = 5
        Me.CustoOutros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabDocumentos
        '
        Me.TabDocumentos.Controls.Add(Me.GBDocumentos)
        Me.TabDocumentos.Location = New System.Drawing.Point(4, 22)
        Me.TabDocumentos.Name = "TabDocumentos"
        Me.TabDocumentos.Size = New System.Drawing.Size(580, 270)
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
        Me.GBDocumentos.Size = New System.Drawing.Size(556, 248)
        Me.GBDocumentos.TabIndex = 0
        Me.GBDocumentos.TabStop = False
        '
        'ExcluirDocumento
        '
        Me.ExcluirDocumento.Image = CType(resources.GetObject("ExcluirDocumento.Image"), System.Drawing.Image)
        Me.ExcluirDocumento.Location = New System.Drawing.Point(78, 210)
        Me.ExcluirDocumento.Name = "ExcluirDocumento"
        Me.ExcluirDocumento.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirDocumento.TabIndex = 4
        Me.ExcluirDocumento.UseVisualStyleBackColor = True
        '
        'AbrirDocumento
        '
        Me.AbrirDocumento.Image = CType(resources.GetObject("AbrirDocumento.Image"), System.Drawing.Image)
        Me.AbrirDocumento.Location = New System.Drawing.Point(45, 210)
        Me.AbrirDocumento.Name = "AbrirDocumento"
        Me.AbrirDocumento.Size = New System.Drawing.Size(27, 23)
        Me.AbrirDocumento.TabIndex = 3
        Me.AbrirDocumento.UseVisualStyleBackColor = True
        '
        'IncluirDocumento
        '
        Me.IncluirDocumento.Image = CType(resources.GetObject("IncluirDocumento.Image"), System.Drawing.Image)
        Me.IncluirDocumento.Location = New System.Drawing.Point(12, 210)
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
        Me.LVDocumentos.Size = New System.Drawing.Size(530, 160)
        Me.LVDocumentos.TabIndex = 1
        Me.LVDocumentos.UseCompatibleStateImageBehavior = False
        Me.LVDocumentos.View = System.Windows.Forms.View.Details
        '
        'DscPrep
        '
        Me.DscPrep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DscPrep.Location = New System.Drawing.Point(162, 32)
        Me.DscPrep.MaxLength = 150
        Me.DscPrep.Name = "DscPrep"
        Me.DscPrep.Size = New System.Drawing.Size(338, 20)
        Me.DscPrep.TabIndex = 3
        '
        'LBDscPrep
        '
        Me.LBDscPrep.AutoSize = True
        Me.LBDscPrep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscPrep.ForeColor = System.Drawing.Color.Brown
        Me.LBDscPrep.Location = New System.Drawing.Point(159, 16)
        Me.LBDscPrep.Name = "LBDscPrep"
        Me.LBDscPrep.Size = New System.Drawing.Size(68, 13)
        Me.LBDscPrep.TabIndex = 2
        Me.LBDscPrep.Text = "Descrição:"
        '
        'CodPrep
        '
        Me.CodPrep.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodPrep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodPrep.Location = New System.Drawing.Point(12, 32)
        Me.CodPrep.MaxLength = 15
        Me.CodPrep.Name = "CodPrep"
        Me.CodPrep.Size = New System.Drawing.Size(140, 20)
        Me.CodPrep.TabIndex = 1
        '
        'LBCodPrep
        '
        Me.LBCodPrep.AutoSize = True
        Me.LBCodPrep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodPrep.ForeColor = System.Drawing.Color.Brown
        Me.LBCodPrep.Location = New System.Drawing.Point(9, 16)
        Me.LBCodPrep.Name = "LBCodPrep"
        Me.LBCodPrep.Size = New System.Drawing.Size(50, 13)
        Me.LBCodPrep.TabIndex = 0
        Me.LBCodPrep.Text = "Código:"
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(525, 392)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 10
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(444, 392)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 9
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(363, 392)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 8
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'TDM
        '
        Me.TDM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TDM.Location = New System.Drawing.Point(510, 32)
        Me.TDM.MaxLength = 5
        Me.TDM.Name = "TDM"
        Me.TDM.Size = New System.Drawing.Size(90, 20)
        Me.TDM.TabIndex = 5
        Me.TDM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBTDM
        '
        Me.LBTDM.AutoSize = True
        Me.LBTDM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTDM.ForeColor = System.Drawing.Color.Brown
        Me.LBTDM.Location = New System.Drawing.Point(507, 16)
        Me.LBTDM.Name = "LBTDM"
        Me.LBTDM.Size = New System.Drawing.Size(93, 13)
        Me.LBTDM.TabIndex = 4
        Me.LBTDM.Text = "Prev. TDM (H):"
        '
        'CBPrep
        '
        Me.CBPrep.AutoSize = True
        Me.CBPrep.Location = New System.Drawing.Point(12, 62)
        Me.CBPrep.Name = "CBPrep"
        Me.CBPrep.Size = New System.Drawing.Size(254, 17)
        Me.CBPrep.TabIndex = 6
        Me.CBPrep.Text = "Criar Preparação Biblioteca Preparações Padrão"
        Me.CBPrep.UseVisualStyleBackColor = True
        '
        'VerDocumento
        '
        Me.VerDocumento.Image = CType(resources.GetObject("VerDocumento.Image"), System.Drawing.Image)
        Me.VerDocumento.Location = New System.Drawing.Point(111, 210)
        Me.VerDocumento.Name = "VerDocumento"
        Me.VerDocumento.Size = New System.Drawing.Size(27, 23)
        Me.VerDocumento.TabIndex = 5
        Me.VerDocumento.UseVisualStyleBackColor = True
        '
        'Sep1
        '
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(130, 6)
        '
        'Ver
        '
        Me.Ver.Image = CType(resources.GetObject("Ver.Image"), System.Drawing.Image)
        Me.Ver.Name = "Ver"
        Me.Ver.Size = New System.Drawing.Size(133, 22)
        Me.Ver.Text = "Ver"
        '
        'RegPrep
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(614, 424)
        Me.Controls.Add(Me.CBPrep)
        Me.Controls.Add(Me.TDM)
        Me.Controls.Add(Me.LBTDM)
        Me.Controls.Add(Me.TB1)
        Me.Controls.Add(Me.DscPrep)
        Me.Controls.Add(Me.LBDscPrep)
        Me.Controls.Add(Me.CodPrep)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.LBCodPrep)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegPrep"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Preparação"
        Me.TB1.ResumeLayout(False)
        Me.TabTarefas.ResumeLayout(False)
        Me.GBTarefas.ResumeLayout(False)
        Me.GBTarefas.PerformLayout()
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
        Me.TabDocumentos.ResumeLayout(False)
        Me.GBDocumentos.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
