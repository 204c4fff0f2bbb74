Partial Class RegAbast
  Inherits System.Windows.Forms.Form

  'NOTA: o procedimento seguinte é exigido pelo Windows Form Designer
  'Pode ser modificado utilizando o Windows Form Designer.  
  'Não o modifique utilizando o editor de códigos.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegAbast))
    Me.LBRegTotal = New System.Windows.Forms.Label()
    Me.Registo = New System.Windows.Forms.Label()
    Me.MoveLast = New System.Windows.Forms.Button()
    Me.MovePrevious = New System.Windows.Forms.Button()
    Me.MoveNext = New System.Windows.Forms.Button()
    Me.MoveFirst = New System.Windows.Forms.Button()
    Me.OK = New System.Windows.Forms.Button()
    Me.Cancelar = New System.Windows.Forms.Button()
    Me.Aplicar = New System.Windows.Forms.Button()
    Me.TB1 = New System.Windows.Forms.TabControl()
    Me.TBRegisto = New System.Windows.Forms.TabPage()
    Me.GBImputação = New System.Windows.Forms.GroupBox()
    Me.CenCusto = New WindowsControl.UserButtons.SplitButton()
    Me.CMEntidade = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.CenCustoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ClienteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.CodCenCusto = New System.Windows.Forms.TextBox()
    Me.Rubrica = New System.Windows.Forms.Button()
    Me.CodRubrica = New System.Windows.Forms.TextBox()
    Me.GBDocCusto = New System.Windows.Forms.GroupBox()
    Me.LBRef02 = New System.Windows.Forms.Label()
    Me.LBRef01 = New System.Windows.Forms.Label()
    Me.Ref02 = New System.Windows.Forms.TextBox()
    Me.Ref01 = New System.Windows.Forms.TextBox()
    Me.DscDocCusto = New System.Windows.Forms.TextBox()
    Me.LBDscDocCusto = New System.Windows.Forms.Label()
    Me.LB1 = New System.Windows.Forms.Label()
    Me.RefDocumento = New System.Windows.Forms.TextBox()
    Me.DocCusto = New System.Windows.Forms.Button()
    Me.LBRefDocumento = New System.Windows.Forms.Label()
    Me.CodDocCusto = New System.Windows.Forms.TextBox()
    Me.CodFornecedor = New System.Windows.Forms.TextBox()
    Me.Fornecedor = New System.Windows.Forms.Button()
    Me.GBAbastecimento = New System.Windows.Forms.GroupBox()
    Me.LBMoedaUnitario = New System.Windows.Forms.Label()
    Me.LBMoedaTotal = New System.Windows.Forms.Label()
    Me.LBLote = New System.Windows.Forms.Label()
    Me.Lote = New System.Windows.Forms.Button()
    Me.CodLote = New System.Windows.Forms.TextBox()
    Me.RegTotal = New System.Windows.Forms.Label()
    Me.LBRegParcial = New System.Windows.Forms.Label()
    Me.RegParcial = New System.Windows.Forms.TextBox()
    Me.OPSaidaArmazem = New System.Windows.Forms.RadioButton()
    Me.OPAplDirecta = New System.Windows.Forms.RadioButton()
    Me.Armazem = New System.Windows.Forms.Button()
    Me.CodArmazem = New System.Windows.Forms.TextBox()
    Me.Artigo = New System.Windows.Forms.Button()
    Me.CodArtigo = New System.Windows.Forms.TextBox()
    Me.Operador = New System.Windows.Forms.Button()
    Me.CodOperador = New System.Windows.Forms.TextBox()
    Me.Hora = New WindowsControl.TimeControl()
    Me.LBTXIVA = New System.Windows.Forms.Label()
    Me.CustoTotal = New System.Windows.Forms.TextBox()
    Me.TXIVA = New System.Windows.Forms.ComboBox()
    Me.Objecto = New System.Windows.Forms.Button()
    Me.CodObjecto = New System.Windows.Forms.TextBox()
    Me.LBCustoTotal = New System.Windows.Forms.Label()
    Me.CustoUnitario = New System.Windows.Forms.TextBox()
    Me.LBCustoUnitario = New System.Windows.Forms.Label()
    Me.Data = New WindowsControl.DateControl()
    Me.Quantidade = New System.Windows.Forms.TextBox()
    Me.LBData = New System.Windows.Forms.Label()
    Me.LBQuantidade = New System.Windows.Forms.Label()
    Me.TBObservações = New System.Windows.Forms.TabPage()
    Me.GB2 = New System.Windows.Forms.GroupBox()
    Me.Observações = New System.Windows.Forms.TextBox()
    Me.TBDocumentos = New System.Windows.Forms.TabPage()
    Me.GBDocumentos = New System.Windows.Forms.GroupBox()
    Me.ExcluirDocumento = New System.Windows.Forms.Button()
    Me.AbrirDocumento = New System.Windows.Forms.Button()
    Me.IncluirDocumento = New System.Windows.Forms.Button()
    Me.LVDocumentos = New WindowsControl.ListViewMWW()
    Me.CMDocumentos = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.IncluirDocumentoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.AbrirDocumentoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ExcluirDocumentoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
    Me.ToolTipLote = New System.Windows.Forms.ToolTip(Me.components)
    Me.ToolTipDoc = New System.Windows.Forms.ToolTip(Me.components)
    Me.TB1.SuspendLayout()
    Me.TBRegisto.SuspendLayout()
    Me.GBImputação.SuspendLayout()
    Me.CMEntidade.SuspendLayout()
    Me.GBDocCusto.SuspendLayout()
    Me.GBAbastecimento.SuspendLayout()
    Me.TBObservações.SuspendLayout()
    Me.GB2.SuspendLayout()
    Me.TBDocumentos.SuspendLayout()
    Me.GBDocumentos.SuspendLayout()
    Me.CMDocumentos.SuspendLayout()
    Me.SuspendLayout()
    '
    'LBRegTotal
    '
    Me.LBRegTotal.AutoSize = True
    Me.LBRegTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBRegTotal.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBRegTotal.Location = New System.Drawing.Point(148, 196)
    Me.LBRegTotal.Name = "LBRegTotal"
    Me.LBRegTotal.Size = New System.Drawing.Size(46, 13)
    Me.LBRegTotal.TabIndex = 16
    Me.LBRegTotal.Text = "Registo:"
    '
    'Registo
    '
    Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Registo.Location = New System.Drawing.Point(74, 555)
    Me.Registo.Name = "Registo"
    Me.Registo.Size = New System.Drawing.Size(90, 23)
    Me.Registo.TabIndex = 3
    Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'MoveLast
    '
    Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
    Me.MoveLast.Location = New System.Drawing.Point(201, 555)
    Me.MoveLast.Name = "MoveLast"
    Me.MoveLast.Size = New System.Drawing.Size(25, 23)
    Me.MoveLast.TabIndex = 5
    Me.MoveLast.UseVisualStyleBackColor = True
    '
    'MovePrevious
    '
    Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
    Me.MovePrevious.Location = New System.Drawing.Point(43, 555)
    Me.MovePrevious.Name = "MovePrevious"
    Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
    Me.MovePrevious.TabIndex = 2
    Me.MovePrevious.UseVisualStyleBackColor = True
    '
    'MoveNext
    '
    Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
    Me.MoveNext.Location = New System.Drawing.Point(170, 555)
    Me.MoveNext.Name = "MoveNext"
    Me.MoveNext.Size = New System.Drawing.Size(25, 23)
    Me.MoveNext.TabIndex = 4
    Me.MoveNext.UseVisualStyleBackColor = True
    '
    'MoveFirst
    '
    Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
    Me.MoveFirst.Location = New System.Drawing.Point(12, 555)
    Me.MoveFirst.Name = "MoveFirst"
    Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
    Me.MoveFirst.TabIndex = 1
    Me.MoveFirst.UseVisualStyleBackColor = True
    '
    'OK
    '
    Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.OK.Location = New System.Drawing.Point(605, 555)
    Me.OK.Name = "OK"
    Me.OK.Size = New System.Drawing.Size(75, 23)
    Me.OK.TabIndex = 6
    Me.OK.Text = "OK"
    Me.OK.UseVisualStyleBackColor = True
    '
    'Cancelar
    '
    Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.Cancelar.Location = New System.Drawing.Point(686, 555)
    Me.Cancelar.Name = "Cancelar"
    Me.Cancelar.Size = New System.Drawing.Size(75, 23)
    Me.Cancelar.TabIndex = 7
    Me.Cancelar.Text = "Cancelar"
    Me.Cancelar.UseVisualStyleBackColor = True
    '
    'Aplicar
    '
    Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.Aplicar.Location = New System.Drawing.Point(767, 555)
    Me.Aplicar.Name = "Aplicar"
    Me.Aplicar.Size = New System.Drawing.Size(75, 23)
    Me.Aplicar.TabIndex = 8
    Me.Aplicar.Text = "Aplicar"
    Me.Aplicar.UseVisualStyleBackColor = True
    '
    'TB1
    '
    Me.TB1.Controls.Add(Me.TBRegisto)
    Me.TB1.Controls.Add(Me.TBObservações)
    Me.TB1.Controls.Add(Me.TBDocumentos)
    Me.TB1.Location = New System.Drawing.Point(12, 12)
    Me.TB1.Name = "TB1"
    Me.TB1.SelectedIndex = 0
    Me.TB1.Size = New System.Drawing.Size(830, 537)
    Me.TB1.TabIndex = 0
    '
    'TBRegisto
    '
    Me.TBRegisto.Controls.Add(Me.GBImputação)
    Me.TBRegisto.Controls.Add(Me.GBDocCusto)
    Me.TBRegisto.Controls.Add(Me.GBAbastecimento)
    Me.TBRegisto.Location = New System.Drawing.Point(4, 22)
    Me.TBRegisto.Name = "TBRegisto"
    Me.TBRegisto.Size = New System.Drawing.Size(822, 511)
    Me.TBRegisto.TabIndex = 0
    Me.TBRegisto.Text = "Registo"
    Me.TBRegisto.UseVisualStyleBackColor = True
    '
    'GBImputação
    '
    Me.GBImputação.Controls.Add(Me.CenCusto)
    Me.GBImputação.Controls.Add(Me.CodCenCusto)
    Me.GBImputação.Controls.Add(Me.Rubrica)
    Me.GBImputação.Controls.Add(Me.CodRubrica)
    Me.GBImputação.Location = New System.Drawing.Point(12, 397)
    Me.GBImputação.Name = "GBImputação"
    Me.GBImputação.Size = New System.Drawing.Size(798, 104)
    Me.GBImputação.TabIndex = 2
    Me.GBImputação.TabStop = False
    Me.GBImputação.Text = "Imputação"
    '
    'CenCusto
    '
    Me.CenCusto.ButtonColor = System.Drawing.Color.Brown
    Me.CenCusto.ContextMenuStrip = Me.CMEntidade
    Me.CenCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.CenCusto.ForeColor = System.Drawing.Color.Brown
    Me.CenCusto.Location = New System.Drawing.Point(12, 30)
    Me.CenCusto.Name = "CenCusto"
    Me.CenCusto.Size = New System.Drawing.Size(90, 23)
    Me.CenCusto.TabIndex = 0
    Me.CenCusto.Text = "C. Custo"
    Me.CenCusto.UseVisualStyleBackColor = True
    '
    'CMEntidade
    '
    Me.CMEntidade.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CenCustoMenuItem, Me.ClienteMenuItem})
    Me.CMEntidade.Name = "ContextMenuStrip1"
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
    'CodCenCusto
    '
    Me.CodCenCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.CodCenCusto.Location = New System.Drawing.Point(108, 32)
    Me.CodCenCusto.MaxLength = 20
    Me.CodCenCusto.Name = "CodCenCusto"
    Me.CodCenCusto.Size = New System.Drawing.Size(678, 20)
    Me.CodCenCusto.TabIndex = 1
    '
    'Rubrica
    '
    Me.Rubrica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Rubrica.ForeColor = System.Drawing.Color.Brown
    Me.Rubrica.Location = New System.Drawing.Point(12, 65)
    Me.Rubrica.Name = "Rubrica"
    Me.Rubrica.Size = New System.Drawing.Size(90, 23)
    Me.Rubrica.TabIndex = 2
    Me.Rubrica.Text = "Rubrica"
    Me.Rubrica.UseVisualStyleBackColor = True
    '
    'CodRubrica
    '
    Me.CodRubrica.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.CodRubrica.Location = New System.Drawing.Point(108, 67)
    Me.CodRubrica.MaxLength = 20
    Me.CodRubrica.Name = "CodRubrica"
    Me.CodRubrica.Size = New System.Drawing.Size(678, 20)
    Me.CodRubrica.TabIndex = 3
    '
    'GBDocCusto
    '
    Me.GBDocCusto.Controls.Add(Me.LBRef02)
    Me.GBDocCusto.Controls.Add(Me.LBRef01)
    Me.GBDocCusto.Controls.Add(Me.Ref02)
    Me.GBDocCusto.Controls.Add(Me.Ref01)
    Me.GBDocCusto.Controls.Add(Me.DscDocCusto)
    Me.GBDocCusto.Controls.Add(Me.LBDscDocCusto)
    Me.GBDocCusto.Controls.Add(Me.LB1)
    Me.GBDocCusto.Controls.Add(Me.RefDocumento)
    Me.GBDocCusto.Controls.Add(Me.DocCusto)
    Me.GBDocCusto.Controls.Add(Me.LBRefDocumento)
    Me.GBDocCusto.Controls.Add(Me.CodDocCusto)
    Me.GBDocCusto.Controls.Add(Me.CodFornecedor)
    Me.GBDocCusto.Controls.Add(Me.Fornecedor)
    Me.GBDocCusto.Location = New System.Drawing.Point(12, 12)
    Me.GBDocCusto.Name = "GBDocCusto"
    Me.GBDocCusto.Size = New System.Drawing.Size(798, 108)
    Me.GBDocCusto.TabIndex = 0
    Me.GBDocCusto.TabStop = False
    Me.GBDocCusto.Text = "Documento Custo"
    '
    'LBRef02
    '
    Me.LBRef02.AutoSize = True
    Me.LBRef02.Location = New System.Drawing.Point(673, 56)
    Me.LBRef02.Name = "LBRef02"
    Me.LBRef02.Size = New System.Drawing.Size(45, 13)
    Me.LBRef02.TabIndex = 11
    Me.LBRef02.Text = "Ref. 02:"
    '
    'LBRef01
    '
    Me.LBRef01.AutoSize = True
    Me.LBRef01.Location = New System.Drawing.Point(551, 56)
    Me.LBRef01.Name = "LBRef01"
    Me.LBRef01.Size = New System.Drawing.Size(42, 13)
    Me.LBRef01.TabIndex = 9
    Me.LBRef01.Text = "Ref.01:"
    '
    'Ref02
    '
    Me.Ref02.Location = New System.Drawing.Point(676, 72)
    Me.Ref02.MaxLength = 20
    Me.Ref02.Name = "Ref02"
    Me.Ref02.Size = New System.Drawing.Size(110, 20)
    Me.Ref02.TabIndex = 12
    '
    'Ref01
    '
    Me.Ref01.Location = New System.Drawing.Point(554, 72)
    Me.Ref01.MaxLength = 20
    Me.Ref01.Name = "Ref01"
    Me.Ref01.Size = New System.Drawing.Size(110, 20)
    Me.Ref01.TabIndex = 10
    '
    'DscDocCusto
    '
    Me.DscDocCusto.Location = New System.Drawing.Point(268, 32)
    Me.DscDocCusto.MaxLength = 250
    Me.DscDocCusto.Name = "DscDocCusto"
    Me.DscDocCusto.Size = New System.Drawing.Size(518, 20)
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
    'RefDocumento
    '
    Me.RefDocumento.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.RefDocumento.Location = New System.Drawing.Point(152, 32)
    Me.RefDocumento.MaxLength = 20
    Me.RefDocumento.Name = "RefDocumento"
    Me.RefDocumento.Size = New System.Drawing.Size(110, 20)
    Me.RefDocumento.TabIndex = 4
    '
    'DocCusto
    '
    Me.DocCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.DocCusto.ForeColor = System.Drawing.Color.Brown
    Me.DocCusto.Location = New System.Drawing.Point(12, 30)
    Me.DocCusto.Name = "DocCusto"
    Me.DocCusto.Size = New System.Drawing.Size(90, 23)
    Me.DocCusto.TabIndex = 0
    Me.DocCusto.Text = "Doc. Custo"
    Me.DocCusto.UseVisualStyleBackColor = True
    '
    'LBRefDocumento
    '
    Me.LBRefDocumento.AutoSize = True
    Me.LBRefDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBRefDocumento.ForeColor = System.Drawing.Color.Brown
    Me.LBRefDocumento.Location = New System.Drawing.Point(105, 16)
    Me.LBRefDocumento.Name = "LBRefDocumento"
    Me.LBRefDocumento.Size = New System.Drawing.Size(102, 13)
    Me.LBRefDocumento.TabIndex = 1
    Me.LBRefDocumento.Text = "Ref. Doc. Custo:"
    '
    'CodDocCusto
    '
    Me.CodDocCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.CodDocCusto.Location = New System.Drawing.Point(108, 32)
    Me.CodDocCusto.MaxLength = 3
    Me.CodDocCusto.Name = "CodDocCusto"
    Me.CodDocCusto.Size = New System.Drawing.Size(30, 20)
    Me.CodDocCusto.TabIndex = 2
    '
    'CodFornecedor
    '
    Me.CodFornecedor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.CodFornecedor.Location = New System.Drawing.Point(108, 72)
    Me.CodFornecedor.MaxLength = 10
    Me.CodFornecedor.Name = "CodFornecedor"
    Me.CodFornecedor.Size = New System.Drawing.Size(434, 20)
    Me.CodFornecedor.TabIndex = 8
    '
    'Fornecedor
    '
    Me.Fornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Fornecedor.ForeColor = System.Drawing.Color.MidnightBlue
    Me.Fornecedor.Location = New System.Drawing.Point(12, 70)
    Me.Fornecedor.Name = "Fornecedor"
    Me.Fornecedor.Size = New System.Drawing.Size(90, 23)
    Me.Fornecedor.TabIndex = 7
    Me.Fornecedor.Text = "Fornecedor"
    Me.Fornecedor.UseVisualStyleBackColor = True
    '
    'GBAbastecimento
    '
    Me.GBAbastecimento.Controls.Add(Me.LBMoedaUnitario)
    Me.GBAbastecimento.Controls.Add(Me.LBMoedaTotal)
    Me.GBAbastecimento.Controls.Add(Me.LBLote)
    Me.GBAbastecimento.Controls.Add(Me.Lote)
    Me.GBAbastecimento.Controls.Add(Me.CodLote)
    Me.GBAbastecimento.Controls.Add(Me.RegTotal)
    Me.GBAbastecimento.Controls.Add(Me.LBRegParcial)
    Me.GBAbastecimento.Controls.Add(Me.RegParcial)
    Me.GBAbastecimento.Controls.Add(Me.OPSaidaArmazem)
    Me.GBAbastecimento.Controls.Add(Me.OPAplDirecta)
    Me.GBAbastecimento.Controls.Add(Me.Armazem)
    Me.GBAbastecimento.Controls.Add(Me.CodArmazem)
    Me.GBAbastecimento.Controls.Add(Me.Artigo)
    Me.GBAbastecimento.Controls.Add(Me.CodArtigo)
    Me.GBAbastecimento.Controls.Add(Me.Operador)
    Me.GBAbastecimento.Controls.Add(Me.CodOperador)
    Me.GBAbastecimento.Controls.Add(Me.Hora)
    Me.GBAbastecimento.Controls.Add(Me.LBRegTotal)
    Me.GBAbastecimento.Controls.Add(Me.LBTXIVA)
    Me.GBAbastecimento.Controls.Add(Me.CustoTotal)
    Me.GBAbastecimento.Controls.Add(Me.TXIVA)
    Me.GBAbastecimento.Controls.Add(Me.Objecto)
    Me.GBAbastecimento.Controls.Add(Me.CodObjecto)
    Me.GBAbastecimento.Controls.Add(Me.LBCustoTotal)
    Me.GBAbastecimento.Controls.Add(Me.CustoUnitario)
    Me.GBAbastecimento.Controls.Add(Me.LBCustoUnitario)
    Me.GBAbastecimento.Controls.Add(Me.Data)
    Me.GBAbastecimento.Controls.Add(Me.Quantidade)
    Me.GBAbastecimento.Controls.Add(Me.LBData)
    Me.GBAbastecimento.Controls.Add(Me.LBQuantidade)
    Me.GBAbastecimento.Location = New System.Drawing.Point(12, 134)
    Me.GBAbastecimento.Name = "GBAbastecimento"
    Me.GBAbastecimento.Size = New System.Drawing.Size(798, 250)
    Me.GBAbastecimento.TabIndex = 1
    Me.GBAbastecimento.TabStop = False
    Me.GBAbastecimento.Text = "Abastecimento"
    '
    'LBMoedaUnitario
    '
    Me.LBMoedaUnitario.Location = New System.Drawing.Point(525, 213)
    Me.LBMoedaUnitario.Name = "LBMoedaUnitario"
    Me.LBMoedaUnitario.Size = New System.Drawing.Size(40, 20)
    Me.LBMoedaUnitario.TabIndex = 24
    Me.LBMoedaUnitario.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'LBMoedaTotal
    '
    Me.LBMoedaTotal.Location = New System.Drawing.Point(746, 213)
    Me.LBMoedaTotal.Name = "LBMoedaTotal"
    Me.LBMoedaTotal.Size = New System.Drawing.Size(40, 20)
    Me.LBMoedaTotal.TabIndex = 29
    Me.LBMoedaTotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'LBLote
    '
    Me.LBLote.AutoSize = True
    Me.LBLote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBLote.ForeColor = System.Drawing.Color.Brown
    Me.LBLote.Location = New System.Drawing.Point(648, 106)
    Me.LBLote.Name = "LBLote"
    Me.LBLote.Size = New System.Drawing.Size(36, 13)
    Me.LBLote.TabIndex = 8
    Me.LBLote.Text = "Lote:"
    '
    'Lote
    '
    Me.Lote.Location = New System.Drawing.Point(757, 120)
    Me.Lote.Name = "Lote"
    Me.Lote.Size = New System.Drawing.Size(25, 23)
    Me.Lote.TabIndex = 10
    Me.Lote.Text = "..."
    Me.Lote.UseVisualStyleBackColor = True
    '
    'CodLote
    '
    Me.CodLote.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.CodLote.Location = New System.Drawing.Point(651, 122)
    Me.CodLote.MaxLength = 20
    Me.CodLote.Name = "CodLote"
    Me.CodLote.Size = New System.Drawing.Size(100, 20)
    Me.CodLote.TabIndex = 9
    '
    'RegTotal
    '
    Me.RegTotal.BackColor = System.Drawing.Color.Transparent
    Me.RegTotal.Location = New System.Drawing.Point(151, 213)
    Me.RegTotal.Name = "RegTotal"
    Me.RegTotal.Size = New System.Drawing.Size(100, 20)
    Me.RegTotal.TabIndex = 17
    Me.RegTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'LBRegParcial
    '
    Me.LBRegParcial.AutoSize = True
    Me.LBRegParcial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBRegParcial.ForeColor = System.Drawing.Color.Brown
    Me.LBRegParcial.Location = New System.Drawing.Point(254, 196)
    Me.LBRegParcial.Name = "LBRegParcial"
    Me.LBRegParcial.Size = New System.Drawing.Size(54, 13)
    Me.LBRegParcial.TabIndex = 18
    Me.LBRegParcial.Text = "Registo:"
    '
    'RegParcial
    '
    Me.RegParcial.Location = New System.Drawing.Point(257, 213)
    Me.RegParcial.MaxLength = 12
    Me.RegParcial.Name = "RegParcial"
    Me.RegParcial.Size = New System.Drawing.Size(100, 20)
    Me.RegParcial.TabIndex = 19
    Me.RegParcial.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'OPSaidaArmazem
    '
    Me.OPSaidaArmazem.AutoSize = True
    Me.OPSaidaArmazem.Location = New System.Drawing.Point(240, 20)
    Me.OPSaidaArmazem.Name = "OPSaidaArmazem"
    Me.OPSaidaArmazem.Size = New System.Drawing.Size(100, 17)
    Me.OPSaidaArmazem.TabIndex = 1
    Me.OPSaidaArmazem.TabStop = True
    Me.OPSaidaArmazem.Text = "Saída Armazém"
    Me.OPSaidaArmazem.UseVisualStyleBackColor = True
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
    'Armazem
    '
    Me.Armazem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Armazem.ForeColor = System.Drawing.Color.Brown
    Me.Armazem.Location = New System.Drawing.Point(12, 80)
    Me.Armazem.Name = "Armazem"
    Me.Armazem.Size = New System.Drawing.Size(90, 23)
    Me.Armazem.TabIndex = 4
    Me.Armazem.Text = "Armazém"
    Me.Armazem.UseVisualStyleBackColor = True
    '
    'CodArmazem
    '
    Me.CodArmazem.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.CodArmazem.Location = New System.Drawing.Point(108, 82)
    Me.CodArmazem.MaxLength = 4
    Me.CodArmazem.Name = "CodArmazem"
    Me.CodArmazem.Size = New System.Drawing.Size(678, 20)
    Me.CodArmazem.TabIndex = 5
    '
    'Artigo
    '
    Me.Artigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Artigo.ForeColor = System.Drawing.Color.Brown
    Me.Artigo.Location = New System.Drawing.Point(12, 120)
    Me.Artigo.Name = "Artigo"
    Me.Artigo.Size = New System.Drawing.Size(90, 23)
    Me.Artigo.TabIndex = 6
    Me.Artigo.Text = "Artigo"
    Me.Artigo.UseVisualStyleBackColor = True
    '
    'CodArtigo
    '
    Me.CodArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.CodArtigo.Location = New System.Drawing.Point(108, 122)
    Me.CodArtigo.MaxLength = 40
    Me.CodArtigo.Name = "CodArtigo"
    Me.CodArtigo.Size = New System.Drawing.Size(530, 20)
    Me.CodArtigo.TabIndex = 7
    '
    'Operador
    '
    Me.Operador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Operador.ForeColor = System.Drawing.Color.Brown
    Me.Operador.Location = New System.Drawing.Point(12, 40)
    Me.Operador.Name = "Operador"
    Me.Operador.Size = New System.Drawing.Size(90, 23)
    Me.Operador.TabIndex = 2
    Me.Operador.Text = "Condutor"
    Me.Operador.UseVisualStyleBackColor = True
    '
    'CodOperador
    '
    Me.CodOperador.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.CodOperador.Location = New System.Drawing.Point(108, 42)
    Me.CodOperador.MaxLength = 15
    Me.CodOperador.Name = "CodOperador"
    Me.CodOperador.Size = New System.Drawing.Size(678, 20)
    Me.CodOperador.TabIndex = 3
    '
    'Hora
    '
    Me.Hora.Location = New System.Drawing.Point(108, 213)
    Me.Hora.Name = "Hora"
    Me.Hora.Size = New System.Drawing.Size(36, 20)
    Me.Hora.TabIndex = 15
    '
    'LBTXIVA
    '
    Me.LBTXIVA.AutoSize = True
    Me.LBTXIVA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBTXIVA.ForeColor = System.Drawing.Color.Brown
    Me.LBTXIVA.Location = New System.Drawing.Point(572, 196)
    Me.LBTXIVA.Name = "LBTXIVA"
    Me.LBTXIVA.Size = New System.Drawing.Size(44, 13)
    Me.LBTXIVA.TabIndex = 25
    Me.LBTXIVA.Text = "IVA %:"
    '
    'CustoTotal
    '
    Me.CustoTotal.Location = New System.Drawing.Point(638, 213)
    Me.CustoTotal.MaxLength = 15
    Me.CustoTotal.Name = "CustoTotal"
    Me.CustoTotal.Size = New System.Drawing.Size(100, 20)
    Me.CustoTotal.TabIndex = 28
    Me.CustoTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'TXIVA
    '
    Me.TXIVA.FormattingEnabled = True
    Me.TXIVA.Location = New System.Drawing.Point(575, 213)
    Me.TXIVA.MaxLength = 6
    Me.TXIVA.Name = "TXIVA"
    Me.TXIVA.Size = New System.Drawing.Size(55, 21)
    Me.TXIVA.TabIndex = 26
    '
    'Objecto
    '
    Me.Objecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Objecto.ForeColor = System.Drawing.Color.Brown
    Me.Objecto.Location = New System.Drawing.Point(12, 160)
    Me.Objecto.Name = "Objecto"
    Me.Objecto.Size = New System.Drawing.Size(90, 23)
    Me.Objecto.TabIndex = 11
    Me.Objecto.Text = "Objecto"
    Me.Objecto.UseVisualStyleBackColor = True
    '
    'CodObjecto
    '
    Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.CodObjecto.Location = New System.Drawing.Point(108, 162)
    Me.CodObjecto.MaxLength = 30
    Me.CodObjecto.Name = "CodObjecto"
    Me.CodObjecto.Size = New System.Drawing.Size(678, 20)
    Me.CodObjecto.TabIndex = 12
    '
    'LBCustoTotal
    '
    Me.LBCustoTotal.AutoSize = True
    Me.LBCustoTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBCustoTotal.ForeColor = System.Drawing.Color.Brown
    Me.LBCustoTotal.Location = New System.Drawing.Point(635, 196)
    Me.LBCustoTotal.Name = "LBCustoTotal"
    Me.LBCustoTotal.Size = New System.Drawing.Size(76, 13)
    Me.LBCustoTotal.TabIndex = 27
    Me.LBCustoTotal.Text = "Custo Total:"
    '
    'CustoUnitario
    '
    Me.CustoUnitario.Location = New System.Drawing.Point(439, 213)
    Me.CustoUnitario.MaxLength = 15
    Me.CustoUnitario.Name = "CustoUnitario"
    Me.CustoUnitario.Size = New System.Drawing.Size(80, 20)
    Me.CustoUnitario.TabIndex = 23
    Me.CustoUnitario.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'LBCustoUnitario
    '
    Me.LBCustoUnitario.AutoSize = True
    Me.LBCustoUnitario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBCustoUnitario.ForeColor = System.Drawing.Color.Brown
    Me.LBCustoUnitario.Location = New System.Drawing.Point(436, 196)
    Me.LBCustoUnitario.Name = "LBCustoUnitario"
    Me.LBCustoUnitario.Size = New System.Drawing.Size(91, 13)
    Me.LBCustoUnitario.TabIndex = 22
    Me.LBCustoUnitario.Text = "Custo Unitário:"
    '
    'Data
    '
    Me.Data.DateValue = ""
    Me.Data.Location = New System.Drawing.Point(12, 213)
    Me.Data.Name = "Data"
    Me.Data.ReadOnlyDate = False
    Me.Data.Size = New System.Drawing.Size(90, 20)
    Me.Data.TabIndex = 14
    '
    'Quantidade
    '
    Me.Quantidade.Location = New System.Drawing.Point(363, 213)
    Me.Quantidade.MaxLength = 10
    Me.Quantidade.Name = "Quantidade"
    Me.Quantidade.Size = New System.Drawing.Size(70, 20)
    Me.Quantidade.TabIndex = 21
    Me.Quantidade.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'LBData
    '
    Me.LBData.AutoSize = True
    Me.LBData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBData.ForeColor = System.Drawing.Color.Brown
    Me.LBData.Location = New System.Drawing.Point(9, 196)
    Me.LBData.Name = "LBData"
    Me.LBData.Size = New System.Drawing.Size(38, 13)
    Me.LBData.TabIndex = 13
    Me.LBData.Text = "Data:"
    '
    'LBQuantidade
    '
    Me.LBQuantidade.AutoSize = True
    Me.LBQuantidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBQuantidade.ForeColor = System.Drawing.Color.Brown
    Me.LBQuantidade.Location = New System.Drawing.Point(360, 196)
    Me.LBQuantidade.Name = "LBQuantidade"
    Me.LBQuantidade.Size = New System.Drawing.Size(49, 13)
    Me.LBQuantidade.TabIndex = 20
    Me.LBQuantidade.Text = "Quant.:"
    '
    'TBObservações
    '
    Me.TBObservações.Controls.Add(Me.GB2)
    Me.TBObservações.Location = New System.Drawing.Point(4, 22)
    Me.TBObservações.Name = "TBObservações"
    Me.TBObservações.Size = New System.Drawing.Size(822, 511)
    Me.TBObservações.TabIndex = 1
    Me.TBObservações.Text = "Observações"
    Me.TBObservações.UseVisualStyleBackColor = True
    '
    'GB2
    '
    Me.GB2.Controls.Add(Me.Observações)
    Me.GB2.Location = New System.Drawing.Point(12, 12)
    Me.GB2.Name = "GB2"
    Me.GB2.Size = New System.Drawing.Size(798, 484)
    Me.GB2.TabIndex = 0
    Me.GB2.TabStop = False
    '
    'Observações
    '
    Me.Observações.AcceptsReturn = True
    Me.Observações.AcceptsTab = True
    Me.Observações.Location = New System.Drawing.Point(18, 32)
    Me.Observações.Multiline = True
    Me.Observações.Name = "Observações"
    Me.Observações.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.Observações.Size = New System.Drawing.Size(762, 430)
    Me.Observações.TabIndex = 1
    '
    'TBDocumentos
    '
    Me.TBDocumentos.Controls.Add(Me.GBDocumentos)
    Me.TBDocumentos.Location = New System.Drawing.Point(4, 22)
    Me.TBDocumentos.Name = "TBDocumentos"
    Me.TBDocumentos.Size = New System.Drawing.Size(822, 511)
    Me.TBDocumentos.TabIndex = 2
    Me.TBDocumentos.Text = "Documentos"
    Me.TBDocumentos.UseVisualStyleBackColor = True
    '
    'GBDocumentos
    '
    Me.GBDocumentos.Controls.Add(Me.ExcluirDocumento)
    Me.GBDocumentos.Controls.Add(Me.AbrirDocumento)
    Me.GBDocumentos.Controls.Add(Me.IncluirDocumento)
    Me.GBDocumentos.Controls.Add(Me.LVDocumentos)
    Me.GBDocumentos.Location = New System.Drawing.Point(12, 12)
    Me.GBDocumentos.Name = "GBDocumentos"
    Me.GBDocumentos.Size = New System.Drawing.Size(798, 484)
    Me.GBDocumentos.TabIndex = 0
    Me.GBDocumentos.TabStop = False
    '
    'ExcluirDocumento
    '
    Me.ExcluirDocumento.Image = CType(resources.GetObject("ExcluirDocumento.Image"), System.Drawing.Image)
    Me.ExcluirDocumento.Location = New System.Drawing.Point(90, 448)
    Me.ExcluirDocumento.Name = "ExcluirDocumento"
    Me.ExcluirDocumento.Size = New System.Drawing.Size(27, 23)
    Me.ExcluirDocumento.TabIndex = 3
    Me.ExcluirDocumento.UseVisualStyleBackColor = True
    '
    'AbrirDocumento
    '
    Me.AbrirDocumento.Image = CType(resources.GetObject("AbrirDocumento.Image"), System.Drawing.Image)
    Me.AbrirDocumento.Location = New System.Drawing.Point(54, 448)
    Me.AbrirDocumento.Name = "AbrirDocumento"
    Me.AbrirDocumento.Size = New System.Drawing.Size(27, 23)
    Me.AbrirDocumento.TabIndex = 2
    Me.AbrirDocumento.UseVisualStyleBackColor = True
    '
    'IncluirDocumento
    '
    Me.IncluirDocumento.Image = CType(resources.GetObject("IncluirDocumento.Image"), System.Drawing.Image)
    Me.IncluirDocumento.Location = New System.Drawing.Point(18, 448)
    Me.IncluirDocumento.Name = "IncluirDocumento"
    Me.IncluirDocumento.Size = New System.Drawing.Size(27, 23)
    Me.IncluirDocumento.TabIndex = 1
    Me.IncluirDocumento.UseVisualStyleBackColor = True
    '
    'LVDocumentos
    '
    Me.LVDocumentos.ContextMenuStrip = Me.CMDocumentos
    Me.LVDocumentos.Font = New System.Drawing.Font("Segoe UI", 9.75!)
    Me.LVDocumentos.FullRowSelect = True
    Me.LVDocumentos.HideSelection = False
    Me.LVDocumentos.Location = New System.Drawing.Point(18, 32)
    Me.LVDocumentos.MultiSelect = False
    Me.LVDocumentos.Name = "LVDocumentos"
    Me.LVDocumentos.ShowItemToolTips = True
    Me.LVDocumentos.Size = New System.Drawing.Size(762, 404)
    Me.LVDocumentos.TabIndex = 0
    Me.LVDocumentos.UseCompatibleStateImageBehavior = False
    Me.LVDocumentos.View = System.Windows.Forms.View.Details
    '
    'CMDocumentos
    '
    Me.CMDocumentos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirDocumentoMenuItem, Me.AbrirDocumentoMenuItem, Me.ExcluirDocumentoMenuItem})
    Me.CMDocumentos.Name = "CMDocumentos"
    Me.CMDocumentos.Size = New System.Drawing.Size(134, 70)
    '
    'IncluirDocumentoMenuItem
    '
    Me.IncluirDocumentoMenuItem.Image = CType(resources.GetObject("IncluirDocumentoMenuItem.Image"), System.Drawing.Image)
    Me.IncluirDocumentoMenuItem.Name = "IncluirDocumentoMenuItem"
    Me.IncluirDocumentoMenuItem.Size = New System.Drawing.Size(133, 22)
    Me.IncluirDocumentoMenuItem.Text = "Incluir"
    '
    'AbrirDocumentoMenuItem
    '
    Me.AbrirDocumentoMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
    Me.AbrirDocumentoMenuItem.Image = CType(resources.GetObject("AbrirDocumentoMenuItem.Image"), System.Drawing.Image)
    Me.AbrirDocumentoMenuItem.Name = "AbrirDocumentoMenuItem"
    Me.AbrirDocumentoMenuItem.Size = New System.Drawing.Size(133, 22)
    Me.AbrirDocumentoMenuItem.Text = "Abrir"
    '
    'ExcluirDocumentoMenuItem
    '
    Me.ExcluirDocumentoMenuItem.Image = CType(resources.GetObject("ExcluirDocumentoMenuItem.Image"), System.Drawing.Image)
    Me.ExcluirDocumentoMenuItem.Name = "ExcluirDocumentoMenuItem"
    Me.ExcluirDocumentoMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
    Me.ExcluirDocumentoMenuItem.Size = New System.Drawing.Size(133, 22)
    Me.ExcluirDocumentoMenuItem.Text = "Excluir"
    '
    'RegAbast
    '
    Me.AcceptButton = Me.OK
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.CancelButton = Me.Cancelar
    Me.ClientSize = New System.Drawing.Size(854, 587)
    Me.Controls.Add(Me.TB1)
    Me.Controls.Add(Me.Aplicar)
    Me.Controls.Add(Me.Registo)
    Me.Controls.Add(Me.Cancelar)
    Me.Controls.Add(Me.MoveFirst)
    Me.Controls.Add(Me.OK)
    Me.Controls.Add(Me.MovePrevious)
    Me.Controls.Add(Me.MoveNext)
    Me.Controls.Add(Me.MoveLast)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "RegAbast"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Registo Abastecimento"
    Me.TB1.ResumeLayout(False)
    Me.TBRegisto.ResumeLayout(False)
    Me.GBImputação.ResumeLayout(False)
    Me.GBImputação.PerformLayout()
    Me.CMEntidade.ResumeLayout(False)
    Me.GBDocCusto.ResumeLayout(False)
    Me.GBDocCusto.PerformLayout()
    Me.GBAbastecimento.ResumeLayout(False)
    Me.GBAbastecimento.PerformLayout()
    Me.TBObservações.ResumeLayout(False)
    Me.GB2.ResumeLayout(False)
    Me.GB2.PerformLayout()
    Me.TBDocumentos.ResumeLayout(False)
    Me.GBDocumentos.ResumeLayout(False)
    Me.CMDocumentos.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

End Class
