Partial Class RegPlanManut
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegPlanManut))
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
        Me.TabFerramentas = New System.Windows.Forms.TabPage()
        Me.GBFerramentas = New System.Windows.Forms.GroupBox()
        Me.ExcluirFerramenta = New System.Windows.Forms.Button()
        Me.AbrirFerramenta = New System.Windows.Forms.Button()
        Me.IncluirFerramenta = New System.Windows.Forms.Button()
        Me.LVFerramentas = New WindowsControl.ListViewMWW()
        Me.TabDocumentos = New System.Windows.Forms.TabPage()
        Me.GBDocumentos = New System.Windows.Forms.GroupBox()
        Me.ExcluirDocumento = New System.Windows.Forms.Button()
        Me.AbrirDocumento = New System.Windows.Forms.Button()
        Me.IncluirDocumento = New System.Windows.Forms.Button()
        Me.LVDocumentos = New WindowsControl.ListViewMWW()
        Me.DscPlanManut = New System.Windows.Forms.TextBox()
        Me.LBDscPlanManut = New System.Windows.Forms.Label()
        Me.CodPlanManut = New System.Windows.Forms.TextBox()
        Me.LBCodPlanManut = New System.Windows.Forms.Label()
        Me.Registo = New System.Windows.Forms.Label()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.LB1 = New System.Windows.Forms.Label()
        Me.LBDscTipoObjecto = New System.Windows.Forms.Label()
        Me.DscTipoObjecto = New System.Windows.Forms.Label()
        Me.CodEstrutura = New System.Windows.Forms.TextBox()
        Me.LBEstrutura = New System.Windows.Forms.Label()
        Me.CodTipoObjecto = New System.Windows.Forms.TextBox()
        Me.TipoObjecto = New System.Windows.Forms.Button()
        Me.TDM = New System.Windows.Forms.TextBox()
        Me.LBTDM = New System.Windows.Forms.Label()
        Me.CodTipoPrep = New System.Windows.Forms.TextBox()
        Me.TipoPrep = New System.Windows.Forms.Button()
        Me.CBCriticidade = New System.Windows.Forms.ComboBox()
        Me.LBCriticidade = New System.Windows.Forms.Label()
        Me.CBInactivo = New System.Windows.Forms.CheckBox()
        Me.CBTarefaPrevia = New System.Windows.Forms.CheckBox()
        Me.CBTarefaFinal = New System.Windows.Forms.CheckBox()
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
        Me.TabFerramentas.SuspendLayout()
        Me.GBFerramentas.SuspendLayout()
        Me.TabDocumentos.SuspendLayout()
        Me.GBDocumentos.SuspendLayout()
        Me.SuspendLayout
        '
        'TB1
        '
        Me.TB1.Controls.Add(Me.TabTarefas)
        Me.TB1.Controls.Add(Me.TabMaoObra)
        Me.TB1.Controls.Add(Me.TabArtigos)
        Me.TB1.Controls.Add(Me.TabOutros)
        Me.TB1.Controls.Add(Me.TabFerramentas)
        Me.TB1.Controls.Add(Me.TabDocumentos)
        Me.TB1.Location = New System.Drawing.Point(12, 150)
        Me.TB1.Name = "TB1"
        Me.TB1.SelectedIndex = 0
        Me.TB1.Size = New System.Drawing.Size(760, 336)
        Me.TB1.TabIndex = 20
        '
        'TabTarefas
        '
        Me.TabTarefas.Controls.Add(Me.GBTarefas)
        Me.TabTarefas.Location = New System.Drawing.Point(4, 22)
        Me.TabTarefas.Name = "TabTarefas"
        Me.TabTarefas.Padding = New System.Windows.Forms.Padding(3)
        Me.TabTarefas.Size = New System.Drawing.Size(752, 310)
        Me.TabTarefas.TabIndex = 0
        Me.TabTarefas.Text = "Tarefas"
        Me.TabTarefas.UseVisualStyleBackColor = true
        '
        'GBTarefas
        '
        Me.GBTarefas.Controls.Add(Me.Tarefas)
        Me.GBTarefas.Location = New System.Drawing.Point(10, 10)
        Me.GBTarefas.Name = "GBTarefas"
        Me.GBTarefas.Size = New System.Drawing.Size(730, 288)
        Me.GBTarefas.TabIndex = 0
        Me.GBTarefas.TabStop = false
        '
        'Tarefas
        '
        Me.Tarefas.AcceptsReturn = true
        Me.Tarefas.AcceptsTab = true
        Me.Tarefas.Font = New System.Drawing.Font("Segoe UI", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Tarefas.Location = New System.Drawing.Point(12, 32)
        Me.Tarefas.Multiline = true
        Me.Tarefas.Name = "Tarefas"
        Me.Tarefas.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Tarefas.Size = New System.Drawing.Size(700, 240)
        Me.Tarefas.TabIndex = 1
        '
        'TabMaoObra
        '
        Me.TabMaoObra.Controls.Add(Me.GBMaoObra)
        Me.TabMaoObra.Location = New System.Drawing.Point(4, 22)
        Me.TabMaoObra.Name = "TabMaoObra"
        Me.TabMaoObra.Padding = New System.Windows.Forms.Padding(3)
        Me.TabMaoObra.Size = New System.Drawing.Size(752, 310)
        Me.TabMaoObra.TabIndex = 1
        Me.TabMaoObra.Text = "Mão de Obra"
        Me.TabMaoObra.UseVisualStyleBackColor = true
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
        Me.GBMaoObra.Size = New System.Drawing.Size(730, 288)
        Me.GBMaoObra.TabIndex = 0
        Me.GBMaoObra.TabStop = false
        '
        'ExcluirMaoObra
        '
        Me.ExcluirMaoObra.Image = CType(resources.GetObject("ExcluirMaoObra.Image"),System.Drawing.Image)
        Me.ExcluirMaoObra.Location = New System.Drawing.Point(78, 250)
        Me.ExcluirMaoObra.Name = "ExcluirMaoObra"
        Me.ExcluirMaoObra.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirMaoObra.TabIndex = 3
        Me.ExcluirMaoObra.UseVisualStyleBackColor = true
        '
        'CustoTotalMaoObra
        '
        Me.CustoTotalMaoObra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.CustoTotalMaoObra.Location = New System.Drawing.Point(612, 253)
        Me.CustoTotalMaoObra.Name = "CustoTotalMaoObra"
        Me.CustoTotalMaoObra.Size = New System.Drawing.Size(100, 20)
        Me.CustoTotalMaoObra.TabIndex = 7
        Me.CustoTotalMaoObra.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AbrirMaoObra
        '
        Me.AbrirMaoObra.Image = CType(resources.GetObject("AbrirMaoObra.Image"),System.Drawing.Image)
        Me.AbrirMaoObra.Location = New System.Drawing.Point(45, 250)
        Me.AbrirMaoObra.Name = "AbrirMaoObra"
        Me.AbrirMaoObra.Size = New System.Drawing.Size(27, 23)
        Me.AbrirMaoObra.TabIndex = 2
        Me.AbrirMaoObra.UseVisualStyleBackColor = true
        '
        'LBCustoTotalMaoObra
        '
        Me.LBCustoTotalMaoObra.AutoSize = true
        Me.LBCustoTotalMaoObra.Location = New System.Drawing.Point(609, 237)
        Me.LBCustoTotalMaoObra.Name = "LBCustoTotalMaoObra"
        Me.LBCustoTotalMaoObra.Size = New System.Drawing.Size(64, 13)
        Me.LBCustoTotalMaoObra.TabIndex = 6
        Me.LBCustoTotalMaoObra.Text = "Custo Total:"
        '
        'IncluirMaoObra
        '
        Me.IncluirMaoObra.Image = CType(resources.GetObject("IncluirMaoObra.Image"),System.Drawing.Image)
        Me.IncluirMaoObra.Location = New System.Drawing.Point(12, 250)
        Me.IncluirMaoObra.Name = "IncluirMaoObra"
        Me.IncluirMaoObra.Size = New System.Drawing.Size(27, 23)
        Me.IncluirMaoObra.TabIndex = 1
        Me.IncluirMaoObra.UseVisualStyleBackColor = true
        '
        'LVMaoObra
        '
        Me.LVMaoObra.ContextMenuStrip = Me.CMListagem
        Me.LVMaoObra.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LVMaoObra.FullRowSelect = true
        Me.LVMaoObra.HideSelection = false
        Me.LVMaoObra.Location = New System.Drawing.Point(12, 32)
        Me.LVMaoObra.MultiSelect = false
        Me.LVMaoObra.Name = "LVMaoObra"
        Me.LVMaoObra.ShowItemToolTips = true
        Me.LVMaoObra.Size = New System.Drawing.Size(700, 200)
        Me.LVMaoObra.TabIndex = 0
        Me.LVMaoObra.UseCompatibleStateImageBehavior = false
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
        Me.Incluir.Image = CType(resources.GetObject("Incluir.Image"),System.Drawing.Image)
        Me.Incluir.Name = "Incluir"
        Me.Incluir.Size = New System.Drawing.Size(133, 22)
        Me.Incluir.Text = "Novo"
        '
        'Abrir
        '
        Me.Abrir.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Abrir.Image = CType(resources.GetObject("Abrir.Image"),System.Drawing.Image)
        Me.Abrir.Name = "Abrir"
        Me.Abrir.Size = New System.Drawing.Size(133, 22)
        Me.Abrir.Text = "Abrir"
        '
        'Excluir
        '
        Me.Excluir.Image = CType(resources.GetObject("Excluir.Image"),System.Drawing.Image)
        Me.Excluir.Name = "Excluir"
        Me.Excluir.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.Excluir.Size = New System.Drawing.Size(133, 22)
        Me.Excluir.Text = "Excluir"
        '
        'LBCustoMaoObra
        '
        Me.LBCustoMaoObra.AutoSize = true
        Me.LBCustoMaoObra.Location = New System.Drawing.Point(473, 237)
        Me.LBCustoMaoObra.Name = "LBCustoMaoObra"
        Me.LBCustoMaoObra.Size = New System.Drawing.Size(56, 13)
        Me.LBCustoMaoObra.TabIndex = 4
        Me.LBCustoMaoObra.Text = "Custo HH:"
        '
        'CustoMaoObra
        '
        Me.CustoMaoObra.Location = New System.Drawing.Point(476, 253)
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
        Me.TabArtigos.Size = New System.Drawing.Size(752, 310)
        Me.TabArtigos.TabIndex = 2
        Me.TabArtigos.Text = "Artigos"
        Me.TabArtigos.UseVisualStyleBackColor = true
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
        Me.GBMateriais.Size = New System.Drawing.Size(730, 288)
        Me.GBMateriais.TabIndex = 0
        Me.GBMateriais.TabStop = false
        '
        'ExcluirArtigo
        '
        Me.ExcluirArtigo.Image = CType(resources.GetObject("ExcluirArtigo.Image"),System.Drawing.Image)
        Me.ExcluirArtigo.Location = New System.Drawing.Point(78, 250)
        Me.ExcluirArtigo.Name = "ExcluirArtigo"
        Me.ExcluirArtigo.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirArtigo.TabIndex = 3
        Me.ExcluirArtigo.UseVisualStyleBackColor = true
        '
        'CustoTotalArtigos
        '
        Me.CustoTotalArtigos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.CustoTotalArtigos.Location = New System.Drawing.Point(612, 253)
        Me.CustoTotalArtigos.Name = "CustoTotalArtigos"
        Me.CustoTotalArtigos.Size = New System.Drawing.Size(100, 20)
        Me.CustoTotalArtigos.TabIndex = 7
        Me.CustoTotalArtigos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AbrirArtigo
        '
        Me.AbrirArtigo.Image = CType(resources.GetObject("AbrirArtigo.Image"),System.Drawing.Image)
        Me.AbrirArtigo.Location = New System.Drawing.Point(45, 250)
        Me.AbrirArtigo.Name = "AbrirArtigo"
        Me.AbrirArtigo.Size = New System.Drawing.Size(27, 23)
        Me.AbrirArtigo.TabIndex = 2
        Me.AbrirArtigo.UseVisualStyleBackColor = true
        '
        'LBCustoTotalArtigos
        '
        Me.LBCustoTotalArtigos.AutoSize = true
        Me.LBCustoTotalArtigos.Location = New System.Drawing.Point(609, 237)
        Me.LBCustoTotalArtigos.Name = "LBCustoTotalArtigos"
        Me.LBCustoTotalArtigos.Size = New System.Drawing.Size(64, 13)
        Me.LBCustoTotalArtigos.TabIndex = 6
        Me.LBCustoTotalArtigos.Text = "Custo Total:"
        '
        'IncluirArtigo
        '
        Me.IncluirArtigo.Image = CType(resources.GetObject("IncluirArtigo.Image"),System.Drawing.Image)
        Me.IncluirArtigo.Location = New System.Drawing.Point(12, 250)
        Me.IncluirArtigo.Name = "IncluirArtigo"
        Me.IncluirArtigo.Size = New System.Drawing.Size(27, 23)
        Me.IncluirArtigo.TabIndex = 1
        Me.IncluirArtigo.UseVisualStyleBackColor = true
        '
        'LVArtigos
        '
        Me.LVArtigos.ContextMenuStrip = Me.CMListagem
        Me.LVArtigos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LVArtigos.FullRowSelect = true
        Me.LVArtigos.HideSelection = false
        Me.LVArtigos.Location = New System.Drawing.Point(12, 32)
        Me.LVArtigos.MultiSelect = false
        Me.LVArtigos.Name = "LVArtigos"
        Me.LVArtigos.ShowItemToolTips = true
        Me.LVArtigos.Size = New System.Drawing.Size(700, 200)
        Me.LVArtigos.TabIndex = 0
        Me.LVArtigos.UseCompatibleStateImageBehavior = false
        Me.LVArtigos.View = System.Windows.Forms.View.Details
        '
        'LBCustoArtigos
        '
        Me.LBCustoArtigos.AutoSize = true
        Me.LBCustoArtigos.Location = New System.Drawing.Point(473, 237)
        Me.LBCustoArtigos.Name = "LBCustoArtigos"
        Me.LBCustoArtigos.Size = New System.Drawing.Size(72, 13)
        Me.LBCustoArtigos.TabIndex = 4
        Me.LBCustoArtigos.Text = "Custo Artigos:"
        '
        'CustoArtigos
        '
        Me.CustoArtigos.Location = New System.Drawing.Point(476, 253)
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
        Me.TabOutros.Size = New System.Drawing.Size(752, 310)
        Me.TabOutros.TabIndex = 3
        Me.TabOutros.Text = "Outros"
        Me.TabOutros.UseVisualStyleBackColor = true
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
        Me.GBOutros.Size = New System.Drawing.Size(730, 288)
        Me.GBOutros.TabIndex = 0
        Me.GBOutros.TabStop = false
        '
        'ExcluirOutros
        '
        Me.ExcluirOutros.Image = CType(resources.GetObject("ExcluirOutros.Image"),System.Drawing.Image)
        Me.ExcluirOutros.Location = New System.Drawing.Point(78, 250)
        Me.ExcluirOutros.Name = "ExcluirOutros"
        Me.ExcluirOutros.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirOutros.TabIndex = 3
        Me.ExcluirOutros.UseVisualStyleBackColor = true
        '
        'CustoTotalOutros
        '
        Me.CustoTotalOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.CustoTotalOutros.Location = New System.Drawing.Point(612, 253)
        Me.CustoTotalOutros.Name = "CustoTotalOutros"
        Me.CustoTotalOutros.Size = New System.Drawing.Size(100, 20)
        Me.CustoTotalOutros.TabIndex = 7
        Me.CustoTotalOutros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AbrirOutros
        '
        Me.AbrirOutros.Image = CType(resources.GetObject("AbrirOutros.Image"),System.Drawing.Image)
        Me.AbrirOutros.Location = New System.Drawing.Point(45, 250)
        Me.AbrirOutros.Name = "AbrirOutros"
        Me.AbrirOutros.Size = New System.Drawing.Size(27, 23)
        Me.AbrirOutros.TabIndex = 2
        Me.AbrirOutros.UseVisualStyleBackColor = true
        '
        'LBCustoTotalOutros
        '
        Me.LBCustoTotalOutros.AutoSize = true
        Me.LBCustoTotalOutros.Location = New System.Drawing.Point(609, 237)
        Me.LBCustoTotalOutros.Name = "LBCustoTotalOutros"
        Me.LBCustoTotalOutros.Size = New System.Drawing.Size(64, 13)
        Me.LBCustoTotalOutros.TabIndex = 6
        Me.LBCustoTotalOutros.Text = "Custo Total:"
        '
        'IncluirOutros
        '
        Me.IncluirOutros.Image = CType(resources.GetObject("IncluirOutros.Image"),System.Drawing.Image)
        Me.IncluirOutros.Location = New System.Drawing.Point(12, 250)
        Me.IncluirOutros.Name = "IncluirOutros"
        Me.IncluirOutros.Size = New System.Drawing.Size(27, 23)
        Me.IncluirOutros.TabIndex = 1
        Me.IncluirOutros.UseVisualStyleBackColor = true
        '
        'LVOutros
        '
        Me.LVOutros.ContextMenuStrip = Me.CMListagem
        Me.LVOutros.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LVOutros.FullRowSelect = true
        Me.LVOutros.HideSelection = false
        Me.LVOutros.Location = New System.Drawing.Point(12, 32)
        Me.LVOutros.MultiSelect = false
        Me.LVOutros.Name = "LVOutros"
        Me.LVOutros.ShowItemToolTips = true
        Me.LVOutros.Size = New System.Drawing.Size(700, 200)
        Me.LVOutros.TabIndex = 0
        Me.LVOutros.UseCompatibleStateImageBehavior = false
        Me.LVOutros.View = System.Windows.Forms.View.Details
        '
        'LBCustoOutros
        '
        Me.LBCustoOutros.AutoSize = true
        Me.LBCustoOutros.Location = New System.Drawing.Point(473, 237)
        Me.LBCustoOutros.Name = "LBCustoOutros"
        Me.LBCustoOutros.Size = New System.Drawing.Size(71, 13)
        Me.LBCustoOutros.TabIndex = 4
        Me.LBCustoOutros.Text = "Custo Outros:"
        '
        'CustoOutros
        '
        Me.CustoOutros.Location = New System.Drawing.Point(476, 253)
        Me.CustoOutros.Name = "CustoOutros"
        Me.CustoOutros.Size = New System.Drawing.Size(100, 20)
        Me.CustoOutros.TabIndex = 5
        Me.CustoOutros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabFerramentas
        '
        Me.TabFerramentas.Controls.Add(Me.GBFerramentas)
        Me.TabFerramentas.Location = New System.Drawing.Point(4, 22)
        Me.TabFerramentas.Name = "TabFerramentas"
        Me.TabFerramentas.Size = New System.Drawing.Size(752, 310)
        Me.TabFerramentas.TabIndex = 5
        Me.TabFerramentas.Text = "Ferramentas"
        Me.TabFerramentas.UseVisualStyleBackColor = true
        '
        'GBFerramentas
        '
        Me.GBFerramentas.Controls.Add(Me.ExcluirFerramenta)
        Me.GBFerramentas.Controls.Add(Me.AbrirFerramenta)
        Me.GBFerramentas.Controls.Add(Me.IncluirFerramenta)
        Me.GBFerramentas.Controls.Add(Me.LVFerramentas)
        Me.GBFerramentas.Location = New System.Drawing.Point(10, 10)
        Me.GBFerramentas.Name = "GBFerramentas"
        Me.GBFerramentas.Size = New System.Drawing.Size(730, 288)
        Me.GBFerramentas.TabIndex = 0
        Me.GBFerramentas.TabStop = false
        '
        'ExcluirFerramenta
        '
        Me.ExcluirFerramenta.Image = CType(resources.GetObject("ExcluirFerramenta.Image"),System.Drawing.Image)
        Me.ExcluirFerramenta.Location = New System.Drawing.Point(78, 250)
        Me.ExcluirFerramenta.Name = "ExcluirFerramenta"
        Me.ExcluirFerramenta.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirFerramenta.TabIndex = 3
        Me.ExcluirFerramenta.UseVisualStyleBackColor = true
        '
        'AbrirFerramenta
        '
        Me.AbrirFerramenta.Image = CType(resources.GetObject("AbrirFerramenta.Image"),System.Drawing.Image)
        Me.AbrirFerramenta.Location = New System.Drawing.Point(45, 250)
        Me.AbrirFerramenta.Name = "AbrirFerramenta"
        Me.AbrirFerramenta.Size = New System.Drawing.Size(27, 23)
        Me.AbrirFerramenta.TabIndex = 2
        Me.AbrirFerramenta.UseVisualStyleBackColor = true
        '
        'IncluirFerramenta
        '
        Me.IncluirFerramenta.Image = CType(resources.GetObject("IncluirFerramenta.Image"),System.Drawing.Image)
        Me.IncluirFerramenta.Location = New System.Drawing.Point(12, 250)
        Me.IncluirFerramenta.Name = "IncluirFerramenta"
        Me.IncluirFerramenta.Size = New System.Drawing.Size(27, 23)
        Me.IncluirFerramenta.TabIndex = 1
        Me.IncluirFerramenta.UseVisualStyleBackColor = true
        '
        'LVFerramentas
        '
        Me.LVFerramentas.ContextMenuStrip = Me.CMListagem
        Me.LVFerramentas.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LVFerramentas.FullRowSelect = true
        Me.LVFerramentas.HideSelection = false
        Me.LVFerramentas.Location = New System.Drawing.Point(12, 32)
        Me.LVFerramentas.MultiSelect = false
        Me.LVFerramentas.Name = "LVFerramentas"
        Me.LVFerramentas.ShowItemToolTips = true
        Me.LVFerramentas.Size = New System.Drawing.Size(700, 200)
        Me.LVFerramentas.TabIndex = 0
        Me.LVFerramentas.UseCompatibleStateImageBehavior = false
        Me.LVFerramentas.View = System.Windows.Forms.View.Details
        '
        'TabDocumentos
        '
        Me.TabDocumentos.Controls.Add(Me.GBDocumentos)
        Me.TabDocumentos.Location = New System.Drawing.Point(4, 22)
        Me.TabDocumentos.Name = "TabDocumentos"
        Me.TabDocumentos.Size = New System.Drawing.Size(752, 310)
        Me.TabDocumentos.TabIndex = 4
        Me.TabDocumentos.Text = "Documentos"
        Me.TabDocumentos.UseVisualStyleBackColor = true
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
        Me.GBDocumentos.Size = New System.Drawing.Size(730, 288)
        Me.GBDocumentos.TabIndex = 0
        Me.GBDocumentos.TabStop = false
        '
        'ExcluirDocumento
        '
        Me.ExcluirDocumento.Image = CType(resources.GetObject("ExcluirDocumento.Image"),System.Drawing.Image)
        Me.ExcluirDocumento.Location = New System.Drawing.Point(78, 250)
        Me.ExcluirDocumento.Name = "ExcluirDocumento"
        Me.ExcluirDocumento.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirDocumento.TabIndex = 4
        Me.ExcluirDocumento.UseVisualStyleBackColor = true
        '
        'AbrirDocumento
        '
        Me.AbrirDocumento.Image = CType(resources.GetObject("AbrirDocumento.Image"),System.Drawing.Image)
        Me.AbrirDocumento.Location = New System.Drawing.Point(45, 250)
        Me.AbrirDocumento.Name = "AbrirDocumento"
        Me.AbrirDocumento.Size = New System.Drawing.Size(27, 23)
        Me.AbrirDocumento.TabIndex = 3
        Me.AbrirDocumento.UseVisualStyleBackColor = true
        '
        'IncluirDocumento
        '
        Me.IncluirDocumento.Image = CType(resources.GetObject("IncluirDocumento.Image"),System.Drawing.Image)
        Me.IncluirDocumento.Location = New System.Drawing.Point(12, 250)
        Me.IncluirDocumento.Name = "IncluirDocumento"
        Me.IncluirDocumento.Size = New System.Drawing.Size(27, 23)
        Me.IncluirDocumento.TabIndex = 2
        Me.IncluirDocumento.UseVisualStyleBackColor = true
        '
        'LVDocumentos
        '
        Me.LVDocumentos.ContextMenuStrip = Me.CMListagem
        Me.LVDocumentos.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LVDocumentos.FullRowSelect = true
        Me.LVDocumentos.HideSelection = false
        Me.LVDocumentos.Location = New System.Drawing.Point(12, 32)
        Me.LVDocumentos.MultiSelect = false
        Me.LVDocumentos.Name = "LVDocumentos"
        Me.LVDocumentos.ShowItemToolTips = true
        Me.LVDocumentos.Size = New System.Drawing.Size(700, 200)
        Me.LVDocumentos.TabIndex = 1
        Me.LVDocumentos.UseCompatibleStateImageBehavior = false
        Me.LVDocumentos.View = System.Windows.Forms.View.Details
        '
        'DscPlanManut
        '
        Me.DscPlanManut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.DscPlanManut.Location = New System.Drawing.Point(162, 72)
        Me.DscPlanManut.MaxLength = 150
        Me.DscPlanManut.Name = "DscPlanManut"
        Me.DscPlanManut.Size = New System.Drawing.Size(438, 20)
        Me.DscPlanManut.TabIndex = 10
        '
        'LBDscPlanManut
        '
        Me.LBDscPlanManut.AutoSize = true
        Me.LBDscPlanManut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LBDscPlanManut.ForeColor = System.Drawing.Color.Brown
        Me.LBDscPlanManut.Location = New System.Drawing.Point(159, 56)
        Me.LBDscPlanManut.Name = "LBDscPlanManut"
        Me.LBDscPlanManut.Size = New System.Drawing.Size(68, 13)
        Me.LBDscPlanManut.TabIndex = 9
        Me.LBDscPlanManut.Text = "Descrição:"
        '
        'CodPlanManut
        '
        Me.CodPlanManut.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodPlanManut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.CodPlanManut.Location = New System.Drawing.Point(12, 72)
        Me.CodPlanManut.MaxLength = 15
        Me.CodPlanManut.Name = "CodPlanManut"
        Me.CodPlanManut.Size = New System.Drawing.Size(140, 20)
        Me.CodPlanManut.TabIndex = 8
        '
        'LBCodPlanManut
        '
        Me.LBCodPlanManut.AutoSize = true
        Me.LBCodPlanManut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LBCodPlanManut.ForeColor = System.Drawing.Color.Brown
        Me.LBCodPlanManut.Location = New System.Drawing.Point(9, 56)
        Me.LBCodPlanManut.Name = "LBCodPlanManut"
        Me.LBCodPlanManut.Size = New System.Drawing.Size(50, 13)
        Me.LBCodPlanManut.TabIndex = 7
        Me.LBCodPlanManut.Text = "Código:"
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(74, 492)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 23
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"),System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(201, 492)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 25
        Me.MoveLast.UseVisualStyleBackColor = true
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"),System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(43, 492)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 22
        Me.MovePrevious.UseVisualStyleBackColor = true
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"),System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(170, 492)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 24
        Me.MoveNext.UseVisualStyleBackColor = true
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"),System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(12, 492)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 21
        Me.MoveFirst.UseVisualStyleBackColor = true
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(697, 492)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 28
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = true
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(616, 492)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 27
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = true
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.OK.Location = New System.Drawing.Point(535, 492)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 26
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = true
        '
        'LB1
        '
        Me.LB1.AutoSize = true
        Me.LB1.Location = New System.Drawing.Point(59, 36)
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(10, 13)
        Me.LB1.TabIndex = 2
        Me.LB1.Text = "-"
        '
        'LBDscTipoObjecto
        '
        Me.LBDscTipoObjecto.AutoSize = true
        Me.LBDscTipoObjecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LBDscTipoObjecto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBDscTipoObjecto.Location = New System.Drawing.Point(159, 16)
        Me.LBDscTipoObjecto.Name = "LBDscTipoObjecto"
        Me.LBDscTipoObjecto.Size = New System.Drawing.Size(71, 13)
        Me.LBDscTipoObjecto.TabIndex = 5
        Me.LBDscTipoObjecto.Text = "Tipo Objecto:"
        '
        'DscTipoObjecto
        '
        Me.DscTipoObjecto.BackColor = System.Drawing.SystemColors.Window
        Me.DscTipoObjecto.Location = New System.Drawing.Point(162, 32)
        Me.DscTipoObjecto.Name = "DscTipoObjecto"
        Me.DscTipoObjecto.Size = New System.Drawing.Size(438, 20)
        Me.DscTipoObjecto.TabIndex = 6
        Me.DscTipoObjecto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CodEstrutura
        '
        Me.CodEstrutura.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEstrutura.Location = New System.Drawing.Point(71, 32)
        Me.CodEstrutura.MaxLength = 5
        Me.CodEstrutura.Name = "CodEstrutura"
        Me.CodEstrutura.Size = New System.Drawing.Size(45, 20)
        Me.CodEstrutura.TabIndex = 3
        '
        'LBEstrutura
        '
        Me.LBEstrutura.AutoSize = true
        Me.LBEstrutura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LBEstrutura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBEstrutura.Location = New System.Drawing.Point(9, 16)
        Me.LBEstrutura.Name = "LBEstrutura"
        Me.LBEstrutura.Size = New System.Drawing.Size(52, 13)
        Me.LBEstrutura.TabIndex = 0
        Me.LBEstrutura.Text = "Estrutura:"
        '
        'CodTipoObjecto
        '
        Me.CodTipoObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoObjecto.Location = New System.Drawing.Point(12, 32)
        Me.CodTipoObjecto.MaxLength = 5
        Me.CodTipoObjecto.Name = "CodTipoObjecto"
        Me.CodTipoObjecto.Size = New System.Drawing.Size(45, 20)
        Me.CodTipoObjecto.TabIndex = 1
        '
        'TipoObjecto
        '
        Me.TipoObjecto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.TipoObjecto.Location = New System.Drawing.Point(122, 30)
        Me.TipoObjecto.Name = "TipoObjecto"
        Me.TipoObjecto.Size = New System.Drawing.Size(30, 23)
        Me.TipoObjecto.TabIndex = 4
        Me.TipoObjecto.Text = "..."
        Me.TipoObjecto.UseVisualStyleBackColor = true
        '
        'TDM
        '
        Me.TDM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.TDM.Location = New System.Drawing.Point(510, 113)
        Me.TDM.MaxLength = 5
        Me.TDM.Name = "TDM"
        Me.TDM.Size = New System.Drawing.Size(90, 20)
        Me.TDM.TabIndex = 14
        Me.TDM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBTDM
        '
        Me.LBTDM.AutoSize = true
        Me.LBTDM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LBTDM.ForeColor = System.Drawing.Color.Brown
        Me.LBTDM.Location = New System.Drawing.Point(507, 97)
        Me.LBTDM.Name = "LBTDM"
        Me.LBTDM.Size = New System.Drawing.Size(93, 13)
        Me.LBTDM.TabIndex = 13
        Me.LBTDM.Text = "Prev. TDM (H):"
        '
        'CodTipoPrep
        '
        Me.CodTipoPrep.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoPrep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.CodTipoPrep.Location = New System.Drawing.Point(162, 112)
        Me.CodTipoPrep.MaxLength = 5
        Me.CodTipoPrep.Name = "CodTipoPrep"
        Me.CodTipoPrep.Size = New System.Drawing.Size(338, 20)
        Me.CodTipoPrep.TabIndex = 12
        '
        'TipoPrep
        '
        Me.TipoPrep.Location = New System.Drawing.Point(12, 110)
        Me.TipoPrep.Name = "TipoPrep"
        Me.TipoPrep.Size = New System.Drawing.Size(140, 23)
        Me.TipoPrep.TabIndex = 11
        Me.TipoPrep.Text = "Tipo Preparação"
        Me.TipoPrep.UseVisualStyleBackColor = true
        '
        'CBCriticidade
        '
        Me.CBCriticidade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBCriticidade.FormattingEnabled = true
        Me.CBCriticidade.Location = New System.Drawing.Point(612, 32)
        Me.CBCriticidade.Name = "CBCriticidade"
        Me.CBCriticidade.Size = New System.Drawing.Size(160, 21)
        Me.CBCriticidade.TabIndex = 16
        '
        'LBCriticidade
        '
        Me.LBCriticidade.AutoSize = true
        Me.LBCriticidade.Location = New System.Drawing.Point(609, 16)
        Me.LBCriticidade.Name = "LBCriticidade"
        Me.LBCriticidade.Size = New System.Drawing.Size(59, 13)
        Me.LBCriticidade.TabIndex = 15
        Me.LBCriticidade.Text = "Criticidade:"
        '
        'CBInactivo
        '
        Me.CBInactivo.AutoSize = true
        Me.CBInactivo.Location = New System.Drawing.Point(612, 65)
        Me.CBInactivo.Name = "CBInactivo"
        Me.CBInactivo.Size = New System.Drawing.Size(64, 17)
        Me.CBInactivo.TabIndex = 17
        Me.CBInactivo.Text = "Inactivo"
        Me.CBInactivo.UseVisualStyleBackColor = true
        '
        'CBTarefaPrevia
        '
        Me.CBTarefaPrevia.AutoSize = true
        Me.CBTarefaPrevia.Location = New System.Drawing.Point(612, 90)
        Me.CBTarefaPrevia.Name = "CBTarefaPrevia"
        Me.CBTarefaPrevia.Size = New System.Drawing.Size(146, 17)
        Me.CBTarefaPrevia.TabIndex = 18
        Me.CBTarefaPrevia.Text = "Tarefa Prévia Automática"
        Me.CBTarefaPrevia.UseVisualStyleBackColor = true
        '
        'CBTarefaFinal
        '
        Me.CBTarefaFinal.AutoSize = true
        Me.CBTarefaFinal.Location = New System.Drawing.Point(612, 115)
        Me.CBTarefaFinal.Name = "CBTarefaFinal"
        Me.CBTarefaFinal.Size = New System.Drawing.Size(138, 17)
        Me.CBTarefaFinal.TabIndex = 19
        Me.CBTarefaFinal.Text = "Tarefa Final Automática"
        Me.CBTarefaFinal.UseVisualStyleBackColor = true
        '
        'VerDocumento
        '
        Me.VerDocumento.Image = CType(resources.GetObject("VerDocumento.Image"),System.Drawing.Image)
        Me.VerDocumento.Location = New System.Drawing.Point(111, 250)
        Me.VerDocumento.Name = "VerDocumento"
        Me.VerDocumento.Size = New System.Drawing.Size(27, 23)
        Me.VerDocumento.TabIndex = 5
        Me.VerDocumento.UseVisualStyleBackColor = true
        '
        'Sep1
        '
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(130, 6)
        '
        'Ver
        '
        Me.Ver.Image = CType(resources.GetObject("Ver.Image"),System.Drawing.Image)
        Me.Ver.Name = "Ver"
        Me.Ver.Size = New System.Drawing.Size(133, 22)
        Me.Ver.Text = "Ver"
        '
        'RegPlanManut
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(784, 523)
        Me.Controls.Add(Me.CBTarefaFinal)
        Me.Controls.Add(Me.CBTarefaPrevia)
        Me.Controls.Add(Me.CBInactivo)
        Me.Controls.Add(Me.LBCriticidade)
        Me.Controls.Add(Me.CBCriticidade)
        Me.Controls.Add(Me.TipoPrep)
        Me.Controls.Add(Me.CodTipoPrep)
        Me.Controls.Add(Me.TDM)
        Me.Controls.Add(Me.LBTDM)
        Me.Controls.Add(Me.LB1)
        Me.Controls.Add(Me.LBDscTipoObjecto)
        Me.Controls.Add(Me.DscTipoObjecto)
        Me.Controls.Add(Me.CodEstrutura)
        Me.Controls.Add(Me.LBEstrutura)
        Me.Controls.Add(Me.CodTipoObjecto)
        Me.Controls.Add(Me.TipoObjecto)
        Me.Controls.Add(Me.TB1)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.DscPlanManut)
        Me.Controls.Add(Me.LBDscPlanManut)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.CodPlanManut)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.LBCodPlanManut)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "RegPlanManut"
        Me.ShowIcon = false
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Plano Manutenção"
        Me.TB1.ResumeLayout(false)
        Me.TabTarefas.ResumeLayout(false)
        Me.GBTarefas.ResumeLayout(false)
        Me.GBTarefas.PerformLayout
        Me.TabMaoObra.ResumeLayout(false)
        Me.GBMaoObra.ResumeLayout(false)
        Me.GBMaoObra.PerformLayout
        Me.CMListagem.ResumeLayout(false)
        Me.TabArtigos.ResumeLayout(false)
        Me.GBMateriais.ResumeLayout(false)
        Me.GBMateriais.PerformLayout
        Me.TabOutros.ResumeLayout(false)
        Me.GBOutros.ResumeLayout(false)
        Me.GBOutros.PerformLayout
        Me.TabFerramentas.ResumeLayout(false)
        Me.GBFerramentas.ResumeLayout(false)
        Me.TabDocumentos.ResumeLayout(false)
        Me.GBDocumentos.ResumeLayout(false)
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub

End Class
