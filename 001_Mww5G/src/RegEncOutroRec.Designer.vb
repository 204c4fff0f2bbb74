Partial Class RegEncOutroRec
    Inherits System.Windows.Forms.Form

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegEncOutroRec))
        Me.GBImputacao = New System.Windows.Forms.GroupBox()
        Me.LBEstadoOT = New System.Windows.Forms.Label()
        Me.EstadoOT = New System.Windows.Forms.Label()
        Me.CenCusto = New WindowsControl.UserButtons.SplitButton()
        Me.CMEntidade = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CenCustoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClienteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OT = New System.Windows.Forms.Button()
        Me.CodCenCusto = New System.Windows.Forms.TextBox()
        Me.Rubrica = New System.Windows.Forms.Button()
        Me.CodRubrica = New System.Windows.Forms.TextBox()
        Me.CodOT = New System.Windows.Forms.TextBox()
        Me.Objecto = New System.Windows.Forms.Button()
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.GBItem = New System.Windows.Forms.GroupBox()
        Me.LBMoeda = New System.Windows.Forms.Label()
        Me.LBMoedaTotal = New System.Windows.Forms.Label()
        Me.CodRegisto = New System.Windows.Forms.Label()
        Me.LBData = New System.Windows.Forms.Label()
        Me.TXIVA = New System.Windows.Forms.ComboBox()
        Me.Data = New WindowsControl.DateControl()
        Me.LBIVA = New System.Windows.Forms.Label()
        Me.DscRegisto = New System.Windows.Forms.TextBox()
        Me.Custo = New System.Windows.Forms.TextBox()
        Me.LBDscRegisto = New System.Windows.Forms.Label()
        Me.CustoTotal = New System.Windows.Forms.TextBox()
        Me.LBCodRegisto = New System.Windows.Forms.Label()
        Me.LBCusto = New System.Windows.Forms.Label()
        Me.LBCustoTotal = New System.Windows.Forms.Label()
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
        Me.TBObservacoes = New System.Windows.Forms.TabPage()
        Me.GB2 = New System.Windows.Forms.GroupBox()
        Me.Observacoes = New System.Windows.Forms.TextBox()
        Me.GBImputacao.SuspendLayout()
        Me.CMEntidade.SuspendLayout()
        Me.GBItem.SuspendLayout()
        Me.GBDocCusto.SuspendLayout()
        Me.TB1.SuspendLayout()
        Me.TBRegisto.SuspendLayout()
        Me.TBObservacoes.SuspendLayout()
        Me.GB2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBImputacao
        '
        Me.GBImputacao.Controls.Add(Me.LBEstadoOT)
        Me.GBImputacao.Controls.Add(Me.EstadoOT)
        Me.GBImputacao.Controls.Add(Me.CenCusto)
        Me.GBImputacao.Controls.Add(Me.OT)
        Me.GBImputacao.Controls.Add(Me.CodCenCusto)
        Me.GBImputacao.Controls.Add(Me.Rubrica)
        Me.GBImputacao.Controls.Add(Me.CodRubrica)
        Me.GBImputacao.Controls.Add(Me.CodOT)
        Me.GBImputacao.Controls.Add(Me.Objecto)
        Me.GBImputacao.Controls.Add(Me.CodObjecto)
        Me.GBImputacao.Location = New System.Drawing.Point(12, 287)
        Me.GBImputacao.Name = "GBImputacao"
        Me.GBImputacao.Size = New System.Drawing.Size(652, 174)
        Me.GBImputacao.TabIndex = 2
        Me.GBImputacao.TabStop = False
        Me.GBImputacao.Text = "Imputação"
        '
        'LBEstadoOT
        '
        Me.LBEstadoOT.AutoSize = True
        Me.LBEstadoOT.Location = New System.Drawing.Point(513, 16)
        Me.LBEstadoOT.Name = "LBEstadoOT"
        Me.LBEstadoOT.Size = New System.Drawing.Size(43, 13)
        Me.LBEstadoOT.TabIndex = 2
        Me.LBEstadoOT.Text = "Estado:"
        '
        'EstadoOT
        '
        Me.EstadoOT.Location = New System.Drawing.Point(516, 32)
        Me.EstadoOT.Name = "EstadoOT"
        Me.EstadoOT.Size = New System.Drawing.Size(120, 20)
        Me.EstadoOT.TabIndex = 3
        Me.EstadoOT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CenCusto
        '
        Me.CenCusto.ButtonColor = System.Drawing.Color.Brown
        Me.CenCusto.ContextMenuStrip = Me.CMEntidade
        Me.CenCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CenCusto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CenCusto.Location = New System.Drawing.Point(12, 100)
        Me.CenCusto.Name = "CenCusto"
        Me.CenCusto.Size = New System.Drawing.Size(90, 23)
        Me.CenCusto.TabIndex = 6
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
        Me.OT.Location = New System.Drawing.Point(12, 30)
        Me.OT.Name = "OT"
        Me.OT.Size = New System.Drawing.Size(90, 23)
        Me.OT.TabIndex = 0
        Me.OT.Text = "OT"
        Me.OT.UseVisualStyleBackColor = True
        '
        'CodCenCusto
        '
        Me.CodCenCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCenCusto.Location = New System.Drawing.Point(108, 102)
        Me.CodCenCusto.MaxLength = 20
        Me.CodCenCusto.Name = "CodCenCusto"
        Me.CodCenCusto.Size = New System.Drawing.Size(528, 20)
        Me.CodCenCusto.TabIndex = 7
        '
        'Rubrica
        '
        Me.Rubrica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rubrica.ForeColor = System.Drawing.Color.Brown
        Me.Rubrica.Location = New System.Drawing.Point(12, 135)
        Me.Rubrica.Name = "Rubrica"
        Me.Rubrica.Size = New System.Drawing.Size(90, 23)
        Me.Rubrica.TabIndex = 8
        Me.Rubrica.Text = "Rubrica"
        Me.Rubrica.UseVisualStyleBackColor = True
        '
        'CodRubrica
        '
        Me.CodRubrica.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRubrica.Location = New System.Drawing.Point(108, 137)
        Me.CodRubrica.MaxLength = 20
        Me.CodRubrica.Name = "CodRubrica"
        Me.CodRubrica.Size = New System.Drawing.Size(528, 20)
        Me.CodRubrica.TabIndex = 9
        '
        'CodOT
        '
        Me.CodOT.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodOT.Location = New System.Drawing.Point(108, 32)
        Me.CodOT.MaxLength = 12
        Me.CodOT.Name = "CodOT"
        Me.CodOT.Size = New System.Drawing.Size(398, 20)
        Me.CodOT.TabIndex = 1
        '
        'Objecto
        '
        Me.Objecto.Location = New System.Drawing.Point(12, 65)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(90, 23)
        Me.Objecto.TabIndex = 4
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(108, 67)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(528, 20)
        Me.CodObjecto.TabIndex = 5
        '
        'GBItem
        '
        Me.GBItem.Controls.Add(Me.LBMoeda)
        Me.GBItem.Controls.Add(Me.LBMoedaTotal)
        Me.GBItem.Controls.Add(Me.CodRegisto)
        Me.GBItem.Controls.Add(Me.LBData)
        Me.GBItem.Controls.Add(Me.TXIVA)
        Me.GBItem.Controls.Add(Me.Data)
        Me.GBItem.Controls.Add(Me.LBIVA)
        Me.GBItem.Controls.Add(Me.DscRegisto)
        Me.GBItem.Controls.Add(Me.Custo)
        Me.GBItem.Controls.Add(Me.LBDscRegisto)
        Me.GBItem.Controls.Add(Me.CustoTotal)
        Me.GBItem.Controls.Add(Me.LBCodRegisto)
        Me.GBItem.Controls.Add(Me.LBCusto)
        Me.GBItem.Controls.Add(Me.LBCustoTotal)
        Me.GBItem.Location = New System.Drawing.Point(12, 133)
        Me.GBItem.Name = "GBItem"
        Me.GBItem.Size = New System.Drawing.Size(652, 140)
        Me.GBItem.TabIndex = 1
        Me.GBItem.TabStop = False
        Me.GBItem.Text = "Item"
        '
        'LBMoeda
        '
        Me.LBMoeda.Location = New System.Drawing.Point(330, 98)
        Me.LBMoeda.Name = "LBMoeda"
        Me.LBMoeda.Size = New System.Drawing.Size(40, 20)
        Me.LBMoeda.TabIndex = 8
        Me.LBMoeda.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBMoedaTotal
        '
        Me.LBMoedaTotal.Location = New System.Drawing.Point(592, 98)
        Me.LBMoedaTotal.Name = "LBMoedaTotal"
        Me.LBMoedaTotal.Size = New System.Drawing.Size(40, 20)
        Me.LBMoedaTotal.TabIndex = 13
        Me.LBMoedaTotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CodRegisto
        '
        Me.CodRegisto.Location = New System.Drawing.Point(12, 38)
        Me.CodRegisto.Name = "CodRegisto"
        Me.CodRegisto.Size = New System.Drawing.Size(90, 20)
        Me.CodRegisto.TabIndex = 1
        Me.CodRegisto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBData
        '
        Me.LBData.AutoSize = True
        Me.LBData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBData.ForeColor = System.Drawing.Color.Brown
        Me.LBData.Location = New System.Drawing.Point(105, 82)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(38, 13)
        Me.LBData.TabIndex = 4
        Me.LBData.Text = "Data:"
        '
        'TXIVA
        '
        Me.TXIVA.FormattingEnabled = True
        Me.TXIVA.Location = New System.Drawing.Point(393, 97)
        Me.TXIVA.MaxLength = 6
        Me.TXIVA.Name = "TXIVA"
        Me.TXIVA.Size = New System.Drawing.Size(55, 21)
        Me.TXIVA.TabIndex = 10
        '
        'Data
        '
        Me.Data.DateValue = ""
        Me.Data.Location = New System.Drawing.Point(108, 98)
        Me.Data.Name = "Data"
        Me.Data.ReadOnlyDate = False
        Me.Data.Size = New System.Drawing.Size(85, 20)
        Me.Data.TabIndex = 5
        '
        'LBIVA
        '
        Me.LBIVA.AutoSize = True
        Me.LBIVA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBIVA.ForeColor = System.Drawing.Color.Brown
        Me.LBIVA.Location = New System.Drawing.Point(390, 82)
        Me.LBIVA.Name = "LBIVA"
        Me.LBIVA.Size = New System.Drawing.Size(44, 13)
        Me.LBIVA.TabIndex = 9
        Me.LBIVA.Text = "IVA %:"
        '
        'DscRegisto
        '
        Me.DscRegisto.AcceptsReturn = True
        Me.DscRegisto.Location = New System.Drawing.Point(108, 38)
        Me.DscRegisto.MaxLength = 250
        Me.DscRegisto.Multiline = True
        Me.DscRegisto.Name = "DscRegisto"
        Me.DscRegisto.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DscRegisto.Size = New System.Drawing.Size(524, 40)
        Me.DscRegisto.TabIndex = 3
        '
        'Custo
        '
        Me.Custo.Location = New System.Drawing.Point(210, 98)
        Me.Custo.MaxLength = 15
        Me.Custo.Name = "Custo"
        Me.Custo.Size = New System.Drawing.Size(110, 20)
        Me.Custo.TabIndex = 7
        Me.Custo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBDscRegisto
        '
        Me.LBDscRegisto.AutoSize = True
        Me.LBDscRegisto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscRegisto.ForeColor = System.Drawing.Color.Brown
        Me.LBDscRegisto.Location = New System.Drawing.Point(105, 22)
        Me.LBDscRegisto.Name = "LBDscRegisto"
        Me.LBDscRegisto.Size = New System.Drawing.Size(68, 13)
        Me.LBDscRegisto.TabIndex = 2
        Me.LBDscRegisto.Text = "Descrição:"
        '
        'CustoTotal
        '
        Me.CustoTotal.Location = New System.Drawing.Point(472, 98)
        Me.CustoTotal.MaxLength = 15
        Me.CustoTotal.Name = "CustoTotal"
        Me.CustoTotal.Size = New System.Drawing.Size(110, 20)
        Me.CustoTotal.TabIndex = 12
        Me.CustoTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBCodRegisto
        '
        Me.LBCodRegisto.AutoSize = True
        Me.LBCodRegisto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodRegisto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBCodRegisto.Location = New System.Drawing.Point(9, 22)
        Me.LBCodRegisto.Name = "LBCodRegisto"
        Me.LBCodRegisto.Size = New System.Drawing.Size(30, 13)
        Me.LBCodRegisto.TabIndex = 0
        Me.LBCodRegisto.Text = "Item:"
        '
        'LBCusto
        '
        Me.LBCusto.AutoSize = True
        Me.LBCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCusto.ForeColor = System.Drawing.Color.Brown
        Me.LBCusto.Location = New System.Drawing.Point(207, 82)
        Me.LBCusto.Name = "LBCusto"
        Me.LBCusto.Size = New System.Drawing.Size(43, 13)
        Me.LBCusto.TabIndex = 6
        Me.LBCusto.Text = "Custo:"
        '
        'LBCustoTotal
        '
        Me.LBCustoTotal.AutoSize = True
        Me.LBCustoTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoTotal.ForeColor = System.Drawing.Color.Brown
        Me.LBCustoTotal.Location = New System.Drawing.Point(469, 82)
        Me.LBCustoTotal.Name = "LBCustoTotal"
        Me.LBCustoTotal.Size = New System.Drawing.Size(76, 13)
        Me.LBCustoTotal.TabIndex = 11
        Me.LBCustoTotal.Text = "Custo Total:"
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
        Me.GBDocCusto.Size = New System.Drawing.Size(652, 109)
        Me.GBDocCusto.TabIndex = 0
        Me.GBDocCusto.TabStop = False
        Me.GBDocCusto.Text = "Documento Custo"
        '
        'LBRef02
        '
        Me.LBRef02.AutoSize = True
        Me.LBRef02.Location = New System.Drawing.Point(523, 56)
        Me.LBRef02.Name = "LBRef02"
        Me.LBRef02.Size = New System.Drawing.Size(45, 13)
        Me.LBRef02.TabIndex = 11
        Me.LBRef02.Text = "Ref. 02:"
        '
        'LBRef01
        '
        Me.LBRef01.AutoSize = True
        Me.LBRef01.Location = New System.Drawing.Point(405, 56)
        Me.LBRef01.Name = "LBRef01"
        Me.LBRef01.Size = New System.Drawing.Size(42, 13)
        Me.LBRef01.TabIndex = 9
        Me.LBRef01.Text = "Ref.01:"
        '
        'Ref02
        '
        Me.Ref02.Location = New System.Drawing.Point(526, 72)
        Me.Ref02.MaxLength = 20
        Me.Ref02.Name = "Ref02"
        Me.Ref02.Size = New System.Drawing.Size(110, 20)
        Me.Ref02.TabIndex = 12
        '
        'Ref01
        '
        Me.Ref01.Location = New System.Drawing.Point(408, 72)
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
        Me.DscDocCusto.Size = New System.Drawing.Size(368, 20)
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
        Me.CodFornecedor.Size = New System.Drawing.Size(294, 20)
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
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(621, 515)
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
        Me.Cancelar.Location = New System.Drawing.Point(540, 515)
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
        Me.OK.Location = New System.Drawing.Point(459, 515)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(74, 515)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 3
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(201, 515)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(43, 515)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(170, 515)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(12, 515)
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
        Me.TB1.Size = New System.Drawing.Size(684, 497)
        Me.TB1.TabIndex = 0
        '
        'TBRegisto
        '
        Me.TBRegisto.Controls.Add(Me.GBImputacao)
        Me.TBRegisto.Controls.Add(Me.GBDocCusto)
        Me.TBRegisto.Controls.Add(Me.GBItem)
        Me.TBRegisto.Location = New System.Drawing.Point(4, 22)
        Me.TBRegisto.Name = "TBRegisto"
        Me.TBRegisto.Size = New System.Drawing.Size(676, 471)
        Me.TBRegisto.TabIndex = 2
        Me.TBRegisto.Text = "Registo"
        Me.TBRegisto.UseVisualStyleBackColor = True
        '
        'TBObservacoes
        '
        Me.TBObservacoes.Controls.Add(Me.GB2)
        Me.TBObservacoes.Location = New System.Drawing.Point(4, 22)
        Me.TBObservacoes.Name = "TBObservacoes"
        Me.TBObservacoes.Padding = New System.Windows.Forms.Padding(3)
        Me.TBObservacoes.Size = New System.Drawing.Size(676, 471)
        Me.TBObservacoes.TabIndex = 1
        Me.TBObservacoes.Text = "Observações"
        Me.TBObservacoes.UseVisualStyleBackColor = True
        '
        'GB2
        '
        Me.GB2.Controls.Add(Me.Observacoes)
        Me.GB2.Location = New System.Drawing.Point(12, 12)
        Me.GB2.Name = "GB2"
        Me.GB2.Size = New System.Drawing.Size(652, 444)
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
        Me.Observacoes.Size = New System.Drawing.Size(616, 396)
        Me.Observacoes.TabIndex = 0
        '
        'RegEncOutroRec
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(708, 547)
        Me.Controls.Add(Me.TB1)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveNext)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegEncOutroRec"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Recepção"
        Me.GBImputacao.ResumeLayout(False)
        Me.GBImputacao.PerformLayout()
        Me.CMEntidade.ResumeLayout(False)
        Me.GBItem.ResumeLayout(False)
        Me.GBItem.PerformLayout()
        Me.GBDocCusto.ResumeLayout(False)
        Me.GBDocCusto.PerformLayout()
        Me.TB1.ResumeLayout(False)
        Me.TBRegisto.ResumeLayout(False)
        Me.TBObservacoes.ResumeLayout(False)
        Me.GB2.ResumeLayout(False)
        Me.GB2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
