Partial Class ConjuntoTrabalhos
    Inherits System.Windows.Forms.Form

    'NOTA: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado utilizando o Windows Form Designer.  
    'Não o modifique utilizando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoTrabalhos))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Limpar = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.LBTarefasP = New System.Windows.Forms.Label()
        Me.TarefasP = New System.Windows.Forms.TextBox()
        Me.LBUrgencia = New System.Windows.Forms.Label()
        Me.CBUrgencia = New System.Windows.Forms.ComboBox()
        Me.GBCodOT = New System.Windows.Forms.GroupBox()
        Me.CodOT2 = New System.Windows.Forms.TextBox()
        Me.LBCodOT2 = New System.Windows.Forms.Label()
        Me.CodOT1 = New System.Windows.Forms.TextBox()
        Me.LBCodOT1 = New System.Windows.Forms.Label()
        Me.GBTrabPendente = New System.Windows.Forms.GroupBox()
        Me.CBTrabPendente = New System.Windows.Forms.CheckBox()
        Me.TrabPendente = New System.Windows.Forms.Button()
        Me.CodTrabPendente = New System.Windows.Forms.TextBox()
        Me.LBCodigoOT = New System.Windows.Forms.Label()
        Me.CodigoOT = New System.Windows.Forms.TextBox()
        Me.GBInterventor = New System.Windows.Forms.GroupBox()
        Me.Especialidade = New System.Windows.Forms.Button()
        Me.CodEspecialidade = New System.Windows.Forms.TextBox()
        Me.CodResponsavel = New System.Windows.Forms.TextBox()
        Me.CBInterno = New System.Windows.Forms.CheckBox()
        Me.Responsavel = New System.Windows.Forms.Button()
        Me.CodFornecedor = New System.Windows.Forms.TextBox()
        Me.CBExterno = New System.Windows.Forms.CheckBox()
        Me.Fornecedor = New System.Windows.Forms.Button()
        Me.GBTipoTrabalho = New System.Windows.Forms.GroupBox()
        Me.LimparTipoTrabalho = New System.Windows.Forms.Label()
        Me.CBTipoTrabalho = New System.Windows.Forms.ComboBox()
        Me.TipoTrabalho = New System.Windows.Forms.Button()
        Me.Projecto = New System.Windows.Forms.Button()
        Me.CodProjecto = New System.Windows.Forms.TextBox()
        Me.FMP = New System.Windows.Forms.Button()
        Me.CodFMP = New System.Windows.Forms.TextBox()
        Me.GBEntidade = New System.Windows.Forms.GroupBox()
        Me.CodLocal = New System.Windows.Forms.TextBox()
        Me.Local = New System.Windows.Forms.Button()
        Me.CBObjDescendentes = New System.Windows.Forms.CheckBox()
        Me.CBListagem = New System.Windows.Forms.CheckBox()
        Me.CBCliente = New System.Windows.Forms.CheckBox()
        Me.Cliente = New System.Windows.Forms.Button()
        Me.CodCliente = New System.Windows.Forms.TextBox()
        Me.CBCentroCusto = New System.Windows.Forms.CheckBox()
        Me.CodSistema = New System.Windows.Forms.TextBox()
        Me.Sistema = New System.Windows.Forms.Button()
        Me.Objecto = New System.Windows.Forms.Button()
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.CenCusto = New System.Windows.Forms.Button()
        Me.CodCenCusto = New System.Windows.Forms.TextBox()
        Me.GBEstadoOT = New System.Windows.Forms.GroupBox()
        Me.HoraAprovadaA = New WindowsControl.TimeControl()
        Me.HoraAprovadaDe = New WindowsControl.TimeControl()
        Me.AprovadaA = New WindowsControl.DateControl()
        Me.AprovadaDe = New WindowsControl.DateControl()
        Me.OTAprovada = New System.Windows.Forms.CheckBox()
        Me.HoraExecutadaA = New WindowsControl.TimeControl()
        Me.HoraExecutadaDe = New WindowsControl.TimeControl()
        Me.ExecutadaA = New WindowsControl.DateControl()
        Me.ExecutadaDe = New WindowsControl.DateControl()
        Me.OTExecutada = New System.Windows.Forms.CheckBox()
        Me.HoraEncerradaA = New WindowsControl.TimeControl()
        Me.HoraNaoRealizadaA = New WindowsControl.TimeControl()
        Me.HoraTerminadaA = New WindowsControl.TimeControl()
        Me.HoraCursoA = New WindowsControl.TimeControl()
        Me.HoraProgramadaA = New WindowsControl.TimeControl()
        Me.HoraEncerradaDe = New WindowsControl.TimeControl()
        Me.HoraNaoRealizadaDe = New WindowsControl.TimeControl()
        Me.HoraTerminadaDe = New WindowsControl.TimeControl()
        Me.HoraCursoDe = New WindowsControl.TimeControl()
        Me.HoraProgramadaDe = New WindowsControl.TimeControl()
        Me.EncerradaA = New WindowsControl.DateControl()
        Me.EncerradaDe = New WindowsControl.DateControl()
        Me.OTEncerrada = New System.Windows.Forms.CheckBox()
        Me.CBDataLimiteTerminada = New System.Windows.Forms.CheckBox()
        Me.CBDataLimiteCurso = New System.Windows.Forms.CheckBox()
        Me.NaoRealizadaA = New WindowsControl.DateControl()
        Me.NaoRealizadaDe = New WindowsControl.DateControl()
        Me.OTNaoRealizada = New System.Windows.Forms.CheckBox()
        Me.TerminadaA = New WindowsControl.DateControl()
        Me.TerminadaDe = New WindowsControl.DateControl()
        Me.CursoA = New WindowsControl.DateControl()
        Me.CursoDe = New WindowsControl.DateControl()
        Me.LBA = New System.Windows.Forms.Label()
        Me.LBDe = New System.Windows.Forms.Label()
        Me.ProgramadaA = New WindowsControl.DateControl()
        Me.ProgramadaDe = New WindowsControl.DateControl()
        Me.OTTerminada = New System.Windows.Forms.CheckBox()
        Me.OTCurso = New System.Windows.Forms.CheckBox()
        Me.OTProgramada = New System.Windows.Forms.CheckBox()
        Me.LBDescricaoOT = New System.Windows.Forms.Label()
        Me.DescricaoOT = New System.Windows.Forms.TextBox()
        Me.TBConjuntoTrabalhos = New System.Windows.Forms.TabControl()
        Me.TBOrigem = New System.Windows.Forms.TabPage()
        Me.GBPedidos = New System.Windows.Forms.GroupBox()
        Me.CodPedido = New System.Windows.Forms.TextBox()
        Me.CBPedidos = New System.Windows.Forms.CheckBox()
        Me.TBGestao = New System.Windows.Forms.TabPage()
        Me.TBDiagnostico = New System.Windows.Forms.TabPage()
        Me.GBDiagnostico = New System.Windows.Forms.GroupBox()
        Me.TipoObjecto = New System.Windows.Forms.Button()
        Me.CodTipoObjecto = New System.Windows.Forms.TextBox()
        Me.CodOrgao = New WindowsControl.CoolTextBox()
        Me.Orgao = New System.Windows.Forms.Button()
        Me.Causa = New System.Windows.Forms.Button()
        Me.CodCausa = New System.Windows.Forms.TextBox()
        Me.Sintoma = New System.Windows.Forms.Button()
        Me.CodSintoma = New System.Windows.Forms.TextBox()
        Me.TBTarefas = New System.Windows.Forms.TabPage()
        Me.GBTarefas = New System.Windows.Forms.GroupBox()
        Me.LBTarefasR = New System.Windows.Forms.Label()
        Me.TarefasR = New System.Windows.Forms.TextBox()
        Me.CBOTProgVerde = New System.Windows.Forms.CheckBox()
        Me.CBOTProgAmarela = New System.Windows.Forms.CheckBox()
        Me.CBOTProgLaranja = New System.Windows.Forms.CheckBox()
        Me.CBOTProgVermelha = New System.Windows.Forms.CheckBox()
        Me.BarraFerramentas.SuspendLayout()
        Me.GBCodOT.SuspendLayout()
        Me.GBTrabPendente.SuspendLayout()
        Me.GBInterventor.SuspendLayout()
        Me.GBTipoTrabalho.SuspendLayout()
        Me.GBEntidade.SuspendLayout()
        Me.GBEstadoOT.SuspendLayout()
        Me.TBConjuntoTrabalhos.SuspendLayout()
        Me.TBOrigem.SuspendLayout()
        Me.GBPedidos.SuspendLayout()
        Me.TBGestao.SuspendLayout()
        Me.TBDiagnostico.SuspendLayout()
        Me.GBDiagnostico.SuspendLayout()
        Me.TBTarefas.SuspendLayout()
        Me.GBTarefas.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Limpar, Me.Sep1, Me.Procurar, Me.Sep2})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(830, 31)
        Me.BarraFerramentas.TabIndex = 0
        '
        'Limpar
        '
        Me.Limpar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Limpar.Image = CType(resources.GetObject("Limpar.Image"), System.Drawing.Image)
        Me.Limpar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Limpar.Name = "Limpar"
        Me.Limpar.Size = New System.Drawing.Size(78, 28)
        Me.Limpar.Text = "Limpar Filtro"
        '
        'Sep1
        '
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(6, 31)
        '
        'Procurar
        '
        Me.Procurar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Procurar.Image = CType(resources.GetObject("Procurar.Image"), System.Drawing.Image)
        Me.Procurar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Procurar.Name = "Procurar"
        Me.Procurar.Size = New System.Drawing.Size(80, 28)
        Me.Procurar.Text = "Executar"
        '
        'Sep2
        '
        Me.Sep2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(6, 31)
        '
        'LBTarefasP
        '
        Me.LBTarefasP.AutoSize = True
        Me.LBTarefasP.Location = New System.Drawing.Point(15, 16)
        Me.LBTarefasP.Name = "LBTarefasP"
        Me.LBTarefasP.Size = New System.Drawing.Size(55, 13)
        Me.LBTarefasP.TabIndex = 0
        Me.LBTarefasP.Text = "Planeado:"
        '
        'TarefasP
        '
        Me.TarefasP.AcceptsReturn = True
        Me.TarefasP.AcceptsTab = True
        Me.TarefasP.Location = New System.Drawing.Point(18, 32)
        Me.TarefasP.Multiline = True
        Me.TarefasP.Name = "TarefasP"
        Me.TarefasP.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TarefasP.Size = New System.Drawing.Size(740, 140)
        Me.TarefasP.TabIndex = 1
        '
        'LBUrgencia
        '
        Me.LBUrgencia.AutoSize = True
        Me.LBUrgencia.Location = New System.Drawing.Point(683, 38)
        Me.LBUrgencia.Name = "LBUrgencia"
        Me.LBUrgencia.Size = New System.Drawing.Size(79, 13)
        Me.LBUrgencia.TabIndex = 4
        Me.LBUrgencia.Text = "Grau Urgência:"
        '
        'CBUrgencia
        '
        Me.CBUrgencia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBUrgencia.FormattingEnabled = True
        Me.CBUrgencia.Location = New System.Drawing.Point(686, 54)
        Me.CBUrgencia.Name = "CBUrgencia"
        Me.CBUrgencia.Size = New System.Drawing.Size(130, 21)
        Me.CBUrgencia.TabIndex = 5
        '
        'GBCodOT
        '
        Me.GBCodOT.Controls.Add(Me.CodOT2)
        Me.GBCodOT.Controls.Add(Me.LBCodOT2)
        Me.GBCodOT.Controls.Add(Me.CodOT1)
        Me.GBCodOT.Controls.Add(Me.LBCodOT1)
        Me.GBCodOT.Location = New System.Drawing.Point(12, 12)
        Me.GBCodOT.Name = "GBCodOT"
        Me.GBCodOT.Size = New System.Drawing.Size(380, 80)
        Me.GBCodOT.TabIndex = 0
        Me.GBCodOT.TabStop = False
        Me.GBCodOT.Text = "Códigos Ordens Trabalho"
        '
        'CodOT2
        '
        Me.CodOT2.Location = New System.Drawing.Point(193, 40)
        Me.CodOT2.MaxLength = 50
        Me.CodOT2.Name = "CodOT2"
        Me.CodOT2.Size = New System.Drawing.Size(165, 20)
        Me.CodOT2.TabIndex = 3
        '
        'LBCodOT2
        '
        Me.LBCodOT2.AutoSize = True
        Me.LBCodOT2.Location = New System.Drawing.Point(190, 24)
        Me.LBCodOT2.Name = "LBCodOT2"
        Me.LBCodOT2.Size = New System.Drawing.Size(105, 13)
        Me.LBCodOT2.TabIndex = 2
        Me.LBCodOT2.Text = "Cód. Utilizador N.º 2:"
        '
        'CodOT1
        '
        Me.CodOT1.Location = New System.Drawing.Point(18, 40)
        Me.CodOT1.MaxLength = 50
        Me.CodOT1.Name = "CodOT1"
        Me.CodOT1.Size = New System.Drawing.Size(165, 20)
        Me.CodOT1.TabIndex = 1
        '
        'LBCodOT1
        '
        Me.LBCodOT1.AutoSize = True
        Me.LBCodOT1.Location = New System.Drawing.Point(15, 24)
        Me.LBCodOT1.Name = "LBCodOT1"
        Me.LBCodOT1.Size = New System.Drawing.Size(105, 13)
        Me.LBCodOT1.TabIndex = 0
        Me.LBCodOT1.Text = "Cód. Utilizador N.º 1:"
        '
        'GBTrabPendente
        '
        Me.GBTrabPendente.Controls.Add(Me.CBTrabPendente)
        Me.GBTrabPendente.Controls.Add(Me.TrabPendente)
        Me.GBTrabPendente.Controls.Add(Me.CodTrabPendente)
        Me.GBTrabPendente.Location = New System.Drawing.Point(12, 212)
        Me.GBTrabPendente.Name = "GBTrabPendente"
        Me.GBTrabPendente.Size = New System.Drawing.Size(770, 72)
        Me.GBTrabPendente.TabIndex = 1
        Me.GBTrabPendente.TabStop = False
        Me.GBTrabPendente.Text = "Motivo Trabalho Pendente"
        '
        'CBTrabPendente
        '
        Me.CBTrabPendente.AutoSize = True
        Me.CBTrabPendente.Location = New System.Drawing.Point(12, 34)
        Me.CBTrabPendente.Name = "CBTrabPendente"
        Me.CBTrabPendente.Size = New System.Drawing.Size(15, 14)
        Me.CBTrabPendente.TabIndex = 0
        Me.CBTrabPendente.UseVisualStyleBackColor = True
        '
        'TrabPendente
        '
        Me.TrabPendente.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.TrabPendente.Location = New System.Drawing.Point(32, 30)
        Me.TrabPendente.Name = "TrabPendente"
        Me.TrabPendente.Size = New System.Drawing.Size(80, 23)
        Me.TrabPendente.TabIndex = 1
        Me.TrabPendente.Text = "Motivo"
        Me.TrabPendente.UseVisualStyleBackColor = True
        '
        'CodTrabPendente
        '
        Me.CodTrabPendente.Location = New System.Drawing.Point(118, 32)
        Me.CodTrabPendente.MaxLength = 100
        Me.CodTrabPendente.Name = "CodTrabPendente"
        Me.CodTrabPendente.Size = New System.Drawing.Size(640, 20)
        Me.CodTrabPendente.TabIndex = 2
        '
        'LBCodigoOT
        '
        Me.LBCodigoOT.AutoSize = True
        Me.LBCodigoOT.Location = New System.Drawing.Point(13, 38)
        Me.LBCodigoOT.Name = "LBCodigoOT"
        Me.LBCodigoOT.Size = New System.Drawing.Size(61, 13)
        Me.LBCodigoOT.TabIndex = 0
        Me.LBCodigoOT.Text = "Código OT:"
        '
        'CodigoOT
        '
        Me.CodigoOT.Location = New System.Drawing.Point(16, 54)
        Me.CodigoOT.MaxLength = 12
        Me.CodigoOT.Name = "CodigoOT"
        Me.CodigoOT.Size = New System.Drawing.Size(80, 20)
        Me.CodigoOT.TabIndex = 1
        '
        'GBInterventor
        '
        Me.GBInterventor.Controls.Add(Me.Especialidade)
        Me.GBInterventor.Controls.Add(Me.CodEspecialidade)
        Me.GBInterventor.Controls.Add(Me.CodResponsavel)
        Me.GBInterventor.Controls.Add(Me.CBInterno)
        Me.GBInterventor.Controls.Add(Me.Responsavel)
        Me.GBInterventor.Controls.Add(Me.CodFornecedor)
        Me.GBInterventor.Controls.Add(Me.CBExterno)
        Me.GBInterventor.Controls.Add(Me.Fornecedor)
        Me.GBInterventor.Location = New System.Drawing.Point(402, 162)
        Me.GBInterventor.Name = "GBInterventor"
        Me.GBInterventor.Size = New System.Drawing.Size(380, 140)
        Me.GBInterventor.TabIndex = 3
        Me.GBInterventor.TabStop = False
        Me.GBInterventor.Text = "Interventor"
        '
        'Especialidade
        '
        Me.Especialidade.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Especialidade.Location = New System.Drawing.Point(32, 30)
        Me.Especialidade.Name = "Especialidade"
        Me.Especialidade.Size = New System.Drawing.Size(80, 23)
        Me.Especialidade.TabIndex = 1
        Me.Especialidade.Text = "Função"
        Me.Especialidade.UseVisualStyleBackColor = True
        '
        'CodEspecialidade
        '
        Me.CodEspecialidade.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEspecialidade.Location = New System.Drawing.Point(118, 32)
        Me.CodEspecialidade.MaxLength = 20
        Me.CodEspecialidade.Name = "CodEspecialidade"
        Me.CodEspecialidade.Size = New System.Drawing.Size(240, 20)
        Me.CodEspecialidade.TabIndex = 2
        '
        'CodResponsavel
        '
        Me.CodResponsavel.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodResponsavel.Location = New System.Drawing.Point(118, 102)
        Me.CodResponsavel.MaxLength = 15
        Me.CodResponsavel.Name = "CodResponsavel"
        Me.CodResponsavel.Size = New System.Drawing.Size(240, 20)
        Me.CodResponsavel.TabIndex = 7
        '
        'CBInterno
        '
        Me.CBInterno.AutoSize = True
        Me.CBInterno.Location = New System.Drawing.Point(12, 34)
        Me.CBInterno.Name = "CBInterno"
        Me.CBInterno.Size = New System.Drawing.Size(15, 14)
        Me.CBInterno.TabIndex = 0
        Me.CBInterno.UseVisualStyleBackColor = True
        '
        'Responsavel
        '
        Me.Responsavel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Responsavel.Location = New System.Drawing.Point(12, 100)
        Me.Responsavel.Name = "Responsavel"
        Me.Responsavel.Size = New System.Drawing.Size(100, 23)
        Me.Responsavel.TabIndex = 6
        Me.Responsavel.Text = "Responsável"
        Me.Responsavel.UseVisualStyleBackColor = True
        '
        'CodFornecedor
        '
        Me.CodFornecedor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFornecedor.Location = New System.Drawing.Point(118, 67)
        Me.CodFornecedor.MaxLength = 10
        Me.CodFornecedor.Name = "CodFornecedor"
        Me.CodFornecedor.Size = New System.Drawing.Size(240, 20)
        Me.CodFornecedor.TabIndex = 5
        '
        'CBExterno
        '
        Me.CBExterno.AutoSize = True
        Me.CBExterno.Location = New System.Drawing.Point(12, 69)
        Me.CBExterno.Name = "CBExterno"
        Me.CBExterno.Size = New System.Drawing.Size(15, 14)
        Me.CBExterno.TabIndex = 3
        Me.CBExterno.UseVisualStyleBackColor = True
        '
        'Fornecedor
        '
        Me.Fornecedor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Fornecedor.Location = New System.Drawing.Point(32, 65)
        Me.Fornecedor.Name = "Fornecedor"
        Me.Fornecedor.Size = New System.Drawing.Size(80, 23)
        Me.Fornecedor.TabIndex = 4
        Me.Fornecedor.Text = "Fornecedor"
        Me.Fornecedor.UseVisualStyleBackColor = True
        '
        'GBTipoTrabalho
        '
        Me.GBTipoTrabalho.Controls.Add(Me.LimparTipoTrabalho)
        Me.GBTipoTrabalho.Controls.Add(Me.CBTipoTrabalho)
        Me.GBTipoTrabalho.Controls.Add(Me.TipoTrabalho)
        Me.GBTipoTrabalho.Controls.Add(Me.Projecto)
        Me.GBTipoTrabalho.Controls.Add(Me.CodProjecto)
        Me.GBTipoTrabalho.Controls.Add(Me.FMP)
        Me.GBTipoTrabalho.Controls.Add(Me.CodFMP)
        Me.GBTipoTrabalho.Location = New System.Drawing.Point(402, 12)
        Me.GBTipoTrabalho.Name = "GBTipoTrabalho"
        Me.GBTipoTrabalho.Size = New System.Drawing.Size(380, 140)
        Me.GBTipoTrabalho.TabIndex = 2
        Me.GBTipoTrabalho.TabStop = False
        Me.GBTipoTrabalho.Text = "Tipo Trabalho"
        '
        'LimparTipoTrabalho
        '
        Me.LimparTipoTrabalho.AutoSize = True
        Me.LimparTipoTrabalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimparTipoTrabalho.Location = New System.Drawing.Point(344, 36)
        Me.LimparTipoTrabalho.Name = "LimparTipoTrabalho"
        Me.LimparTipoTrabalho.Size = New System.Drawing.Size(15, 13)
        Me.LimparTipoTrabalho.TabIndex = 2
        Me.LimparTipoTrabalho.Text = "X"
        '
        'CBTipoTrabalho
        '
        Me.CBTipoTrabalho.FormattingEnabled = True
        Me.CBTipoTrabalho.Location = New System.Drawing.Point(118, 32)
        Me.CBTipoTrabalho.Name = "CBTipoTrabalho"
        Me.CBTipoTrabalho.Size = New System.Drawing.Size(220, 21)
        Me.CBTipoTrabalho.TabIndex = 1
        '
        'TipoTrabalho
        '
        Me.TipoTrabalho.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.TipoTrabalho.Location = New System.Drawing.Point(12, 30)
        Me.TipoTrabalho.Name = "TipoTrabalho"
        Me.TipoTrabalho.Size = New System.Drawing.Size(100, 23)
        Me.TipoTrabalho.TabIndex = 0
        Me.TipoTrabalho.Text = "Tipo Trab."
        Me.TipoTrabalho.UseVisualStyleBackColor = True
        '
        'Projecto
        '
        Me.Projecto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Projecto.Location = New System.Drawing.Point(12, 100)
        Me.Projecto.Name = "Projecto"
        Me.Projecto.Size = New System.Drawing.Size(100, 23)
        Me.Projecto.TabIndex = 5
        Me.Projecto.Text = "Projecto"
        Me.Projecto.UseVisualStyleBackColor = True
        '
        'CodProjecto
        '
        Me.CodProjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodProjecto.Location = New System.Drawing.Point(118, 102)
        Me.CodProjecto.MaxLength = 12
        Me.CodProjecto.Name = "CodProjecto"
        Me.CodProjecto.Size = New System.Drawing.Size(240, 20)
        Me.CodProjecto.TabIndex = 6
        '
        'FMP
        '
        Me.FMP.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.FMP.Location = New System.Drawing.Point(12, 65)
        Me.FMP.Name = "FMP"
        Me.FMP.Size = New System.Drawing.Size(100, 23)
        Me.FMP.TabIndex = 3
        Me.FMP.Text = "FMP"
        Me.FMP.UseVisualStyleBackColor = True
        '
        'CodFMP
        '
        Me.CodFMP.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFMP.Location = New System.Drawing.Point(118, 67)
        Me.CodFMP.MaxLength = 10
        Me.CodFMP.Name = "CodFMP"
        Me.CodFMP.Size = New System.Drawing.Size(240, 20)
        Me.CodFMP.TabIndex = 4
        '
        'GBEntidade
        '
        Me.GBEntidade.Controls.Add(Me.CodLocal)
        Me.GBEntidade.Controls.Add(Me.Local)
        Me.GBEntidade.Controls.Add(Me.CBObjDescendentes)
        Me.GBEntidade.Controls.Add(Me.CBListagem)
        Me.GBEntidade.Controls.Add(Me.CBCliente)
        Me.GBEntidade.Controls.Add(Me.Cliente)
        Me.GBEntidade.Controls.Add(Me.CodCliente)
        Me.GBEntidade.Controls.Add(Me.CBCentroCusto)
        Me.GBEntidade.Controls.Add(Me.CodSistema)
        Me.GBEntidade.Controls.Add(Me.Sistema)
        Me.GBEntidade.Controls.Add(Me.Objecto)
        Me.GBEntidade.Controls.Add(Me.CodObjecto)
        Me.GBEntidade.Controls.Add(Me.CenCusto)
        Me.GBEntidade.Controls.Add(Me.CodCenCusto)
        Me.GBEntidade.Location = New System.Drawing.Point(12, 102)
        Me.GBEntidade.Name = "GBEntidade"
        Me.GBEntidade.Size = New System.Drawing.Size(380, 260)
        Me.GBEntidade.TabIndex = 1
        Me.GBEntidade.TabStop = False
        Me.GBEntidade.Text = "Entidade"
        '
        'CodLocal
        '
        Me.CodLocal.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodLocal.Location = New System.Drawing.Point(118, 222)
        Me.CodLocal.MaxLength = 20
        Me.CodLocal.Name = "CodLocal"
        Me.CodLocal.Size = New System.Drawing.Size(240, 20)
        Me.CodLocal.TabIndex = 13
        '
        'Local
        '
        Me.Local.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Local.Location = New System.Drawing.Point(12, 220)
        Me.Local.Name = "Local"
        Me.Local.Size = New System.Drawing.Size(100, 23)
        Me.Local.TabIndex = 12
        Me.Local.Text = "Localização"
        Me.Local.UseVisualStyleBackColor = True
        '
        'CBObjDescendentes
        '
        Me.CBObjDescendentes.AutoSize = True
        Me.CBObjDescendentes.Location = New System.Drawing.Point(118, 82)
        Me.CBObjDescendentes.Name = "CBObjDescendentes"
        Me.CBObjDescendentes.Size = New System.Drawing.Size(140, 17)
        Me.CBObjDescendentes.TabIndex = 3
        Me.CBObjDescendentes.Text = "Objectos Descendentes"
        Me.CBObjDescendentes.UseVisualStyleBackColor = True
        '
        'CBListagem
        '
        Me.CBListagem.AutoSize = True
        Me.CBListagem.Location = New System.Drawing.Point(118, 24)
        Me.CBListagem.Name = "CBListagem"
        Me.CBListagem.Size = New System.Drawing.Size(91, 17)
        Me.CBListagem.TabIndex = 0
        Me.CBListagem.Text = "Lista Obectos"
        Me.CBListagem.UseVisualStyleBackColor = True
        '
        'CBCliente
        '
        Me.CBCliente.AutoSize = True
        Me.CBCliente.Location = New System.Drawing.Point(11, 189)
        Me.CBCliente.Name = "CBCliente"
        Me.CBCliente.Size = New System.Drawing.Size(15, 14)
        Me.CBCliente.TabIndex = 9
        Me.CBCliente.UseVisualStyleBackColor = True
        '
        'Cliente
        '
        Me.Cliente.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cliente.Location = New System.Drawing.Point(32, 185)
        Me.Cliente.Name = "Cliente"
        Me.Cliente.Size = New System.Drawing.Size(80, 23)
        Me.Cliente.TabIndex = 10
        Me.Cliente.Text = "Cliente"
        Me.Cliente.UseVisualStyleBackColor = True
        '
        'CodCliente
        '
        Me.CodCliente.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCliente.Location = New System.Drawing.Point(118, 187)
        Me.CodCliente.MaxLength = 10
        Me.CodCliente.Name = "CodCliente"
        Me.CodCliente.Size = New System.Drawing.Size(240, 20)
        Me.CodCliente.TabIndex = 11
        '
        'CBCentroCusto
        '
        Me.CBCentroCusto.AutoSize = True
        Me.CBCentroCusto.Location = New System.Drawing.Point(12, 154)
        Me.CBCentroCusto.Name = "CBCentroCusto"
        Me.CBCentroCusto.Size = New System.Drawing.Size(15, 14)
        Me.CBCentroCusto.TabIndex = 6
        Me.CBCentroCusto.UseVisualStyleBackColor = True
        '
        'CodSistema
        '
        Me.CodSistema.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodSistema.Location = New System.Drawing.Point(118, 117)
        Me.CodSistema.MaxLength = 50
        Me.CodSistema.Name = "CodSistema"
        Me.CodSistema.Size = New System.Drawing.Size(240, 20)
        Me.CodSistema.TabIndex = 5
        '
        'Sistema
        '
        Me.Sistema.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Sistema.Location = New System.Drawing.Point(12, 115)
        Me.Sistema.Name = "Sistema"
        Me.Sistema.Size = New System.Drawing.Size(100, 23)
        Me.Sistema.TabIndex = 4
        Me.Sistema.Text = "Sistema"
        Me.Sistema.UseVisualStyleBackColor = True
        '
        'Objecto
        '
        Me.Objecto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Objecto.Location = New System.Drawing.Point(12, 50)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(100, 23)
        Me.Objecto.TabIndex = 1
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(118, 52)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(240, 20)
        Me.CodObjecto.TabIndex = 2
        '
        'CenCusto
        '
        Me.CenCusto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CenCusto.Location = New System.Drawing.Point(32, 150)
        Me.CenCusto.Name = "CenCusto"
        Me.CenCusto.Size = New System.Drawing.Size(80, 23)
        Me.CenCusto.TabIndex = 7
        Me.CenCusto.Text = "C. Custo"
        Me.CenCusto.UseVisualStyleBackColor = True
        '
        'CodCenCusto
        '
        Me.CodCenCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCenCusto.Location = New System.Drawing.Point(118, 152)
        Me.CodCenCusto.MaxLength = 20
        Me.CodCenCusto.Name = "CodCenCusto"
        Me.CodCenCusto.Size = New System.Drawing.Size(240, 20)
        Me.CodCenCusto.TabIndex = 8
        '
        'GBEstadoOT
        '
        Me.GBEstadoOT.Controls.Add(Me.CBOTProgVermelha)
        Me.GBEstadoOT.Controls.Add(Me.CBOTProgLaranja)
        Me.GBEstadoOT.Controls.Add(Me.CBOTProgAmarela)
        Me.GBEstadoOT.Controls.Add(Me.CBOTProgVerde)
        Me.GBEstadoOT.Controls.Add(Me.HoraAprovadaA)
        Me.GBEstadoOT.Controls.Add(Me.HoraAprovadaDe)
        Me.GBEstadoOT.Controls.Add(Me.AprovadaA)
        Me.GBEstadoOT.Controls.Add(Me.AprovadaDe)
        Me.GBEstadoOT.Controls.Add(Me.OTAprovada)
        Me.GBEstadoOT.Controls.Add(Me.HoraExecutadaA)
        Me.GBEstadoOT.Controls.Add(Me.HoraExecutadaDe)
        Me.GBEstadoOT.Controls.Add(Me.ExecutadaA)
        Me.GBEstadoOT.Controls.Add(Me.ExecutadaDe)
        Me.GBEstadoOT.Controls.Add(Me.OTExecutada)
        Me.GBEstadoOT.Controls.Add(Me.HoraEncerradaA)
        Me.GBEstadoOT.Controls.Add(Me.HoraNaoRealizadaA)
        Me.GBEstadoOT.Controls.Add(Me.HoraTerminadaA)
        Me.GBEstadoOT.Controls.Add(Me.HoraCursoA)
        Me.GBEstadoOT.Controls.Add(Me.HoraProgramadaA)
        Me.GBEstadoOT.Controls.Add(Me.HoraEncerradaDe)
        Me.GBEstadoOT.Controls.Add(Me.HoraNaoRealizadaDe)
        Me.GBEstadoOT.Controls.Add(Me.HoraTerminadaDe)
        Me.GBEstadoOT.Controls.Add(Me.HoraCursoDe)
        Me.GBEstadoOT.Controls.Add(Me.HoraProgramadaDe)
        Me.GBEstadoOT.Controls.Add(Me.EncerradaA)
        Me.GBEstadoOT.Controls.Add(Me.EncerradaDe)
        Me.GBEstadoOT.Controls.Add(Me.OTEncerrada)
        Me.GBEstadoOT.Controls.Add(Me.CBDataLimiteTerminada)
        Me.GBEstadoOT.Controls.Add(Me.CBDataLimiteCurso)
        Me.GBEstadoOT.Controls.Add(Me.NaoRealizadaA)
        Me.GBEstadoOT.Controls.Add(Me.NaoRealizadaDe)
        Me.GBEstadoOT.Controls.Add(Me.OTNaoRealizada)
        Me.GBEstadoOT.Controls.Add(Me.TerminadaA)
        Me.GBEstadoOT.Controls.Add(Me.TerminadaDe)
        Me.GBEstadoOT.Controls.Add(Me.CursoA)
        Me.GBEstadoOT.Controls.Add(Me.CursoDe)
        Me.GBEstadoOT.Controls.Add(Me.LBA)
        Me.GBEstadoOT.Controls.Add(Me.LBDe)
        Me.GBEstadoOT.Controls.Add(Me.ProgramadaA)
        Me.GBEstadoOT.Controls.Add(Me.ProgramadaDe)
        Me.GBEstadoOT.Controls.Add(Me.OTTerminada)
        Me.GBEstadoOT.Controls.Add(Me.OTCurso)
        Me.GBEstadoOT.Controls.Add(Me.OTProgramada)
        Me.GBEstadoOT.Location = New System.Drawing.Point(12, 12)
        Me.GBEstadoOT.Name = "GBEstadoOT"
        Me.GBEstadoOT.Size = New System.Drawing.Size(770, 368)
        Me.GBEstadoOT.TabIndex = 0
        Me.GBEstadoOT.TabStop = False
        Me.GBEstadoOT.Text = "Estado OT"
        '
        'HoraAprovadaA
        '
        Me.HoraAprovadaA.Location = New System.Drawing.Point(396, 147)
        Me.HoraAprovadaA.Name = "HoraAprovadaA"
        Me.HoraAprovadaA.Size = New System.Drawing.Size(36, 20)
        Me.HoraAprovadaA.TabIndex = 26
        '
        'HoraAprovadaDe
        '
        Me.HoraAprovadaDe.Location = New System.Drawing.Point(236, 147)
        Me.HoraAprovadaDe.Name = "HoraAprovadaDe"
        Me.HoraAprovadaDe.Size = New System.Drawing.Size(36, 20)
        Me.HoraAprovadaDe.TabIndex = 24
        '
        'AprovadaA
        '
        Me.AprovadaA.DateValue = ""
        Me.AprovadaA.Location = New System.Drawing.Point(300, 147)
        Me.AprovadaA.Name = "AprovadaA"
        Me.AprovadaA.ReadOnlyDate = False
        Me.AprovadaA.Size = New System.Drawing.Size(85, 20)
        Me.AprovadaA.TabIndex = 25
        '
        'AprovadaDe
        '
        Me.AprovadaDe.DateValue = ""
        Me.AprovadaDe.Location = New System.Drawing.Point(140, 147)
        Me.AprovadaDe.Name = "AprovadaDe"
        Me.AprovadaDe.ReadOnlyDate = False
        Me.AprovadaDe.Size = New System.Drawing.Size(85, 20)
        Me.AprovadaDe.TabIndex = 23
        '
        'OTAprovada
        '
        Me.OTAprovada.AutoSize = True
        Me.OTAprovada.Location = New System.Drawing.Point(30, 149)
        Me.OTAprovada.Name = "OTAprovada"
        Me.OTAprovada.Size = New System.Drawing.Size(72, 17)
        Me.OTAprovada.TabIndex = 22
        Me.OTAprovada.Text = "Aprovada"
        Me.OTAprovada.UseVisualStyleBackColor = True
        '
        'HoraExecutadaA
        '
        Me.HoraExecutadaA.Location = New System.Drawing.Point(396, 112)
        Me.HoraExecutadaA.Name = "HoraExecutadaA"
        Me.HoraExecutadaA.Size = New System.Drawing.Size(36, 20)
        Me.HoraExecutadaA.TabIndex = 21
        '
        'HoraExecutadaDe
        '
        Me.HoraExecutadaDe.Location = New System.Drawing.Point(236, 112)
        Me.HoraExecutadaDe.Name = "HoraExecutadaDe"
        Me.HoraExecutadaDe.Size = New System.Drawing.Size(36, 20)
        Me.HoraExecutadaDe.TabIndex = 19
        '
        'ExecutadaA
        '
        Me.ExecutadaA.DateValue = ""
        Me.ExecutadaA.Location = New System.Drawing.Point(300, 112)
        Me.ExecutadaA.Name = "ExecutadaA"
        Me.ExecutadaA.ReadOnlyDate = False
        Me.ExecutadaA.Size = New System.Drawing.Size(85, 20)
        Me.ExecutadaA.TabIndex = 20
        '
        'ExecutadaDe
        '
        Me.ExecutadaDe.DateValue = ""
        Me.ExecutadaDe.Location = New System.Drawing.Point(140, 112)
        Me.ExecutadaDe.Name = "ExecutadaDe"
        Me.ExecutadaDe.ReadOnlyDate = False
        Me.ExecutadaDe.Size = New System.Drawing.Size(85, 20)
        Me.ExecutadaDe.TabIndex = 18
        '
        'OTExecutada
        '
        Me.OTExecutada.AutoSize = True
        Me.OTExecutada.Location = New System.Drawing.Point(30, 114)
        Me.OTExecutada.Name = "OTExecutada"
        Me.OTExecutada.Size = New System.Drawing.Size(77, 17)
        Me.OTExecutada.TabIndex = 17
        Me.OTExecutada.Text = "Executada"
        Me.OTExecutada.UseVisualStyleBackColor = True
        '
        'HoraEncerradaA
        '
        Me.HoraEncerradaA.Location = New System.Drawing.Point(396, 262)
        Me.HoraEncerradaA.Name = "HoraEncerradaA"
        Me.HoraEncerradaA.Size = New System.Drawing.Size(36, 20)
        Me.HoraEncerradaA.TabIndex = 42
        '
        'HoraNaoRealizadaA
        '
        Me.HoraNaoRealizadaA.Location = New System.Drawing.Point(396, 227)
        Me.HoraNaoRealizadaA.Name = "HoraNaoRealizadaA"
        Me.HoraNaoRealizadaA.Size = New System.Drawing.Size(36, 20)
        Me.HoraNaoRealizadaA.TabIndex = 37
        '
        'HoraTerminadaA
        '
        Me.HoraTerminadaA.Location = New System.Drawing.Point(396, 182)
        Me.HoraTerminadaA.Name = "HoraTerminadaA"
        Me.HoraTerminadaA.Size = New System.Drawing.Size(36, 20)
        Me.HoraTerminadaA.TabIndex = 31
        '
        'HoraCursoA
        '
        Me.HoraCursoA.Location = New System.Drawing.Point(396, 67)
        Me.HoraCursoA.Name = "HoraCursoA"
        Me.HoraCursoA.Size = New System.Drawing.Size(36, 20)
        Me.HoraCursoA.TabIndex = 15
        '
        'HoraProgramadaA
        '
        Me.HoraProgramadaA.Location = New System.Drawing.Point(396, 32)
        Me.HoraProgramadaA.Name = "HoraProgramadaA"
        Me.HoraProgramadaA.Size = New System.Drawing.Size(36, 20)
        Me.HoraProgramadaA.TabIndex = 6
        '
        'HoraEncerradaDe
        '
        Me.HoraEncerradaDe.Location = New System.Drawing.Point(236, 262)
        Me.HoraEncerradaDe.Name = "HoraEncerradaDe"
        Me.HoraEncerradaDe.Size = New System.Drawing.Size(36, 20)
        Me.HoraEncerradaDe.TabIndex = 40
        '
        'HoraNaoRealizadaDe
        '
        Me.HoraNaoRealizadaDe.Location = New System.Drawing.Point(236, 227)
        Me.HoraNaoRealizadaDe.Name = "HoraNaoRealizadaDe"
        Me.HoraNaoRealizadaDe.Size = New System.Drawing.Size(36, 20)
        Me.HoraNaoRealizadaDe.TabIndex = 35
        '
        'HoraTerminadaDe
        '
        Me.HoraTerminadaDe.Location = New System.Drawing.Point(236, 182)
        Me.HoraTerminadaDe.Name = "HoraTerminadaDe"
        Me.HoraTerminadaDe.Size = New System.Drawing.Size(36, 20)
        Me.HoraTerminadaDe.TabIndex = 29
        '
        'HoraCursoDe
        '
        Me.HoraCursoDe.Location = New System.Drawing.Point(236, 67)
        Me.HoraCursoDe.Name = "HoraCursoDe"
        Me.HoraCursoDe.Size = New System.Drawing.Size(36, 20)
        Me.HoraCursoDe.TabIndex = 13
        '
        'HoraProgramadaDe
        '
        Me.HoraProgramadaDe.Location = New System.Drawing.Point(236, 32)
        Me.HoraProgramadaDe.Name = "HoraProgramadaDe"
        Me.HoraProgramadaDe.Size = New System.Drawing.Size(36, 20)
        Me.HoraProgramadaDe.TabIndex = 4
        '
        'EncerradaA
        '
        Me.EncerradaA.DateValue = ""
        Me.EncerradaA.Location = New System.Drawing.Point(300, 262)
        Me.EncerradaA.Name = "EncerradaA"
        Me.EncerradaA.ReadOnlyDate = False
        Me.EncerradaA.Size = New System.Drawing.Size(85, 20)
        Me.EncerradaA.TabIndex = 41
        '
        'EncerradaDe
        '
        Me.EncerradaDe.DateValue = ""
        Me.EncerradaDe.Location = New System.Drawing.Point(140, 262)
        Me.EncerradaDe.Name = "EncerradaDe"
        Me.EncerradaDe.ReadOnlyDate = False
        Me.EncerradaDe.Size = New System.Drawing.Size(85, 20)
        Me.EncerradaDe.TabIndex = 39
        '
        'OTEncerrada
        '
        Me.OTEncerrada.AutoSize = True
        Me.OTEncerrada.Location = New System.Drawing.Point(30, 264)
        Me.OTEncerrada.Name = "OTEncerrada"
        Me.OTEncerrada.Size = New System.Drawing.Size(75, 17)
        Me.OTEncerrada.TabIndex = 38
        Me.OTEncerrada.Text = "Encerrada"
        Me.OTEncerrada.UseVisualStyleBackColor = True
        '
        'CBDataLimiteTerminada
        '
        Me.CBDataLimiteTerminada.AutoSize = True
        Me.CBDataLimiteTerminada.Location = New System.Drawing.Point(140, 207)
        Me.CBDataLimiteTerminada.Name = "CBDataLimiteTerminada"
        Me.CBDataLimiteTerminada.Size = New System.Drawing.Size(218, 17)
        Me.CBDataLimiteTerminada.TabIndex = 32
        Me.CBDataLimiteTerminada.Text = "Data Fim posterior Data Limite Execução"
        Me.CBDataLimiteTerminada.UseVisualStyleBackColor = True
        '
        'CBDataLimiteCurso
        '
        Me.CBDataLimiteCurso.AutoSize = True
        Me.CBDataLimiteCurso.Location = New System.Drawing.Point(140, 92)
        Me.CBDataLimiteCurso.Name = "CBDataLimiteCurso"
        Me.CBDataLimiteCurso.Size = New System.Drawing.Size(128, 17)
        Me.CBDataLimiteCurso.TabIndex = 16
        Me.CBDataLimiteCurso.Text = "Fora Limite Execução"
        Me.CBDataLimiteCurso.UseVisualStyleBackColor = True
        '
        'NaoRealizadaA
        '
        Me.NaoRealizadaA.DateValue = ""
        Me.NaoRealizadaA.Location = New System.Drawing.Point(300, 227)
        Me.NaoRealizadaA.Name = "NaoRealizadaA"
        Me.NaoRealizadaA.ReadOnlyDate = False
        Me.NaoRealizadaA.Size = New System.Drawing.Size(85, 20)
        Me.NaoRealizadaA.TabIndex = 36
        '
        'NaoRealizadaDe
        '
        Me.NaoRealizadaDe.DateValue = ""
        Me.NaoRealizadaDe.Location = New System.Drawing.Point(140, 227)
        Me.NaoRealizadaDe.Name = "NaoRealizadaDe"
        Me.NaoRealizadaDe.ReadOnlyDate = False
        Me.NaoRealizadaDe.Size = New System.Drawing.Size(85, 20)
        Me.NaoRealizadaDe.TabIndex = 34
        '
        'OTNaoRealizada
        '
        Me.OTNaoRealizada.AutoSize = True
        Me.OTNaoRealizada.Location = New System.Drawing.Point(30, 229)
        Me.OTNaoRealizada.Name = "OTNaoRealizada"
        Me.OTNaoRealizada.Size = New System.Drawing.Size(96, 17)
        Me.OTNaoRealizada.TabIndex = 33
        Me.OTNaoRealizada.Text = "Não Realizada"
        Me.OTNaoRealizada.UseVisualStyleBackColor = True
        '
        'TerminadaA
        '
        Me.TerminadaA.DateValue = ""
        Me.TerminadaA.Location = New System.Drawing.Point(300, 182)
        Me.TerminadaA.Name = "TerminadaA"
        Me.TerminadaA.ReadOnlyDate = False
        Me.TerminadaA.Size = New System.Drawing.Size(85, 20)
        Me.TerminadaA.TabIndex = 30
        '
        'TerminadaDe
        '
        Me.TerminadaDe.DateValue = ""
        Me.TerminadaDe.Location = New System.Drawing.Point(140, 182)
        Me.TerminadaDe.Name = "TerminadaDe"
        Me.TerminadaDe.ReadOnlyDate = False
        Me.TerminadaDe.Size = New System.Drawing.Size(85, 20)
        Me.TerminadaDe.TabIndex = 28
        '
        'CursoA
        '
        Me.CursoA.DateValue = ""
        Me.CursoA.Location = New System.Drawing.Point(300, 67)
        Me.CursoA.Name = "CursoA"
        Me.CursoA.ReadOnlyDate = False
        Me.CursoA.Size = New System.Drawing.Size(85, 20)
        Me.CursoA.TabIndex = 14
        '
        'CursoDe
        '
        Me.CursoDe.DateValue = ""
        Me.CursoDe.Location = New System.Drawing.Point(140, 67)
        Me.CursoDe.Name = "CursoDe"
        Me.CursoDe.ReadOnlyDate = False
        Me.CursoDe.Size = New System.Drawing.Size(85, 20)
        Me.CursoDe.TabIndex = 12
        '
        'LBA
        '
        Me.LBA.AutoSize = True
        Me.LBA.Location = New System.Drawing.Point(297, 16)
        Me.LBA.Name = "LBA"
        Me.LBA.Size = New System.Drawing.Size(17, 13)
        Me.LBA.TabIndex = 1
        Me.LBA.Text = "A:"
        '
        'LBDe
        '
        Me.LBDe.AutoSize = True
        Me.LBDe.Location = New System.Drawing.Point(137, 16)
        Me.LBDe.Name = "LBDe"
        Me.LBDe.Size = New System.Drawing.Size(24, 13)
        Me.LBDe.TabIndex = 0
        Me.LBDe.Text = "De:"
        '
        'ProgramadaA
        '
        Me.ProgramadaA.DateValue = ""
        Me.ProgramadaA.Location = New System.Drawing.Point(300, 32)
        Me.ProgramadaA.Name = "ProgramadaA"
        Me.ProgramadaA.ReadOnlyDate = False
        Me.ProgramadaA.Size = New System.Drawing.Size(85, 20)
        Me.ProgramadaA.TabIndex = 5
        '
        'ProgramadaDe
        '
        Me.ProgramadaDe.DateValue = ""
        Me.ProgramadaDe.Location = New System.Drawing.Point(140, 32)
        Me.ProgramadaDe.Name = "ProgramadaDe"
        Me.ProgramadaDe.ReadOnlyDate = False
        Me.ProgramadaDe.Size = New System.Drawing.Size(85, 20)
        Me.ProgramadaDe.TabIndex = 3
        '
        'OTTerminada
        '
        Me.OTTerminada.AutoSize = True
        Me.OTTerminada.Location = New System.Drawing.Point(30, 184)
        Me.OTTerminada.Name = "OTTerminada"
        Me.OTTerminada.Size = New System.Drawing.Size(76, 17)
        Me.OTTerminada.TabIndex = 27
        Me.OTTerminada.Text = "Terminada"
        Me.OTTerminada.UseVisualStyleBackColor = True
        '
        'OTCurso
        '
        Me.OTCurso.AutoSize = True
        Me.OTCurso.Location = New System.Drawing.Point(30, 69)
        Me.OTCurso.Name = "OTCurso"
        Me.OTCurso.Size = New System.Drawing.Size(71, 17)
        Me.OTCurso.TabIndex = 11
        Me.OTCurso.Text = "Em Curso"
        Me.OTCurso.UseVisualStyleBackColor = True
        '
        'OTProgramada
        '
        Me.OTProgramada.AutoSize = True
        Me.OTProgramada.Location = New System.Drawing.Point(30, 34)
        Me.OTProgramada.Name = "OTProgramada"
        Me.OTProgramada.Size = New System.Drawing.Size(83, 17)
        Me.OTProgramada.TabIndex = 2
        Me.OTProgramada.Text = "Programada"
        Me.OTProgramada.UseVisualStyleBackColor = True
        '
        'LBDescricaoOT
        '
        Me.LBDescricaoOT.AutoSize = True
        Me.LBDescricaoOT.Location = New System.Drawing.Point(109, 38)
        Me.LBDescricaoOT.Name = "LBDescricaoOT"
        Me.LBDescricaoOT.Size = New System.Drawing.Size(76, 13)
        Me.LBDescricaoOT.TabIndex = 2
        Me.LBDescricaoOT.Text = "Descrição OT:"
        '
        'DescricaoOT
        '
        Me.DescricaoOT.Location = New System.Drawing.Point(112, 54)
        Me.DescricaoOT.MaxLength = 255
        Me.DescricaoOT.Name = "DescricaoOT"
        Me.DescricaoOT.Size = New System.Drawing.Size(560, 20)
        Me.DescricaoOT.TabIndex = 3
        '
        'TBConjuntoTrabalhos
        '
        Me.TBConjuntoTrabalhos.Controls.Add(Me.TBOrigem)
        Me.TBConjuntoTrabalhos.Controls.Add(Me.TBGestao)
        Me.TBConjuntoTrabalhos.Controls.Add(Me.TBDiagnostico)
        Me.TBConjuntoTrabalhos.Controls.Add(Me.TBTarefas)
        Me.TBConjuntoTrabalhos.Location = New System.Drawing.Point(16, 94)
        Me.TBConjuntoTrabalhos.Name = "TBConjuntoTrabalhos"
        Me.TBConjuntoTrabalhos.SelectedIndex = 0
        Me.TBConjuntoTrabalhos.Size = New System.Drawing.Size(802, 418)
        Me.TBConjuntoTrabalhos.TabIndex = 6
        '
        'TBOrigem
        '
        Me.TBOrigem.Controls.Add(Me.GBPedidos)
        Me.TBOrigem.Controls.Add(Me.GBEntidade)
        Me.TBOrigem.Controls.Add(Me.GBInterventor)
        Me.TBOrigem.Controls.Add(Me.GBCodOT)
        Me.TBOrigem.Controls.Add(Me.GBTipoTrabalho)
        Me.TBOrigem.Location = New System.Drawing.Point(4, 22)
        Me.TBOrigem.Name = "TBOrigem"
        Me.TBOrigem.Padding = New System.Windows.Forms.Padding(3)
        Me.TBOrigem.Size = New System.Drawing.Size(794, 392)
        Me.TBOrigem.TabIndex = 0
        Me.TBOrigem.Text = "Origem"
        Me.TBOrigem.UseVisualStyleBackColor = True
        '
        'GBPedidos
        '
        Me.GBPedidos.Controls.Add(Me.CodPedido)
        Me.GBPedidos.Controls.Add(Me.CBPedidos)
        Me.GBPedidos.Location = New System.Drawing.Point(402, 312)
        Me.GBPedidos.Name = "GBPedidos"
        Me.GBPedidos.Size = New System.Drawing.Size(380, 70)
        Me.GBPedidos.TabIndex = 4
        Me.GBPedidos.TabStop = False
        Me.GBPedidos.Text = "Pedidos"
        '
        'CodPedido
        '
        Me.CodPedido.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodPedido.Location = New System.Drawing.Point(32, 32)
        Me.CodPedido.MaxLength = 7
        Me.CodPedido.Name = "CodPedido"
        Me.CodPedido.Size = New System.Drawing.Size(326, 20)
        Me.CodPedido.TabIndex = 1
        '
        'CBPedidos
        '
        Me.CBPedidos.AutoSize = True
        Me.CBPedidos.Location = New System.Drawing.Point(12, 34)
        Me.CBPedidos.Name = "CBPedidos"
        Me.CBPedidos.Size = New System.Drawing.Size(15, 14)
        Me.CBPedidos.TabIndex = 0
        Me.CBPedidos.UseVisualStyleBackColor = True
        '
        'TBGestao
        '
        Me.TBGestao.Controls.Add(Me.GBEstadoOT)
        Me.TBGestao.Location = New System.Drawing.Point(4, 22)
        Me.TBGestao.Name = "TBGestao"
        Me.TBGestao.Padding = New System.Windows.Forms.Padding(3)
        Me.TBGestao.Size = New System.Drawing.Size(794, 392)
        Me.TBGestao.TabIndex = 1
        Me.TBGestao.Text = "Gestão"
        Me.TBGestao.UseVisualStyleBackColor = True
        '
        'TBDiagnostico
        '
        Me.TBDiagnostico.Controls.Add(Me.GBDiagnostico)
        Me.TBDiagnostico.Controls.Add(Me.GBTrabPendente)
        Me.TBDiagnostico.Location = New System.Drawing.Point(4, 22)
        Me.TBDiagnostico.Name = "TBDiagnostico"
        Me.TBDiagnostico.Size = New System.Drawing.Size(794, 392)
        Me.TBDiagnostico.TabIndex = 2
        Me.TBDiagnostico.Text = "Diagnóstico"
        Me.TBDiagnostico.UseVisualStyleBackColor = True
        '
        'GBDiagnostico
        '
        Me.GBDiagnostico.Controls.Add(Me.TipoObjecto)
        Me.GBDiagnostico.Controls.Add(Me.CodTipoObjecto)
        Me.GBDiagnostico.Controls.Add(Me.CodOrgao)
        Me.GBDiagnostico.Controls.Add(Me.Orgao)
        Me.GBDiagnostico.Controls.Add(Me.Causa)
        Me.GBDiagnostico.Controls.Add(Me.CodCausa)
        Me.GBDiagnostico.Controls.Add(Me.Sintoma)
        Me.GBDiagnostico.Controls.Add(Me.CodSintoma)
        Me.GBDiagnostico.Location = New System.Drawing.Point(12, 12)
        Me.GBDiagnostico.Name = "GBDiagnostico"
        Me.GBDiagnostico.Size = New System.Drawing.Size(770, 182)
        Me.GBDiagnostico.TabIndex = 0
        Me.GBDiagnostico.TabStop = False
        Me.GBDiagnostico.Text = "Diagnóstico"
        '
        'TipoObjecto
        '
        Me.TipoObjecto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.TipoObjecto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TipoObjecto.Location = New System.Drawing.Point(12, 30)
        Me.TipoObjecto.Name = "TipoObjecto"
        Me.TipoObjecto.Size = New System.Drawing.Size(100, 23)
        Me.TipoObjecto.TabIndex = 0
        Me.TipoObjecto.Text = "Tipo Objecto"
        Me.TipoObjecto.UseVisualStyleBackColor = True
        '
        'CodTipoObjecto
        '
        Me.CodTipoObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoObjecto.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CodTipoObjecto.Location = New System.Drawing.Point(118, 32)
        Me.CodTipoObjecto.MaxLength = 5
        Me.CodTipoObjecto.Name = "CodTipoObjecto"
        Me.CodTipoObjecto.Size = New System.Drawing.Size(640, 20)
        Me.CodTipoObjecto.TabIndex = 1
        '
        'CodOrgao
        '
        Me.CodOrgao.BackColor = System.Drawing.SystemColors.Window
        Me.CodOrgao.BorderColor = System.Drawing.Color.LightSteelBlue
        Me.CodOrgao.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodOrgao.Location = New System.Drawing.Point(118, 67)
        Me.CodOrgao.MaxLength = 50
        Me.CodOrgao.Name = "CodOrgao"
        Me.CodOrgao.Padding = New System.Windows.Forms.Padding(4)
        Me.CodOrgao.PopupWidth = 641
        Me.CodOrgao.SelectedItemBackColor = System.Drawing.SystemColors.Highlight
        Me.CodOrgao.SelectedItemForeColor = System.Drawing.SystemColors.HighlightText
        Me.CodOrgao.Size = New System.Drawing.Size(640, 21)
        Me.CodOrgao.TabIndex = 3
        '
        'Orgao
        '
        Me.Orgao.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Orgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Orgao.Location = New System.Drawing.Point(12, 65)
        Me.Orgao.Name = "Orgao"
        Me.Orgao.Size = New System.Drawing.Size(100, 23)
        Me.Orgao.TabIndex = 2
        Me.Orgao.Text = "Órgão"
        Me.Orgao.UseVisualStyleBackColor = True
        '
        'Causa
        '
        Me.Causa.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Causa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Causa.Location = New System.Drawing.Point(12, 135)
        Me.Causa.Name = "Causa"
        Me.Causa.Size = New System.Drawing.Size(100, 23)
        Me.Causa.TabIndex = 6
        Me.Causa.Text = "Causa"
        Me.Causa.UseVisualStyleBackColor = True
        '
        'CodCausa
        '
        Me.CodCausa.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCausa.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CodCausa.Location = New System.Drawing.Point(118, 137)
        Me.CodCausa.MaxLength = 5
        Me.CodCausa.Name = "CodCausa"
        Me.CodCausa.Size = New System.Drawing.Size(640, 20)
        Me.CodCausa.TabIndex = 7
        '
        'Sintoma
        '
        Me.Sintoma.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Sintoma.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Sintoma.Location = New System.Drawing.Point(12, 100)
        Me.Sintoma.Name = "Sintoma"
        Me.Sintoma.Size = New System.Drawing.Size(100, 23)
        Me.Sintoma.TabIndex = 4
        Me.Sintoma.Text = "Sintoma"
        Me.Sintoma.UseVisualStyleBackColor = True
        '
        'CodSintoma
        '
        Me.CodSintoma.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodSintoma.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CodSintoma.Location = New System.Drawing.Point(118, 102)
        Me.CodSintoma.MaxLength = 5
        Me.CodSintoma.Name = "CodSintoma"
        Me.CodSintoma.Size = New System.Drawing.Size(640, 20)
        Me.CodSintoma.TabIndex = 5
        '
        'TBTarefas
        '
        Me.TBTarefas.Controls.Add(Me.GBTarefas)
        Me.TBTarefas.Location = New System.Drawing.Point(4, 22)
        Me.TBTarefas.Name = "TBTarefas"
        Me.TBTarefas.Size = New System.Drawing.Size(794, 392)
        Me.TBTarefas.TabIndex = 3
        Me.TBTarefas.Text = "Tarefas"
        Me.TBTarefas.UseVisualStyleBackColor = True
        '
        'GBTarefas
        '
        Me.GBTarefas.Controls.Add(Me.LBTarefasR)
        Me.GBTarefas.Controls.Add(Me.TarefasR)
        Me.GBTarefas.Controls.Add(Me.TarefasP)
        Me.GBTarefas.Controls.Add(Me.LBTarefasP)
        Me.GBTarefas.Location = New System.Drawing.Point(12, 12)
        Me.GBTarefas.Name = "GBTarefas"
        Me.GBTarefas.Size = New System.Drawing.Size(770, 368)
        Me.GBTarefas.TabIndex = 0
        Me.GBTarefas.TabStop = False
        '
        'LBTarefasR
        '
        Me.LBTarefasR.AutoSize = True
        Me.LBTarefasR.Location = New System.Drawing.Point(15, 186)
        Me.LBTarefasR.Name = "LBTarefasR"
        Me.LBTarefasR.Size = New System.Drawing.Size(57, 13)
        Me.LBTarefasR.TabIndex = 2
        Me.LBTarefasR.Text = "Realizado:"
        '
        'TarefasR
        '
        Me.TarefasR.AcceptsReturn = True
        Me.TarefasR.AcceptsTab = True
        Me.TarefasR.Location = New System.Drawing.Point(18, 202)
        Me.TarefasR.Multiline = True
        Me.TarefasR.Name = "TarefasR"
        Me.TarefasR.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TarefasR.Size = New System.Drawing.Size(740, 140)
        Me.TarefasR.TabIndex = 3
        '
        'CBOTProgVerde
        '
        Me.CBOTProgVerde.AutoSize = True
        Me.CBOTProgVerde.Image = CType(resources.GetObject("CBOTProgVerde.Image"), System.Drawing.Image)
        Me.CBOTProgVerde.Location = New System.Drawing.Point(456, 30)
        Me.CBOTProgVerde.Name = "CBOTProgVerde"
        Me.CBOTProgVerde.Size = New System.Drawing.Size(41, 26)
        Me.CBOTProgVerde.TabIndex = 7
        Me.CBOTProgVerde.UseVisualStyleBackColor = True
        '
        'CBOTProgAmarela
        '
        Me.CBOTProgAmarela.AutoSize = True
        Me.CBOTProgAmarela.Image = CType(resources.GetObject("CBOTProgAmarela.Image"), System.Drawing.Image)
        Me.CBOTProgAmarela.Location = New System.Drawing.Point(516, 30)
        Me.CBOTProgAmarela.Name = "CBOTProgAmarela"
        Me.CBOTProgAmarela.Size = New System.Drawing.Size(41, 26)
        Me.CBOTProgAmarela.TabIndex = 8
        Me.CBOTProgAmarela.UseVisualStyleBackColor = True
        '
        'CBOTProgLaranja
        '
        Me.CBOTProgLaranja.AutoSize = True
        Me.CBOTProgLaranja.Image = CType(resources.GetObject("CBOTProgLaranja.Image"), System.Drawing.Image)
        Me.CBOTProgLaranja.Location = New System.Drawing.Point(576, 30)
        Me.CBOTProgLaranja.Name = "CBOTProgLaranja"
        Me.CBOTProgLaranja.Size = New System.Drawing.Size(41, 26)
        Me.CBOTProgLaranja.TabIndex = 9
        Me.CBOTProgLaranja.UseVisualStyleBackColor = True
        '
        'CBOTProgVermelha
        '
        Me.CBOTProgVermelha.AutoSize = True
        Me.CBOTProgVermelha.Image = CType(resources.GetObject("CBOTProgVermelha.Image"), System.Drawing.Image)
        Me.CBOTProgVermelha.Location = New System.Drawing.Point(636, 30)
        Me.CBOTProgVermelha.Name = "CBOTProgVermelha"
        Me.CBOTProgVermelha.Size = New System.Drawing.Size(41, 26)
        Me.CBOTProgVermelha.TabIndex = 10
        Me.CBOTProgVermelha.UseVisualStyleBackColor = True
        '
        'ConjuntoTrabalhos
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(830, 519)
        Me.Controls.Add(Me.LBUrgencia)
        Me.Controls.Add(Me.TBConjuntoTrabalhos)
        Me.Controls.Add(Me.CBUrgencia)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.Controls.Add(Me.CodigoOT)
        Me.Controls.Add(Me.LBCodigoOT)
        Me.Controls.Add(Me.DescricaoOT)
        Me.Controls.Add(Me.LBDescricaoOT)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoTrabalhos"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Ordens Trabalho"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.GBCodOT.ResumeLayout(False)
        Me.GBCodOT.PerformLayout()
        Me.GBTrabPendente.ResumeLayout(False)
        Me.GBTrabPendente.PerformLayout()
        Me.GBInterventor.ResumeLayout(False)
        Me.GBInterventor.PerformLayout()
        Me.GBTipoTrabalho.ResumeLayout(False)
        Me.GBTipoTrabalho.PerformLayout()
        Me.GBEntidade.ResumeLayout(False)
        Me.GBEntidade.PerformLayout()
        Me.GBEstadoOT.ResumeLayout(False)
        Me.GBEstadoOT.PerformLayout()
        Me.TBConjuntoTrabalhos.ResumeLayout(False)
        Me.TBOrigem.ResumeLayout(False)
        Me.GBPedidos.ResumeLayout(False)
        Me.GBPedidos.PerformLayout()
        Me.TBGestao.ResumeLayout(False)
        Me.TBDiagnostico.ResumeLayout(False)
        Me.GBDiagnostico.ResumeLayout(False)
        Me.GBDiagnostico.PerformLayout()
        Me.TBTarefas.ResumeLayout(False)
        Me.GBTarefas.ResumeLayout(False)
        Me.GBTarefas.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
