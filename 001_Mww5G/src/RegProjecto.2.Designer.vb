Partial Class RegProjecto
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento seguinte é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegProjecto))
        Me.CalcularCodProjecto = New System.Windows.Forms.Button()
        Me.LB1 = New System.Windows.Forms.Label()
        Me.CodProjecto = New System.Windows.Forms.TextBox()
        Me.LBCodProjecto = New System.Windows.Forms.Label()
        Me.LBDscProjecto = New System.Windows.Forms.Label()
        Me.DscProjecto = New System.Windows.Forms.TextBox()
        Me.RectangleShape1 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.EstadoProjecto = New System.Windows.Forms.Label()
        Me.CodTipoProjecto = New System.Windows.Forms.TextBox()
        Me.TBProjecto = New System.Windows.Forms.TabControl()
        Me.TBGestao = New System.Windows.Forms.TabPage()
        Me.GBGestao = New System.Windows.Forms.GroupBox()
        Me.LBData = New System.Windows.Forms.Label()
        Me.TipoTrabalho = New System.Windows.Forms.Label()
        Me.LBTipoTrabalho = New System.Windows.Forms.Label()
        Me.RNC = New System.Windows.Forms.Button()
        Me.Terminar = New System.Windows.Forms.Button()
        Me.Emitir = New System.Windows.Forms.Button()
        Me.HoraFim = New WindowsControl.TimeControl()
        Me.HoraInicio = New WindowsControl.TimeControl()
        Me.HoraProgramado = New WindowsControl.TimeControl()
        Me.HoraUltimo = New WindowsControl.TimeControl()
        Me.LBDataFim = New System.Windows.Forms.Label()
        Me.LBDataInicio = New System.Windows.Forms.Label()
        Me.LBDataProgramado = New System.Windows.Forms.Label()
        Me.LBDataUltimo = New System.Windows.Forms.Label()
        Me.DataFim = New WindowsControl.DateControl()
        Me.DataInicio = New WindowsControl.DateControl()
        Me.DataUltimo = New WindowsControl.DateControl()
        Me.DataProgramado = New WindowsControl.DateControl()
        Me.CBDataFixa = New System.Windows.Forms.CheckBox()
        Me.LBTipoProjecto = New System.Windows.Forms.Label()
        Me.UndCalendario = New System.Windows.Forms.ComboBox()
        Me.Calendario = New System.Windows.Forms.TextBox()
        Me.LBCalendario = New System.Windows.Forms.Label()
        Me.TDMPrevisto = New System.Windows.Forms.TextBox()
        Me.LBTDMPrevisto = New System.Windows.Forms.Label()
        Me.TipoProjecto = New System.Windows.Forms.Label()
        Me.TBTarefas = New System.Windows.Forms.TabPage()
        Me.GBTarefas = New System.Windows.Forms.GroupBox()
        Me.LBTarefasRealizadas = New System.Windows.Forms.Label()
        Me.LBTarefasPlaneadas = New System.Windows.Forms.Label()
        Me.TarefasRealizadas = New System.Windows.Forms.TextBox()
        Me.TarefasPlaneadas = New System.Windows.Forms.TextBox()
        Me.TBOT = New System.Windows.Forms.TabPage()
        Me.GBOT = New System.Windows.Forms.GroupBox()
        Me.LBResultado = New System.Windows.Forms.Label()
        Me.CBOTSel = New System.Windows.Forms.CheckBox()
        Me.LBSerie = New System.Windows.Forms.Label()
        Me.CBSerie = New System.Windows.Forms.ComboBox()
        Me.CustoTotal = New System.Windows.Forms.Label()
        Me.LBCustoTotal = New System.Windows.Forms.Label()
        Me.CustoOutros = New System.Windows.Forms.Label()
        Me.LBCustoOutros = New System.Windows.Forms.Label()
        Me.CustoMateriais = New System.Windows.Forms.Label()
        Me.LBCustoMateriais = New System.Windows.Forms.Label()
        Me.CustoMaoObra = New System.Windows.Forms.Label()
        Me.LBCustoMaoObra = New System.Windows.Forms.Label()
        Me.ParaBaixo = New System.Windows.Forms.Button()
        Me.ParaCima = New System.Windows.Forms.Button()
        Me.Excluir = New System.Windows.Forms.Button()
        Me.Abrir = New System.Windows.Forms.Button()
        Me.Incluir = New System.Windows.Forms.Button()
        Me.LVOT = New WindowsControl.ListViewMWW()
        Me.CMOT = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ParaCimaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ParaBaixoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep2MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.EmitirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TerminarMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EncerrarMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep3MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.RegMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegMaoObraMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegArtigoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegOutrosMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.CMIncluir = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirOT = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.IncluirReg = New System.Windows.Forms.ToolStripMenuItem()
        Me.IncluirRegMaoObra = New System.Windows.Forms.ToolStripMenuItem()
        Me.IncluirRegArtigo = New System.Windows.Forms.ToolStripMenuItem()
        Me.IncluirRegOutros = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.TBProjecto.SuspendLayout()
        Me.TBGestao.SuspendLayout()
        Me.GBGestao.SuspendLayout()
        Me.TBTarefas.SuspendLayout()
        Me.GBTarefas.SuspendLayout()
        Me.TBOT.SuspendLayout()
        Me.GBOT.SuspendLayout()
        Me.CMOT.SuspendLayout()
        Me.CMIncluir.SuspendLayout()
        Me.SuspendLayout()
        '
        'CalcularCodProjecto
        '
        Me.CalcularCodProjecto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CalcularCodProjecto.Location = New System.Drawing.Point(152, 30)
        Me.CalcularCodProjecto.Name = "CalcularCodProjecto"
        Me.CalcularCodProjecto.Size = New System.Drawing.Size(30, 23)
        Me.CalcularCodProjecto.TabIndex = 5
        Me.CalcularCodProjecto.Text = "..."
        Me.CalcularCodProjecto.UseVisualStyleBackColor = True
        '
        'LB1
        '
        Me.LB1.AutoSize = True
        Me.LB1.Location = New System.Drawing.Point(74, 35)
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(10, 13)
        Me.LB1.TabIndex = 3
        Me.LB1.Text = "-"
        '
        'CodProjecto
        '
        Me.CodProjecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodProjecto.ForeColor = System.Drawing.Color.MidnightBlue
        Me.CodProjecto.Location = New System.Drawing.Point(86, 32)
        Me.CodProjecto.MaxLength = 6
        Me.CodProjecto.Name = "CodProjecto"
        Me.CodProjecto.Size = New System.Drawing.Size(60, 20)
        Me.CodProjecto.TabIndex = 4
        '
        'LBCodProjecto
        '
        Me.LBCodProjecto.AutoSize = True
        Me.LBCodProjecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodProjecto.ForeColor = System.Drawing.Color.Brown
        Me.LBCodProjecto.Location = New System.Drawing.Point(9, 16)
        Me.LBCodProjecto.Name = "LBCodProjecto"
        Me.LBCodProjecto.Size = New System.Drawing.Size(80, 13)
        Me.LBCodProjecto.TabIndex = 1
        Me.LBCodProjecto.Text = "Projecto N.º:"
        '
        'LBDscProjecto
        '
        Me.LBDscProjecto.AutoSize = True
        Me.LBDscProjecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscProjecto.ForeColor = System.Drawing.Color.Brown
        Me.LBDscProjecto.Location = New System.Drawing.Point(197, 16)
        Me.LBDscProjecto.Name = "LBDscProjecto"
        Me.LBDscProjecto.Size = New System.Drawing.Size(68, 13)
        Me.LBDscProjecto.TabIndex = 6
        Me.LBDscProjecto.Text = "Descrição:"
        '
        'DscProjecto
        '
        Me.DscProjecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DscProjecto.ForeColor = System.Drawing.Color.MidnightBlue
        Me.DscProjecto.Location = New System.Drawing.Point(200, 32)
        Me.DscProjecto.MaxLength = 255
        Me.DscProjecto.Name = "DscProjecto"
        Me.DscProjecto.Size = New System.Drawing.Size(408, 20)
        Me.DscProjecto.TabIndex = 7
        '
        'RectangleShape1
        '
        Me.RectangleShape1.BackColor = System.Drawing.Color.AliceBlue
        Me.RectangleShape1.BackStyle = Microsoft.VisualBasic.PowerPacks.BackStyle.Opaque
        Me.RectangleShape1.BorderColor = System.Drawing.Color.LightSteelBlue
        Me.RectangleShape1.CornerRadius = 4
        Me.RectangleShape1.Location = New System.Drawing.Point(638, 28)
        Me.RectangleShape1.Name = "RectangleShape1"
        Me.RectangleShape1.Size = New System.Drawing.Size(129, 28)
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.RectangleShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(782, 501)
        Me.ShapeContainer1.TabIndex = 0
        Me.ShapeContainer1.TabStop = False
        '
        'EstadoProjecto
        '
        Me.EstadoProjecto.BackColor = System.Drawing.Color.AliceBlue
        Me.EstadoProjecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EstadoProjecto.ForeColor = System.Drawing.Color.MidnightBlue
        Me.EstadoProjecto.Location = New System.Drawing.Point(640, 32)
        Me.EstadoProjecto.Name = "EstadoProjecto"
        Me.EstadoProjecto.Size = New System.Drawing.Size(120, 20)
        Me.EstadoProjecto.TabIndex = 8
        Me.EstadoProjecto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CodTipoProjecto
        '
        Me.CodTipoProjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoProjecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodTipoProjecto.ForeColor = System.Drawing.Color.MidnightBlue
        Me.CodTipoProjecto.Location = New System.Drawing.Point(12, 32)
        Me.CodTipoProjecto.MaxLength = 5
        Me.CodTipoProjecto.Name = "CodTipoProjecto"
        Me.CodTipoProjecto.Size = New System.Drawing.Size(60, 20)
        Me.CodTipoProjecto.TabIndex = 2
        '
        'TBProjecto
        '
        Me.TBProjecto.Controls.Add(Me.TBGestao)
        Me.TBProjecto.Controls.Add(Me.TBTarefas)
        Me.TBProjecto.Controls.Add(Me.TBOT)
        Me.TBProjecto.Location = New System.Drawing.Point(12, 74)
        Me.TBProjecto.Name = "TBProjecto"
        Me.TBProjecto.SelectedIndex = 0
        Me.TBProjecto.Size = New System.Drawing.Size(760, 390)
        Me.TBProjecto.TabIndex = 9
        '
        'TBGestao
        '
        Me.TBGestao.Controls.Add(Me.GBGestao)
        Me.TBGestao.Location = New System.Drawing.Point(4, 22)
        Me.TBGestao.Name = "TBGestao"
        Me.TBGestao.Padding = New System.Windows.Forms.Padding(3)
        Me.TBGestao.Size = New System.Drawing.Size(752, 364)
        Me.TBGestao.TabIndex = 0
        Me.TBGestao.Text = "Gestão"
        Me.TBGestao.UseVisualStyleBackColor = True
        '
        'GBGestao
        '
        Me.GBGestao.Controls.Add(Me.LBData)
        Me.GBGestao.Controls.Add(Me.TipoTrabalho)
        Me.GBGestao.Controls.Add(Me.LBTipoTrabalho)
        Me.GBGestao.Controls.Add(Me.RNC)
        Me.GBGestao.Controls.Add(Me.Terminar)
        Me.GBGestao.Controls.Add(Me.Emitir)
        Me.GBGestao.Controls.Add(Me.HoraFim)
        Me.GBGestao.Controls.Add(Me.HoraInicio)
        Me.GBGestao.Controls.Add(Me.HoraProgramado)
        Me.GBGestao.Controls.Add(Me.HoraUltimo)
        Me.GBGestao.Controls.Add(Me.LBDataFim)
        Me.GBGestao.Controls.Add(Me.LBDataInicio)
        Me.GBGestao.Controls.Add(Me.LBDataProgramado)
        Me.GBGestao.Controls.Add(Me.LBDataUltimo)
        Me.GBGestao.Controls.Add(Me.DataFim)
        Me.GBGestao.Controls.Add(Me.DataInicio)
        Me.GBGestao.Controls.Add(Me.DataUltimo)
        Me.GBGestao.Controls.Add(Me.DataProgramado)
        Me.GBGestao.Controls.Add(Me.CBDataFixa)
        Me.GBGestao.Controls.Add(Me.LBTipoProjecto)
        Me.GBGestao.Controls.Add(Me.UndCalendario)
        Me.GBGestao.Controls.Add(Me.Calendario)
        Me.GBGestao.Controls.Add(Me.LBCalendario)
        Me.GBGestao.Controls.Add(Me.TDMPrevisto)
        Me.GBGestao.Controls.Add(Me.LBTDMPrevisto)
        Me.GBGestao.Controls.Add(Me.TipoProjecto)
        Me.GBGestao.Location = New System.Drawing.Point(10, 10)
        Me.GBGestao.Name = "GBGestao"
        Me.GBGestao.Size = New System.Drawing.Size(730, 340)
        Me.GBGestao.TabIndex = 0
        Me.GBGestao.TabStop = False
        '
        'LBData
        '
        Me.LBData.AutoSize = True
        Me.LBData.Location = New System.Drawing.Point(567, 16)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(68, 13)
        Me.LBData.TabIndex = 10
        Me.LBData.Text = "Data e Hora:"
        '
        'TipoTrabalho
        '
        Me.TipoTrabalho.Location = New System.Drawing.Point(16, 72)
        Me.TipoTrabalho.Name = "TipoTrabalho"
        Me.TipoTrabalho.Size = New System.Drawing.Size(380, 20)
        Me.TipoTrabalho.TabIndex = 3
        Me.TipoTrabalho.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBTipoTrabalho
        '
        Me.LBTipoTrabalho.AutoSize = True
        Me.LBTipoTrabalho.Location = New System.Drawing.Point(13, 56)
        Me.LBTipoTrabalho.Name = "LBTipoTrabalho"
        Me.LBTipoTrabalho.Size = New System.Drawing.Size(76, 13)
        Me.LBTipoTrabalho.TabIndex = 2
        Me.LBTipoTrabalho.Text = "Tipo Trabalho:"
        '
        'RNC
        '
        Me.RNC.Location = New System.Drawing.Point(511, 192)
        Me.RNC.Name = "RNC"
        Me.RNC.Size = New System.Drawing.Size(90, 23)
        Me.RNC.TabIndex = 24
        Me.RNC.Text = "RNC"
        Me.RNC.UseVisualStyleBackColor = True
        '
        'Terminar
        '
        Me.Terminar.Location = New System.Drawing.Point(607, 192)
        Me.Terminar.Name = "Terminar"
        Me.Terminar.Size = New System.Drawing.Size(90, 23)
        Me.Terminar.TabIndex = 25
        Me.Terminar.Text = "Terminar"
        Me.Terminar.UseVisualStyleBackColor = True
        '
        'Emitir
        '
        Me.Emitir.Location = New System.Drawing.Point(415, 192)
        Me.Emitir.Name = "Emitir"
        Me.Emitir.Size = New System.Drawing.Size(90, 23)
        Me.Emitir.TabIndex = 23
        Me.Emitir.Text = "Emitir"
        Me.Emitir.UseVisualStyleBackColor = True
        '
        'HoraFim
        '
        Me.HoraFim.Location = New System.Drawing.Point(661, 152)
        Me.HoraFim.Name = "HoraFim"
        Me.HoraFim.Size = New System.Drawing.Size(36, 20)
        Me.HoraFim.TabIndex = 22
        '
        'HoraInicio
        '
        Me.HoraInicio.Location = New System.Drawing.Point(661, 112)
        Me.HoraInicio.Name = "HoraInicio"
        Me.HoraInicio.Size = New System.Drawing.Size(36, 20)
        Me.HoraInicio.TabIndex = 19
        '
        'HoraProgramado
        '
        Me.HoraProgramado.Location = New System.Drawing.Point(661, 72)
        Me.HoraProgramado.Name = "HoraProgramado"
        Me.HoraProgramado.Size = New System.Drawing.Size(36, 20)
        Me.HoraProgramado.TabIndex = 16
        '
        'HoraUltimo
        '
        Me.HoraUltimo.Location = New System.Drawing.Point(661, 32)
        Me.HoraUltimo.Name = "HoraUltimo"
        Me.HoraUltimo.Size = New System.Drawing.Size(36, 20)
        Me.HoraUltimo.TabIndex = 13
        '
        'LBDataFim
        '
        Me.LBDataFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataFim.ForeColor = System.Drawing.Color.Brown
        Me.LBDataFim.Location = New System.Drawing.Point(440, 152)
        Me.LBDataFim.Name = "LBDataFim"
        Me.LBDataFim.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBDataFim.Size = New System.Drawing.Size(120, 20)
        Me.LBDataFim.TabIndex = 20
        Me.LBDataFim.Text = "Fim:"
        Me.LBDataFim.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBDataInicio
        '
        Me.LBDataInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataInicio.ForeColor = System.Drawing.Color.Brown
        Me.LBDataInicio.Location = New System.Drawing.Point(440, 112)
        Me.LBDataInicio.Name = "LBDataInicio"
        Me.LBDataInicio.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBDataInicio.Size = New System.Drawing.Size(120, 20)
        Me.LBDataInicio.TabIndex = 17
        Me.LBDataInicio.Text = "Início:"
        Me.LBDataInicio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBDataProgramado
        '
        Me.LBDataProgramado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataProgramado.ForeColor = System.Drawing.Color.Brown
        Me.LBDataProgramado.Location = New System.Drawing.Point(440, 72)
        Me.LBDataProgramado.Name = "LBDataProgramado"
        Me.LBDataProgramado.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBDataProgramado.Size = New System.Drawing.Size(120, 20)
        Me.LBDataProgramado.TabIndex = 14
        Me.LBDataProgramado.Text = "Programado:"
        Me.LBDataProgramado.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBDataUltimo
        '
        Me.LBDataUltimo.Location = New System.Drawing.Point(440, 32)
        Me.LBDataUltimo.Name = "LBDataUltimo"
        Me.LBDataUltimo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBDataUltimo.Size = New System.Drawing.Size(120, 20)
        Me.LBDataUltimo.TabIndex = 11
        Me.LBDataUltimo.Text = "Último:"
        Me.LBDataUltimo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DataFim
        '
        Me.DataFim.DateValue = ""
        Me.DataFim.Location = New System.Drawing.Point(570, 152)
        Me.DataFim.Name = "DataFim"
        Me.DataFim.ReadOnlyDate = False
        Me.DataFim.Size = New System.Drawing.Size(85, 20)
        Me.DataFim.TabIndex = 21
        '
        'DataInicio
        '
        Me.DataInicio.DateValue = ""
        Me.DataInicio.Location = New System.Drawing.Point(570, 112)
        Me.DataInicio.Name = "DataInicio"
        Me.DataInicio.ReadOnlyDate = False
        Me.DataInicio.Size = New System.Drawing.Size(85, 20)
        Me.DataInicio.TabIndex = 18
        '
        'DataUltimo
        '
        Me.DataUltimo.DateValue = ""
        Me.DataUltimo.Location = New System.Drawing.Point(570, 32)
        Me.DataUltimo.Name = "DataUltimo"
        Me.DataUltimo.ReadOnlyDate = False
        Me.DataUltimo.Size = New System.Drawing.Size(85, 20)
        Me.DataUltimo.TabIndex = 12
        '
        'DataProgramado
        '
        Me.DataProgramado.DateValue = ""
        Me.DataProgramado.Location = New System.Drawing.Point(570, 72)
        Me.DataProgramado.Name = "DataProgramado"
        Me.DataProgramado.ReadOnlyDate = False
        Me.DataProgramado.Size = New System.Drawing.Size(85, 20)
        Me.DataProgramado.TabIndex = 15
        '
        'CBDataFixa
        '
        Me.CBDataFixa.AutoSize = True
        Me.CBDataFixa.Location = New System.Drawing.Point(16, 136)
        Me.CBDataFixa.Name = "CBDataFixa"
        Me.CBDataFixa.Size = New System.Drawing.Size(71, 17)
        Me.CBDataFixa.TabIndex = 6
        Me.CBDataFixa.Text = "Data Fixa"
        Me.CBDataFixa.UseVisualStyleBackColor = True
        '
        'LBTipoProjecto
        '
        Me.LBTipoProjecto.AutoSize = True
        Me.LBTipoProjecto.Location = New System.Drawing.Point(13, 16)
        Me.LBTipoProjecto.Name = "LBTipoProjecto"
        Me.LBTipoProjecto.Size = New System.Drawing.Size(73, 13)
        Me.LBTipoProjecto.TabIndex = 0
        Me.LBTipoProjecto.Text = "Tipo Projecto:"
        '
        'UndCalendario
        '
        Me.UndCalendario.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.UndCalendario.FormattingEnabled = True
        Me.UndCalendario.Location = New System.Drawing.Point(102, 111)
        Me.UndCalendario.Name = "UndCalendario"
        Me.UndCalendario.Size = New System.Drawing.Size(110, 21)
        Me.UndCalendario.TabIndex = 7
        '
        'Calendario
        '
        Me.Calendario.Location = New System.Drawing.Point(16, 112)
        Me.Calendario.MaxLength = 5
        Me.Calendario.Name = "Calendario"
        Me.Calendario.Size = New System.Drawing.Size(70, 20)
        Me.Calendario.TabIndex = 5
        Me.Calendario.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBCalendario
        '
        Me.LBCalendario.AutoSize = True
        Me.LBCalendario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCalendario.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LBCalendario.Location = New System.Drawing.Point(13, 96)
        Me.LBCalendario.Name = "LBCalendario"
        Me.LBCalendario.Size = New System.Drawing.Size(60, 13)
        Me.LBCalendario.TabIndex = 4
        Me.LBCalendario.Text = "Calendário:"
        '
        'TDMPrevisto
        '
        Me.TDMPrevisto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TDMPrevisto.Location = New System.Drawing.Point(230, 112)
        Me.TDMPrevisto.MaxLength = 5
        Me.TDMPrevisto.Name = "TDMPrevisto"
        Me.TDMPrevisto.Size = New System.Drawing.Size(90, 20)
        Me.TDMPrevisto.TabIndex = 9
        Me.TDMPrevisto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBTDMPrevisto
        '
        Me.LBTDMPrevisto.AutoSize = True
        Me.LBTDMPrevisto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTDMPrevisto.ForeColor = System.Drawing.Color.Brown
        Me.LBTDMPrevisto.Location = New System.Drawing.Point(227, 96)
        Me.LBTDMPrevisto.Name = "LBTDMPrevisto"
        Me.LBTDMPrevisto.Size = New System.Drawing.Size(93, 13)
        Me.LBTDMPrevisto.TabIndex = 8
        Me.LBTDMPrevisto.Text = "Prev. TDM (H):"
        '
        'TipoProjecto
        '
        Me.TipoProjecto.Location = New System.Drawing.Point(16, 32)
        Me.TipoProjecto.Name = "TipoProjecto"
        Me.TipoProjecto.Size = New System.Drawing.Size(380, 20)
        Me.TipoProjecto.TabIndex = 1
        Me.TipoProjecto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBTarefas
        '
        Me.TBTarefas.Controls.Add(Me.GBTarefas)
        Me.TBTarefas.Location = New System.Drawing.Point(4, 22)
        Me.TBTarefas.Name = "TBTarefas"
        Me.TBTarefas.Padding = New System.Windows.Forms.Padding(3)
        Me.TBTarefas.Size = New System.Drawing.Size(752, 364)
        Me.TBTarefas.TabIndex = 1
        Me.TBTarefas.Text = "Tarefas"
        Me.TBTarefas.UseVisualStyleBackColor = True
        '
        'GBTarefas
        '
        Me.GBTarefas.Controls.Add(Me.LBTarefasRealizadas)
        Me.GBTarefas.Controls.Add(Me.LBTarefasPlaneadas)
        Me.GBTarefas.Controls.Add(Me.TarefasRealizadas)
        Me.GBTarefas.Controls.Add(Me.TarefasPlaneadas)
        Me.GBTarefas.Location = New System.Drawing.Point(10, 10)
        Me.GBTarefas.Name = "GBTarefas"
        Me.GBTarefas.Size = New System.Drawing.Size(730, 340)
        Me.GBTarefas.TabIndex = 0
        Me.GBTarefas.TabStop = False
        '
        'LBTarefasRealizadas
        '
        Me.LBTarefasRealizadas.AutoSize = True
        Me.LBTarefasRealizadas.Location = New System.Drawing.Point(13, 204)
        Me.LBTarefasRealizadas.Name = "LBTarefasRealizadas"
        Me.LBTarefasRealizadas.Size = New System.Drawing.Size(57, 13)
        Me.LBTarefasRealizadas.TabIndex = 2
        Me.LBTarefasRealizadas.Text = "Realizado:"
        '
        'LBTarefasPlaneadas
        '
        Me.LBTarefasPlaneadas.AutoSize = True
        Me.LBTarefasPlaneadas.Location = New System.Drawing.Point(13, 24)
        Me.LBTarefasPlaneadas.Name = "LBTarefasPlaneadas"
        Me.LBTarefasPlaneadas.Size = New System.Drawing.Size(55, 13)
        Me.LBTarefasPlaneadas.TabIndex = 0
        Me.LBTarefasPlaneadas.Text = "Planeado:"
        '
        'TarefasRealizadas
        '
        Me.TarefasRealizadas.AcceptsReturn = True
        Me.TarefasRealizadas.AcceptsTab = True
        Me.TarefasRealizadas.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TarefasRealizadas.Location = New System.Drawing.Point(16, 220)
        Me.TarefasRealizadas.Multiline = True
        Me.TarefasRealizadas.Name = "TarefasRealizadas"
        Me.TarefasRealizadas.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TarefasRealizadas.Size = New System.Drawing.Size(700, 100)
        Me.TarefasRealizadas.TabIndex = 3
        '
        'TarefasPlaneadas
        '
        Me.TarefasPlaneadas.AcceptsReturn = True
        Me.TarefasPlaneadas.AcceptsTab = True
        Me.TarefasPlaneadas.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TarefasPlaneadas.Location = New System.Drawing.Point(16, 40)
        Me.TarefasPlaneadas.Multiline = True
        Me.TarefasPlaneadas.Name = "TarefasPlaneadas"
        Me.TarefasPlaneadas.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TarefasPlaneadas.Size = New System.Drawing.Size(700, 160)
        Me.TarefasPlaneadas.TabIndex = 1
        '
        'TBOT
        '
        Me.TBOT.Controls.Add(Me.GBOT)
        Me.TBOT.Location = New System.Drawing.Point(4, 22)
        Me.TBOT.Name = "TBOT"
        Me.TBOT.Size = New System.Drawing.Size(752, 364)
        Me.TBOT.TabIndex = 2
        Me.TBOT.Text = "Ordens Trabalho"
        Me.TBOT.UseVisualStyleBackColor = True
        '
        'GBOT
        '
        Me.GBOT.Controls.Add(Me.LBResultado)
        Me.GBOT.Controls.Add(Me.CBOTSel)
        Me.GBOT.Controls.Add(Me.LBSerie)
        Me.GBOT.Controls.Add(Me.CBSerie)
        Me.GBOT.Controls.Add(Me.CustoTotal)
        Me.GBOT.Controls.Add(Me.LBCustoTotal)
        Me.GBOT.Controls.Add(Me.CustoOutros)
        Me.GBOT.Controls.Add(Me.LBCustoOutros)
        Me.GBOT.Controls.Add(Me.CustoMateriais)
        Me.GBOT.Controls.Add(Me.LBCustoMateriais)
        Me.GBOT.Controls.Add(Me.CustoMaoObra)
        Me.GBOT.Controls.Add(Me.LBCustoMaoObra)
        Me.GBOT.Controls.Add(Me.ParaBaixo)
        Me.GBOT.Controls.Add(Me.ParaCima)
        Me.GBOT.Controls.Add(Me.Excluir)
        Me.GBOT.Controls.Add(Me.Abrir)
        Me.GBOT.Controls.Add(Me.Incluir)
        Me.GBOT.Controls.Add(Me.LVOT)
        Me.GBOT.Location = New System.Drawing.Point(10, 10)
        Me.GBOT.Name = "GBOT"
        Me.GBOT.Size = New System.Drawing.Size(730, 340)
        Me.GBOT.TabIndex = 0
        Me.GBOT.TabStop = False
        '
        'LBResultado
        '
        Me.LBResultado.AutoSize = True
        Me.LBResultado.Location = New System.Drawing.Point(200, 20)
        Me.LBResultado.Name = "LBResultado"
        Me.LBResultado.Size = New System.Drawing.Size(0, 13)
        Me.LBResultado.TabIndex = 1
        '
        'CBOTSel
        '
        Me.CBOTSel.AutoSize = True
        Me.CBOTSel.Location = New System.Drawing.Point(18, 20)
        Me.CBOTSel.Name = "CBOTSel"
        Me.CBOTSel.Size = New System.Drawing.Size(110, 17)
        Me.CBOTSel.TabIndex = 0
        Me.CBOTSel.Text = "Seleccionar Tudo"
        Me.CBOTSel.UseVisualStyleBackColor = True
        '
        'LBSerie
        '
        Me.LBSerie.Location = New System.Drawing.Point(506, 13)
        Me.LBSerie.Name = "LBSerie"
        Me.LBSerie.Size = New System.Drawing.Size(90, 21)
        Me.LBSerie.TabIndex = 2
        Me.LBSerie.Text = "Série:"
        Me.LBSerie.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBSerie
        '
        Me.CBSerie.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBSerie.FormattingEnabled = True
        Me.CBSerie.Location = New System.Drawing.Point(600, 13)
        Me.CBSerie.Name = "CBSerie"
        Me.CBSerie.Size = New System.Drawing.Size(120, 21)
        Me.CBSerie.Sorted = True
        Me.CBSerie.TabIndex = 3
        '
        'CustoTotal
        '
        Me.CustoTotal.BackColor = System.Drawing.Color.White
        Me.CustoTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CustoTotal.Location = New System.Drawing.Point(610, 302)
        Me.CustoTotal.Name = "CustoTotal"
        Me.CustoTotal.Size = New System.Drawing.Size(110, 20)
        Me.CustoTotal.TabIndex = 17
        Me.CustoTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBCustoTotal
        '
        Me.LBCustoTotal.AutoSize = True
        Me.LBCustoTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBCustoTotal.Location = New System.Drawing.Point(607, 286)
        Me.LBCustoTotal.Name = "LBCustoTotal"
        Me.LBCustoTotal.Size = New System.Drawing.Size(64, 13)
        Me.LBCustoTotal.TabIndex = 16
        Me.LBCustoTotal.Text = "Custo Total:"
        Me.LBCustoTotal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CustoOutros
        '
        Me.CustoOutros.BackColor = System.Drawing.Color.White
        Me.CustoOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoOutros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CustoOutros.Location = New System.Drawing.Point(490, 302)
        Me.CustoOutros.Name = "CustoOutros"
        Me.CustoOutros.Size = New System.Drawing.Size(110, 20)
        Me.CustoOutros.TabIndex = 15
        Me.CustoOutros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBCustoOutros
        '
        Me.LBCustoOutros.AutoSize = True
        Me.LBCustoOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoOutros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBCustoOutros.Location = New System.Drawing.Point(487, 286)
        Me.LBCustoOutros.Name = "LBCustoOutros"
        Me.LBCustoOutros.Size = New System.Drawing.Size(71, 13)
        Me.LBCustoOutros.TabIndex = 14
        Me.LBCustoOutros.Text = "Custo Outros:"
        Me.LBCustoOutros.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CustoMateriais
        '
        Me.CustoMateriais.BackColor = System.Drawing.Color.White
        Me.CustoMateriais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoMateriais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CustoMateriais.Location = New System.Drawing.Point(370, 302)
        Me.CustoMateriais.Name = "CustoMateriais"
        Me.CustoMateriais.Size = New System.Drawing.Size(110, 20)
        Me.CustoMateriais.TabIndex = 13
        Me.CustoMateriais.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBCustoMateriais
        '
        Me.LBCustoMateriais.AutoSize = True
        Me.LBCustoMateriais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoMateriais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBCustoMateriais.Location = New System.Drawing.Point(367, 286)
        Me.LBCustoMateriais.Name = "LBCustoMateriais"
        Me.LBCustoMateriais.Size = New System.Drawing.Size(82, 13)
        Me.LBCustoMateriais.TabIndex = 12
        Me.LBCustoMateriais.Text = "Custo Materiais:"
        Me.LBCustoMateriais.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CustoMaoObra
        '
        Me.CustoMaoObra.BackColor = System.Drawing.Color.White
        Me.CustoMaoObra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoMaoObra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CustoMaoObra.Location = New System.Drawing.Point(250, 302)
        Me.CustoMaoObra.Name = "CustoMaoObra"
        Me.CustoMaoObra.Size = New System.Drawing.Size(110, 20)
        Me.CustoMaoObra.TabIndex = 11
        Me.CustoMaoObra.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBCustoMaoObra
        '
        Me.LBCustoMaoObra.AutoSize = True
        Me.LBCustoMaoObra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoMaoObra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBCustoMaoObra.Location = New System.Drawing.Point(247, 286)
        Me.LBCustoMaoObra.Name = "LBCustoMaoObra"
        Me.LBCustoMaoObra.Size = New System.Drawing.Size(102, 13)
        Me.LBCustoMaoObra.TabIndex = 10
        Me.LBCustoMaoObra.Text = "Custo Mão de Obra:"
        Me.LBCustoMaoObra.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ParaBaixo
        '
        Me.ParaBaixo.Image = CType(resources.GetObject("ParaBaixo.Image"), System.Drawing.Image)
        Me.ParaBaixo.Location = New System.Drawing.Point(146, 298)
        Me.ParaBaixo.Name = "ParaBaixo"
        Me.ParaBaixo.Size = New System.Drawing.Size(27, 23)
        Me.ParaBaixo.TabIndex = 9
        Me.ParaBaixo.UseVisualStyleBackColor = True
        '
        'ParaCima
        '
        Me.ParaCima.Image = CType(resources.GetObject("ParaCima.Image"), System.Drawing.Image)
        Me.ParaCima.Location = New System.Drawing.Point(113, 298)
        Me.ParaCima.Name = "ParaCima"
        Me.ParaCima.Size = New System.Drawing.Size(27, 23)
        Me.ParaCima.TabIndex = 8
        Me.ParaCima.UseVisualStyleBackColor = True
        '
        'Excluir
        '
        Me.Excluir.Image = CType(resources.GetObject("Excluir.Image"), System.Drawing.Image)
        Me.Excluir.Location = New System.Drawing.Point(78, 298)
        Me.Excluir.Name = "Excluir"
        Me.Excluir.Size = New System.Drawing.Size(27, 23)
        Me.Excluir.TabIndex = 7
        Me.Excluir.UseVisualStyleBackColor = True
        '
        'Abrir
        '
        Me.Abrir.Image = CType(resources.GetObject("Abrir.Image"), System.Drawing.Image)
        Me.Abrir.Location = New System.Drawing.Point(45, 298)
        Me.Abrir.Name = "Abrir"
        Me.Abrir.Size = New System.Drawing.Size(27, 23)
        Me.Abrir.TabIndex = 6
        Me.Abrir.UseVisualStyleBackColor = True
        '
        'Incluir
        '
        Me.Incluir.Image = CType(resources.GetObject("Incluir.Image"), System.Drawing.Image)
        Me.Incluir.Location = New System.Drawing.Point(12, 298)
        Me.Incluir.Name = "Incluir"
        Me.Incluir.Size = New System.Drawing.Size(27, 23)
        Me.Incluir.TabIndex = 5
        Me.Incluir.UseVisualStyleBackColor = True
        '
        'LVOT
        '
        Me.LVOT.ContextMenuStrip = Me.CMOT
        Me.LVOT.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVOT.FullRowSelect = True
        Me.LVOT.HideSelection = False
        Me.LVOT.Location = New System.Drawing.Point(12, 40)
        Me.LVOT.Name = "LVOT"
        Me.LVOT.ShowItemToolTips = True
        Me.LVOT.Size = New System.Drawing.Size(708, 240)
        Me.LVOT.SmallImageList = Me.ImageList
        Me.LVOT.TabIndex = 4
        Me.LVOT.UseCompatibleStateImageBehavior = False
        Me.LVOT.View = System.Windows.Forms.View.Details
        '
        'CMOT
        '
        Me.CMOT.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMenuItem, Me.AbrirMenuItem, Me.ExcluirMenuItem, Me.Sep1MenuItem, Me.ParaCimaMenuItem, Me.ParaBaixoMenuItem, Me.Sep2MenuItem, Me.EmitirMenuItem, Me.TerminarMenuItem, Me.EncerrarMenuItem, Me.Sep3MenuItem, Me.RegMenuItem})
        Me.CMOT.Name = "CMOT"
        Me.CMOT.Size = New System.Drawing.Size(134, 220)
        '
        'IncluirMenuItem
        '
        Me.IncluirMenuItem.Image = CType(resources.GetObject("IncluirMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMenuItem.Name = "IncluirMenuItem"
        Me.IncluirMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.IncluirMenuItem.Text = "Incluir"
        '
        'AbrirMenuItem
        '
        Me.AbrirMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.AbrirMenuItem.Image = CType(resources.GetObject("AbrirMenuItem.Image"), System.Drawing.Image)
        Me.AbrirMenuItem.Name = "AbrirMenuItem"
        Me.AbrirMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.AbrirMenuItem.Text = "Abrir"
        '
        'ExcluirMenuItem
        '
        Me.ExcluirMenuItem.Image = CType(resources.GetObject("ExcluirMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMenuItem.Name = "ExcluirMenuItem"
        Me.ExcluirMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.ExcluirMenuItem.Text = "Excluir"
        '
        'Sep1MenuItem
        '
        Me.Sep1MenuItem.Name = "Sep1MenuItem"
        Me.Sep1MenuItem.Size = New System.Drawing.Size(130, 6)
        '
        'ParaCimaMenuItem
        '
        Me.ParaCimaMenuItem.Image = CType(resources.GetObject("ParaCimaMenuItem.Image"), System.Drawing.Image)
        Me.ParaCimaMenuItem.Name = "ParaCimaMenuItem"
        Me.ParaCimaMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.ParaCimaMenuItem.Text = "Para Cima"
        '
        'ParaBaixoMenuItem
        '
        Me.ParaBaixoMenuItem.Image = CType(resources.GetObject("ParaBaixoMenuItem.Image"), System.Drawing.Image)
        Me.ParaBaixoMenuItem.Name = "ParaBaixoMenuItem"
        Me.ParaBaixoMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.ParaBaixoMenuItem.Text = "Para Baixo"
        '
        'Sep2MenuItem
        '
        Me.Sep2MenuItem.Name = "Sep2MenuItem"
        Me.Sep2MenuItem.Size = New System.Drawing.Size(130, 6)
        '
        'EmitirMenuItem
        '
        Me.EmitirMenuItem.Image = CType(resources.GetObject("EmitirMenuItem.Image"), System.Drawing.Image)
        Me.EmitirMenuItem.Name = "EmitirMenuItem"
        Me.EmitirMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.EmitirMenuItem.Text = "Emitir"
        '
        'TerminarMenuItem
        '
        Me.TerminarMenuItem.Image = CType(resources.GetObject("TerminarMenuItem.Image"), System.Drawing.Image)
        Me.TerminarMenuItem.Name = "TerminarMenuItem"
        Me.TerminarMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.TerminarMenuItem.Text = "Terminar"
        '
        'EncerrarMenuItem
        '
        Me.EncerrarMenuItem.Image = CType(resources.GetObject("EncerrarMenuItem.Image"), System.Drawing.Image)
        Me.EncerrarMenuItem.Name = "EncerrarMenuItem"
        Me.EncerrarMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.EncerrarMenuItem.Text = "Encerrar"
        '
        'Sep3MenuItem
        '
        Me.Sep3MenuItem.Name = "Sep3MenuItem"
        Me.Sep3MenuItem.Size = New System.Drawing.Size(130, 6)
        '
        'RegMenuItem
        '
        Me.RegMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RegMaoObraMenuItem, Me.RegArtigoMenuItem, Me.RegOutrosMenuItem})
        Me.RegMenuItem.Image = CType(resources.GetObject("RegMenuItem.Image"), System.Drawing.Image)
        Me.RegMenuItem.Name = "RegMenuItem"
        Me.RegMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.RegMenuItem.Text = "Registos"
        '
        'RegMaoObraMenuItem
        '
        Me.RegMaoObraMenuItem.Image = CType(resources.GetObject("RegMaoObraMenuItem.Image"), System.Drawing.Image)
        Me.RegMaoObraMenuItem.Name = "RegMaoObraMenuItem"
        Me.RegMaoObraMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.RegMaoObraMenuItem.Text = "Registo Mão de Obra"
        '
        'RegArtigoMenuItem
        '
        Me.RegArtigoMenuItem.Image = CType(resources.GetObject("RegArtigoMenuItem.Image"), System.Drawing.Image)
        Me.RegArtigoMenuItem.Name = "RegArtigoMenuItem"
        Me.RegArtigoMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.RegArtigoMenuItem.Text = "Registo Artigo"
        '
        'RegOutrosMenuItem
        '
        Me.RegOutrosMenuItem.Image = CType(resources.GetObject("RegOutrosMenuItem.Image"), System.Drawing.Image)
        Me.RegOutrosMenuItem.Name = "RegOutrosMenuItem"
        Me.RegOutrosMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.RegOutrosMenuItem.Text = "Registo Outros"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(14, 468)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 10
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(76, 468)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 12
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(172, 468)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 13
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(45, 468)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 11
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(203, 468)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 14
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(697, 468)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 17
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(535, 468)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 15
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(616, 468)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 16
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'CMIncluir
        '
        Me.CMIncluir.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirOT, Me.Sep1, Me.IncluirReg})
        Me.CMIncluir.Name = "CMIncluir"
        Me.CMIncluir.Size = New System.Drawing.Size(119, 54)
        '
        'IncluirOT
        '
        Me.IncluirOT.Image = CType(resources.GetObject("IncluirOT.Image"), System.Drawing.Image)
        Me.IncluirOT.Name = "IncluirOT"
        Me.IncluirOT.Size = New System.Drawing.Size(118, 22)
        Me.IncluirOT.Text = "Incluir"
        '
        'Sep1
        '
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(115, 6)
        '
        'IncluirReg
        '
        Me.IncluirReg.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirRegMaoObra, Me.IncluirRegArtigo, Me.IncluirRegOutros})
        Me.IncluirReg.Image = CType(resources.GetObject("IncluirReg.Image"), System.Drawing.Image)
        Me.IncluirReg.Name = "IncluirReg"
        Me.IncluirReg.Size = New System.Drawing.Size(118, 22)
        Me.IncluirReg.Text = "Registos"
        '
        'IncluirRegMaoObra
        '
        Me.IncluirRegMaoObra.Image = CType(resources.GetObject("IncluirRegMaoObra.Image"), System.Drawing.Image)
        Me.IncluirRegMaoObra.Name = "IncluirRegMaoObra"
        Me.IncluirRegMaoObra.Size = New System.Drawing.Size(185, 22)
        Me.IncluirRegMaoObra.Text = "Registo Mão de Obra"
        '
        'IncluirRegArtigo
        '
        Me.IncluirRegArtigo.Image = CType(resources.GetObject("IncluirRegArtigo.Image"), System.Drawing.Image)
        Me.IncluirRegArtigo.Name = "IncluirRegArtigo"
        Me.IncluirRegArtigo.Size = New System.Drawing.Size(185, 22)
        Me.IncluirRegArtigo.Text = "Registo Artigo"
        '
        'IncluirRegOutros
        '
        Me.IncluirRegOutros.Image = CType(resources.GetObject("IncluirRegOutros.Image"), System.Drawing.Image)
        Me.IncluirRegOutros.Name = "IncluirRegOutros"
        Me.IncluirRegOutros.Size = New System.Drawing.Size(185, 22)
        Me.IncluirRegOutros.Text = "Registo Outros"
        '
        'RegProjecto
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(782, 501)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.TBProjecto)
        Me.Controls.Add(Me.CodTipoProjecto)
        Me.Controls.Add(Me.EstadoProjecto)
        Me.Controls.Add(Me.CalcularCodProjecto)
        Me.Controls.Add(Me.LB1)
        Me.Controls.Add(Me.CodProjecto)
        Me.Controls.Add(Me.LBCodProjecto)
        Me.Controls.Add(Me.LBDscProjecto)
        Me.Controls.Add(Me.DscProjecto)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegProjecto"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Projecto"
        Me.TBProjecto.ResumeLayout(False)
        Me.TBGestao.ResumeLayout(False)
        Me.GBGestao.ResumeLayout(False)
        Me.GBGestao.PerformLayout()
        Me.TBTarefas.ResumeLayout(False)
        Me.GBTarefas.ResumeLayout(False)
        Me.GBTarefas.PerformLayout()
        Me.TBOT.ResumeLayout(False)
        Me.GBOT.ResumeLayout(False)
        Me.GBOT.PerformLayout()
        Me.CMOT.ResumeLayout(False)
        Me.CMIncluir.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
