<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegProjectoOutro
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
        Me.GBImputacao = New System.Windows.Forms.GroupBox()
        Me.LVOT = New WindowsControl.ListViewMWW()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.Rubrica = New System.Windows.Forms.Button()
        Me.CodRubrica = New System.Windows.Forms.TextBox()
        Me.GBItem = New System.Windows.Forms.GroupBox()
        Me.LBMoedaTotal = New System.Windows.Forms.Label()
        Me.LBMoedaCusto = New System.Windows.Forms.Label()
        Me.CodRegisto = New System.Windows.Forms.TextBox()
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
        Me.DscDocCusto = New System.Windows.Forms.TextBox()
        Me.LBDscDocCusto = New System.Windows.Forms.Label()
        Me.LB1 = New System.Windows.Forms.Label()
        Me.RefDocumento = New System.Windows.Forms.TextBox()
        Me.DocCusto = New System.Windows.Forms.Button()
        Me.LBRefDocumento = New System.Windows.Forms.Label()
        Me.CodDocCusto = New System.Windows.Forms.TextBox()
        Me.CodFornecedor = New System.Windows.Forms.TextBox()
        Me.Fornecedor = New System.Windows.Forms.Button()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.TB1 = New System.Windows.Forms.TabControl()
        Me.TBRegisto = New System.Windows.Forms.TabPage()
        Me.TBObservacoes = New System.Windows.Forms.TabPage()
        Me.GB2 = New System.Windows.Forms.GroupBox()
        Me.Observacoes = New System.Windows.Forms.TextBox()
        Me.GBImputacao.SuspendLayout()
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
        Me.GBImputacao.Controls.Add(Me.LVOT)
        Me.GBImputacao.Location = New System.Drawing.Point(12, 326)
        Me.GBImputacao.Name = "GBImputacao"
        Me.GBImputacao.Size = New System.Drawing.Size(652, 232)
        Me.GBImputacao.TabIndex = 2
        Me.GBImputacao.TabStop = False
        Me.GBImputacao.Text = "Imputação"
        '
        'LVOT
        '
        Me.LVOT.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LVOT.FullRowSelect = True
        Me.LVOT.HideSelection = False
        Me.LVOT.Location = New System.Drawing.Point(12, 32)
        Me.LVOT.MultiSelect = False
        Me.LVOT.Name = "LVOT"
        Me.LVOT.Size = New System.Drawing.Size(624, 180)
        Me.LVOT.SmallImageList = Me.ImageList
        Me.LVOT.TabIndex = 0
        Me.LVOT.UseCompatibleStateImageBehavior = False
        Me.LVOT.View = System.Windows.Forms.View.Details
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'Rubrica
        '
        Me.Rubrica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rubrica.ForeColor = System.Drawing.Color.Brown
        Me.Rubrica.Location = New System.Drawing.Point(12, 136)
        Me.Rubrica.Name = "Rubrica"
        Me.Rubrica.Size = New System.Drawing.Size(90, 23)
        Me.Rubrica.TabIndex = 14
        Me.Rubrica.Text = "Rubrica"
        Me.Rubrica.UseVisualStyleBackColor = True
        '
        'CodRubrica
        '
        Me.CodRubrica.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRubrica.Location = New System.Drawing.Point(108, 138)
        Me.CodRubrica.MaxLength = 20
        Me.CodRubrica.Name = "CodRubrica"
        Me.CodRubrica.Size = New System.Drawing.Size(528, 20)
        Me.CodRubrica.TabIndex = 15
        '
        'GBItem
        '
        Me.GBItem.Controls.Add(Me.LBMoedaTotal)
        Me.GBItem.Controls.Add(Me.LBMoedaCusto)
        Me.GBItem.Controls.Add(Me.CodRegisto)
        Me.GBItem.Controls.Add(Me.Rubrica)
        Me.GBItem.Controls.Add(Me.CodRubrica)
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
        Me.GBItem.Location = New System.Drawing.Point(12, 132)
        Me.GBItem.Name = "GBItem"
        Me.GBItem.Size = New System.Drawing.Size(652, 180)
        Me.GBItem.TabIndex = 1
        Me.GBItem.TabStop = False
        Me.GBItem.Text = "Item"
        '
        'LBMoedaTotal
        '
        Me.LBMoedaTotal.Location = New System.Drawing.Point(592, 98)
        Me.LBMoedaTotal.Name = "LBMoedaTotal"
        Me.LBMoedaTotal.Size = New System.Drawing.Size(40, 20)
        Me.LBMoedaTotal.TabIndex = 13
        Me.LBMoedaTotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBMoedaCusto
        '
        Me.LBMoedaCusto.Location = New System.Drawing.Point(330, 98)
        Me.LBMoedaCusto.Name = "LBMoedaCusto"
        Me.LBMoedaCusto.Size = New System.Drawing.Size(40, 20)
        Me.LBMoedaCusto.TabIndex = 8
        Me.LBMoedaCusto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CodRegisto
        '
        Me.CodRegisto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRegisto.Location = New System.Drawing.Point(12, 38)
        Me.CodRegisto.MaxLength = 10
        Me.CodRegisto.Name = "CodRegisto"
        Me.CodRegisto.Size = New System.Drawing.Size(90, 20)
        Me.CodRegisto.TabIndex = 1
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
        Me.DscRegisto.Size = New System.Drawing.Size(528, 40)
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
        Me.LBCodRegisto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodRegisto.ForeColor = System.Drawing.Color.Brown
        Me.LBCodRegisto.Location = New System.Drawing.Point(9, 22)
        Me.LBCodRegisto.Name = "LBCodRegisto"
        Me.LBCodRegisto.Size = New System.Drawing.Size(35, 13)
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
        Me.GBDocCusto.Size = New System.Drawing.Size(652, 108)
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
        Me.CodFornecedor.Size = New System.Drawing.Size(294, 20)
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
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(621, 615)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 3
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(540, 615)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 2
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(459, 615)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 1
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'TB1
        '
        Me.TB1.Controls.Add(Me.TBRegisto)
        Me.TB1.Controls.Add(Me.TBObservacoes)
        Me.TB1.Location = New System.Drawing.Point(12, 12)
        Me.TB1.Name = "TB1"
        Me.TB1.SelectedIndex = 0
        Me.TB1.Size = New System.Drawing.Size(684, 597)
        Me.TB1.TabIndex = 0
        '
        'TBRegisto
        '
        Me.TBRegisto.Controls.Add(Me.GBImputacao)
        Me.TBRegisto.Controls.Add(Me.GBDocCusto)
        Me.TBRegisto.Controls.Add(Me.GBItem)
        Me.TBRegisto.Location = New System.Drawing.Point(4, 22)
        Me.TBRegisto.Name = "TBRegisto"
        Me.TBRegisto.Size = New System.Drawing.Size(676, 571)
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
        Me.TBObservacoes.Size = New System.Drawing.Size(676, 571)
        Me.TBObservacoes.TabIndex = 1
        Me.TBObservacoes.Text = "Observações"
        Me.TBObservacoes.UseVisualStyleBackColor = True
        '
        'GB2
        '
        Me.GB2.Controls.Add(Me.Observacoes)
        Me.GB2.Location = New System.Drawing.Point(12, 12)
        Me.GB2.Name = "GB2"
        Me.GB2.Size = New System.Drawing.Size(652, 546)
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
        Me.Observacoes.Size = New System.Drawing.Size(616, 500)
        Me.Observacoes.TabIndex = 0
        '
        'RegProjectoOutro
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(708, 647)
        Me.Controls.Add(Me.TB1)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegProjectoOutro"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Registo"
        Me.GBImputacao.ResumeLayout(False)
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

    Friend WithEvents CodDocCusto As TextBox
    Friend WithEvents DocCusto As Button
    Friend WithEvents LBData As Label
    Friend WithEvents Aplicar As Button
    Friend WithEvents Cancelar As Button
    Friend WithEvents OK As Button
    Friend WithEvents CodFornecedor As TextBox
    Friend WithEvents Fornecedor As Button
    Friend WithEvents LBDscRegisto As Label
    Friend WithEvents DscRegisto As TextBox
    Friend WithEvents Data As WindowsControl.DateControl
    Friend WithEvents LBCodRegisto As Label
    Friend WithEvents CodRegisto As TextBox
    Friend WithEvents TXIVA As ComboBox
    Friend WithEvents LBIVA As Label
    Friend WithEvents Custo As TextBox
    Friend WithEvents CustoTotal As TextBox
    Friend WithEvents LBCusto As Label
    Friend WithEvents LBCustoTotal As Label
    Friend WithEvents CodRubrica As TextBox
    Friend WithEvents Rubrica As Button
    Friend WithEvents RefDocumento As TextBox
    Friend WithEvents LBRefDocumento As Label
    Friend WithEvents GBDocCusto As GroupBox
    Friend WithEvents GBItem As GroupBox
    Friend WithEvents GBImputacao As GroupBox
    Friend WithEvents LB1 As Label
    Friend WithEvents DscDocCusto As TextBox
    Friend WithEvents LBDscDocCusto As Label
    Friend WithEvents TB1 As TabControl
    Friend WithEvents TBRegisto As TabPage
    Friend WithEvents TBObservacoes As TabPage
    Friend WithEvents GB2 As GroupBox
    Friend WithEvents Observacoes As TextBox
    Friend WithEvents LBRef02 As Label
    Friend WithEvents LBRef01 As Label
    Friend WithEvents Ref02 As TextBox
    Friend WithEvents Ref01 As TextBox
    Friend WithEvents LBMoedaCusto As Label
    Friend WithEvents LBMoedaTotal As Label
    Friend WithEvents LVOT As WindowsControl.ListViewMWW
    Friend WithEvents ImageList As ImageList
End Class
