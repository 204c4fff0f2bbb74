<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegFuncDisponibilidade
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegFuncDisponibilidade))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Hoje = New System.Windows.Forms.ToolStripButton()
        Me.IrPara = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Dia = New System.Windows.Forms.ToolStripButton()
        Me.Semana = New System.Windows.Forms.ToolStripButton()
        Me.Mes = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.BarraEstado = New System.Windows.Forms.StatusStrip()
        Me.SLPlanGrafico = New System.Windows.Forms.ToolStripStatusLabel()
        Me.GBLegenda = New System.Windows.Forms.GroupBox()
        Me.LBOTEmCursoVermelha = New System.Windows.Forms.Label()
        Me.PBOTEmCursoVermelha = New System.Windows.Forms.PictureBox()
        Me.LBOTEmCursoAzul = New System.Windows.Forms.Label()
        Me.PBOTEmCursoAzul = New System.Windows.Forms.PictureBox()
        Me.LBOTEmCurso = New System.Windows.Forms.Label()
        Me.LBOTProgVermelha = New System.Windows.Forms.Label()
        Me.PBOTProgVermelha = New System.Windows.Forms.PictureBox()
        Me.LBOTProgAmarela = New System.Windows.Forms.Label()
        Me.PBOTProgAmarela = New System.Windows.Forms.PictureBox()
        Me.LBOTProgVerde = New System.Windows.Forms.Label()
        Me.PBOTProgVerde = New System.Windows.Forms.PictureBox()
        Me.LBOTProgramadas = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Calendario = New WindowsControl.Calendar(Me.components)
        Me.CMDisponibilidade = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.HojeMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IrParaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.DisporMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisporDiaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisporSemanaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisporMesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LBCalendario = New System.Windows.Forms.Label()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.LBForward = New System.Windows.Forms.Label()
        Me.LBBackward = New System.Windows.Forms.Label()
        Me.MonthView = New WindowsControl.MonthView(Me.components)
        Me.LBFuncionario = New System.Windows.Forms.Label()
        Me.LBOTProgLaranja = New System.Windows.Forms.Label()
        Me.PBOTProgLaranja = New System.Windows.Forms.PictureBox()
        Me.BarraFerramentas.SuspendLayout()
        Me.BarraEstado.SuspendLayout()
        Me.GBLegenda.SuspendLayout()
        CType(Me.PBOTEmCursoVermelha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBOTEmCursoAzul, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBOTProgVermelha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBOTProgAmarela, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBOTProgVerde, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.CMDisponibilidade.SuspendLayout()
        CType(Me.PBOTProgLaranja, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.BackColor = System.Drawing.SystemColors.Control
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Hoje, Me.IrPara, Me.Sep1, Me.Dia, Me.Semana, Me.Mes, Me.Sep2})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(934, 31)
        Me.BarraFerramentas.TabIndex = 0
        Me.BarraFerramentas.Text = "ToolStrip1"
        '
        'Hoje
        '
        Me.Hoje.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Hoje.Image = CType(resources.GetObject("Hoje.Image"), System.Drawing.Image)
        Me.Hoje.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Hoje.Name = "Hoje"
        Me.Hoje.Size = New System.Drawing.Size(28, 28)
        Me.Hoje.Text = "Hoje"
        '
        'IrPara
        '
        Me.IrPara.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.IrPara.Image = CType(resources.GetObject("IrPara.Image"), System.Drawing.Image)
        Me.IrPara.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.IrPara.Name = "IrPara"
        Me.IrPara.Size = New System.Drawing.Size(28, 28)
        Me.IrPara.Text = "Ir Para Data"
        '
        'Sep1
        '
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(6, 31)
        '
        'Dia
        '
        Me.Dia.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Dia.Image = CType(resources.GetObject("Dia.Image"), System.Drawing.Image)
        Me.Dia.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Dia.Name = "Dia"
        Me.Dia.Size = New System.Drawing.Size(28, 28)
        Me.Dia.Text = "Dia"
        '
        'Semana
        '
        Me.Semana.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Semana.Image = CType(resources.GetObject("Semana.Image"), System.Drawing.Image)
        Me.Semana.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Semana.Name = "Semana"
        Me.Semana.Size = New System.Drawing.Size(28, 28)
        Me.Semana.Text = "Semana"
        '
        'Mes
        '
        Me.Mes.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Mes.Image = CType(resources.GetObject("Mes.Image"), System.Drawing.Image)
        Me.Mes.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Mes.Name = "Mes"
        Me.Mes.Size = New System.Drawing.Size(28, 28)
        Me.Mes.Text = "Mês"
        '
        'Sep2
        '
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(6, 31)
        '
        'BarraEstado
        '
        Me.BarraEstado.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SLPlanGrafico})
        Me.BarraEstado.Location = New System.Drawing.Point(0, 564)
        Me.BarraEstado.Name = "BarraEstado"
        Me.BarraEstado.Size = New System.Drawing.Size(934, 22)
        Me.BarraEstado.SizingGrip = False
        Me.BarraEstado.TabIndex = 7
        Me.BarraEstado.Text = "StatusStrip1"
        '
        'SLPlanGrafico
        '
        Me.SLPlanGrafico.ForeColor = System.Drawing.Color.DimGray
        Me.SLPlanGrafico.Name = "SLPlanGrafico"
        Me.SLPlanGrafico.Size = New System.Drawing.Size(0, 17)
        '
        'GBLegenda
        '
        Me.GBLegenda.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GBLegenda.Controls.Add(Me.LBOTProgLaranja)
        Me.GBLegenda.Controls.Add(Me.PBOTProgLaranja)
        Me.GBLegenda.Controls.Add(Me.LBOTEmCursoVermelha)
        Me.GBLegenda.Controls.Add(Me.PBOTEmCursoVermelha)
        Me.GBLegenda.Controls.Add(Me.LBOTEmCursoAzul)
        Me.GBLegenda.Controls.Add(Me.PBOTEmCursoAzul)
        Me.GBLegenda.Controls.Add(Me.LBOTEmCurso)
        Me.GBLegenda.Controls.Add(Me.LBOTProgVermelha)
        Me.GBLegenda.Controls.Add(Me.PBOTProgVermelha)
        Me.GBLegenda.Controls.Add(Me.LBOTProgAmarela)
        Me.GBLegenda.Controls.Add(Me.PBOTProgAmarela)
        Me.GBLegenda.Controls.Add(Me.LBOTProgVerde)
        Me.GBLegenda.Controls.Add(Me.PBOTProgVerde)
        Me.GBLegenda.Controls.Add(Me.LBOTProgramadas)
        Me.GBLegenda.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBLegenda.Location = New System.Drawing.Point(10, 200)
        Me.GBLegenda.Name = "GBLegenda"
        Me.GBLegenda.Size = New System.Drawing.Size(175, 352)
        Me.GBLegenda.TabIndex = 2
        Me.GBLegenda.TabStop = False
        Me.GBLegenda.Text = "Legenda"
        '
        'LBOTEmCursoVermelha
        '
        Me.LBOTEmCursoVermelha.AutoSize = True
        Me.LBOTEmCursoVermelha.Location = New System.Drawing.Point(40, 202)
        Me.LBOTEmCursoVermelha.Name = "LBOTEmCursoVermelha"
        Me.LBOTEmCursoVermelha.Size = New System.Drawing.Size(62, 15)
        Me.LBOTEmCursoVermelha.TabIndex = 7
        Me.LBOTEmCursoVermelha.Text = "Fora Prazo"
        '
        'PBOTEmCursoVermelha
        '
        Me.PBOTEmCursoVermelha.Image = CType(resources.GetObject("PBOTEmCursoVermelha.Image"), System.Drawing.Image)
        Me.PBOTEmCursoVermelha.Location = New System.Drawing.Point(16, 200)
        Me.PBOTEmCursoVermelha.Name = "PBOTEmCursoVermelha"
        Me.PBOTEmCursoVermelha.Size = New System.Drawing.Size(19, 19)
        Me.PBOTEmCursoVermelha.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBOTEmCursoVermelha.TabIndex = 11
        Me.PBOTEmCursoVermelha.TabStop = False
        '
        'LBOTEmCursoAzul
        '
        Me.LBOTEmCursoAzul.AutoSize = True
        Me.LBOTEmCursoAzul.Location = New System.Drawing.Point(40, 180)
        Me.LBOTEmCursoAzul.Name = "LBOTEmCursoAzul"
        Me.LBOTEmCursoAzul.Size = New System.Drawing.Size(75, 15)
        Me.LBOTEmCursoAzul.TabIndex = 6
        Me.LBOTEmCursoAzul.Text = "Dentro Prazo"
        '
        'PBOTEmCursoAzul
        '
        Me.PBOTEmCursoAzul.Image = CType(resources.GetObject("PBOTEmCursoAzul.Image"), System.Drawing.Image)
        Me.PBOTEmCursoAzul.Location = New System.Drawing.Point(16, 178)
        Me.PBOTEmCursoAzul.Name = "PBOTEmCursoAzul"
        Me.PBOTEmCursoAzul.Size = New System.Drawing.Size(19, 19)
        Me.PBOTEmCursoAzul.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBOTEmCursoAzul.TabIndex = 9
        Me.PBOTEmCursoAzul.TabStop = False
        '
        'LBOTEmCurso
        '
        Me.LBOTEmCurso.AutoSize = True
        Me.LBOTEmCurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTEmCurso.Location = New System.Drawing.Point(16, 154)
        Me.LBOTEmCurso.Name = "LBOTEmCurso"
        Me.LBOTEmCurso.Size = New System.Drawing.Size(81, 13)
        Me.LBOTEmCurso.TabIndex = 5
        Me.LBOTEmCurso.Text = "OT Em Curso"
        '
        'LBOTProgVermelha
        '
        Me.LBOTProgVermelha.AutoSize = True
        Me.LBOTProgVermelha.Location = New System.Drawing.Point(40, 124)
        Me.LBOTProgVermelha.Name = "LBOTProgVermelha"
        Me.LBOTProgVermelha.Size = New System.Drawing.Size(62, 15)
        Me.LBOTProgVermelha.TabIndex = 4
        Me.LBOTProgVermelha.Text = "Fora Prazo"
        '
        'PBOTProgVermelha
        '
        Me.PBOTProgVermelha.Image = CType(resources.GetObject("PBOTProgVermelha.Image"), System.Drawing.Image)
        Me.PBOTProgVermelha.Location = New System.Drawing.Point(16, 122)
        Me.PBOTProgVermelha.Name = "PBOTProgVermelha"
        Me.PBOTProgVermelha.Size = New System.Drawing.Size(19, 19)
        Me.PBOTProgVermelha.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBOTProgVermelha.TabIndex = 5
        Me.PBOTProgVermelha.TabStop = False
        '
        'LBOTProgAmarela
        '
        Me.LBOTProgAmarela.AutoSize = True
        Me.LBOTProgAmarela.Location = New System.Drawing.Point(40, 80)
        Me.LBOTProgAmarela.Name = "LBOTProgAmarela"
        Me.LBOTProgAmarela.Size = New System.Drawing.Size(85, 15)
        Me.LBOTProgAmarela.TabIndex = 2
        Me.LBOTProgAmarela.Text = "Terminar Prazo"
        '
        'PBOTProgAmarela
        '
        Me.PBOTProgAmarela.Image = CType(resources.GetObject("PBOTProgAmarela.Image"), System.Drawing.Image)
        Me.PBOTProgAmarela.Location = New System.Drawing.Point(16, 78)
        Me.PBOTProgAmarela.Name = "PBOTProgAmarela"
        Me.PBOTProgAmarela.Size = New System.Drawing.Size(19, 19)
        Me.PBOTProgAmarela.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBOTProgAmarela.TabIndex = 3
        Me.PBOTProgAmarela.TabStop = False
        '
        'LBOTProgVerde
        '
        Me.LBOTProgVerde.AutoSize = True
        Me.LBOTProgVerde.Location = New System.Drawing.Point(40, 58)
        Me.LBOTProgVerde.Name = "LBOTProgVerde"
        Me.LBOTProgVerde.Size = New System.Drawing.Size(75, 15)
        Me.LBOTProgVerde.TabIndex = 1
        Me.LBOTProgVerde.Text = "Dentro Prazo"
        '
        'PBOTProgVerde
        '
        Me.PBOTProgVerde.Image = CType(resources.GetObject("PBOTProgVerde.Image"), System.Drawing.Image)
        Me.PBOTProgVerde.Location = New System.Drawing.Point(16, 56)
        Me.PBOTProgVerde.Name = "PBOTProgVerde"
        Me.PBOTProgVerde.Size = New System.Drawing.Size(19, 19)
        Me.PBOTProgVerde.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBOTProgVerde.TabIndex = 1
        Me.PBOTProgVerde.TabStop = False
        '
        'LBOTProgramadas
        '
        Me.LBOTProgramadas.AutoSize = True
        Me.LBOTProgramadas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTProgramadas.Location = New System.Drawing.Point(16, 32)
        Me.LBOTProgramadas.Name = "LBOTProgramadas"
        Me.LBOTProgramadas.Size = New System.Drawing.Size(101, 13)
        Me.LBOTProgramadas.TabIndex = 0
        Me.LBOTProgramadas.Text = "OT Programadas"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.Calendario)
        Me.Panel1.Location = New System.Drawing.Point(200, 68)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(734, 484)
        Me.Panel1.TabIndex = 3
        '
        'Calendario
        '
        Me.Calendario.AllowDelete = False
        Me.Calendario.AllowItemEdit = False
        Me.Calendario.AllowNew = False
        Me.Calendario.AutoScroll = True
        Me.Calendario.BackColor = System.Drawing.SystemColors.Control
        Me.Calendario.ContextMenuStrip = Me.CMDisponibilidade
        Me.Calendario.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Calendario.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Calendario.ItemsTimeFormat = "HH:mm tt"
        Me.Calendario.Location = New System.Drawing.Point(0, 0)
        Me.Calendario.Name = "Calendario"
        Me.Calendario.Size = New System.Drawing.Size(734, 484)
        Me.Calendario.TabIndex = 0
        Me.Calendario.WorkEndTime = New Date(2011, 11, 11, 17, 0, 0, 0)
        Me.Calendario.WorkEndTimeWeek = Nothing
        Me.Calendario.WorkStartTime = New Date(2011, 11, 11, 8, 0, 0, 0)
        Me.Calendario.WorkStartTimeWeek = Nothing
        '
        'CMDisponibilidade
        '
        Me.CMDisponibilidade.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HojeMenuItem, Me.IrParaMenuItem, Me.Sep1MenuItem, Me.DisporMenuItem})
        Me.CMDisponibilidade.Name = "CMPlanGrafico"
        Me.CMDisponibilidade.Size = New System.Drawing.Size(174, 76)
        '
        'HojeMenuItem
        '
        Me.HojeMenuItem.Image = CType(resources.GetObject("HojeMenuItem.Image"), System.Drawing.Image)
        Me.HojeMenuItem.Name = "HojeMenuItem"
        Me.HojeMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.HojeMenuItem.Text = "Hoje"
        '
        'IrParaMenuItem
        '
        Me.IrParaMenuItem.Image = CType(resources.GetObject("IrParaMenuItem.Image"), System.Drawing.Image)
        Me.IrParaMenuItem.Name = "IrParaMenuItem"
        Me.IrParaMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.IrParaMenuItem.Text = "Ir Para Data"
        '
        'Sep1MenuItem
        '
        Me.Sep1MenuItem.Name = "Sep1MenuItem"
        Me.Sep1MenuItem.Size = New System.Drawing.Size(170, 6)
        '
        'DisporMenuItem
        '
        Me.DisporMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DisporDiaMenuItem, Me.DisporSemanaMenuItem, Me.DisporMesMenuItem})
        Me.DisporMenuItem.Name = "DisporMenuItem"
        Me.DisporMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.DisporMenuItem.Text = "Modo Visualização"
        '
        'DisporDiaMenuItem
        '
        Me.DisporDiaMenuItem.Image = CType(resources.GetObject("DisporDiaMenuItem.Image"), System.Drawing.Image)
        Me.DisporDiaMenuItem.Name = "DisporDiaMenuItem"
        Me.DisporDiaMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.DisporDiaMenuItem.Text = "Dia"
        '
        'DisporSemanaMenuItem
        '
        Me.DisporSemanaMenuItem.Image = CType(resources.GetObject("DisporSemanaMenuItem.Image"), System.Drawing.Image)
        Me.DisporSemanaMenuItem.Name = "DisporSemanaMenuItem"
        Me.DisporSemanaMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.DisporSemanaMenuItem.Text = "Semana"
        '
        'DisporMesMenuItem
        '
        Me.DisporMesMenuItem.Image = CType(resources.GetObject("DisporMesMenuItem.Image"), System.Drawing.Image)
        Me.DisporMesMenuItem.Name = "DisporMesMenuItem"
        Me.DisporMesMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.DisporMesMenuItem.Text = "Mês"
        '
        'LBCalendario
        '
        Me.LBCalendario.AutoSize = True
        Me.LBCalendario.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCalendario.Location = New System.Drawing.Point(276, 42)
        Me.LBCalendario.Name = "LBCalendario"
        Me.LBCalendario.Size = New System.Drawing.Size(79, 15)
        Me.LBCalendario.TabIndex = 5
        Me.LBCalendario.Text = "LBCalendario"
        '
        'LBForward
        '
        Me.LBForward.Image = CType(resources.GetObject("LBForward.Image"), System.Drawing.Image)
        Me.LBForward.Location = New System.Drawing.Point(236, 38)
        Me.LBForward.Name = "LBForward"
        Me.LBForward.Size = New System.Drawing.Size(24, 24)
        Me.LBForward.TabIndex = 4
        '
        'LBBackward
        '
        Me.LBBackward.Image = CType(resources.GetObject("LBBackward.Image"), System.Drawing.Image)
        Me.LBBackward.Location = New System.Drawing.Point(206, 38)
        Me.LBBackward.Name = "LBBackward"
        Me.LBBackward.Size = New System.Drawing.Size(24, 24)
        Me.LBBackward.TabIndex = 3
        '
        'MonthView
        '
        Me.MonthView.ArrowsColor = System.Drawing.SystemColors.Window
        Me.MonthView.ArrowsSelectedColor = System.Drawing.Color.Gray
        Me.MonthView.DayBackgroundColor = System.Drawing.SystemColors.Control
        Me.MonthView.DayGrayedText = System.Drawing.Color.DarkGray
        Me.MonthView.DayNamesLenght = 1
        Me.MonthView.DaySelectedBackgroundColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(73, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.MonthView.DaySelectedColor = System.Drawing.Color.White
        Me.MonthView.DaySelectedTextColor = System.Drawing.Color.White
        Me.MonthView.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MonthView.ItemPadding = New System.Windows.Forms.Padding(2)
        Me.MonthView.Location = New System.Drawing.Point(10, 42)
        Me.MonthView.MaxSelectionCount = 35
        Me.MonthView.MonthTitleColor = System.Drawing.SystemColors.ActiveCaption
        Me.MonthView.MonthTitleColorInactive = System.Drawing.SystemColors.InactiveCaption
        Me.MonthView.MonthTitleTextColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.MonthView.MonthTitleTextColorInactive = System.Drawing.SystemColors.InactiveCaptionText
        Me.MonthView.Name = "MonthView"
        Me.MonthView.Size = New System.Drawing.Size(174, 148)
        Me.MonthView.TabIndex = 1
        Me.MonthView.TodayBorderColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(73, Byte), Integer), CType(CType(94, Byte), Integer))
        '
        'LBFuncionario
        '
        Me.LBFuncionario.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBFuncionario.AutoSize = True
        Me.LBFuncionario.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBFuncionario.Location = New System.Drawing.Point(835, 42)
        Me.LBFuncionario.Name = "LBFuncionario"
        Me.LBFuncionario.Size = New System.Drawing.Size(85, 15)
        Me.LBFuncionario.TabIndex = 6
        Me.LBFuncionario.Text = "LBFuncionario"
        '
        'LBOTProgLaranja
        '
        Me.LBOTProgLaranja.AutoSize = True
        Me.LBOTProgLaranja.Location = New System.Drawing.Point(40, 102)
        Me.LBOTProgLaranja.Name = "LBOTProgLaranja"
        Me.LBOTProgLaranja.Size = New System.Drawing.Size(87, 15)
        Me.LBOTProgLaranja.TabIndex = 3
        Me.LBOTProgLaranja.Text = "Prazo Aceitável"
        '
        'PBOTProgLaranja
        '
        Me.PBOTProgLaranja.Image = CType(resources.GetObject("PBOTProgLaranja.Image"), System.Drawing.Image)
        Me.PBOTProgLaranja.Location = New System.Drawing.Point(16, 100)
        Me.PBOTProgLaranja.Name = "PBOTProgLaranja"
        Me.PBOTProgLaranja.Size = New System.Drawing.Size(19, 19)
        Me.PBOTProgLaranja.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBOTProgLaranja.TabIndex = 13
        Me.PBOTProgLaranja.TabStop = False
        '
        'RegFuncDisponibilidade
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(934, 586)
        Me.Controls.Add(Me.LBFuncionario)
        Me.Controls.Add(Me.LBCalendario)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.LBForward)
        Me.Controls.Add(Me.GBLegenda)
        Me.Controls.Add(Me.LBBackward)
        Me.Controls.Add(Me.MonthView)
        Me.Controls.Add(Me.BarraEstado)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(700, 605)
        Me.Name = "RegFuncDisponibilidade"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Análise Disponibilidade"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.BarraEstado.ResumeLayout(False)
        Me.BarraEstado.PerformLayout()
        Me.GBLegenda.ResumeLayout(False)
        Me.GBLegenda.PerformLayout()
        CType(Me.PBOTEmCursoVermelha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBOTEmCursoAzul, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBOTProgVermelha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBOTProgAmarela, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBOTProgVerde, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.CMDisponibilidade.ResumeLayout(False)
        CType(Me.PBOTProgLaranja, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents BarraEstado As System.Windows.Forms.StatusStrip
    Friend WithEvents Dia As System.Windows.Forms.ToolStripButton
    Friend WithEvents Semana As System.Windows.Forms.ToolStripButton
    Friend WithEvents Mes As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MonthView As WindowsControl.MonthView
    Friend WithEvents GBLegenda As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Calendario As WindowsControl.Calendar
    Friend WithEvents CMDisponibilidade As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DisporMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisporDiaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisporSemanaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisporMesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LBForward As System.Windows.Forms.Label
    Friend WithEvents LBBackward As System.Windows.Forms.Label
    Friend WithEvents LBCalendario As System.Windows.Forms.Label
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents LBOTProgramadas As System.Windows.Forms.Label
    Friend WithEvents PBOTProgVerde As System.Windows.Forms.PictureBox
    Friend WithEvents LBOTProgVerde As System.Windows.Forms.Label
    Friend WithEvents LBOTEmCurso As System.Windows.Forms.Label
    Friend WithEvents LBOTProgVermelha As System.Windows.Forms.Label
    Friend WithEvents PBOTProgVermelha As System.Windows.Forms.PictureBox
    Friend WithEvents LBOTProgAmarela As System.Windows.Forms.Label
    Friend WithEvents PBOTProgAmarela As System.Windows.Forms.PictureBox
    Friend WithEvents SLPlanGrafico As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents LBOTEmCursoVermelha As System.Windows.Forms.Label
    Friend WithEvents PBOTEmCursoVermelha As System.Windows.Forms.PictureBox
    Friend WithEvents LBOTEmCursoAzul As System.Windows.Forms.Label
    Friend WithEvents PBOTEmCursoAzul As System.Windows.Forms.PictureBox
    Friend WithEvents Hoje As System.Windows.Forms.ToolStripButton
    Friend WithEvents IrPara As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HojeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IrParaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep1MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LBFuncionario As System.Windows.Forms.Label
    Friend WithEvents LBOTProgLaranja As System.Windows.Forms.Label
    Friend WithEvents PBOTProgLaranja As System.Windows.Forms.PictureBox
End Class
