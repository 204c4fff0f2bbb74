Partial Class RegEncArtRec
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegEncArtRec))
        Me.TXIVA = New System.Windows.Forms.ComboBox()
        Me.LBTXIVA = New System.Windows.Forms.Label()
        Me.Unidade = New System.Windows.Forms.Label()
        Me.Quantidade = New System.Windows.Forms.TextBox()
        Me.CustoUnitario = New System.Windows.Forms.TextBox()
        Me.CustoTotal = New System.Windows.Forms.TextBox()
        Me.LBCustoUnitario = New System.Windows.Forms.Label()
        Me.LBCustoTotal = New System.Windows.Forms.Label()
        Me.LBQuantidade = New System.Windows.Forms.Label()
        Me.LBUnidade = New System.Windows.Forms.Label()
        Me.LBData = New System.Windows.Forms.Label()
        Me.CodArtigo = New System.Windows.Forms.TextBox()
        Me.Artigo = New System.Windows.Forms.Button()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.TB1 = New System.Windows.Forms.TabControl()
        Me.TBRegisto = New System.Windows.Forms.TabPage()
        Me.GBImputacao = New System.Windows.Forms.GroupBox()
        Me.EstadoOT = New System.Windows.Forms.Label()
        Me.LBLote = New System.Windows.Forms.Label()
        Me.Lote = New System.Windows.Forms.Button()
        Me.CodLote = New System.Windows.Forms.TextBox()
        Me.CenCusto = New WindowsControl.UserButtons.SplitButton()
        Me.CMEntidade = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CenCustoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClienteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Armazem = New System.Windows.Forms.Button()
        Me.CodArmazem = New System.Windows.Forms.TextBox()
        Me.OPEntArmazem = New System.Windows.Forms.RadioButton()
        Me.OT = New System.Windows.Forms.Button()
        Me.OPAplDirecta = New System.Windows.Forms.RadioButton()
        Me.CodCenCusto = New System.Windows.Forms.TextBox()
        Me.Rubrica = New System.Windows.Forms.Button()
        Me.CodRubrica = New System.Windows.Forms.TextBox()
        Me.CodOT = New System.Windows.Forms.TextBox()
        Me.Objecto = New System.Windows.Forms.Button()
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.GBDocCusto = New System.Windows.Forms.GroupBox()
        Me.LBRef02 = New System.Windows.Forms.Label()
        Me.LBRef01 = New System.Windows.Forms.Label()
        Me.Ref02 = New System.Windows.Forms.TextBox()
        Me.Ref01 = New System.Windows.Forms.TextBox()
        Me.RefDocumento = New WindowsControl.CoolTextBox()
        Me.DscDocCusto = New System.Windows.Forms.TextBox()
        Me.LBDscDocCusto = New System.Windows.Forms.Label()
        Me.LB1 = New System.Windows.Forms.Label()
        Me.TipoDocumento = New System.Windows.Forms.Button()
        Me.LBRefDocumento = New System.Windows.Forms.Label()
        Me.CodTipoDocumento = New System.Windows.Forms.TextBox()
        Me.CodFornecedor = New System.Windows.Forms.TextBox()
        Me.Fornecedor = New System.Windows.Forms.Button()
        Me.GBArtigo = New System.Windows.Forms.GroupBox()
        Me.LBMoedaUnitario = New System.Windows.Forms.Label()
        Me.LBMoedaTotal = New System.Windows.Forms.Label()
        Me.LBCodArtigoFornecedor = New System.Windows.Forms.Label()
        Me.CodArtigoFornecedor = New System.Windows.Forms.TextBox()
        Me.Hora = New WindowsControl.TimeControl()
        Me.Data = New WindowsControl.DateControl()
        Me.TBObservacoes = New System.Windows.Forms.TabPage()
        Me.GB2 = New System.Windows.Forms.GroupBox()
        Me.Observacoes = New System.Windows.Forms.TextBox()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.TB1.SuspendLayout()
        Me.TBRegisto.SuspendLayout()
        Me.GBImputacao.SuspendLayout()
        Me.CMEntidade.SuspendLayout()
        Me.GBDocCusto.SuspendLayout()
        Me.GBArtigo.SuspendLayout()
        Me.TBObservacoes.SuspendLayout()
        Me.GB2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TXIVA
        '
        Me.TXIVA.FormattingEnabled = True
        Me.TXIVA.Location = New System.Drawing.Point(493, 72)
        Me.TXIVA.MaxLength = 6
        Me.TXIVA.Name = "TXIVA"
        Me.TXIVA.Size = New System.Drawing.Size(55, 21)
        Me.TXIVA.TabIndex = 15
        '
        'LBTXIVA
        '
        Me.LBTXIVA.AutoSize = True
        Me.LBTXIVA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTXIVA.ForeColor = System.Drawing.Color.Brown
        Me.LBTXIVA.Location = New System.Drawing.Point(490, 56)
        Me.LBTXIVA.Name = "LBTXIVA"
        Me.LBTXIVA.Size = New System.Drawing.Size(44, 13)
        Me.LBTXIVA.TabIndex = 14
        Me.LBTXIVA.Text = "IVA %:"
        '
        'Unidade
        '
        Me.Unidade.Location = New System.Drawing.Point(230, 72)
        Me.Unidade.Name = "Unidade"
        Me.Unidade.Size = New System.Drawing.Size(60, 20)
        Me.Unidade.TabIndex = 10
        Me.Unidade.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Quantidade
        '
        Me.Quantidade.Location = New System.Drawing.Point(160, 72)
        Me.Quantidade.MaxLength = 10
        Me.Quantidade.Name = "Quantidade"
        Me.Quantidade.Size = New System.Drawing.Size(60, 20)
        Me.Quantidade.TabIndex = 8
        Me.Quantidade.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CustoUnitario
        '
        Me.CustoUnitario.Location = New System.Drawing.Point(310, 72)
        Me.CustoUnitario.MaxLength = 15
        Me.CustoUnitario.Name = "CustoUnitario"
        Me.CustoUnitario.Size = New System.Drawing.Size(110, 20)
        Me.CustoUnitario.TabIndex = 12
        Me.CustoUnitario.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CustoTotal
        '
        Me.CustoTotal.Location = New System.Drawing.Point(576, 72)
        Me.CustoTotal.MaxLength = 15
        Me.CustoTotal.Name = "CustoTotal"
        Me.CustoTotal.Size = New System.Drawing.Size(110, 20)
        Me.CustoTotal.TabIndex = 17
        Me.CustoTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBCustoUnitario
        '
        Me.LBCustoUnitario.AutoSize = True
        Me.LBCustoUnitario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoUnitario.ForeColor = System.Drawing.Color.Brown
        Me.LBCustoUnitario.Location = New System.Drawing.Point(307, 56)
        Me.LBCustoUnitario.Name = "LBCustoUnitario"
        Me.LBCustoUnitario.Size = New System.Drawing.Size(91, 13)
        Me.LBCustoUnitario.TabIndex = 11
        Me.LBCustoUnitario.Text = "Custo Unitário:"
        '
        'LBCustoTotal
        '
        Me.LBCustoTotal.AutoSize = True
        Me.LBCustoTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoTotal.ForeColor = System.Drawing.Color.Brown
        Me.LBCustoTotal.Location = New System.Drawing.Point(573, 56)
        Me.LBCustoTotal.Name = "LBCustoTotal"
        Me.LBCustoTotal.Size = New System.Drawing.Size(76, 13)
        Me.LBCustoTotal.TabIndex = 16
        Me.LBCustoTotal.Text = "Custo Total:"
        '
        'LBQuantidade
        '
        Me.LBQuantidade.AutoSize = True
        Me.LBQuantidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBQuantidade.ForeColor = System.Drawing.Color.Brown
        Me.LBQuantidade.Location = New System.Drawing.Point(157, 56)
        Me.LBQuantidade.Name = "LBQuantidade"
        Me.LBQuantidade.Size = New System.Drawing.Size(49, 13)
        Me.LBQuantidade.TabIndex = 7
        Me.LBQuantidade.Text = "Quant.:"
        '
        'LBUnidade
        '
        Me.LBUnidade.AutoSize = True
        Me.LBUnidade.Location = New System.Drawing.Point(227, 56)
        Me.LBUnidade.Name = "LBUnidade"
        Me.LBUnidade.Size = New System.Drawing.Size(26, 13)
        Me.LBUnidade.TabIndex = 9
        Me.LBUnidade.Text = "UN:"
        '
        'LBData
        '
        Me.LBData.AutoSize = True
        Me.LBData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBData.ForeColor = System.Drawing.Color.Brown
        Me.LBData.Location = New System.Drawing.Point(9, 56)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(80, 13)
        Me.LBData.TabIndex = 4
        Me.LBData.Text = "Data e Hora:"
        '
        'CodArtigo
        '
        Me.CodArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArtigo.Location = New System.Drawing.Point(108, 32)
        Me.CodArtigo.MaxLength = 40
        Me.CodArtigo.Name = "CodArtigo"
        Me.CodArtigo.Size = New System.Drawing.Size(478, 20)
        Me.CodArtigo.TabIndex = 1
        '
        'Artigo
        '
        Me.Artigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Artigo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Artigo.Location = New System.Drawing.Point(12, 30)
        Me.Artigo.Name = "Artigo"
        Me.Artigo.Size = New System.Drawing.Size(90, 23)
        Me.Artigo.TabIndex = 0
        Me.Artigo.Text = "Artigo"
        Me.Artigo.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(721, 535)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 8
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(640, 535)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 7
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(559, 535)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(74, 535)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 3
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(201, 535)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(43, 535)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(170, 535)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(12, 535)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 1
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'TB1
        '
        Me.TB1.Controls.Add(Me.TBRegisto)
        Me.TB1.Controls.Add(Me.TBObservacoes)
        Me.TB1.Location = New System.Drawing.Point(12, 12)
        Me.TB1.Name = "TB1"
        Me.TB1.SelectedIndex = 0
        Me.TB1.Size = New System.Drawing.Size(784, 517)
        Me.TB1.TabIndex = 0
        '
        'TBRegisto
        '
        Me.TBRegisto.Controls.Add(Me.GBImputacao)
        Me.TBRegisto.Controls.Add(Me.GBDocCusto)
        Me.TBRegisto.Controls.Add(Me.GBArtigo)
        Me.TBRegisto.Location = New System.Drawing.Point(4, 22)
        Me.TBRegisto.Name = "TBRegisto"
        Me.TBRegisto.Padding = New System.Windows.Forms.Padding(3)
        Me.TBRegisto.Size = New System.Drawing.Size(776, 491)
        Me.TBRegisto.TabIndex = 0
        Me.TBRegisto.Text = "Registo"
        Me.TBRegisto.UseVisualStyleBackColor = True
        '
        'GBImputacao
        '
        Me.GBImputacao.Controls.Add(Me.EstadoOT)
        Me.GBImputacao.Controls.Add(Me.LBLote)
        Me.GBImputacao.Controls.Add(Me.Lote)
        Me.GBImputacao.Controls.Add(Me.CodLote)
        Me.GBImputacao.Controls.Add(Me.CenCusto)
        Me.GBImputacao.Controls.Add(Me.Armazem)
        Me.GBImputacao.Controls.Add(Me.CodArmazem)
        Me.GBImputacao.Controls.Add(Me.OPEntArmazem)
        Me.GBImputacao.Controls.Add(Me.OT)
        Me.GBImputacao.Controls.Add(Me.OPAplDirecta)
        Me.GBImputacao.Controls.Add(Me.CodCenCusto)
        Me.GBImputacao.Controls.Add(Me.Rubrica)
        Me.GBImputacao.Controls.Add(Me.CodRubrica)
        Me.GBImputacao.Controls.Add(Me.CodOT)
        Me.GBImputacao.Controls.Add(Me.Objecto)
        Me.GBImputacao.Controls.Add(Me.CodObjecto)
        Me.GBImputacao.Location = New System.Drawing.Point(12, 255)
        Me.GBImputacao.Name = "GBImputacao"
        Me.GBImputacao.Size = New System.Drawing.Size(752, 224)
        Me.GBImputacao.TabIndex = 2
        Me.GBImputacao.TabStop = False
        Me.GBImputacao.Text = "Imputação"
        '
        'EstadoOT
        '
        Me.EstadoOT.Location = New System.Drawing.Point(605, 77)
        Me.EstadoOT.Name = "EstadoOT"
        Me.EstadoOT.Size = New System.Drawing.Size(131, 20)
        Me.EstadoOT.TabIndex = 9
        Me.EstadoOT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBLote
        '
        Me.LBLote.AutoSize = True
        Me.LBLote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLote.ForeColor = System.Drawing.Color.Brown
        Me.LBLote.Location = New System.Drawing.Point(602, 26)
        Me.LBLote.Name = "LBLote"
        Me.LBLote.Size = New System.Drawing.Size(36, 13)
        Me.LBLote.TabIndex = 4
        Me.LBLote.Text = "Lote:"
        '
        'Lote
        '
        Me.Lote.Location = New System.Drawing.Point(711, 40)
        Me.Lote.Name = "Lote"
        Me.Lote.Size = New System.Drawing.Size(25, 23)
        Me.Lote.TabIndex = 6
        Me.Lote.Text = "..."
        Me.Lote.UseVisualStyleBackColor = True
        '
        'CodLote
        '
        Me.CodLote.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodLote.Location = New System.Drawing.Point(605, 42)
        Me.CodLote.MaxLength = 20
        Me.CodLote.Name = "CodLote"
        Me.CodLote.Size = New System.Drawing.Size(100, 20)
        Me.CodLote.TabIndex = 5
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
        Me.CenCusto.TabIndex = 12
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
        Me.CodArmazem.Size = New System.Drawing.Size(490, 20)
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
        'OT
        '
        Me.OT.Location = New System.Drawing.Point(12, 75)
        Me.OT.Name = "OT"
        Me.OT.Size = New System.Drawing.Size(90, 23)
        Me.OT.TabIndex = 7
        Me.OT.Text = "OT"
        Me.OT.UseVisualStyleBackColor = True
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
        'CodCenCusto
        '
        Me.CodCenCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCenCusto.Location = New System.Drawing.Point(108, 147)
        Me.CodCenCusto.MaxLength = 20
        Me.CodCenCusto.Name = "CodCenCusto"
        Me.CodCenCusto.Size = New System.Drawing.Size(628, 20)
        Me.CodCenCusto.TabIndex = 13
        '
        'Rubrica
        '
        Me.Rubrica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rubrica.ForeColor = System.Drawing.Color.Brown
        Me.Rubrica.Location = New System.Drawing.Point(12, 180)
        Me.Rubrica.Name = "Rubrica"
        Me.Rubrica.Size = New System.Drawing.Size(90, 23)
        Me.Rubrica.TabIndex = 14
        Me.Rubrica.Text = "Rubrica"
        Me.Rubrica.UseVisualStyleBackColor = True
        '
        'CodRubrica
        '
        Me.CodRubrica.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRubrica.Location = New System.Drawing.Point(108, 182)
        Me.CodRubrica.MaxLength = 20
        Me.CodRubrica.Name = "CodRubrica"
        Me.CodRubrica.Size = New System.Drawing.Size(628, 20)
        Me.CodRubrica.TabIndex = 15
        '
        'CodOT
        '
        Me.CodOT.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodOT.Location = New System.Drawing.Point(108, 77)
        Me.CodOT.MaxLength = 12
        Me.CodOT.Name = "CodOT"
        Me.CodOT.Size = New System.Drawing.Size(490, 20)
        Me.CodOT.TabIndex = 8
        '
        'Objecto
        '
        Me.Objecto.Location = New System.Drawing.Point(12, 110)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(90, 23)
        Me.Objecto.TabIndex = 10
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(108, 112)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(628, 20)
        Me.CodObjecto.TabIndex = 11
        '
        'GBDocCusto
        '
        Me.GBDocCusto.Controls.Add(Me.LBRef02)
        Me.GBDocCusto.Controls.Add(Me.LBRef01)
        Me.GBDocCusto.Controls.Add(Me.Ref02)
        Me.GBDocCusto.Controls.Add(Me.Ref01)
        Me.GBDocCusto.Controls.Add(Me.RefDocumento)
        Me.GBDocCusto.Controls.Add(Me.DscDocCusto)
        Me.GBDocCusto.Controls.Add(Me.LBDscDocCusto)
        Me.GBDocCusto.Controls.Add(Me.LB1)
        Me.GBDocCusto.Controls.Add(Me.TipoDocumento)
        Me.GBDocCusto.Controls.Add(Me.LBRefDocumento)
        Me.GBDocCusto.Controls.Add(Me.CodTipoDocumento)
        Me.GBDocCusto.Controls.Add(Me.CodFornecedor)
        Me.GBDocCusto.Controls.Add(Me.Fornecedor)
        Me.GBDocCusto.Location = New System.Drawing.Point(12, 12)
        Me.GBDocCusto.Name = "GBDocCusto"
        Me.GBDocCusto.Size = New System.Drawing.Size(752, 109)
        Me.GBDocCusto.TabIndex = 0
        Me.GBDocCusto.TabStop = False
        Me.GBDocCusto.Text = "Documento Custo"
        '
        'LBRef02
        '
        Me.LBRef02.AutoSize = True
        Me.LBRef02.Location = New System.Drawing.Point(623, 57)
        Me.LBRef02.Name = "LBRef02"
        Me.LBRef02.Size = New System.Drawing.Size(45, 13)
        Me.LBRef02.TabIndex = 11
        Me.LBRef02.Text = "Ref. 02:"
        '
        'LBRef01
        '
        Me.LBRef01.AutoSize = True
        Me.LBRef01.Location = New System.Drawing.Point(505, 57)
        Me.LBRef01.Name = "LBRef01"
        Me.LBRef01.Size = New System.Drawing.Size(42, 13)
        Me.LBRef01.TabIndex = 9
        Me.LBRef01.Text = "Ref.01:"
        '
        'Ref02
        '
        Me.Ref02.Location = New System.Drawing.Point(626, 73)
        Me.Ref02.MaxLength = 20
        Me.Ref02.Name = "Ref02"
        Me.Ref02.Size = New System.Drawing.Size(110, 20)
        Me.Ref02.TabIndex = 12
        '
        'Ref01
        '
        Me.Ref01.Location = New System.Drawing.Point(508, 73)
        Me.Ref01.MaxLength = 20
        Me.Ref01.Name = "Ref01"
        Me.Ref01.Size = New System.Drawing.Size(110, 20)
        Me.Ref01.TabIndex = 10
        '
        'RefDocumento
        '
        Me.RefDocumento.BackColor = System.Drawing.SystemColors.Window
        Me.RefDocumento.BorderColor = System.Drawing.Color.LightSteelBlue
        Me.RefDocumento.Location = New System.Drawing.Point(152, 32)
        Me.RefDocumento.MaxLength = 20
        Me.RefDocumento.Name = "RefDocumento"
        Me.RefDocumento.Padding = New System.Windows.Forms.Padding(4)
        Me.RefDocumento.PopupWidth = 111
        Me.RefDocumento.SelectedItemBackColor = System.Drawing.SystemColors.Highlight
        Me.RefDocumento.SelectedItemForeColor = System.Drawing.SystemColors.HighlightText
        Me.RefDocumento.Size = New System.Drawing.Size(110, 21)
        Me.RefDocumento.TabIndex = 4
        '
        'DscDocCusto
        '
        Me.DscDocCusto.Location = New System.Drawing.Point(268, 32)
        Me.DscDocCusto.MaxLength = 250
        Me.DscDocCusto.Name = "DscDocCusto"
        Me.DscDocCusto.Size = New System.Drawing.Size(468, 20)
        Me.DscDocCusto.TabIndex = 6
        '
        'LBDscDocCusto
        '
        Me.LBDscDocCusto.AutoSize = True
        Me.LBDscDocCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscDocCusto.ForeColor = System.Drawing.Color.Brown
        Me.LBDscDocCusto.Location = New System.Drawing.Point(265, 16)
        Me.LBDscDocCusto.Name = "LBDscDocCusto"
        Me.LBDscDocCusto.Size = New System.Drawing.Size(135, 13)
        Me.LBDscDocCusto.TabIndex = 5
        Me.LBDscDocCusto.Text = "Descrição Doc. Custo:"
        '
        'LB1
        '
        Me.LB1.AutoSize = True
        Me.LB1.Location = New System.Drawing.Point(140, 35)
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(10, 13)
        Me.LB1.TabIndex = 3
        Me.LB1.Text = "-"
        Me.LB1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TipoDocumento
        '
        Me.TipoDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TipoDocumento.ForeColor = System.Drawing.Color.Brown
        Me.TipoDocumento.Location = New System.Drawing.Point(12, 30)
        Me.TipoDocumento.Name = "TipoDocumento"
        Me.TipoDocumento.Size = New System.Drawing.Size(90, 23)
        Me.TipoDocumento.TabIndex = 0
        Me.TipoDocumento.Text = "Tipo Doc."
        Me.TipoDocumento.UseVisualStyleBackColor = True
        '
        'LBRefDocumento
        '
        Me.LBRefDocumento.AutoSize = True
        Me.LBRefDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRefDocumento.ForeColor = System.Drawing.Color.Brown
        Me.LBRefDocumento.Location = New System.Drawing.Point(105, 16)
        Me.LBRefDocumento.Name = "LBRefDocumento"
        Me.LBRefDocumento.Size = New System.Drawing.Size(103, 13)
        Me.LBRefDocumento.TabIndex = 1
        Me.LBRefDocumento.Text = "Ref. Documento:"
        '
        'CodTipoDocumento
        '
        Me.CodTipoDocumento.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoDocumento.Location = New System.Drawing.Point(108, 32)
        Me.CodTipoDocumento.MaxLength = 3
        Me.CodTipoDocumento.Name = "CodTipoDocumento"
        Me.CodTipoDocumento.Size = New System.Drawing.Size(30, 20)
        Me.CodTipoDocumento.TabIndex = 2
        '
        'CodFornecedor
        '
        Me.CodFornecedor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFornecedor.Location = New System.Drawing.Point(108, 72)
        Me.CodFornecedor.MaxLength = 10
        Me.CodFornecedor.Name = "CodFornecedor"
        Me.CodFornecedor.Size = New System.Drawing.Size(394, 20)
        Me.CodFornecedor.TabIndex = 8
        '
        'Fornecedor
        '
        Me.Fornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Fornecedor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Fornecedor.Location = New System.Drawing.Point(12, 70)
        Me.Fornecedor.Name = "Fornecedor"
        Me.Fornecedor.Size = New System.Drawing.Size(90, 23)
        Me.Fornecedor.TabIndex = 7
        Me.Fornecedor.Text = "Fornecedor"
        Me.Fornecedor.UseVisualStyleBackColor = True
        '
        'GBArtigo
        '
        Me.GBArtigo.Controls.Add(Me.LBMoedaUnitario)
        Me.GBArtigo.Controls.Add(Me.LBMoedaTotal)
        Me.GBArtigo.Controls.Add(Me.LBCodArtigoFornecedor)
        Me.GBArtigo.Controls.Add(Me.CodArtigoFornecedor)
        Me.GBArtigo.Controls.Add(Me.Hora)
        Me.GBArtigo.Controls.Add(Me.LBTXIVA)
        Me.GBArtigo.Controls.Add(Me.Unidade)
        Me.GBArtigo.Controls.Add(Me.CustoTotal)
        Me.GBArtigo.Controls.Add(Me.TXIVA)
        Me.GBArtigo.Controls.Add(Me.LBCustoTotal)
        Me.GBArtigo.Controls.Add(Me.CustoUnitario)
        Me.GBArtigo.Controls.Add(Me.LBCustoUnitario)
        Me.GBArtigo.Controls.Add(Me.Data)
        Me.GBArtigo.Controls.Add(Me.Quantidade)
        Me.GBArtigo.Controls.Add(Me.LBUnidade)
        Me.GBArtigo.Controls.Add(Me.LBData)
        Me.GBArtigo.Controls.Add(Me.Artigo)
        Me.GBArtigo.Controls.Add(Me.CodArtigo)
        Me.GBArtigo.Controls.Add(Me.LBQuantidade)
        Me.GBArtigo.Location = New System.Drawing.Point(12, 133)
        Me.GBArtigo.Name = "GBArtigo"
        Me.GBArtigo.Size = New System.Drawing.Size(752, 110)
        Me.GBArtigo.TabIndex = 1
        Me.GBArtigo.TabStop = False
        Me.GBArtigo.Text = "Artigo"
        '
        'LBMoedaUnitario
        '
        Me.LBMoedaUnitario.Location = New System.Drawing.Point(430, 72)
        Me.LBMoedaUnitario.Name = "LBMoedaUnitario"
        Me.LBMoedaUnitario.Size = New System.Drawing.Size(40, 20)
        Me.LBMoedaUnitario.TabIndex = 13
        Me.LBMoedaUnitario.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBMoedaTotal
        '
        Me.LBMoedaTotal.Location = New System.Drawing.Point(696, 72)
        Me.LBMoedaTotal.Name = "LBMoedaTotal"
        Me.LBMoedaTotal.Size = New System.Drawing.Size(40, 20)
        Me.LBMoedaTotal.TabIndex = 18
        Me.LBMoedaTotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBCodArtigoFornecedor
        '
        Me.LBCodArtigoFornecedor.AutoSize = True
        Me.LBCodArtigoFornecedor.Location = New System.Drawing.Point(593, 16)
        Me.LBCodArtigoFornecedor.Name = "LBCodArtigoFornecedor"
        Me.LBCodArtigoFornecedor.Size = New System.Drawing.Size(130, 13)
        Me.LBCodArtigoFornecedor.TabIndex = 2
        Me.LBCodArtigoFornecedor.Text = "Código Artigo Fornecedor:"
        '
        'CodArtigoFornecedor
        '
        Me.CodArtigoFornecedor.Location = New System.Drawing.Point(596, 32)
        Me.CodArtigoFornecedor.MaxLength = 40
        Me.CodArtigoFornecedor.Name = "CodArtigoFornecedor"
        Me.CodArtigoFornecedor.Size = New System.Drawing.Size(140, 20)
        Me.CodArtigoFornecedor.TabIndex = 3
        '
        'Hora
        '
        Me.Hora.Location = New System.Drawing.Point(108, 72)
        Me.Hora.Name = "Hora"
        Me.Hora.Size = New System.Drawing.Size(36, 20)
        Me.Hora.TabIndex = 6
        '
        'Data
        '
        Me.Data.DateValue = ""
        Me.Data.Location = New System.Drawing.Point(12, 72)
        Me.Data.Name = "Data"
        Me.Data.ReadOnlyDate = False
        Me.Data.Size = New System.Drawing.Size(90, 20)
        Me.Data.TabIndex = 5
        '
        'TBObservacoes
        '
        Me.TBObservacoes.Controls.Add(Me.GB2)
        Me.TBObservacoes.Location = New System.Drawing.Point(4, 22)
        Me.TBObservacoes.Name = "TBObservacoes"
        Me.TBObservacoes.Padding = New System.Windows.Forms.Padding(3)
        Me.TBObservacoes.Size = New System.Drawing.Size(776, 491)
        Me.TBObservacoes.TabIndex = 1
        Me.TBObservacoes.Text = "Observações"
        Me.TBObservacoes.UseVisualStyleBackColor = True
        '
        'GB2
        '
        Me.GB2.Controls.Add(Me.Observacoes)
        Me.GB2.Location = New System.Drawing.Point(12, 12)
        Me.GB2.Name = "GB2"
        Me.GB2.Size = New System.Drawing.Size(742, 462)
        Me.GB2.TabIndex = 0
        Me.GB2.TabStop = False
        '
        'Observacoes
        '
        Me.Observacoes.AcceptsReturn = True
        Me.Observacoes.AcceptsTab = True
        Me.Observacoes.Location = New System.Drawing.Point(18, 32)
        Me.Observacoes.Multiline = True
        Me.Observacoes.Name = "Observacoes"
        Me.Observacoes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Observacoes.Size = New System.Drawing.Size(706, 414)
        Me.Observacoes.TabIndex = 1
        '
        'RegEncArtRec
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(808, 567)
        Me.Controls.Add(Me.TB1)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveNext)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegEncArtRec"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Recepção Artigo"
        Me.TB1.ResumeLayout(False)
        Me.TBRegisto.ResumeLayout(False)
        Me.GBImputacao.ResumeLayout(False)
        Me.GBImputacao.PerformLayout()
        Me.CMEntidade.ResumeLayout(False)
        Me.GBDocCusto.ResumeLayout(False)
        Me.GBDocCusto.PerformLayout()
        Me.GBArtigo.ResumeLayout(False)
        Me.GBArtigo.PerformLayout()
        Me.TBObservacoes.ResumeLayout(False)
        Me.GB2.ResumeLayout(False)
        Me.GB2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
