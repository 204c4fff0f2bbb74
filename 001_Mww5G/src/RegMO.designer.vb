Partial Class RegMO
    Inherits System.Windows.Forms.Form

    'NOTA: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ter sido alterado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegMO))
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
        Me.Registo = New System.Windows.Forms.Label()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.TB1 = New System.Windows.Forms.TabControl()
        Me.TBRegisto = New System.Windows.Forms.TabPage()
        Me.GBImputação = New System.Windows.Forms.GroupBox()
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
        Me.HoraFim = New WindowsControl.TimeControl()
        Me.HoraInicio = New WindowsControl.TimeControl()
        Me.MobHH = New System.Windows.Forms.TextBox()
        Me.Data = New WindowsControl.DateControl()
        Me.LBData = New System.Windows.Forms.Label()
        Me.Funcionario = New System.Windows.Forms.Button()
        Me.CodFuncionario = New System.Windows.Forms.TextBox()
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
        Me.TB1.SuspendLayout()
        Me.TBRegisto.SuspendLayout()
        Me.GBImputação.SuspendLayout()
        Me.CMEntidade.SuspendLayout()
        Me.GBDocCusto.SuspendLayout()
        Me.GBHH.SuspendLayout()
        Me.TBObservações.SuspendLayout()
        Me.GB2.SuspendLayout()
        Me.TBDocumentos.SuspendLayout()
        Me.GBDocumentos.SuspendLayout()
        Me.CMDocumentos.SuspendLayout()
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
        Me.Aplicar.Location = New System.Drawing.Point(685, 495)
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
        Me.Cancelar.Location = New System.Drawing.Point(604, 495)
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
        Me.OK.Location = New System.Drawing.Point(523, 495)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(74, 495)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 3
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(201, 495)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(43, 495)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(170, 495)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(12, 495)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 1
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'TB1
        '
        Me.TB1.Controls.Add(Me.TBRegisto)
        Me.TB1.Controls.Add(Me.TBObservações)
        Me.TB1.Controls.Add(Me.TBDocumentos)
        Me.TB1.Location = New System.Drawing.Point(12, 12)
        Me.TB1.Name = "TB1"
        Me.TB1.SelectedIndex = 0
        Me.TB1.Size = New System.Drawing.Size(748, 477)
        Me.TB1.TabIndex = 0
        '
        'TBRegisto
        '
        Me.TBRegisto.Controls.Add(Me.GBImputação)
        Me.TBRegisto.Controls.Add(Me.GBDocCusto)
        Me.TBRegisto.Controls.Add(Me.GBHH)
        Me.TBRegisto.Location = New System.Drawing.Point(4, 22)
        Me.TBRegisto.Name = "TBRegisto"
        Me.TBRegisto.Padding = New System.Windows.Forms.Padding(3)
        Me.TBRegisto.Size = New System.Drawing.Size(740, 451)
        Me.TBRegisto.TabIndex = 0
        Me.TBRegisto.Text = "Registo"
        Me.TBRegisto.UseVisualStyleBackColor = True
        '
        'GBImputação
        '
        Me.GBImputação.Controls.Add(Me.LBEstadoOT)
        Me.GBImputação.Controls.Add(Me.EstadoOT)
        Me.GBImputação.Controls.Add(Me.CenCusto)
        Me.GBImputação.Controls.Add(Me.OT)
        Me.GBImputação.Controls.Add(Me.CodCenCusto)
        Me.GBImputação.Controls.Add(Me.Rubrica)
        Me.GBImputação.Controls.Add(Me.CodRubrica)
        Me.GBImputação.Controls.Add(Me.CodOT)
        Me.GBImputação.Controls.Add(Me.Objecto)
        Me.GBImputação.Controls.Add(Me.CodObjecto)
        Me.GBImputação.Location = New System.Drawing.Point(12, 267)
        Me.GBImputação.Name = "GBImputação"
        Me.GBImputação.Size = New System.Drawing.Size(716, 174)
        Me.GBImputação.TabIndex = 2
        Me.GBImputação.TabStop = False
        Me.GBImputação.Text = "Imputação"
        '
        'LBEstadoOT
        '
        Me.LBEstadoOT.AutoSize = True
        Me.LBEstadoOT.Location = New System.Drawing.Point(577, 16)
        Me.LBEstadoOT.Name = "LBEstadoOT"
        Me.LBEstadoOT.Size = New System.Drawing.Size(43, 13)
        Me.LBEstadoOT.TabIndex = 2
        Me.LBEstadoOT.Text = "Estado:"
        '
        'EstadoOT
        '
        Me.EstadoOT.Location = New System.Drawing.Point(580, 32)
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
        Me.CenCusto.ForeColor = System.Drawing.Color.Brown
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
        Me.CodCenCusto.Size = New System.Drawing.Size(592, 20)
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
        Me.CodRubrica.Size = New System.Drawing.Size(592, 20)
        Me.CodRubrica.TabIndex = 9
        '
        'CodOT
        '
        Me.CodOT.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodOT.Location = New System.Drawing.Point(108, 32)
        Me.CodOT.MaxLength = 12
        Me.CodOT.Name = "CodOT"
        Me.CodOT.Size = New System.Drawing.Size(462, 20)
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
        Me.CodObjecto.Size = New System.Drawing.Size(592, 20)
        Me.CodObjecto.TabIndex = 5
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
        Me.GBHH.Size = New System.Drawing.Size(716, 120)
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
        'TBObservações
        '
        Me.TBObservações.Controls.Add(Me.GB2)
        Me.TBObservações.Location = New System.Drawing.Point(4, 22)
        Me.TBObservações.Name = "TBObservações"
        Me.TBObservações.Padding = New System.Windows.Forms.Padding(3)
        Me.TBObservações.Size = New System.Drawing.Size(740, 451)
        Me.TBObservações.TabIndex = 1
        Me.TBObservações.Text = "Observações"
        Me.TBObservações.UseVisualStyleBackColor = True
        '
        'GB2
        '
        Me.GB2.Controls.Add(Me.Observações)
        Me.GB2.Location = New System.Drawing.Point(12, 12)
        Me.GB2.Name = "GB2"
        Me.GB2.Size = New System.Drawing.Size(716, 429)
        Me.GB2.TabIndex = 0
        Me.GB2.TabStop = False
        '
        'Observações
        '
        Me.Observações.AcceptsReturn = True
        Me.Observações.AcceptsTab = True
        Me.Observações.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Observações.Location = New System.Drawing.Point(18, 32)
        Me.Observações.Multiline = True
        Me.Observações.Name = "Observações"
        Me.Observações.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Observações.Size = New System.Drawing.Size(680, 380)
        Me.Observações.TabIndex = 1
        '
        'TBDocumentos
        '
        Me.TBDocumentos.Controls.Add(Me.GBDocumentos)
        Me.TBDocumentos.Location = New System.Drawing.Point(4, 22)
        Me.TBDocumentos.Name = "TBDocumentos"
        Me.TBDocumentos.Size = New System.Drawing.Size(740, 451)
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
        Me.GBDocumentos.Size = New System.Drawing.Size(716, 429)
        Me.GBDocumentos.TabIndex = 0
        Me.GBDocumentos.TabStop = False
        '
        'ExcluirDocumento
        '
        Me.ExcluirDocumento.Image = CType(resources.GetObject("ExcluirDocumento.Image"), System.Drawing.Image)
        Me.ExcluirDocumento.Location = New System.Drawing.Point(90, 388)
        Me.ExcluirDocumento.Name = "ExcluirDocumento"
        Me.ExcluirDocumento.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirDocumento.TabIndex = 3
        Me.ExcluirDocumento.UseVisualStyleBackColor = True
        '
        'AbrirDocumento
        '
        Me.AbrirDocumento.Image = CType(resources.GetObject("AbrirDocumento.Image"), System.Drawing.Image)
        Me.AbrirDocumento.Location = New System.Drawing.Point(54, 388)
        Me.AbrirDocumento.Name = "AbrirDocumento"
        Me.AbrirDocumento.Size = New System.Drawing.Size(27, 23)
        Me.AbrirDocumento.TabIndex = 2
        Me.AbrirDocumento.UseVisualStyleBackColor = True
        '
        'IncluirDocumento
        '
        Me.IncluirDocumento.Image = CType(resources.GetObject("IncluirDocumento.Image"), System.Drawing.Image)
        Me.IncluirDocumento.Location = New System.Drawing.Point(18, 388)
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
        Me.LVDocumentos.Size = New System.Drawing.Size(680, 344)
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
        'RegMO
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(772, 527)
        Me.Controls.Add(Me.TB1)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.MovePrevious)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegMO"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Registo Mão de Obra"
        Me.TB1.ResumeLayout(False)
        Me.TBRegisto.ResumeLayout(False)
        Me.GBImputação.ResumeLayout(False)
        Me.GBImputação.PerformLayout()
        Me.CMEntidade.ResumeLayout(False)
        Me.GBDocCusto.ResumeLayout(False)
        Me.GBDocCusto.PerformLayout()
        Me.GBHH.ResumeLayout(False)
        Me.GBHH.PerformLayout()
        Me.TBObservações.ResumeLayout(False)
        Me.GB2.ResumeLayout(False)
        Me.GB2.PerformLayout()
        Me.TBDocumentos.ResumeLayout(False)
        Me.GBDocumentos.ResumeLayout(False)
        Me.CMDocumentos.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
