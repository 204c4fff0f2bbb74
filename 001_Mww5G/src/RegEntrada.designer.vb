Partial Class RegEntrada
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegEntrada))
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.Imprimir = New System.Windows.Forms.Button()
        Me.CodResponsavel = New System.Windows.Forms.TextBox()
        Me.Responsavel = New System.Windows.Forms.Button()
        Me.LimparEncomenda = New System.Windows.Forms.Label()
        Me.CBEncomenda = New System.Windows.Forms.ComboBox()
        Me.Encomenda = New System.Windows.Forms.Button()
        Me.Consolidar = New System.Windows.Forms.Button()
        Me.Devolver = New System.Windows.Forms.Button()
        Me.Hora = New WindowsControl.TimeControl()
        Me.LBArmazem = New System.Windows.Forms.Label()
        Me.Armazem = New System.Windows.Forms.Label()
        Me.Valor = New System.Windows.Forms.Label()
        Me.ValorIVA = New System.Windows.Forms.Label()
        Me.ValorTotal = New System.Windows.Forms.Label()
        Me.LBValorTotal = New System.Windows.Forms.Label()
        Me.LBValor = New System.Windows.Forms.Label()
        Me.LBValorIVA = New System.Windows.Forms.Label()
        Me.LB1 = New System.Windows.Forms.Label()
        Me.Excluir = New System.Windows.Forms.Button()
        Me.Incluir = New System.Windows.Forms.Button()
        Me.Abrir = New System.Windows.Forms.Button()
        Me.Data = New WindowsControl.DateControl()
        Me.LBData = New System.Windows.Forms.Label()
        Me.LBDscDocumento = New System.Windows.Forms.Label()
        Me.DscDocumento = New System.Windows.Forms.TextBox()
        Me.LBRef02 = New System.Windows.Forms.Label()
        Me.Ref02 = New System.Windows.Forms.TextBox()
        Me.LBRef01 = New System.Windows.Forms.Label()
        Me.Ref01 = New System.Windows.Forms.TextBox()
        Me.CodFornecedor = New System.Windows.Forms.TextBox()
        Me.Fornecedor = New System.Windows.Forms.Button()
        Me.LBRefDocumento = New System.Windows.Forms.Label()
        Me.RefDocumento = New System.Windows.Forms.TextBox()
        Me.CodTipoDocumento = New System.Windows.Forms.TextBox()
        Me.TipoDocumento = New System.Windows.Forms.Button()
        Me.LVArtigos = New WindowsControl.ListViewMWW()
        Me.CMListagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ConsolidarMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep2MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.DevolverMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep3MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ImprimirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.LBArtigos = New System.Windows.Forms.Label()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.GB1.SuspendLayout()
        Me.CMListagem.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.Imprimir)
        Me.GB1.Controls.Add(Me.CodResponsavel)
        Me.GB1.Controls.Add(Me.Responsavel)
        Me.GB1.Controls.Add(Me.LimparEncomenda)
        Me.GB1.Controls.Add(Me.CBEncomenda)
        Me.GB1.Controls.Add(Me.Encomenda)
        Me.GB1.Controls.Add(Me.Consolidar)
        Me.GB1.Controls.Add(Me.Devolver)
        Me.GB1.Controls.Add(Me.Hora)
        Me.GB1.Controls.Add(Me.LBArmazem)
        Me.GB1.Controls.Add(Me.Armazem)
        Me.GB1.Controls.Add(Me.Valor)
        Me.GB1.Controls.Add(Me.ValorIVA)
        Me.GB1.Controls.Add(Me.ValorTotal)
        Me.GB1.Controls.Add(Me.LBValorTotal)
        Me.GB1.Controls.Add(Me.LBValor)
        Me.GB1.Controls.Add(Me.LBValorIVA)
        Me.GB1.Controls.Add(Me.LB1)
        Me.GB1.Controls.Add(Me.Excluir)
        Me.GB1.Controls.Add(Me.Incluir)
        Me.GB1.Controls.Add(Me.Abrir)
        Me.GB1.Controls.Add(Me.Data)
        Me.GB1.Controls.Add(Me.LBData)
        Me.GB1.Controls.Add(Me.LBDscDocumento)
        Me.GB1.Controls.Add(Me.DscDocumento)
        Me.GB1.Controls.Add(Me.LBRef02)
        Me.GB1.Controls.Add(Me.Ref02)
        Me.GB1.Controls.Add(Me.LBRef01)
        Me.GB1.Controls.Add(Me.Ref01)
        Me.GB1.Controls.Add(Me.CodFornecedor)
        Me.GB1.Controls.Add(Me.Fornecedor)
        Me.GB1.Controls.Add(Me.LBRefDocumento)
        Me.GB1.Controls.Add(Me.RefDocumento)
        Me.GB1.Controls.Add(Me.CodTipoDocumento)
        Me.GB1.Controls.Add(Me.TipoDocumento)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(767, 297)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'Imprimir
        '
        Me.Imprimir.Image = CType(resources.GetObject("Imprimir.Image"), System.Drawing.Image)
        Me.Imprimir.Location = New System.Drawing.Point(192, 261)
        Me.Imprimir.Name = "Imprimir"
        Me.Imprimir.Size = New System.Drawing.Size(27, 23)
        Me.Imprimir.TabIndex = 28
        Me.Imprimir.UseVisualStyleBackColor = True
        '
        'CodResponsavel
        '
        Me.CodResponsavel.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodResponsavel.Location = New System.Drawing.Point(118, 217)
        Me.CodResponsavel.MaxLength = 15
        Me.CodResponsavel.Name = "CodResponsavel"
        Me.CodResponsavel.Size = New System.Drawing.Size(632, 20)
        Me.CodResponsavel.TabIndex = 22
        '
        'Responsavel
        '
        Me.Responsavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Responsavel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Responsavel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Responsavel.Location = New System.Drawing.Point(12, 215)
        Me.Responsavel.Name = "Responsavel"
        Me.Responsavel.Size = New System.Drawing.Size(100, 23)
        Me.Responsavel.TabIndex = 21
        Me.Responsavel.Text = "Responsável"
        Me.Responsavel.UseVisualStyleBackColor = True
        '
        'LimparEncomenda
        '
        Me.LimparEncomenda.AutoSize = True
        Me.LimparEncomenda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimparEncomenda.Location = New System.Drawing.Point(734, 186)
        Me.LimparEncomenda.Name = "LimparEncomenda"
        Me.LimparEncomenda.Size = New System.Drawing.Size(15, 13)
        Me.LimparEncomenda.TabIndex = 20
        Me.LimparEncomenda.Text = "X"
        '
        'CBEncomenda
        '
        Me.CBEncomenda.FormattingEnabled = True
        Me.CBEncomenda.Location = New System.Drawing.Point(118, 182)
        Me.CBEncomenda.MaxLength = 10
        Me.CBEncomenda.Name = "CBEncomenda"
        Me.CBEncomenda.Size = New System.Drawing.Size(612, 21)
        Me.CBEncomenda.Sorted = True
        Me.CBEncomenda.TabIndex = 19
        '
        'Encomenda
        '
        Me.Encomenda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Encomenda.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Encomenda.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Encomenda.Location = New System.Drawing.Point(12, 180)
        Me.Encomenda.Name = "Encomenda"
        Me.Encomenda.Size = New System.Drawing.Size(100, 23)
        Me.Encomenda.TabIndex = 18
        Me.Encomenda.Text = "Encomenda"
        Me.Encomenda.UseVisualStyleBackColor = True
        '
        'Consolidar
        '
        Me.Consolidar.Image = CType(resources.GetObject("Consolidar.Image"), System.Drawing.Image)
        Me.Consolidar.Location = New System.Drawing.Point(120, 261)
        Me.Consolidar.Name = "Consolidar"
        Me.Consolidar.Size = New System.Drawing.Size(27, 23)
        Me.Consolidar.TabIndex = 26
        Me.Consolidar.UseVisualStyleBackColor = True
        '
        'Devolver
        '
        Me.Devolver.Image = CType(resources.GetObject("Devolver.Image"), System.Drawing.Image)
        Me.Devolver.Location = New System.Drawing.Point(156, 261)
        Me.Devolver.Name = "Devolver"
        Me.Devolver.Size = New System.Drawing.Size(27, 23)
        Me.Devolver.TabIndex = 27
        Me.Devolver.UseVisualStyleBackColor = True
        '
        'Hora
        '
        Me.Hora.Location = New System.Drawing.Point(370, 72)
        Me.Hora.Name = "Hora"
        Me.Hora.Size = New System.Drawing.Size(36, 20)
        Me.Hora.TabIndex = 9
        '
        'LBArmazem
        '
        Me.LBArmazem.BackColor = System.Drawing.SystemColors.Control
        Me.LBArmazem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBArmazem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBArmazem.Location = New System.Drawing.Point(12, 30)
        Me.LBArmazem.Name = "LBArmazem"
        Me.LBArmazem.Size = New System.Drawing.Size(100, 20)
        Me.LBArmazem.TabIndex = 0
        Me.LBArmazem.Text = "Armazém"
        Me.LBArmazem.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Armazem
        '
        Me.Armazem.BackColor = System.Drawing.Color.White
        Me.Armazem.Location = New System.Drawing.Point(118, 30)
        Me.Armazem.Name = "Armazem"
        Me.Armazem.Size = New System.Drawing.Size(632, 20)
        Me.Armazem.TabIndex = 1
        Me.Armazem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Valor
        '
        Me.Valor.BackColor = System.Drawing.Color.White
        Me.Valor.Location = New System.Drawing.Point(308, 263)
        Me.Valor.Name = "Valor"
        Me.Valor.Size = New System.Drawing.Size(130, 20)
        Me.Valor.TabIndex = 30
        Me.Valor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ValorIVA
        '
        Me.ValorIVA.BackColor = System.Drawing.Color.White
        Me.ValorIVA.Location = New System.Drawing.Point(464, 263)
        Me.ValorIVA.Name = "ValorIVA"
        Me.ValorIVA.Size = New System.Drawing.Size(130, 20)
        Me.ValorIVA.TabIndex = 32
        Me.ValorIVA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ValorTotal
        '
        Me.ValorTotal.BackColor = System.Drawing.Color.White
        Me.ValorTotal.Location = New System.Drawing.Point(620, 263)
        Me.ValorTotal.Name = "ValorTotal"
        Me.ValorTotal.Size = New System.Drawing.Size(130, 20)
        Me.ValorTotal.TabIndex = 34
        Me.ValorTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBValorTotal
        '
        Me.LBValorTotal.AutoSize = True
        Me.LBValorTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBValorTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBValorTotal.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBValorTotal.Location = New System.Drawing.Point(617, 247)
        Me.LBValorTotal.Name = "LBValorTotal"
        Me.LBValorTotal.Size = New System.Drawing.Size(51, 13)
        Me.LBValorTotal.TabIndex = 33
        Me.LBValorTotal.Text = "TOTAL:"
        '
        'LBValor
        '
        Me.LBValor.AutoSize = True
        Me.LBValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBValor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBValor.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBValor.Location = New System.Drawing.Point(305, 247)
        Me.LBValor.Name = "LBValor"
        Me.LBValor.Size = New System.Drawing.Size(40, 13)
        Me.LBValor.TabIndex = 29
        Me.LBValor.Text = "Valor:"
        '
        'LBValorIVA
        '
        Me.LBValorIVA.AutoSize = True
        Me.LBValorIVA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBValorIVA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBValorIVA.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBValorIVA.Location = New System.Drawing.Point(461, 247)
        Me.LBValorIVA.Name = "LBValorIVA"
        Me.LBValorIVA.Size = New System.Drawing.Size(64, 13)
        Me.LBValorIVA.TabIndex = 31
        Me.LBValorIVA.Text = "Valor IVA:"
        '
        'LB1
        '
        Me.LB1.AutoSize = True
        Me.LB1.Location = New System.Drawing.Point(149, 75)
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(10, 13)
        Me.LB1.TabIndex = 5
        Me.LB1.Text = "-"
        Me.LB1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Excluir
        '
        Me.Excluir.Image = CType(resources.GetObject("Excluir.Image"), System.Drawing.Image)
        Me.Excluir.Location = New System.Drawing.Point(84, 261)
        Me.Excluir.Name = "Excluir"
        Me.Excluir.Size = New System.Drawing.Size(27, 23)
        Me.Excluir.TabIndex = 25
        Me.Excluir.UseVisualStyleBackColor = True
        '
        'Incluir
        '
        Me.Incluir.Image = CType(resources.GetObject("Incluir.Image"), System.Drawing.Image)
        Me.Incluir.Location = New System.Drawing.Point(12, 261)
        Me.Incluir.Name = "Incluir"
        Me.Incluir.Size = New System.Drawing.Size(27, 23)
        Me.Incluir.TabIndex = 23
        Me.Incluir.UseVisualStyleBackColor = True
        '
        'Abrir
        '
        Me.Abrir.Image = CType(resources.GetObject("Abrir.Image"), System.Drawing.Image)
        Me.Abrir.Location = New System.Drawing.Point(48, 261)
        Me.Abrir.Name = "Abrir"
        Me.Abrir.Size = New System.Drawing.Size(27, 23)
        Me.Abrir.TabIndex = 24
        Me.Abrir.UseVisualStyleBackColor = True
        '
        'Data
        '
        Me.Data.DateValue = ""
        Me.Data.Location = New System.Drawing.Point(280, 72)
        Me.Data.Name = "Data"
        Me.Data.ReadOnlyDate = False
        Me.Data.Size = New System.Drawing.Size(85, 20)
        Me.Data.TabIndex = 8
        '
        'LBData
        '
        Me.LBData.AutoSize = True
        Me.LBData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBData.ForeColor = System.Drawing.Color.Brown
        Me.LBData.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBData.Location = New System.Drawing.Point(277, 56)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(80, 13)
        Me.LBData.TabIndex = 7
        Me.LBData.Text = "Data e Hora:"
        '
        'LBDscDocumento
        '
        Me.LBDscDocumento.AutoSize = True
        Me.LBDscDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscDocumento.ForeColor = System.Drawing.Color.Brown
        Me.LBDscDocumento.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBDscDocumento.Location = New System.Drawing.Point(115, 96)
        Me.LBDscDocumento.Name = "LBDscDocumento"
        Me.LBDscDocumento.Size = New System.Drawing.Size(68, 13)
        Me.LBDscDocumento.TabIndex = 14
        Me.LBDscDocumento.Text = "Descrição:"
        '
        'DscDocumento
        '
        Me.DscDocumento.Location = New System.Drawing.Point(118, 112)
        Me.DscDocumento.MaxLength = 250
        Me.DscDocumento.Name = "DscDocumento"
        Me.DscDocumento.Size = New System.Drawing.Size(632, 20)
        Me.DscDocumento.TabIndex = 15
        '
        'LBRef02
        '
        Me.LBRef02.AutoSize = True
        Me.LBRef02.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBRef02.Location = New System.Drawing.Point(587, 56)
        Me.LBRef02.Name = "LBRef02"
        Me.LBRef02.Size = New System.Drawing.Size(45, 13)
        Me.LBRef02.TabIndex = 12
        Me.LBRef02.Text = "Ref. 02:"
        '
        'Ref02
        '
        Me.Ref02.Location = New System.Drawing.Point(590, 72)
        Me.Ref02.MaxLength = 20
        Me.Ref02.Name = "Ref02"
        Me.Ref02.Size = New System.Drawing.Size(160, 20)
        Me.Ref02.TabIndex = 13
        '
        'LBRef01
        '
        Me.LBRef01.AutoSize = True
        Me.LBRef01.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBRef01.Location = New System.Drawing.Point(411, 56)
        Me.LBRef01.Name = "LBRef01"
        Me.LBRef01.Size = New System.Drawing.Size(45, 13)
        Me.LBRef01.TabIndex = 10
        Me.LBRef01.Text = "Ref. 01:"
        '
        'Ref01
        '
        Me.Ref01.Location = New System.Drawing.Point(414, 72)
        Me.Ref01.MaxLength = 20
        Me.Ref01.Name = "Ref01"
        Me.Ref01.Size = New System.Drawing.Size(160, 20)
        Me.Ref01.TabIndex = 11
        '
        'CodFornecedor
        '
        Me.CodFornecedor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFornecedor.Location = New System.Drawing.Point(118, 147)
        Me.CodFornecedor.MaxLength = 10
        Me.CodFornecedor.Name = "CodFornecedor"
        Me.CodFornecedor.Size = New System.Drawing.Size(632, 20)
        Me.CodFornecedor.TabIndex = 17
        '
        'Fornecedor
        '
        Me.Fornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Fornecedor.ForeColor = System.Drawing.Color.Brown
        Me.Fornecedor.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Fornecedor.Location = New System.Drawing.Point(12, 145)
        Me.Fornecedor.Name = "Fornecedor"
        Me.Fornecedor.Size = New System.Drawing.Size(100, 23)
        Me.Fornecedor.TabIndex = 16
        Me.Fornecedor.Text = "Fornecedor"
        Me.Fornecedor.UseVisualStyleBackColor = True
        '
        'LBRefDocumento
        '
        Me.LBRefDocumento.AutoSize = True
        Me.LBRefDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRefDocumento.ForeColor = System.Drawing.Color.Brown
        Me.LBRefDocumento.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBRefDocumento.Location = New System.Drawing.Point(115, 56)
        Me.LBRefDocumento.Name = "LBRefDocumento"
        Me.LBRefDocumento.Size = New System.Drawing.Size(103, 13)
        Me.LBRefDocumento.TabIndex = 3
        Me.LBRefDocumento.Text = "Ref. Documento:"
        '
        'RefDocumento
        '
        Me.RefDocumento.Location = New System.Drawing.Point(162, 72)
        Me.RefDocumento.MaxLength = 20
        Me.RefDocumento.Name = "RefDocumento"
        Me.RefDocumento.Size = New System.Drawing.Size(110, 20)
        Me.RefDocumento.TabIndex = 6
        '
        'CodTipoDocumento
        '
        Me.CodTipoDocumento.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoDocumento.Location = New System.Drawing.Point(118, 72)
        Me.CodTipoDocumento.MaxLength = 3
        Me.CodTipoDocumento.Name = "CodTipoDocumento"
        Me.CodTipoDocumento.Size = New System.Drawing.Size(30, 20)
        Me.CodTipoDocumento.TabIndex = 4
        '
        'TipoDocumento
        '
        Me.TipoDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TipoDocumento.ForeColor = System.Drawing.Color.Brown
        Me.TipoDocumento.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TipoDocumento.Location = New System.Drawing.Point(12, 70)
        Me.TipoDocumento.Name = "TipoDocumento"
        Me.TipoDocumento.Size = New System.Drawing.Size(100, 23)
        Me.TipoDocumento.TabIndex = 2
        Me.TipoDocumento.Text = "Tipo Doc."
        Me.TipoDocumento.UseVisualStyleBackColor = True
        '
        'LVArtigos
        '
        Me.LVArtigos.ContextMenuStrip = Me.CMListagem
        Me.LVArtigos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVArtigos.FullRowSelect = True
        Me.LVArtigos.HideSelection = False
        Me.LVArtigos.Location = New System.Drawing.Point(10, 332)
        Me.LVArtigos.Name = "LVArtigos"
        Me.LVArtigos.ShowItemToolTips = True
        Me.LVArtigos.Size = New System.Drawing.Size(767, 320)
        Me.LVArtigos.SmallImageList = Me.ImageList
        Me.LVArtigos.TabIndex = 2
        Me.LVArtigos.UseCompatibleStateImageBehavior = False
        Me.LVArtigos.View = System.Windows.Forms.View.Details
        '
        'CMListagem
        '
        Me.CMListagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMenuItem, Me.AbrirMenuItem, Me.ExcluirMenuItem, Me.Sep1MenuItem, Me.ConsolidarMenuItem, Me.Sep2MenuItem, Me.DevolverMenuItem, Me.Sep3MenuItem, Me.ImprimirMenuItem})
        Me.CMListagem.Name = "ContextMenuStrip1"
        Me.CMListagem.Size = New System.Drawing.Size(184, 154)
        '
        'IncluirMenuItem
        '
        Me.IncluirMenuItem.Image = CType(resources.GetObject("IncluirMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMenuItem.Name = "IncluirMenuItem"
        Me.IncluirMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.IncluirMenuItem.Text = "Novo"
        '
        'AbrirMenuItem
        '
        Me.AbrirMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.AbrirMenuItem.Image = CType(resources.GetObject("AbrirMenuItem.Image"), System.Drawing.Image)
        Me.AbrirMenuItem.Name = "AbrirMenuItem"
        Me.AbrirMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.AbrirMenuItem.Text = "Abrir"
        '
        'ExcluirMenuItem
        '
        Me.ExcluirMenuItem.Image = CType(resources.GetObject("ExcluirMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMenuItem.Name = "ExcluirMenuItem"
        Me.ExcluirMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.ExcluirMenuItem.Text = "Excluir"
        '
        'Sep1MenuItem
        '
        Me.Sep1MenuItem.Name = "Sep1MenuItem"
        Me.Sep1MenuItem.Size = New System.Drawing.Size(180, 6)
        '
        'ConsolidarMenuItem
        '
        Me.ConsolidarMenuItem.Image = CType(resources.GetObject("ConsolidarMenuItem.Image"), System.Drawing.Image)
        Me.ConsolidarMenuItem.Name = "ConsolidarMenuItem"
        Me.ConsolidarMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.ConsolidarMenuItem.Text = "Consolidar"
        '
        'Sep2MenuItem
        '
        Me.Sep2MenuItem.Name = "Sep2MenuItem"
        Me.Sep2MenuItem.Size = New System.Drawing.Size(180, 6)
        '
        'DevolverMenuItem
        '
        Me.DevolverMenuItem.Image = CType(resources.GetObject("DevolverMenuItem.Image"), System.Drawing.Image)
        Me.DevolverMenuItem.Name = "DevolverMenuItem"
        Me.DevolverMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.DevolverMenuItem.Text = "Devolver Fornecedor"
        '
        'Sep3MenuItem
        '
        Me.Sep3MenuItem.Name = "Sep3MenuItem"
        Me.Sep3MenuItem.Size = New System.Drawing.Size(180, 6)
        '
        'ImprimirMenuItem
        '
        Me.ImprimirMenuItem.Image = CType(resources.GetObject("ImprimirMenuItem.Image"), System.Drawing.Image)
        Me.ImprimirMenuItem.Name = "ImprimirMenuItem"
        Me.ImprimirMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ImprimirMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.ImprimirMenuItem.Text = "Imprimir"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Aplicar.Location = New System.Drawing.Point(703, 660)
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
        Me.Cancelar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Cancelar.Location = New System.Drawing.Point(622, 660)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 9
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.OK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.OK.Location = New System.Drawing.Point(541, 660)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 8
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MoveFirst.Location = New System.Drawing.Point(10, 660)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 3
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Registo.Location = New System.Drawing.Point(72, 660)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 5
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MoveLast.Location = New System.Drawing.Point(199, 660)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 7
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MovePrevious.Location = New System.Drawing.Point(41, 660)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 4
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MoveNext.Location = New System.Drawing.Point(168, 660)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 6
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'LBArtigos
        '
        Me.LBArtigos.AutoSize = True
        Me.LBArtigos.Location = New System.Drawing.Point(10, 316)
        Me.LBArtigos.Name = "LBArtigos"
        Me.LBArtigos.Size = New System.Drawing.Size(42, 13)
        Me.LBArtigos.TabIndex = 1
        Me.LBArtigos.Text = "Artigos:"
        '
        'RegEntrada
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(790, 693)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.LBArtigos)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.LVArtigos)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegEntrada"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Entrada"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.CMListagem.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
