Partial Class RegPedidoCmpArtigo
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegPedidoCmpArtigo))
        Me.Registo = New System.Windows.Forms.Label
        Me.LBQtdArtigo = New System.Windows.Forms.Label
        Me.QtdArtigo = New System.Windows.Forms.TextBox
        Me.GB1 = New System.Windows.Forms.GroupBox
        Me.LBCustoTotal = New System.Windows.Forms.Label
        Me.CustoTotal = New System.Windows.Forms.TextBox
        Me.LBCustoArtigo = New System.Windows.Forms.Label
        Me.CustoArtigo = New System.Windows.Forms.TextBox
        Me.UndArtigo = New System.Windows.Forms.TextBox
        Me.Descricao = New System.Windows.Forms.TextBox
        Me.LBDescricao = New System.Windows.Forms.Label
        Me.Codigo = New System.Windows.Forms.TextBox
        Me.LBCodigo = New System.Windows.Forms.Label
        Me.CBArtigo = New System.Windows.Forms.CheckBox
        Me.LBUrgencia = New System.Windows.Forms.Label
        Me.CBUrgencia = New System.Windows.Forms.ComboBox
        Me.Fornecedor = New System.Windows.Forms.Button
        Me.CodFornecedor = New System.Windows.Forms.TextBox
        Me.LBItem = New System.Windows.Forms.Label
        Me.Item = New System.Windows.Forms.Label
        Me.LBUndArtigo = New System.Windows.Forms.Label
        Me.Artigo = New System.Windows.Forms.Button
        Me.CodArtigo = New System.Windows.Forms.TextBox
        Me.MoveLast = New System.Windows.Forms.Button
        Me.MovePrevious = New System.Windows.Forms.Button
        Me.MoveNext = New System.Windows.Forms.Button
        Me.TBPedido = New System.Windows.Forms.TabControl
        Me.TBImputacao = New System.Windows.Forms.TabPage
        Me.GBImputacao = New System.Windows.Forms.GroupBox
        Me.Armazem = New System.Windows.Forms.Button
        Me.CodArmazem = New System.Windows.Forms.TextBox
        Me.OPEntArmazem = New System.Windows.Forms.RadioButton
        Me.OPAplDirecta = New System.Windows.Forms.RadioButton
        Me.CenCusto = New WindowsControl.UserButtons.SplitButton
        Me.CMEntidade = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CenCustoMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ClienteMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OT = New System.Windows.Forms.Button
        Me.CodCenCusto = New System.Windows.Forms.TextBox
        Me.Rubrica = New System.Windows.Forms.Button
        Me.CodRubrica = New System.Windows.Forms.TextBox
        Me.CodOT = New System.Windows.Forms.TextBox
        Me.Objecto = New System.Windows.Forms.Button
        Me.CodObjecto = New System.Windows.Forms.TextBox
        Me.TBObservacoes = New System.Windows.Forms.TabPage
        Me.GBObservacoes = New System.Windows.Forms.GroupBox
        Me.Observacoes = New System.Windows.Forms.TextBox
        Me.MoveFirst = New System.Windows.Forms.Button
        Me.Aplicar = New System.Windows.Forms.Button
        Me.OK = New System.Windows.Forms.Button
        Me.Cancelar = New System.Windows.Forms.Button
        Me.GB1.SuspendLayout()
        Me.TBPedido.SuspendLayout()
        Me.TBImputacao.SuspendLayout()
        Me.GBImputacao.SuspendLayout()
        Me.CMEntidade.SuspendLayout()
        Me.TBObservacoes.SuspendLayout()
        Me.GBObservacoes.SuspendLayout()
        Me.SuspendLayout()
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(74, 486)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 4
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBQtdArtigo
        '
        Me.LBQtdArtigo.AutoSize = True
        Me.LBQtdArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBQtdArtigo.ForeColor = System.Drawing.Color.Brown
        Me.LBQtdArtigo.Location = New System.Drawing.Point(105, 126)
        Me.LBQtdArtigo.Name = "LBQtdArtigo"
        Me.LBQtdArtigo.Size = New System.Drawing.Size(49, 13)
        Me.LBQtdArtigo.TabIndex = 11
        Me.LBQtdArtigo.Text = "Quant.:"
        '
        'QtdArtigo
        '
        Me.QtdArtigo.Location = New System.Drawing.Point(108, 142)
        Me.QtdArtigo.MaxLength = 10
        Me.QtdArtigo.Name = "QtdArtigo"
        Me.QtdArtigo.Size = New System.Drawing.Size(80, 20)
        Me.QtdArtigo.TabIndex = 12
        Me.QtdArtigo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.LBCustoTotal)
        Me.GB1.Controls.Add(Me.CustoTotal)
        Me.GB1.Controls.Add(Me.LBCustoArtigo)
        Me.GB1.Controls.Add(Me.CustoArtigo)
        Me.GB1.Controls.Add(Me.UndArtigo)
        Me.GB1.Controls.Add(Me.Descricao)
        Me.GB1.Controls.Add(Me.LBDescricao)
        Me.GB1.Controls.Add(Me.Codigo)
        Me.GB1.Controls.Add(Me.LBCodigo)
        Me.GB1.Controls.Add(Me.CBArtigo)
        Me.GB1.Controls.Add(Me.LBUrgencia)
        Me.GB1.Controls.Add(Me.CBUrgencia)
        Me.GB1.Controls.Add(Me.Fornecedor)
        Me.GB1.Controls.Add(Me.CodFornecedor)
        Me.GB1.Controls.Add(Me.LBItem)
        Me.GB1.Controls.Add(Me.Item)
        Me.GB1.Controls.Add(Me.LBUndArtigo)
        Me.GB1.Controls.Add(Me.LBQtdArtigo)
        Me.GB1.Controls.Add(Me.QtdArtigo)
        Me.GB1.Controls.Add(Me.Artigo)
        Me.GB1.Controls.Add(Me.CodArtigo)
        Me.GB1.Location = New System.Drawing.Point(12, 12)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(612, 180)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'LBCustoTotal
        '
        Me.LBCustoTotal.AutoSize = True
        Me.LBCustoTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoTotal.ForeColor = System.Drawing.Color.Brown
        Me.LBCustoTotal.Location = New System.Drawing.Point(347, 126)
        Me.LBCustoTotal.Name = "LBCustoTotal"
        Me.LBCustoTotal.Size = New System.Drawing.Size(76, 13)
        Me.LBCustoTotal.TabIndex = 17
        Me.LBCustoTotal.Text = "Custo Total:"
        '
        'CustoTotal
        '
        Me.CustoTotal.Location = New System.Drawing.Point(350, 142)
        Me.CustoTotal.MaxLength = 15
        Me.CustoTotal.Name = "CustoTotal"
        Me.CustoTotal.Size = New System.Drawing.Size(90, 20)
        Me.CustoTotal.TabIndex = 18
        Me.CustoTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBCustoArtigo
        '
        Me.LBCustoArtigo.AutoSize = True
        Me.LBCustoArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoArtigo.ForeColor = System.Drawing.Color.Brown
        Me.LBCustoArtigo.Location = New System.Drawing.Point(245, 126)
        Me.LBCustoArtigo.Name = "LBCustoArtigo"
        Me.LBCustoArtigo.Size = New System.Drawing.Size(74, 13)
        Me.LBCustoArtigo.TabIndex = 15
        Me.LBCustoArtigo.Text = "Custo Unit.:"
        '
        'CustoArtigo
        '
        Me.CustoArtigo.Location = New System.Drawing.Point(248, 142)
        Me.CustoArtigo.MaxLength = 15
        Me.CustoArtigo.Name = "CustoArtigo"
        Me.CustoArtigo.Size = New System.Drawing.Size(90, 20)
        Me.CustoArtigo.TabIndex = 16
        Me.CustoArtigo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'UndArtigo
        '
        Me.UndArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.UndArtigo.Location = New System.Drawing.Point(198, 142)
        Me.UndArtigo.MaxLength = 5
        Me.UndArtigo.Name = "UndArtigo"
        Me.UndArtigo.Size = New System.Drawing.Size(40, 20)
        Me.UndArtigo.TabIndex = 14
        '
        'Descricao
        '
        Me.Descricao.Location = New System.Drawing.Point(348, 72)
        Me.Descricao.MaxLength = 75
        Me.Descricao.Name = "Descricao"
        Me.Descricao.Size = New System.Drawing.Size(200, 20)
        Me.Descricao.TabIndex = 7
        '
        'LBDescricao
        '
        Me.LBDescricao.AutoSize = True
        Me.LBDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDescricao.ForeColor = System.Drawing.Color.Brown
        Me.LBDescricao.Location = New System.Drawing.Point(345, 56)
        Me.LBDescricao.Name = "LBDescricao"
        Me.LBDescricao.Size = New System.Drawing.Size(68, 13)
        Me.LBDescricao.TabIndex = 6
        Me.LBDescricao.Text = "Descrição:"
        '
        'Codigo
        '
        Me.Codigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Codigo.Location = New System.Drawing.Point(208, 72)
        Me.Codigo.MaxLength = 40
        Me.Codigo.Name = "Codigo"
        Me.Codigo.Size = New System.Drawing.Size(120, 20)
        Me.Codigo.TabIndex = 5
        '
        'LBCodigo
        '
        Me.LBCodigo.AutoSize = True
        Me.LBCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodigo.ForeColor = System.Drawing.Color.Brown
        Me.LBCodigo.Location = New System.Drawing.Point(205, 56)
        Me.LBCodigo.Name = "LBCodigo"
        Me.LBCodigo.Size = New System.Drawing.Size(50, 13)
        Me.LBCodigo.TabIndex = 4
        Me.LBCodigo.Text = "Código:"
        '
        'CBArtigo
        '
        Me.CBArtigo.AutoSize = True
        Me.CBArtigo.Location = New System.Drawing.Point(108, 102)
        Me.CBArtigo.Name = "CBArtigo"
        Me.CBArtigo.Size = New System.Drawing.Size(82, 17)
        Me.CBArtigo.TabIndex = 8
        Me.CBArtigo.Text = "Novo Artigo"
        Me.CBArtigo.UseVisualStyleBackColor = True
        '
        'LBUrgencia
        '
        Me.LBUrgencia.AutoSize = True
        Me.LBUrgencia.Location = New System.Drawing.Point(451, 126)
        Me.LBUrgencia.Name = "LBUrgencia"
        Me.LBUrgencia.Size = New System.Drawing.Size(79, 13)
        Me.LBUrgencia.TabIndex = 19
        Me.LBUrgencia.Text = "Grau Urgência:"
        '
        'CBUrgencia
        '
        Me.CBUrgencia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBUrgencia.FormattingEnabled = True
        Me.CBUrgencia.Location = New System.Drawing.Point(454, 142)
        Me.CBUrgencia.Name = "CBUrgencia"
        Me.CBUrgencia.Size = New System.Drawing.Size(140, 21)
        Me.CBUrgencia.TabIndex = 20
        '
        'Fornecedor
        '
        Me.Fornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Fornecedor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Fornecedor.Location = New System.Drawing.Point(12, 30)
        Me.Fornecedor.Name = "Fornecedor"
        Me.Fornecedor.Size = New System.Drawing.Size(90, 23)
        Me.Fornecedor.TabIndex = 0
        Me.Fornecedor.Text = "Fornecedor"
        Me.Fornecedor.UseVisualStyleBackColor = True
        '
        'CodFornecedor
        '
        Me.CodFornecedor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFornecedor.Location = New System.Drawing.Point(108, 32)
        Me.CodFornecedor.MaxLength = 10
        Me.CodFornecedor.Name = "CodFornecedor"
        Me.CodFornecedor.Size = New System.Drawing.Size(490, 20)
        Me.CodFornecedor.TabIndex = 1
        '
        'LBItem
        '
        Me.LBItem.AutoSize = True
        Me.LBItem.Location = New System.Drawing.Point(9, 126)
        Me.LBItem.Name = "LBItem"
        Me.LBItem.Size = New System.Drawing.Size(30, 13)
        Me.LBItem.TabIndex = 9
        Me.LBItem.Text = "Item:"
        '
        'Item
        '
        Me.Item.Location = New System.Drawing.Point(12, 142)
        Me.Item.Name = "Item"
        Me.Item.Size = New System.Drawing.Size(90, 20)
        Me.Item.TabIndex = 10
        Me.Item.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBUndArtigo
        '
        Me.LBUndArtigo.AutoSize = True
        Me.LBUndArtigo.Location = New System.Drawing.Point(195, 126)
        Me.LBUndArtigo.Name = "LBUndArtigo"
        Me.LBUndArtigo.Size = New System.Drawing.Size(26, 13)
        Me.LBUndArtigo.TabIndex = 13
        Me.LBUndArtigo.Text = "UN:"
        '
        'Artigo
        '
        Me.Artigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Artigo.ForeColor = System.Drawing.Color.Brown
        Me.Artigo.Location = New System.Drawing.Point(12, 70)
        Me.Artigo.Name = "Artigo"
        Me.Artigo.Size = New System.Drawing.Size(90, 23)
        Me.Artigo.TabIndex = 2
        Me.Artigo.Text = "Artigo"
        Me.Artigo.UseVisualStyleBackColor = True
        '
        'CodArtigo
        '
        Me.CodArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArtigo.Location = New System.Drawing.Point(108, 72)
        Me.CodArtigo.MaxLength = 40
        Me.CodArtigo.Name = "CodArtigo"
        Me.CodArtigo.Size = New System.Drawing.Size(70, 20)
        Me.CodArtigo.TabIndex = 3
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(201, 486)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 6
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(43, 486)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 3
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(170, 486)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 5
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'TBPedido
        '
        Me.TBPedido.Controls.Add(Me.TBImputacao)
        Me.TBPedido.Controls.Add(Me.TBObservacoes)
        Me.TBPedido.Location = New System.Drawing.Point(12, 206)
        Me.TBPedido.Name = "TBPedido"
        Me.TBPedido.SelectedIndex = 0
        Me.TBPedido.Size = New System.Drawing.Size(610, 274)
        Me.TBPedido.TabIndex = 1
        '
        'TBImputacao
        '
        Me.TBImputacao.Controls.Add(Me.GBImputacao)
        Me.TBImputacao.Location = New System.Drawing.Point(4, 22)
        Me.TBImputacao.Name = "TBImputacao"
        Me.TBImputacao.Padding = New System.Windows.Forms.Padding(3)
        Me.TBImputacao.Size = New System.Drawing.Size(602, 248)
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
        Me.GBImputacao.Size = New System.Drawing.Size(580, 224)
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
        Me.CodArmazem.Size = New System.Drawing.Size(460, 20)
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
        Me.CodCenCusto.Size = New System.Drawing.Size(460, 20)
        Me.CodCenCusto.TabIndex = 9
        '
        'Rubrica
        '
        Me.Rubrica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rubrica.ForeColor = System.Drawing.SystemColors.ControlText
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
        Me.CodRubrica.Size = New System.Drawing.Size(460, 20)
        Me.CodRubrica.TabIndex = 11
        '
        'CodOT
        '
        Me.CodOT.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodOT.Location = New System.Drawing.Point(108, 77)
        Me.CodOT.MaxLength = 12
        Me.CodOT.Name = "CodOT"
        Me.CodOT.Size = New System.Drawing.Size(460, 20)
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
        Me.CodObjecto.Size = New System.Drawing.Size(460, 20)
        Me.CodObjecto.TabIndex = 7
        '
        'TBObservacoes
        '
        Me.TBObservacoes.Controls.Add(Me.GBObservacoes)
        Me.TBObservacoes.Location = New System.Drawing.Point(4, 22)
        Me.TBObservacoes.Name = "TBObservacoes"
        Me.TBObservacoes.Padding = New System.Windows.Forms.Padding(3)
        Me.TBObservacoes.Size = New System.Drawing.Size(602, 248)
        Me.TBObservacoes.TabIndex = 1
        Me.TBObservacoes.Text = "Observações"
        Me.TBObservacoes.UseVisualStyleBackColor = True
        '
        'GBObservacoes
        '
        Me.GBObservacoes.Controls.Add(Me.Observacoes)
        Me.GBObservacoes.Location = New System.Drawing.Point(10, 10)
        Me.GBObservacoes.Name = "GBObservacoes"
        Me.GBObservacoes.Size = New System.Drawing.Size(580, 224)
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
        Me.Observacoes.Size = New System.Drawing.Size(556, 180)
        Me.Observacoes.TabIndex = 0
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(12, 486)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 2
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(547, 486)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 9
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(385, 486)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 7
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(466, 486)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 8
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'RegPedidoCmpArtigo
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(634, 517)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.TBPedido)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegPedidoCmpArtigo"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pedido Artigo"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.TBPedido.ResumeLayout(False)
        Me.TBImputacao.ResumeLayout(False)
        Me.GBImputacao.ResumeLayout(False)
        Me.GBImputacao.PerformLayout()
        Me.CMEntidade.ResumeLayout(False)
        Me.TBObservacoes.ResumeLayout(False)
        Me.GBObservacoes.ResumeLayout(False)
        Me.GBObservacoes.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
End Class
