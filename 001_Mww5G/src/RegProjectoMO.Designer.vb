<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegProjectoMO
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
        Me.CustoHH = New System.Windows.Forms.TextBox()
        Me.CustoTotal = New System.Windows.Forms.TextBox()
        Me.LBCustoHH = New System.Windows.Forms.Label()
        Me.LBCustoTotal = New System.Windows.Forms.Label()
        Me.Factor = New System.Windows.Forms.ComboBox()
        Me.LBFactor = New System.Windows.Forms.Label()
        Me.LBMobHH = New System.Windows.Forms.Label()
        Me.LBHoraFim = New System.Windows.Forms.Label()
        Me.LBHoraInicio = New System.Windows.Forms.Label()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.TB1 = New System.Windows.Forms.TabControl()
        Me.TBRegisto = New System.Windows.Forms.TabPage()
        Me.GBImputacao = New System.Windows.Forms.GroupBox()
        Me.LVOT = New WindowsControl.ListViewMWW()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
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
        Me.GBHH = New System.Windows.Forms.GroupBox()
        Me.LBMoedaHH = New System.Windows.Forms.Label()
        Me.LBMoedaTotal = New System.Windows.Forms.Label()
        Me.Rubrica = New System.Windows.Forms.Button()
        Me.CodRubrica = New System.Windows.Forms.TextBox()
        Me.HoraFim = New WindowsControl.TimeControl()
        Me.HoraInicio = New WindowsControl.TimeControl()
        Me.MobHH = New System.Windows.Forms.TextBox()
        Me.Data = New WindowsControl.DateControl()
        Me.LBData = New System.Windows.Forms.Label()
        Me.Funcionario = New System.Windows.Forms.Button()
        Me.CodFuncionario = New System.Windows.Forms.TextBox()
        Me.TBObservacoes = New System.Windows.Forms.TabPage()
        Me.GB2 = New System.Windows.Forms.GroupBox()
        Me.Observacoes = New System.Windows.Forms.TextBox()
        Me.TB1.SuspendLayout()
        Me.TBRegisto.SuspendLayout()
        Me.GBImputacao.SuspendLayout()
        Me.GBDocCusto.SuspendLayout()
        Me.GBHH.SuspendLayout()
        Me.TBObservacoes.SuspendLayout()
        Me.GB2.SuspendLayout()
        Me.SuspendLayout()
        '
        'CustoHH
        '
        Me.CustoHH.Location = New System.Drawing.Point(380, 72)
        Me.CustoHH.MaxLength = 15
        Me.CustoHH.Name = "CustoHH"
        Me.CustoHH.Size = New System.Drawing.Size(100, 20)
        Me.CustoHH.TabIndex = 13
        Me.CustoHH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CustoTotal
        '
        Me.CustoTotal.Location = New System.Drawing.Point(550, 72)
        Me.CustoTotal.MaxLength = 15
        Me.CustoTotal.Name = "CustoTotal"
        Me.CustoTotal.Size = New System.Drawing.Size(100, 20)
        Me.CustoTotal.TabIndex = 16
        Me.CustoTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBCustoHH
        '
        Me.LBCustoHH.AutoSize = True
        Me.LBCustoHH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoHH.ForeColor = System.Drawing.Color.Brown
        Me.LBCustoHH.Location = New System.Drawing.Point(377, 56)
        Me.LBCustoHH.Name = "LBCustoHH"
        Me.LBCustoHH.Size = New System.Drawing.Size(65, 13)
        Me.LBCustoHH.TabIndex = 12
        Me.LBCustoHH.Text = "Custo HH:"
        '
        'LBCustoTotal
        '
        Me.LBCustoTotal.AutoSize = True
        Me.LBCustoTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoTotal.ForeColor = System.Drawing.Color.Brown
        Me.LBCustoTotal.Location = New System.Drawing.Point(547, 56)
        Me.LBCustoTotal.Name = "LBCustoTotal"
        Me.LBCustoTotal.Size = New System.Drawing.Size(43, 13)
        Me.LBCustoTotal.TabIndex = 15
        Me.LBCustoTotal.Text = "Custo:"
        '
        'Factor
        '
        Me.Factor.FormattingEnabled = True
        Me.Factor.Location = New System.Drawing.Point(292, 72)
        Me.Factor.MaxLength = 7
        Me.Factor.Name = "Factor"
        Me.Factor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Factor.Size = New System.Drawing.Size(64, 21)
        Me.Factor.TabIndex = 11
        '
        'LBFactor
        '
        Me.LBFactor.AutoSize = True
        Me.LBFactor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBFactor.ForeColor = System.Drawing.Color.Brown
        Me.LBFactor.Location = New System.Drawing.Point(289, 56)
        Me.LBFactor.Name = "LBFactor"
        Me.LBFactor.Size = New System.Drawing.Size(47, 13)
        Me.LBFactor.TabIndex = 10
        Me.LBFactor.Text = "Factor:"
        '
        'LBMobHH
        '
        Me.LBMobHH.AutoSize = True
        Me.LBMobHH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMobHH.ForeColor = System.Drawing.Color.Brown
        Me.LBMobHH.Location = New System.Drawing.Point(212, 56)
        Me.LBMobHH.Name = "LBMobHH"
        Me.LBMobHH.Size = New System.Drawing.Size(61, 13)
        Me.LBMobHH.TabIndex = 8
        Me.LBMobHH.Text = "Mob. HH:"
        '
        'LBHoraFim
        '
        Me.LBHoraFim.AutoSize = True
        Me.LBHoraFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBHoraFim.ForeColor = System.Drawing.Color.Brown
        Me.LBHoraFim.Location = New System.Drawing.Point(154, 56)
        Me.LBHoraFim.Name = "LBHoraFim"
        Me.LBHoraFim.Size = New System.Drawing.Size(30, 13)
        Me.LBHoraFim.TabIndex = 6
        Me.LBHoraFim.Text = "Fim:"
        '
        'LBHoraInicio
        '
        Me.LBHoraInicio.AutoSize = True
        Me.LBHoraInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBHoraInicio.ForeColor = System.Drawing.Color.Brown
        Me.LBHoraInicio.Location = New System.Drawing.Point(105, 56)
        Me.LBHoraInicio.Name = "LBHoraInicio"
        Me.LBHoraInicio.Size = New System.Drawing.Size(44, 13)
        Me.LBHoraInicio.TabIndex = 4
        Me.LBHoraInicio.Text = "Início:"
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(685, 595)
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
        Me.Cancelar.Location = New System.Drawing.Point(604, 595)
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
        Me.OK.Location = New System.Drawing.Point(523, 595)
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
        Me.TB1.Size = New System.Drawing.Size(748, 577)
        Me.TB1.TabIndex = 0
        '
        'TBRegisto
        '
        Me.TBRegisto.Controls.Add(Me.GBImputacao)
        Me.TBRegisto.Controls.Add(Me.GBDocCusto)
        Me.TBRegisto.Controls.Add(Me.GBHH)
        Me.TBRegisto.Location = New System.Drawing.Point(4, 22)
        Me.TBRegisto.Name = "TBRegisto"
        Me.TBRegisto.Padding = New System.Windows.Forms.Padding(3)
        Me.TBRegisto.Size = New System.Drawing.Size(740, 551)
        Me.TBRegisto.TabIndex = 0
        Me.TBRegisto.Text = "Registo"
        Me.TBRegisto.UseVisualStyleBackColor = True
        '
        'GBImputacao
        '
        Me.GBImputacao.Controls.Add(Me.LVOT)
        Me.GBImputacao.Location = New System.Drawing.Point(12, 298)
        Me.GBImputacao.Name = "GBImputacao"
        Me.GBImputacao.Size = New System.Drawing.Size(716, 242)
        Me.GBImputacao.TabIndex = 2
        Me.GBImputacao.TabStop = False
        Me.GBImputacao.Text = "Imputação"
        '
        'LVOT
        '
        Me.LVOT.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVOT.FullRowSelect = True
        Me.LVOT.HideSelection = False
        Me.LVOT.Location = New System.Drawing.Point(12, 32)
        Me.LVOT.MultiSelect = False
        Me.LVOT.Name = "LVOT"
        Me.LVOT.Size = New System.Drawing.Size(688, 190)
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
        Me.GBDocCusto.Size = New System.Drawing.Size(716, 108)
        Me.GBDocCusto.TabIndex = 0
        Me.GBDocCusto.TabStop = False
        Me.GBDocCusto.Text = "Documento Custo"
        '
        'LBRef02
        '
        Me.LBRef02.AutoSize = True
        Me.LBRef02.Location = New System.Drawing.Point(587, 56)
        Me.LBRef02.Name = "LBRef02"
        Me.LBRef02.Size = New System.Drawing.Size(45, 13)
        Me.LBRef02.TabIndex = 11
        Me.LBRef02.Text = "Ref. 02:"
        '
        'LBRef01
        '
        Me.LBRef01.AutoSize = True
        Me.LBRef01.Location = New System.Drawing.Point(467, 56)
        Me.LBRef01.Name = "LBRef01"
        Me.LBRef01.Size = New System.Drawing.Size(42, 13)
        Me.LBRef01.TabIndex = 9
        Me.LBRef01.Text = "Ref.01:"
        '
        'Ref02
        '
        Me.Ref02.Location = New System.Drawing.Point(590, 72)
        Me.Ref02.MaxLength = 20
        Me.Ref02.Name = "Ref02"
        Me.Ref02.Size = New System.Drawing.Size(110, 20)
        Me.Ref02.TabIndex = 12
        '
        'Ref01
        '
        Me.Ref01.Location = New System.Drawing.Point(470, 72)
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
        Me.DscDocCusto.Size = New System.Drawing.Size(432, 20)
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
        Me.CodFornecedor.Size = New System.Drawing.Size(350, 20)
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
        'GBHH
        '
        Me.GBHH.Controls.Add(Me.LBMoedaHH)
        Me.GBHH.Controls.Add(Me.LBMoedaTotal)
        Me.GBHH.Controls.Add(Me.Rubrica)
        Me.GBHH.Controls.Add(Me.CodRubrica)
        Me.GBHH.Controls.Add(Me.HoraFim)
        Me.GBHH.Controls.Add(Me.HoraInicio)
        Me.GBHH.Controls.Add(Me.MobHH)
        Me.GBHH.Controls.Add(Me.CustoHH)
        Me.GBHH.Controls.Add(Me.CustoTotal)
        Me.GBHH.Controls.Add(Me.LBCustoHH)
        Me.GBHH.Controls.Add(Me.Data)
        Me.GBHH.Controls.Add(Me.LBCustoTotal)
        Me.GBHH.Controls.Add(Me.LBData)
        Me.GBHH.Controls.Add(Me.LBHoraFim)
        Me.GBHH.Controls.Add(Me.Factor)
        Me.GBHH.Controls.Add(Me.LBFactor)
        Me.GBHH.Controls.Add(Me.Funcionario)
        Me.GBHH.Controls.Add(Me.CodFuncionario)
        Me.GBHH.Controls.Add(Me.LBMobHH)
        Me.GBHH.Controls.Add(Me.LBHoraInicio)
        Me.GBHH.Location = New System.Drawing.Point(12, 133)
        Me.GBHH.Name = "GBHH"
        Me.GBHH.Size = New System.Drawing.Size(716, 150)
        Me.GBHH.TabIndex = 1
        Me.GBHH.TabStop = False
        Me.GBHH.Text = "Mão de Obra"
        '
        'LBMoedaHH
        '
        Me.LBMoedaHH.Location = New System.Drawing.Point(490, 72)
        Me.LBMoedaHH.Name = "LBMoedaHH"
        Me.LBMoedaHH.Size = New System.Drawing.Size(40, 20)
        Me.LBMoedaHH.TabIndex = 14
        Me.LBMoedaHH.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBMoedaTotal
        '
        Me.LBMoedaTotal.Location = New System.Drawing.Point(660, 72)
        Me.LBMoedaTotal.Name = "LBMoedaTotal"
        Me.LBMoedaTotal.Size = New System.Drawing.Size(40, 20)
        Me.LBMoedaTotal.TabIndex = 17
        Me.LBMoedaTotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Rubrica
        '
        Me.Rubrica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rubrica.ForeColor = System.Drawing.Color.Brown
        Me.Rubrica.Location = New System.Drawing.Point(12, 110)
        Me.Rubrica.Name = "Rubrica"
        Me.Rubrica.Size = New System.Drawing.Size(90, 23)
        Me.Rubrica.TabIndex = 18
        Me.Rubrica.Text = "Rubrica"
        Me.Rubrica.UseVisualStyleBackColor = True
        '
        'CodRubrica
        '
        Me.CodRubrica.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRubrica.Location = New System.Drawing.Point(108, 112)
        Me.CodRubrica.MaxLength = 20
        Me.CodRubrica.Name = "CodRubrica"
        Me.CodRubrica.Size = New System.Drawing.Size(592, 20)
        Me.CodRubrica.TabIndex = 19
        '
        'HoraFim
        '
        Me.HoraFim.Location = New System.Drawing.Point(157, 72)
        Me.HoraFim.Name = "HoraFim"
        Me.HoraFim.Size = New System.Drawing.Size(36, 20)
        Me.HoraFim.TabIndex = 7
        '
        'HoraInicio
        '
        Me.HoraInicio.Location = New System.Drawing.Point(108, 72)
        Me.HoraInicio.Name = "HoraInicio"
        Me.HoraInicio.Size = New System.Drawing.Size(36, 20)
        Me.HoraInicio.TabIndex = 5
        '
        'MobHH
        '
        Me.MobHH.Location = New System.Drawing.Point(215, 72)
        Me.MobHH.MaxLength = 5
        Me.MobHH.Name = "MobHH"
        Me.MobHH.Size = New System.Drawing.Size(55, 20)
        Me.MobHH.TabIndex = 9
        Me.MobHH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Data
        '
        Me.Data.DateValue = ""
        Me.Data.Location = New System.Drawing.Point(12, 72)
        Me.Data.Name = "Data"
        Me.Data.ReadOnlyDate = False
        Me.Data.Size = New System.Drawing.Size(90, 20)
        Me.Data.TabIndex = 3
        '
        'LBData
        '
        Me.LBData.AutoSize = True
        Me.LBData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBData.ForeColor = System.Drawing.Color.Brown
        Me.LBData.Location = New System.Drawing.Point(9, 56)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(38, 13)
        Me.LBData.TabIndex = 2
        Me.LBData.Text = "Data:"
        '
        'Funcionario
        '
        Me.Funcionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Funcionario.ForeColor = System.Drawing.Color.Brown
        Me.Funcionario.Location = New System.Drawing.Point(12, 30)
        Me.Funcionario.Name = "Funcionario"
        Me.Funcionario.Size = New System.Drawing.Size(90, 23)
        Me.Funcionario.TabIndex = 0
        Me.Funcionario.Text = "Funcionário"
        Me.Funcionario.UseVisualStyleBackColor = True
        '
        'CodFuncionario
        '
        Me.CodFuncionario.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFuncionario.Location = New System.Drawing.Point(108, 32)
        Me.CodFuncionario.MaxLength = 15
        Me.CodFuncionario.Name = "CodFuncionario"
        Me.CodFuncionario.Size = New System.Drawing.Size(592, 20)
        Me.CodFuncionario.TabIndex = 1
        '
        'TBObservacoes
        '
        Me.TBObservacoes.Controls.Add(Me.GB2)
        Me.TBObservacoes.Location = New System.Drawing.Point(4, 22)
        Me.TBObservacoes.Name = "TBObservacoes"
        Me.TBObservacoes.Padding = New System.Windows.Forms.Padding(3)
        Me.TBObservacoes.Size = New System.Drawing.Size(740, 551)
        Me.TBObservacoes.TabIndex = 1
        Me.TBObservacoes.Text = "Observações"
        Me.TBObservacoes.UseVisualStyleBackColor = True
        '
        'GB2
        '
        Me.GB2.Controls.Add(Me.Observacoes)
        Me.GB2.Location = New System.Drawing.Point(12, 12)
        Me.GB2.Name = "GB2"
        Me.GB2.Size = New System.Drawing.Size(716, 528)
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
        Me.Observacoes.Size = New System.Drawing.Size(680, 476)
        Me.Observacoes.TabIndex = 1
        '
        'RegProjectoMO
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(772, 627)
        Me.Controls.Add(Me.TB1)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegProjectoMO"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Registo Mão de Obra"
        Me.TB1.ResumeLayout(False)
        Me.TBRegisto.ResumeLayout(False)
        Me.GBImputacao.ResumeLayout(False)
        Me.GBDocCusto.ResumeLayout(False)
        Me.GBDocCusto.PerformLayout()
        Me.GBHH.ResumeLayout(False)
        Me.GBHH.PerformLayout()
        Me.TBObservacoes.ResumeLayout(False)
        Me.GB2.ResumeLayout(False)
        Me.GB2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LBMobHH As System.Windows.Forms.Label
    Friend WithEvents LBHoraFim As System.Windows.Forms.Label
    Friend WithEvents LBHoraInicio As System.Windows.Forms.Label
    Friend WithEvents LBCustoTotal As System.Windows.Forms.Label
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents LBCustoHH As System.Windows.Forms.Label
    Friend WithEvents CustoTotal As System.Windows.Forms.TextBox
    Friend WithEvents CustoHH As System.Windows.Forms.TextBox
    Friend WithEvents Factor As System.Windows.Forms.ComboBox
    Friend WithEvents LBFactor As System.Windows.Forms.Label
    Friend WithEvents TB1 As System.Windows.Forms.TabControl
    Friend WithEvents TBRegisto As System.Windows.Forms.TabPage
    Friend WithEvents TBObservacoes As System.Windows.Forms.TabPage
    Friend WithEvents GB2 As System.Windows.Forms.GroupBox
    Friend WithEvents Observacoes As System.Windows.Forms.TextBox
    Friend WithEvents GBDocCusto As System.Windows.Forms.GroupBox
    Friend WithEvents DscDocCusto As System.Windows.Forms.TextBox
    Friend WithEvents LBDscDocCusto As System.Windows.Forms.Label
    Friend WithEvents LB1 As System.Windows.Forms.Label
    Friend WithEvents RefDocumento As System.Windows.Forms.TextBox
    Friend WithEvents DocCusto As System.Windows.Forms.Button
    Friend WithEvents LBRefDocumento As System.Windows.Forms.Label
    Friend WithEvents CodDocCusto As System.Windows.Forms.TextBox
    Friend WithEvents CodFornecedor As System.Windows.Forms.TextBox
    Friend WithEvents Fornecedor As System.Windows.Forms.Button
    Friend WithEvents GBImputacao As System.Windows.Forms.GroupBox
    Friend WithEvents Rubrica As System.Windows.Forms.Button
    Friend WithEvents CodRubrica As System.Windows.Forms.TextBox
    Friend WithEvents GBHH As System.Windows.Forms.GroupBox
    Friend WithEvents Data As WindowsControl.DateControl
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents Funcionario As System.Windows.Forms.Button
    Friend WithEvents CodFuncionario As System.Windows.Forms.TextBox
    Friend WithEvents MobHH As System.Windows.Forms.TextBox
    Friend WithEvents HoraFim As WindowsControl.TimeControl
    Friend WithEvents HoraInicio As WindowsControl.TimeControl
    Friend WithEvents LBRef02 As System.Windows.Forms.Label
    Friend WithEvents LBRef01 As System.Windows.Forms.Label
    Friend WithEvents Ref02 As System.Windows.Forms.TextBox
    Friend WithEvents Ref01 As System.Windows.Forms.TextBox
    Friend WithEvents LBMoedaTotal As System.Windows.Forms.Label
    Friend WithEvents LBMoedaHH As System.Windows.Forms.Label
    Friend WithEvents LVOT As WindowsControl.ListViewMWW
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
End Class
