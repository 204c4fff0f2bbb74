Partial Class RegEncArt
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegEncArt))
        Me.Registo = New System.Windows.Forms.Label()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.LBCustoTotal = New System.Windows.Forms.Label()
        Me.OK = New System.Windows.Forms.Button()
        Me.CustoTotal = New System.Windows.Forms.TextBox()
        Me.CustoArtigo = New System.Windows.Forms.TextBox()
        Me.LBCustoArtigo = New System.Windows.Forms.Label()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.LBQtdArtigo = New System.Windows.Forms.Label()
        Me.QtdArtigo = New System.Windows.Forms.TextBox()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.LBDesconto = New System.Windows.Forms.Label()
        Me.Desconto = New System.Windows.Forms.TextBox()
        Me.LBCustoSubTotal = New System.Windows.Forms.Label()
        Me.CustoSubTotal = New System.Windows.Forms.TextBox()
        Me.LBItem = New System.Windows.Forms.Label()
        Me.Item = New System.Windows.Forms.Label()
        Me.Fornecedor = New System.Windows.Forms.Label()
        Me.LBFornecedor = New System.Windows.Forms.Label()
        Me.LBTXIVA = New System.Windows.Forms.Label()
        Me.TXIVA = New System.Windows.Forms.ComboBox()
        Me.LBUndArtigo = New System.Windows.Forms.Label()
        Me.UndArtigo = New System.Windows.Forms.Label()
        Me.Artigo = New System.Windows.Forms.Button()
        Me.CodArtigo = New System.Windows.Forms.TextBox()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.CMEntidade = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CenCustoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClienteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GBOrigem = New System.Windows.Forms.GroupBox()
        Me.CodOrigem = New System.Windows.Forms.Label()
        Me.Origem = New System.Windows.Forms.Label()
        Me.TBEncArt = New System.Windows.Forms.TabControl()
        Me.TBImputacao = New System.Windows.Forms.TabPage()
        Me.GBImputacao = New System.Windows.Forms.GroupBox()
        Me.Armazem = New System.Windows.Forms.Button()
        Me.CodArmazem = New System.Windows.Forms.TextBox()
        Me.OPEntArmazem = New System.Windows.Forms.RadioButton()
        Me.OPAplDirecta = New System.Windows.Forms.RadioButton()
        Me.CenCusto = New WindowsControl.UserButtons.SplitButton()
        Me.OT = New System.Windows.Forms.Button()
        Me.CodCenCusto = New System.Windows.Forms.TextBox()
        Me.Rubrica = New System.Windows.Forms.Button()
        Me.CodRubrica = New System.Windows.Forms.TextBox()
        Me.CodOT = New System.Windows.Forms.TextBox()
        Me.Objecto = New System.Windows.Forms.Button()
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.TBObservacoes = New System.Windows.Forms.TabPage()
        Me.GBObservacoes = New System.Windows.Forms.GroupBox()
        Me.Observacoes = New System.Windows.Forms.TextBox()
        Me.GB1.SuspendLayout()
        Me.CMEntidade.SuspendLayout()
        Me.GBOrigem.SuspendLayout()
        Me.TBEncArt.SuspendLayout()
        Me.TBImputacao.SuspendLayout()
        Me.GBImputacao.SuspendLayout()
        Me.TBObservacoes.SuspendLayout()
        Me.GBObservacoes.SuspendLayout()
        Me.SuspendLayout()
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(74, 540)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 5
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(679, 540)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 10
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'LBCustoTotal
        '
        Me.LBCustoTotal.AutoSize = True
        Me.LBCustoTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoTotal.ForeColor = System.Drawing.Color.Brown
        Me.LBCustoTotal.Location = New System.Drawing.Point(625, 95)
        Me.LBCustoTotal.Name = "LBCustoTotal"
        Me.LBCustoTotal.Size = New System.Drawing.Size(76, 13)
        Me.LBCustoTotal.TabIndex = 18
        Me.LBCustoTotal.Text = "Custo Total:"
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(517, 540)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 8
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'CustoTotal
        '
        Me.CustoTotal.Location = New System.Drawing.Point(628, 110)
        Me.CustoTotal.MaxLength = 15
        Me.CustoTotal.Name = "CustoTotal"
        Me.CustoTotal.Size = New System.Drawing.Size(100, 20)
        Me.CustoTotal.TabIndex = 19
        Me.CustoTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CustoArtigo
        '
        Me.CustoArtigo.Location = New System.Drawing.Point(240, 110)
        Me.CustoArtigo.MaxLength = 15
        Me.CustoArtigo.Name = "CustoArtigo"
        Me.CustoArtigo.Size = New System.Drawing.Size(90, 20)
        Me.CustoArtigo.TabIndex = 11
        Me.CustoArtigo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBCustoArtigo
        '
        Me.LBCustoArtigo.AutoSize = True
        Me.LBCustoArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoArtigo.ForeColor = System.Drawing.Color.Brown
        Me.LBCustoArtigo.Location = New System.Drawing.Point(237, 94)
        Me.LBCustoArtigo.Name = "LBCustoArtigo"
        Me.LBCustoArtigo.Size = New System.Drawing.Size(74, 13)
        Me.LBCustoArtigo.TabIndex = 10
        Me.LBCustoArtigo.Text = "Custo Unit.:"
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(598, 540)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 9
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'LBQtdArtigo
        '
        Me.LBQtdArtigo.AutoSize = True
        Me.LBQtdArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBQtdArtigo.ForeColor = System.Drawing.Color.Brown
        Me.LBQtdArtigo.Location = New System.Drawing.Point(105, 94)
        Me.LBQtdArtigo.Name = "LBQtdArtigo"
        Me.LBQtdArtigo.Size = New System.Drawing.Size(49, 13)
        Me.LBQtdArtigo.TabIndex = 6
        Me.LBQtdArtigo.Text = "Quant.:"
        '
        'QtdArtigo
        '
        Me.QtdArtigo.Location = New System.Drawing.Point(108, 110)
        Me.QtdArtigo.MaxLength = 10
        Me.QtdArtigo.Name = "QtdArtigo"
        Me.QtdArtigo.Size = New System.Drawing.Size(70, 20)
        Me.QtdArtigo.TabIndex = 7
        Me.QtdArtigo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.LBDesconto)
        Me.GB1.Controls.Add(Me.Desconto)
        Me.GB1.Controls.Add(Me.LBCustoSubTotal)
        Me.GB1.Controls.Add(Me.CustoSubTotal)
        Me.GB1.Controls.Add(Me.LBItem)
        Me.GB1.Controls.Add(Me.Item)
        Me.GB1.Controls.Add(Me.Fornecedor)
        Me.GB1.Controls.Add(Me.LBFornecedor)
        Me.GB1.Controls.Add(Me.LBTXIVA)
        Me.GB1.Controls.Add(Me.TXIVA)
        Me.GB1.Controls.Add(Me.LBUndArtigo)
        Me.GB1.Controls.Add(Me.UndArtigo)
        Me.GB1.Controls.Add(Me.LBCustoTotal)
        Me.GB1.Controls.Add(Me.CustoTotal)
        Me.GB1.Controls.Add(Me.LBCustoArtigo)
        Me.GB1.Controls.Add(Me.CustoArtigo)
        Me.GB1.Controls.Add(Me.LBQtdArtigo)
        Me.GB1.Controls.Add(Me.QtdArtigo)
        Me.GB1.Controls.Add(Me.Artigo)
        Me.GB1.Controls.Add(Me.CodArtigo)
        Me.GB1.Location = New System.Drawing.Point(12, 12)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(742, 150)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'LBDesconto
        '
        Me.LBDesconto.AutoSize = True
        Me.LBDesconto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDesconto.ForeColor = System.Drawing.Color.Brown
        Me.LBDesconto.Location = New System.Drawing.Point(445, 94)
        Me.LBDesconto.Name = "LBDesconto"
        Me.LBDesconto.Size = New System.Drawing.Size(86, 13)
        Me.LBDesconto.TabIndex = 14
        Me.LBDesconto.Text = "Desconto (%):"
        '
        'Desconto
        '
        Me.Desconto.Location = New System.Drawing.Point(448, 110)
        Me.Desconto.MaxLength = 10
        Me.Desconto.Name = "Desconto"
        Me.Desconto.Size = New System.Drawing.Size(90, 20)
        Me.Desconto.TabIndex = 15
        Me.Desconto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBCustoSubTotal
        '
        Me.LBCustoSubTotal.AutoSize = True
        Me.LBCustoSubTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoSubTotal.ForeColor = System.Drawing.Color.Brown
        Me.LBCustoSubTotal.Location = New System.Drawing.Point(343, 94)
        Me.LBCustoSubTotal.Name = "LBCustoSubTotal"
        Me.LBCustoSubTotal.Size = New System.Drawing.Size(58, 13)
        Me.LBCustoSubTotal.TabIndex = 12
        Me.LBCustoSubTotal.Text = "Subtotal:"
        '
        'CustoSubTotal
        '
        Me.CustoSubTotal.Location = New System.Drawing.Point(346, 110)
        Me.CustoSubTotal.MaxLength = 15
        Me.CustoSubTotal.Name = "CustoSubTotal"
        Me.CustoSubTotal.Size = New System.Drawing.Size(90, 20)
        Me.CustoSubTotal.TabIndex = 13
        Me.CustoSubTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBItem
        '
        Me.LBItem.AutoSize = True
        Me.LBItem.Location = New System.Drawing.Point(9, 91)
        Me.LBItem.Name = "LBItem"
        Me.LBItem.Size = New System.Drawing.Size(30, 13)
        Me.LBItem.TabIndex = 4
        Me.LBItem.Text = "Item:"
        '
        'Item
        '
        Me.Item.Location = New System.Drawing.Point(12, 110)
        Me.Item.Name = "Item"
        Me.Item.Size = New System.Drawing.Size(90, 20)
        Me.Item.TabIndex = 5
        Me.Item.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Fornecedor
        '
        Me.Fornecedor.BackColor = System.Drawing.Color.White
        Me.Fornecedor.Location = New System.Drawing.Point(108, 30)
        Me.Fornecedor.Name = "Fornecedor"
        Me.Fornecedor.Size = New System.Drawing.Size(620, 20)
        Me.Fornecedor.TabIndex = 1
        Me.Fornecedor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBFornecedor
        '
        Me.LBFornecedor.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.LBFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBFornecedor.ForeColor = System.Drawing.Color.DarkBlue
        Me.LBFornecedor.Location = New System.Drawing.Point(12, 30)
        Me.LBFornecedor.Name = "LBFornecedor"
        Me.LBFornecedor.Size = New System.Drawing.Size(90, 20)
        Me.LBFornecedor.TabIndex = 0
        Me.LBFornecedor.Text = "Fornecedor"
        Me.LBFornecedor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBTXIVA
        '
        Me.LBTXIVA.AutoSize = True
        Me.LBTXIVA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTXIVA.ForeColor = System.Drawing.Color.Brown
        Me.LBTXIVA.Location = New System.Drawing.Point(553, 94)
        Me.LBTXIVA.Name = "LBTXIVA"
        Me.LBTXIVA.Size = New System.Drawing.Size(44, 13)
        Me.LBTXIVA.TabIndex = 16
        Me.LBTXIVA.Text = "IVA %:"
        '
        'TXIVA
        '
        Me.TXIVA.FormattingEnabled = True
        Me.TXIVA.Location = New System.Drawing.Point(556, 109)
        Me.TXIVA.MaxLength = 6
        Me.TXIVA.Name = "TXIVA"
        Me.TXIVA.Size = New System.Drawing.Size(55, 21)
        Me.TXIVA.TabIndex = 17
        '
        'LBUndArtigo
        '
        Me.LBUndArtigo.AutoSize = True
        Me.LBUndArtigo.Location = New System.Drawing.Point(183, 94)
        Me.LBUndArtigo.Name = "LBUndArtigo"
        Me.LBUndArtigo.Size = New System.Drawing.Size(26, 13)
        Me.LBUndArtigo.TabIndex = 8
        Me.LBUndArtigo.Text = "UN:"
        '
        'UndArtigo
        '
        Me.UndArtigo.Location = New System.Drawing.Point(186, 110)
        Me.UndArtigo.Name = "UndArtigo"
        Me.UndArtigo.Size = New System.Drawing.Size(40, 20)
        Me.UndArtigo.TabIndex = 9
        Me.UndArtigo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Artigo
        '
        Me.Artigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Artigo.ForeColor = System.Drawing.Color.Brown
        Me.Artigo.Location = New System.Drawing.Point(12, 68)
        Me.Artigo.Name = "Artigo"
        Me.Artigo.Size = New System.Drawing.Size(90, 23)
        Me.Artigo.TabIndex = 2
        Me.Artigo.Text = "Artigo"
        Me.Artigo.UseVisualStyleBackColor = True
        '
        'CodArtigo
        '
        Me.CodArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArtigo.Location = New System.Drawing.Point(108, 70)
        Me.CodArtigo.MaxLength = 40
        Me.CodArtigo.Name = "CodArtigo"
        Me.CodArtigo.Size = New System.Drawing.Size(620, 20)
        Me.CodArtigo.TabIndex = 3
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(201, 540)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 7
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(12, 540)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 3
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(43, 540)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 4
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(170, 540)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 6
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'CMEntidade
        '
        Me.CMEntidade.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CenCustoMenuItem, Me.ClienteMenuItem})
        Me.CMEntidade.Name = "ContextMenuStrip3"
        Me.CMEntidade.Size = New System.Drawing.Size(145, 48)
        '
        'CenCustoMenuItem
        '
        Me.CenCustoMenuItem.Image = CType(resources.GetObject("CenCustoMenuItem.Image"), System.Drawing.Image)
        Me.CenCustoMenuItem.Name = "CenCustoMenuItem"
        Me.CenCustoMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.CenCustoMenuItem.Text = "Centro Custo"
        '
        'ClienteMenuItem
        '
        Me.ClienteMenuItem.Image = CType(resources.GetObject("ClienteMenuItem.Image"), System.Drawing.Image)
        Me.ClienteMenuItem.Name = "ClienteMenuItem"
        Me.ClienteMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.ClienteMenuItem.Text = "Cliente"
        '
        'GBOrigem
        '
        Me.GBOrigem.Controls.Add(Me.CodOrigem)
        Me.GBOrigem.Controls.Add(Me.Origem)
        Me.GBOrigem.Location = New System.Drawing.Point(12, 172)
        Me.GBOrigem.Name = "GBOrigem"
        Me.GBOrigem.Size = New System.Drawing.Size(740, 72)
        Me.GBOrigem.TabIndex = 1
        Me.GBOrigem.TabStop = False
        Me.GBOrigem.Text = "Origem"
        '
        'CodOrigem
        '
        Me.CodOrigem.BackColor = System.Drawing.Color.White
        Me.CodOrigem.Location = New System.Drawing.Point(138, 32)
        Me.CodOrigem.Name = "CodOrigem"
        Me.CodOrigem.Size = New System.Drawing.Size(590, 20)
        Me.CodOrigem.TabIndex = 1
        Me.CodOrigem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Origem
        '
        Me.Origem.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.Origem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Origem.ForeColor = System.Drawing.Color.DarkBlue
        Me.Origem.Location = New System.Drawing.Point(12, 32)
        Me.Origem.Name = "Origem"
        Me.Origem.Size = New System.Drawing.Size(120, 20)
        Me.Origem.TabIndex = 0
        Me.Origem.Text = "Encomenda"
        Me.Origem.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TBEncArt
        '
        Me.TBEncArt.Controls.Add(Me.TBImputacao)
        Me.TBEncArt.Controls.Add(Me.TBObservacoes)
        Me.TBEncArt.Location = New System.Drawing.Point(12, 260)
        Me.TBEncArt.Name = "TBEncArt"
        Me.TBEncArt.SelectedIndex = 0
        Me.TBEncArt.Size = New System.Drawing.Size(742, 274)
        Me.TBEncArt.TabIndex = 2
        '
        'TBImputacao
        '
        Me.TBImputacao.Controls.Add(Me.GBImputacao)
        Me.TBImputacao.Location = New System.Drawing.Point(4, 22)
        Me.TBImputacao.Name = "TBImputacao"
        Me.TBImputacao.Padding = New System.Windows.Forms.Padding(3)
        Me.TBImputacao.Size = New System.Drawing.Size(734, 248)
        Me.TBImputacao.TabIndex = 0
        Me.TBImputacao.Text = "Imputação"
        Me.TBImputacao.UseVisualStyleBackColor = True
        '
        'GBImputacao
        '
        Me.GBImputacao.Controls.Add(Me.Armazem)
        Me.GBImputacao.Controls.Add(Me.CodArmazem)
        Me.GBImputacao.Controls.Add(Me.OPEntArmazem)
        Me.GBImputacao.Controls.Add(Me.OPAplDirecta)
        Me.GBImputacao.Controls.Add(Me.CenCusto)
        Me.GBImputacao.Controls.Add(Me.OT)
        Me.GBImputacao.Controls.Add(Me.CodCenCusto)
        Me.GBImputacao.Controls.Add(Me.Rubrica)
        Me.GBImputacao.Controls.Add(Me.CodRubrica)
        Me.GBImputacao.Controls.Add(Me.CodOT)
        Me.GBImputacao.Controls.Add(Me.Objecto)
        Me.GBImputacao.Controls.Add(Me.CodObjecto)
        Me.GBImputacao.Location = New System.Drawing.Point(10, 10)
        Me.GBImputacao.Name = "GBImputacao"
        Me.GBImputacao.Size = New System.Drawing.Size(704, 224)
        Me.GBImputacao.TabIndex = 0
        Me.GBImputacao.TabStop = False
        '
        'Armazem
        '
        Me.Armazem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Armazem.ForeColor = System.Drawing.Color.Brown
        Me.Armazem.Location = New System.Drawing.Point(12, 40)
        Me.Armazem.Name = "Armazem"
        Me.Armazem.Size = New System.Drawing.Size(90, 23)
        Me.Armazem.TabIndex = 2
        Me.Armazem.Text = "Armazém"
        Me.Armazem.UseVisualStyleBackColor = True
        '
        'CodArmazem
        '
        Me.CodArmazem.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArmazem.Location = New System.Drawing.Point(108, 42)
        Me.CodArmazem.MaxLength = 4
        Me.CodArmazem.Name = "CodArmazem"
        Me.CodArmazem.Size = New System.Drawing.Size(580, 20)
        Me.CodArmazem.TabIndex = 3
        '
        'OPEntArmazem
        '
        Me.OPEntArmazem.AutoSize = True
        Me.OPEntArmazem.Location = New System.Drawing.Point(240, 20)
        Me.OPEntArmazem.Name = "OPEntArmazem"
        Me.OPEntArmazem.Size = New System.Drawing.Size(108, 17)
        Me.OPEntArmazem.TabIndex = 1
        Me.OPEntArmazem.TabStop = True
        Me.OPEntArmazem.Text = "Entrada Armazém"
        Me.OPEntArmazem.UseVisualStyleBackColor = True
        '
        'OPAplDirecta
        '
        Me.OPAplDirecta.AutoSize = True
        Me.OPAplDirecta.Location = New System.Drawing.Point(108, 20)
        Me.OPAplDirecta.Name = "OPAplDirecta"
        Me.OPAplDirecta.Size = New System.Drawing.Size(109, 17)
        Me.OPAplDirecta.TabIndex = 0
        Me.OPAplDirecta.TabStop = True
        Me.OPAplDirecta.Text = "Aplicação Directa"
        Me.OPAplDirecta.UseVisualStyleBackColor = True
        '
        'CenCusto
        '
        Me.CenCusto.ButtonColor = System.Drawing.Color.Brown
        Me.CenCusto.ContextMenuStrip = Me.CMEntidade
        Me.CenCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CenCusto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CenCusto.Location = New System.Drawing.Point(12, 145)
        Me.CenCusto.Name = "CenCusto"
        Me.CenCusto.Size = New System.Drawing.Size(90, 23)
        Me.CenCusto.TabIndex = 8
        Me.CenCusto.Text = "C. Custo"
        Me.CenCusto.UseVisualStyleBackColor = True
        '
        'OT
        '
        Me.OT.Location = New System.Drawing.Point(12, 75)
        Me.OT.Name = "OT"
        Me.OT.Size = New System.Drawing.Size(90, 23)
        Me.OT.TabIndex = 4
        Me.OT.Text = "OT"
        Me.OT.UseVisualStyleBackColor = True
        '
        'CodCenCusto
        '
        Me.CodCenCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCenCusto.Location = New System.Drawing.Point(108, 147)
        Me.CodCenCusto.MaxLength = 20
        Me.CodCenCusto.Name = "CodCenCusto"
        Me.CodCenCusto.Size = New System.Drawing.Size(580, 20)
        Me.CodCenCusto.TabIndex = 9
        '
        'Rubrica
        '
        Me.Rubrica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rubrica.ForeColor = System.Drawing.Color.Brown
        Me.Rubrica.Location = New System.Drawing.Point(12, 180)
        Me.Rubrica.Name = "Rubrica"
        Me.Rubrica.Size = New System.Drawing.Size(90, 23)
        Me.Rubrica.TabIndex = 10
        Me.Rubrica.Text = "Rubrica"
        Me.Rubrica.UseVisualStyleBackColor = True
        '
        'CodRubrica
        '
        Me.CodRubrica.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRubrica.Location = New System.Drawing.Point(108, 182)
        Me.CodRubrica.MaxLength = 20
        Me.CodRubrica.Name = "CodRubrica"
        Me.CodRubrica.Size = New System.Drawing.Size(580, 20)
        Me.CodRubrica.TabIndex = 11
        '
        'CodOT
        '
        Me.CodOT.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodOT.Location = New System.Drawing.Point(108, 77)
        Me.CodOT.MaxLength = 12
        Me.CodOT.Name = "CodOT"
        Me.CodOT.Size = New System.Drawing.Size(580, 20)
        Me.CodOT.TabIndex = 5
        '
        'Objecto
        '
        Me.Objecto.Location = New System.Drawing.Point(12, 110)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(90, 23)
        Me.Objecto.TabIndex = 6
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(108, 112)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(580, 20)
        Me.CodObjecto.TabIndex = 7
        '
        'TBObservacoes
        '
        Me.TBObservacoes.Controls.Add(Me.GBObservacoes)
        Me.TBObservacoes.Location = New System.Drawing.Point(4, 22)
        Me.TBObservacoes.Name = "TBObservacoes"
        Me.TBObservacoes.Padding = New System.Windows.Forms.Padding(3)
        Me.TBObservacoes.Size = New System.Drawing.Size(734, 248)
        Me.TBObservacoes.TabIndex = 1
        Me.TBObservacoes.Text = "Observações"
        Me.TBObservacoes.UseVisualStyleBackColor = True
        '
        'GBObservacoes
        '
        Me.GBObservacoes.Controls.Add(Me.Observacoes)
        Me.GBObservacoes.Location = New System.Drawing.Point(10, 10)
        Me.GBObservacoes.Name = "GBObservacoes"
        Me.GBObservacoes.Size = New System.Drawing.Size(704, 224)
        Me.GBObservacoes.TabIndex = 0
        Me.GBObservacoes.TabStop = False
        '
        'Observacoes
        '
        Me.Observacoes.AcceptsReturn = True
        Me.Observacoes.AcceptsTab = True
        Me.Observacoes.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Observacoes.Location = New System.Drawing.Point(12, 20)
        Me.Observacoes.Multiline = True
        Me.Observacoes.Name = "Observacoes"
        Me.Observacoes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Observacoes.Size = New System.Drawing.Size(674, 180)
        Me.Observacoes.TabIndex = 0
        '
        'RegEncArt
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(764, 571)
        Me.Controls.Add(Me.TBEncArt)
        Me.Controls.Add(Me.GBOrigem)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegEncArt"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Encomenda Artigo"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.CMEntidade.ResumeLayout(False)
        Me.GBOrigem.ResumeLayout(False)
        Me.TBEncArt.ResumeLayout(False)
        Me.TBImputacao.ResumeLayout(False)
        Me.GBImputacao.ResumeLayout(False)
        Me.GBImputacao.PerformLayout()
        Me.TBObservacoes.ResumeLayout(False)
        Me.GBObservacoes.ResumeLayout(False)
        Me.GBObservacoes.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
