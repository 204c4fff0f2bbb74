Partial Class RegUtilizador
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegUtilizador))
        Me.TB1 = New System.Windows.Forms.TabControl()
        Me.TBDados = New System.Windows.Forms.TabPage()
        Me.GBProfissional = New System.Windows.Forms.GroupBox()
        Me.CBFuncManut = New System.Windows.Forms.CheckBox()
        Me.CodHorTrab = New System.Windows.Forms.TextBox()
        Me.HorTrab = New System.Windows.Forms.Button()
        Me.CodDocCusto = New System.Windows.Forms.TextBox()
        Me.DocCusto = New System.Windows.Forms.Button()
        Me.CBRegistosHH = New System.Windows.Forms.CheckBox()
        Me.Mail = New System.Windows.Forms.Button()
        Me.Especialidade = New System.Windows.Forms.Button()
        Me.DataAdmissao = New WindowsControl.DateControl()
        Me.CodEspecialidade = New System.Windows.Forms.TextBox()
        Me.LBEmail = New System.Windows.Forms.Label()
        Me.Rubrica = New System.Windows.Forms.Button()
        Me.CodRubrica = New System.Windows.Forms.TextBox()
        Me.Email = New System.Windows.Forms.TextBox()
        Me.LBDataAdmissao = New System.Windows.Forms.Label()
        Me.Telemovel = New System.Windows.Forms.TextBox()
        Me.LBCustoHH = New System.Windows.Forms.Label()
        Me.LBTelemovel = New System.Windows.Forms.Label()
        Me.CustoHH = New System.Windows.Forms.TextBox()
        Me.Telefone = New System.Windows.Forms.TextBox()
        Me.LBTelefone = New System.Windows.Forms.Label()
        Me.GBPessoal = New System.Windows.Forms.GroupBox()
        Me.Imagem = New System.Windows.Forms.PictureBox()
        Me.CMImagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Ver = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Incluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.Excluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.SegSocial = New System.Windows.Forms.TextBox()
        Me.Morada = New System.Windows.Forms.TextBox()
        Me.LBMorada = New System.Windows.Forms.Label()
        Me.LBSegSocial = New System.Windows.Forms.Label()
        Me.LBCodPostal = New System.Windows.Forms.Label()
        Me.Contribuinte = New System.Windows.Forms.TextBox()
        Me.CodPostal = New System.Windows.Forms.TextBox()
        Me.Localidade = New System.Windows.Forms.TextBox()
        Me.LBLocalidade = New System.Windows.Forms.Label()
        Me.LBContribuinte = New System.Windows.Forms.Label()
        Me.Pais = New System.Windows.Forms.TextBox()
        Me.LBPais = New System.Windows.Forms.Label()
        Me.DataNascimento = New WindowsControl.DateControl()
        Me.LBDataNascimento = New System.Windows.Forms.Label()
        Me.LBBI = New System.Windows.Forms.Label()
        Me.CartaConducao = New System.Windows.Forms.TextBox()
        Me.BI = New System.Windows.Forms.TextBox()
        Me.LBCartaConducao = New System.Windows.Forms.Label()
        Me.TBCenCustos = New System.Windows.Forms.TabPage()
        Me.GBCenCustos = New System.Windows.Forms.GroupBox()
        Me.CBVerCenCusto = New System.Windows.Forms.CheckBox()
        Me.CBCenCustos = New System.Windows.Forms.CheckBox()
        Me.ExcluirCenCusto = New System.Windows.Forms.Button()
        Me.IncluirCenCusto = New System.Windows.Forms.Button()
        Me.TVCenCustos = New WindowsControl.TreeViewMS()
        Me.CMEntidades = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.TBClientes = New System.Windows.Forms.TabPage()
        Me.GBClientes = New System.Windows.Forms.GroupBox()
        Me.CBClientes = New System.Windows.Forms.CheckBox()
        Me.ExcluirCliente = New System.Windows.Forms.Button()
        Me.IncluirCliente = New System.Windows.Forms.Button()
        Me.LVClientes = New WindowsControl.ListViewMWW()
        Me.TBSistemas = New System.Windows.Forms.TabPage()
        Me.GBSistemas = New System.Windows.Forms.GroupBox()
        Me.ExcluirSistema = New System.Windows.Forms.Button()
        Me.IncluirSistema = New System.Windows.Forms.Button()
        Me.TVSistemas = New WindowsControl.TreeViewMS()
        Me.TBPalavraPasse = New System.Windows.Forms.TabPage()
        Me.GBPalavraPasse = New System.Windows.Forms.GroupBox()
        Me.GBActiveDirectory = New System.Windows.Forms.GroupBox()
        Me.LBNomeUtilizadorDominio = New System.Windows.Forms.Label()
        Me.NomeUtilizadorDominio = New System.Windows.Forms.TextBox()
        Me.CBPalavraPasse5 = New System.Windows.Forms.CheckBox()
        Me.DefinirPalavraPasse = New System.Windows.Forms.Button()
        Me.CBPalavraPasse4 = New System.Windows.Forms.CheckBox()
        Me.CBPalavraPasse1 = New System.Windows.Forms.CheckBox()
        Me.CBPalavraPasse2 = New System.Windows.Forms.CheckBox()
        Me.CBPalavraPasse3 = New System.Windows.Forms.CheckBox()
        Me.TBAcessos = New System.Windows.Forms.TabPage()
        Me.GBAcessos = New System.Windows.Forms.GroupBox()
        Me.CBTorneLinWEB = New System.Windows.Forms.CheckBox()
        Me.CBPerfisUtilizador = New PluginAcessos.ComboPerfis()
        Me.LBMwwWebPEmp = New System.Windows.Forms.Label()
        Me.LBMwwWebPLivres = New System.Windows.Forms.Label()
        Me.LBMwwWebPLic = New System.Windows.Forms.Label()
        Me.LBPerfilUtilizador = New System.Windows.Forms.Label()
        Me.EditorAcessos = New PluginAcessos.EditorAcessos()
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
        Me.TBEsconder = New System.Windows.Forms.TabPage()
        Me.GBPriTrabalho = New System.Windows.Forms.GroupBox()
        Me.LBHoraFim = New System.Windows.Forms.Label()
        Me.LBHoraInicio = New System.Windows.Forms.Label()
        Me.HoraFim = New WindowsControl.TimeControl()
        Me.HoraInicio = New WindowsControl.TimeControl()
        Me.GBPriAlmoço = New System.Windows.Forms.GroupBox()
        Me.HoraFimAlmoço = New WindowsControl.TimeControl()
        Me.LBHoraFimAlmoço = New System.Windows.Forms.Label()
        Me.HoraInicioAlmoço = New WindowsControl.TimeControl()
        Me.LBHoraInicioAlmoço = New System.Windows.Forms.Label()
        Me.LBNomeUtilizador = New System.Windows.Forms.Label()
        Me.LBCodUtilizador = New System.Windows.Forms.Label()
        Me.NomeUtilizador = New System.Windows.Forms.TextBox()
        Me.CodUtilizador = New System.Windows.Forms.TextBox()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.TBNormaMateriais = New System.Windows.Forms.TabPage()
        Me.GBNormaMateriais = New System.Windows.Forms.GroupBox()
        Me.ExcluirNormaMateriais = New System.Windows.Forms.Button()
        Me.IncluirNormaMateriais = New System.Windows.Forms.Button()
        Me.TVNormaMateriais = New WindowsControl.TreeViewMS()
        Me.TB1.SuspendLayout()
        Me.TBDados.SuspendLayout()
        Me.GBProfissional.SuspendLayout()
        Me.GBPessoal.SuspendLayout()
        CType(Me.Imagem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CMImagem.SuspendLayout()
        Me.TBCenCustos.SuspendLayout()
        Me.GBCenCustos.SuspendLayout()
        Me.CMEntidades.SuspendLayout()
        Me.TBClientes.SuspendLayout()
        Me.GBClientes.SuspendLayout()
        Me.TBSistemas.SuspendLayout()
        Me.GBSistemas.SuspendLayout()
        Me.TBPalavraPasse.SuspendLayout()
        Me.GBPalavraPasse.SuspendLayout()
        Me.GBActiveDirectory.SuspendLayout()
        Me.TBAcessos.SuspendLayout()
        Me.GBAcessos.SuspendLayout()
        Me.TBDocumentos.SuspendLayout()
        Me.GBDocumentos.SuspendLayout()
        Me.CMDocumentos.SuspendLayout()
        Me.TBEsconder.SuspendLayout()
        Me.GBPriTrabalho.SuspendLayout()
        Me.GBPriAlmoço.SuspendLayout()
        Me.TBNormaMateriais.SuspendLayout()
        Me.GBNormaMateriais.SuspendLayout()
        Me.SuspendLayout()
        '
        'TB1
        '
        Me.TB1.Controls.Add(Me.TBDados)
        Me.TB1.Controls.Add(Me.TBCenCustos)
        Me.TB1.Controls.Add(Me.TBClientes)
        Me.TB1.Controls.Add(Me.TBSistemas)
        Me.TB1.Controls.Add(Me.TBNormaMateriais)
        Me.TB1.Controls.Add(Me.TBPalavraPasse)
        Me.TB1.Controls.Add(Me.TBAcessos)
        Me.TB1.Controls.Add(Me.TBDocumentos)
        Me.TB1.Controls.Add(Me.TBEsconder)
        Me.TB1.Location = New System.Drawing.Point(12, 72)
        Me.TB1.Name = "TB1"
        Me.TB1.SelectedIndex = 0
        Me.TB1.Size = New System.Drawing.Size(630, 554)
        Me.TB1.TabIndex = 4
        Me.TB1.UseWaitCursor = True
        '
        'TBDados
        '
        Me.TBDados.Controls.Add(Me.GBProfissional)
        Me.TBDados.Controls.Add(Me.GBPessoal)
        Me.TBDados.Location = New System.Drawing.Point(4, 22)
        Me.TBDados.Name = "TBDados"
        Me.TBDados.Padding = New System.Windows.Forms.Padding(3)
        Me.TBDados.Size = New System.Drawing.Size(622, 528)
        Me.TBDados.TabIndex = 0
        Me.TBDados.Text = "Dados Utilizador"
        Me.TBDados.UseVisualStyleBackColor = True
        Me.TBDados.UseWaitCursor = True
        '
        'GBProfissional
        '
        Me.GBProfissional.Controls.Add(Me.CBFuncManut)
        Me.GBProfissional.Controls.Add(Me.CodHorTrab)
        Me.GBProfissional.Controls.Add(Me.HorTrab)
        Me.GBProfissional.Controls.Add(Me.CodDocCusto)
        Me.GBProfissional.Controls.Add(Me.DocCusto)
        Me.GBProfissional.Controls.Add(Me.CBRegistosHH)
        Me.GBProfissional.Controls.Add(Me.Mail)
        Me.GBProfissional.Controls.Add(Me.Especialidade)
        Me.GBProfissional.Controls.Add(Me.DataAdmissao)
        Me.GBProfissional.Controls.Add(Me.CodEspecialidade)
        Me.GBProfissional.Controls.Add(Me.LBEmail)
        Me.GBProfissional.Controls.Add(Me.Rubrica)
        Me.GBProfissional.Controls.Add(Me.CodRubrica)
        Me.GBProfissional.Controls.Add(Me.Email)
        Me.GBProfissional.Controls.Add(Me.LBDataAdmissao)
        Me.GBProfissional.Controls.Add(Me.Telemovel)
        Me.GBProfissional.Controls.Add(Me.LBCustoHH)
        Me.GBProfissional.Controls.Add(Me.LBTelemovel)
        Me.GBProfissional.Controls.Add(Me.CustoHH)
        Me.GBProfissional.Controls.Add(Me.Telefone)
        Me.GBProfissional.Controls.Add(Me.LBTelefone)
        Me.GBProfissional.Location = New System.Drawing.Point(12, 242)
        Me.GBProfissional.Name = "GBProfissional"
        Me.GBProfissional.Size = New System.Drawing.Size(596, 276)
        Me.GBProfissional.TabIndex = 1
        Me.GBProfissional.TabStop = False
        Me.GBProfissional.Text = "Dados Profissionais"
        Me.GBProfissional.UseWaitCursor = True
        '
        'CBFuncManut
        '
        Me.CBFuncManut.AutoSize = True
        Me.CBFuncManut.Location = New System.Drawing.Point(108, 58)
        Me.CBFuncManut.Name = "CBFuncManut"
        Me.CBFuncManut.Size = New System.Drawing.Size(144, 17)
        Me.CBFuncManut.TabIndex = 4
        Me.CBFuncManut.Text = "Funcionário Manutenção"
        Me.CBFuncManut.UseVisualStyleBackColor = True
        Me.CBFuncManut.UseWaitCursor = True
        '
        'CodHorTrab
        '
        Me.CodHorTrab.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodHorTrab.Location = New System.Drawing.Point(108, 167)
        Me.CodHorTrab.MaxLength = 10
        Me.CodHorTrab.Name = "CodHorTrab"
        Me.CodHorTrab.Size = New System.Drawing.Size(468, 20)
        Me.CodHorTrab.TabIndex = 12
        Me.CodHorTrab.UseWaitCursor = True
        '
        'HorTrab
        '
        Me.HorTrab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HorTrab.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HorTrab.Location = New System.Drawing.Point(12, 165)
        Me.HorTrab.Name = "HorTrab"
        Me.HorTrab.Size = New System.Drawing.Size(90, 23)
        Me.HorTrab.TabIndex = 11
        Me.HorTrab.Text = "Hor. Trab."
        Me.HorTrab.UseVisualStyleBackColor = True
        Me.HorTrab.UseWaitCursor = True
        '
        'CodDocCusto
        '
        Me.CodDocCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodDocCusto.Location = New System.Drawing.Point(108, 87)
        Me.CodDocCusto.MaxLength = 25
        Me.CodDocCusto.Name = "CodDocCusto"
        Me.CodDocCusto.Size = New System.Drawing.Size(468, 20)
        Me.CodDocCusto.TabIndex = 6
        Me.CodDocCusto.UseWaitCursor = True
        '
        'DocCusto
        '
        Me.DocCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DocCusto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DocCusto.Location = New System.Drawing.Point(12, 85)
        Me.DocCusto.Name = "DocCusto"
        Me.DocCusto.Size = New System.Drawing.Size(90, 23)
        Me.DocCusto.TabIndex = 5
        Me.DocCusto.Text = "Doc. Custo"
        Me.DocCusto.UseVisualStyleBackColor = True
        Me.DocCusto.UseWaitCursor = True
        '
        'CBRegistosHH
        '
        Me.CBRegistosHH.AutoSize = True
        Me.CBRegistosHH.Location = New System.Drawing.Point(108, 193)
        Me.CBRegistosHH.Name = "CBRegistosHH"
        Me.CBRegistosHH.Size = New System.Drawing.Size(274, 17)
        Me.CBRegistosHH.TabIndex = 13
        Me.CBRegistosHH.Text = "Permitir Sobreposição Horas - Registos Mão de Obra"
        Me.CBRegistosHH.UseVisualStyleBackColor = True
        Me.CBRegistosHH.UseWaitCursor = True
        '
        'Mail
        '
        Me.Mail.Image = CType(resources.GetObject("Mail.Image"), System.Drawing.Image)
        Me.Mail.Location = New System.Drawing.Point(551, 238)
        Me.Mail.Name = "Mail"
        Me.Mail.Size = New System.Drawing.Size(25, 23)
        Me.Mail.TabIndex = 20
        Me.Mail.UseVisualStyleBackColor = True
        Me.Mail.UseWaitCursor = True
        '
        'Especialidade
        '
        Me.Especialidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Especialidade.ForeColor = System.Drawing.Color.Brown
        Me.Especialidade.Location = New System.Drawing.Point(12, 30)
        Me.Especialidade.Name = "Especialidade"
        Me.Especialidade.Size = New System.Drawing.Size(90, 23)
        Me.Especialidade.TabIndex = 0
        Me.Especialidade.Text = "Função"
        Me.Especialidade.UseVisualStyleBackColor = True
        Me.Especialidade.UseWaitCursor = True
        '
        'DataAdmissao
        '
        Me.DataAdmissao.DateValue = ""
        Me.DataAdmissao.Location = New System.Drawing.Point(486, 32)
        Me.DataAdmissao.Name = "DataAdmissao"
        Me.DataAdmissao.ReadOnlyDate = False
        Me.DataAdmissao.Size = New System.Drawing.Size(90, 20)
        Me.DataAdmissao.TabIndex = 3
        Me.DataAdmissao.UseWaitCursor = True
        '
        'CodEspecialidade
        '
        Me.CodEspecialidade.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEspecialidade.Location = New System.Drawing.Point(108, 32)
        Me.CodEspecialidade.MaxLength = 20
        Me.CodEspecialidade.Name = "CodEspecialidade"
        Me.CodEspecialidade.Size = New System.Drawing.Size(360, 20)
        Me.CodEspecialidade.TabIndex = 1
        Me.CodEspecialidade.UseWaitCursor = True
        '
        'LBEmail
        '
        Me.LBEmail.AutoSize = True
        Me.LBEmail.Location = New System.Drawing.Point(272, 224)
        Me.LBEmail.Name = "LBEmail"
        Me.LBEmail.Size = New System.Drawing.Size(39, 13)
        Me.LBEmail.TabIndex = 18
        Me.LBEmail.Text = "E-Mail:"
        Me.LBEmail.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBEmail.UseWaitCursor = True
        '
        'Rubrica
        '
        Me.Rubrica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rubrica.ForeColor = System.Drawing.Color.Brown
        Me.Rubrica.Location = New System.Drawing.Point(12, 125)
        Me.Rubrica.Name = "Rubrica"
        Me.Rubrica.Size = New System.Drawing.Size(90, 23)
        Me.Rubrica.TabIndex = 7
        Me.Rubrica.Text = "Rubrica"
        Me.Rubrica.UseVisualStyleBackColor = True
        Me.Rubrica.UseWaitCursor = True
        '
        'CodRubrica
        '
        Me.CodRubrica.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRubrica.Location = New System.Drawing.Point(108, 127)
        Me.CodRubrica.MaxLength = 20
        Me.CodRubrica.Name = "CodRubrica"
        Me.CodRubrica.Size = New System.Drawing.Size(360, 20)
        Me.CodRubrica.TabIndex = 8
        Me.CodRubrica.UseWaitCursor = True
        '
        'Email
        '
        Me.Email.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Email.ForeColor = System.Drawing.Color.Blue
        Me.Email.Location = New System.Drawing.Point(275, 240)
        Me.Email.MaxLength = 100
        Me.Email.Name = "Email"
        Me.Email.Size = New System.Drawing.Size(270, 20)
        Me.Email.TabIndex = 19
        Me.Email.UseWaitCursor = True
        '
        'LBDataAdmissao
        '
        Me.LBDataAdmissao.AutoSize = True
        Me.LBDataAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataAdmissao.ForeColor = System.Drawing.Color.Brown
        Me.LBDataAdmissao.Location = New System.Drawing.Point(483, 16)
        Me.LBDataAdmissao.Name = "LBDataAdmissao"
        Me.LBDataAdmissao.Size = New System.Drawing.Size(95, 13)
        Me.LBDataAdmissao.TabIndex = 2
        Me.LBDataAdmissao.Text = "Data Admissão:"
        Me.LBDataAdmissao.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBDataAdmissao.UseWaitCursor = True
        '
        'Telemovel
        '
        Me.Telemovel.Location = New System.Drawing.Point(142, 240)
        Me.Telemovel.MaxLength = 17
        Me.Telemovel.Name = "Telemovel"
        Me.Telemovel.Size = New System.Drawing.Size(120, 20)
        Me.Telemovel.TabIndex = 17
        Me.Telemovel.UseWaitCursor = True
        '
        'LBCustoHH
        '
        Me.LBCustoHH.AutoSize = True
        Me.LBCustoHH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoHH.ForeColor = System.Drawing.Color.Brown
        Me.LBCustoHH.Location = New System.Drawing.Point(483, 111)
        Me.LBCustoHH.Name = "LBCustoHH"
        Me.LBCustoHH.Size = New System.Drawing.Size(65, 13)
        Me.LBCustoHH.TabIndex = 9
        Me.LBCustoHH.Text = "Custo HH:"
        Me.LBCustoHH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBCustoHH.UseWaitCursor = True
        '
        'LBTelemovel
        '
        Me.LBTelemovel.AutoSize = True
        Me.LBTelemovel.Location = New System.Drawing.Point(139, 224)
        Me.LBTelemovel.Name = "LBTelemovel"
        Me.LBTelemovel.Size = New System.Drawing.Size(59, 13)
        Me.LBTelemovel.TabIndex = 16
        Me.LBTelemovel.Text = "Telemóvel:"
        Me.LBTelemovel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBTelemovel.UseWaitCursor = True
        '
        'CustoHH
        '
        Me.CustoHH.Location = New System.Drawing.Point(486, 127)
        Me.CustoHH.MaxLength = 10
        Me.CustoHH.Name = "CustoHH"
        Me.CustoHH.Size = New System.Drawing.Size(90, 20)
        Me.CustoHH.TabIndex = 10
        Me.CustoHH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.CustoHH.UseWaitCursor = True
        '
        'Telefone
        '
        Me.Telefone.Location = New System.Drawing.Point(12, 240)
        Me.Telefone.MaxLength = 17
        Me.Telefone.Name = "Telefone"
        Me.Telefone.Size = New System.Drawing.Size(120, 20)
        Me.Telefone.TabIndex = 15
        Me.Telefone.UseWaitCursor = True
        '
        'LBTelefone
        '
        Me.LBTelefone.AutoSize = True
        Me.LBTelefone.Location = New System.Drawing.Point(9, 224)
        Me.LBTelefone.Name = "LBTelefone"
        Me.LBTelefone.Size = New System.Drawing.Size(52, 13)
        Me.LBTelefone.TabIndex = 14
        Me.LBTelefone.Text = "Telefone:"
        Me.LBTelefone.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBTelefone.UseWaitCursor = True
        '
        'GBPessoal
        '
        Me.GBPessoal.Controls.Add(Me.Imagem)
        Me.GBPessoal.Controls.Add(Me.SegSocial)
        Me.GBPessoal.Controls.Add(Me.Morada)
        Me.GBPessoal.Controls.Add(Me.LBMorada)
        Me.GBPessoal.Controls.Add(Me.LBSegSocial)
        Me.GBPessoal.Controls.Add(Me.LBCodPostal)
        Me.GBPessoal.Controls.Add(Me.Contribuinte)
        Me.GBPessoal.Controls.Add(Me.CodPostal)
        Me.GBPessoal.Controls.Add(Me.Localidade)
        Me.GBPessoal.Controls.Add(Me.LBLocalidade)
        Me.GBPessoal.Controls.Add(Me.LBContribuinte)
        Me.GBPessoal.Controls.Add(Me.Pais)
        Me.GBPessoal.Controls.Add(Me.LBPais)
        Me.GBPessoal.Controls.Add(Me.DataNascimento)
        Me.GBPessoal.Controls.Add(Me.LBDataNascimento)
        Me.GBPessoal.Controls.Add(Me.LBBI)
        Me.GBPessoal.Controls.Add(Me.CartaConducao)
        Me.GBPessoal.Controls.Add(Me.BI)
        Me.GBPessoal.Controls.Add(Me.LBCartaConducao)
        Me.GBPessoal.Location = New System.Drawing.Point(12, 12)
        Me.GBPessoal.Name = "GBPessoal"
        Me.GBPessoal.Size = New System.Drawing.Size(596, 220)
        Me.GBPessoal.TabIndex = 0
        Me.GBPessoal.TabStop = False
        Me.GBPessoal.Text = "Dados Pessoais"
        Me.GBPessoal.UseWaitCursor = True
        '
        'Imagem
        '
        Me.Imagem.BackgroundImage = CType(resources.GetObject("Imagem.BackgroundImage"), System.Drawing.Image)
        Me.Imagem.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Imagem.ContextMenuStrip = Me.CMImagem
        Me.Imagem.ErrorImage = Nothing
        Me.Imagem.Location = New System.Drawing.Point(454, 32)
        Me.Imagem.Name = "Imagem"
        Me.Imagem.Size = New System.Drawing.Size(125, 142)
        Me.Imagem.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Imagem.TabIndex = 50
        Me.Imagem.TabStop = False
        Me.Imagem.UseWaitCursor = True
        '
        'CMImagem
        '
        Me.CMImagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Ver, Me.Sep1, Me.Incluir, Me.Excluir})
        Me.CMImagem.Name = "ContextMenuStrip1"
        Me.CMImagem.Size = New System.Drawing.Size(110, 76)
        '
        'Ver
        '
        Me.Ver.Image = CType(resources.GetObject("Ver.Image"), System.Drawing.Image)
        Me.Ver.Name = "Ver"
        Me.Ver.Size = New System.Drawing.Size(109, 22)
        Me.Ver.Text = "Ver"
        '
        'Sep1
        '
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(106, 6)
        '
        'Incluir
        '
        Me.Incluir.Image = CType(resources.GetObject("Incluir.Image"), System.Drawing.Image)
        Me.Incluir.Name = "Incluir"
        Me.Incluir.Size = New System.Drawing.Size(109, 22)
        Me.Incluir.Text = "Incluir"
        '
        'Excluir
        '
        Me.Excluir.Image = CType(resources.GetObject("Excluir.Image"), System.Drawing.Image)
        Me.Excluir.Name = "Excluir"
        Me.Excluir.Size = New System.Drawing.Size(109, 22)
        Me.Excluir.Text = "Excluir"
        '
        'SegSocial
        '
        Me.SegSocial.Location = New System.Drawing.Point(232, 152)
        Me.SegSocial.MaxLength = 20
        Me.SegSocial.Name = "SegSocial"
        Me.SegSocial.Size = New System.Drawing.Size(100, 20)
        Me.SegSocial.TabIndex = 15
        Me.SegSocial.UseWaitCursor = True
        '
        'Morada
        '
        Me.Morada.Location = New System.Drawing.Point(12, 32)
        Me.Morada.MaxLength = 200
        Me.Morada.Multiline = True
        Me.Morada.Name = "Morada"
        Me.Morada.Size = New System.Drawing.Size(430, 20)
        Me.Morada.TabIndex = 1
        Me.Morada.UseWaitCursor = True
        '
        'LBMorada
        '
        Me.LBMorada.AutoSize = True
        Me.LBMorada.Location = New System.Drawing.Point(9, 16)
        Me.LBMorada.Name = "LBMorada"
        Me.LBMorada.Size = New System.Drawing.Size(46, 13)
        Me.LBMorada.TabIndex = 0
        Me.LBMorada.Text = "Morada:"
        Me.LBMorada.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBMorada.UseWaitCursor = True
        '
        'LBSegSocial
        '
        Me.LBSegSocial.AutoSize = True
        Me.LBSegSocial.Location = New System.Drawing.Point(229, 136)
        Me.LBSegSocial.Name = "LBSegSocial"
        Me.LBSegSocial.Size = New System.Drawing.Size(35, 13)
        Me.LBSegSocial.TabIndex = 14
        Me.LBSegSocial.Text = "NISS:"
        Me.LBSegSocial.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBSegSocial.UseWaitCursor = True
        '
        'LBCodPostal
        '
        Me.LBCodPostal.AutoSize = True
        Me.LBCodPostal.Location = New System.Drawing.Point(9, 56)
        Me.LBCodPostal.Name = "LBCodPostal"
        Me.LBCodPostal.Size = New System.Drawing.Size(64, 13)
        Me.LBCodPostal.TabIndex = 2
        Me.LBCodPostal.Text = "Cód. Postal:"
        Me.LBCodPostal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBCodPostal.UseWaitCursor = True
        '
        'Contribuinte
        '
        Me.Contribuinte.Location = New System.Drawing.Point(122, 152)
        Me.Contribuinte.MaxLength = 15
        Me.Contribuinte.Name = "Contribuinte"
        Me.Contribuinte.Size = New System.Drawing.Size(100, 20)
        Me.Contribuinte.TabIndex = 13
        Me.Contribuinte.UseWaitCursor = True
        '
        'CodPostal
        '
        Me.CodPostal.Location = New System.Drawing.Point(12, 72)
        Me.CodPostal.MaxLength = 10
        Me.CodPostal.Name = "CodPostal"
        Me.CodPostal.Size = New System.Drawing.Size(61, 20)
        Me.CodPostal.TabIndex = 3
        Me.CodPostal.UseWaitCursor = True
        '
        'Localidade
        '
        Me.Localidade.Location = New System.Drawing.Point(79, 72)
        Me.Localidade.MaxLength = 20
        Me.Localidade.Name = "Localidade"
        Me.Localidade.Size = New System.Drawing.Size(363, 20)
        Me.Localidade.TabIndex = 5
        Me.Localidade.UseWaitCursor = True
        '
        'LBLocalidade
        '
        Me.LBLocalidade.AutoSize = True
        Me.LBLocalidade.Location = New System.Drawing.Point(76, 56)
        Me.LBLocalidade.Name = "LBLocalidade"
        Me.LBLocalidade.Size = New System.Drawing.Size(80, 13)
        Me.LBLocalidade.TabIndex = 4
        Me.LBLocalidade.Text = "Local / Cidade:"
        Me.LBLocalidade.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBLocalidade.UseWaitCursor = True
        '
        'LBContribuinte
        '
        Me.LBContribuinte.AutoSize = True
        Me.LBContribuinte.Location = New System.Drawing.Point(119, 136)
        Me.LBContribuinte.Name = "LBContribuinte"
        Me.LBContribuinte.Size = New System.Drawing.Size(84, 13)
        Me.LBContribuinte.TabIndex = 12
        Me.LBContribuinte.Text = "Contribuinte N.º:"
        Me.LBContribuinte.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBContribuinte.UseWaitCursor = True
        '
        'Pais
        '
        Me.Pais.Location = New System.Drawing.Point(12, 112)
        Me.Pais.MaxLength = 20
        Me.Pais.Name = "Pais"
        Me.Pais.Size = New System.Drawing.Size(320, 20)
        Me.Pais.TabIndex = 7
        Me.Pais.UseWaitCursor = True
        '
        'LBPais
        '
        Me.LBPais.AutoSize = True
        Me.LBPais.Location = New System.Drawing.Point(9, 96)
        Me.LBPais.Name = "LBPais"
        Me.LBPais.Size = New System.Drawing.Size(32, 13)
        Me.LBPais.TabIndex = 6
        Me.LBPais.Text = "País:"
        Me.LBPais.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBPais.UseWaitCursor = True
        '
        'DataNascimento
        '
        Me.DataNascimento.DateValue = ""
        Me.DataNascimento.Location = New System.Drawing.Point(342, 112)
        Me.DataNascimento.Name = "DataNascimento"
        Me.DataNascimento.ReadOnlyDate = False
        Me.DataNascimento.Size = New System.Drawing.Size(100, 20)
        Me.DataNascimento.TabIndex = 9
        Me.DataNascimento.UseWaitCursor = True
        '
        'LBDataNascimento
        '
        Me.LBDataNascimento.AutoSize = True
        Me.LBDataNascimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataNascimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBDataNascimento.Location = New System.Drawing.Point(339, 96)
        Me.LBDataNascimento.Name = "LBDataNascimento"
        Me.LBDataNascimento.Size = New System.Drawing.Size(92, 13)
        Me.LBDataNascimento.TabIndex = 8
        Me.LBDataNascimento.Text = "Data Nascimento:"
        Me.LBDataNascimento.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBDataNascimento.UseWaitCursor = True
        '
        'LBBI
        '
        Me.LBBI.AutoSize = True
        Me.LBBI.Location = New System.Drawing.Point(9, 136)
        Me.LBBI.Name = "LBBI"
        Me.LBBI.Size = New System.Drawing.Size(60, 13)
        Me.LBBI.TabIndex = 10
        Me.LBBI.Text = "Número BI:"
        Me.LBBI.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBBI.UseWaitCursor = True
        '
        'CartaConducao
        '
        Me.CartaConducao.Location = New System.Drawing.Point(342, 152)
        Me.CartaConducao.MaxLength = 15
        Me.CartaConducao.Name = "CartaConducao"
        Me.CartaConducao.Size = New System.Drawing.Size(100, 20)
        Me.CartaConducao.TabIndex = 17
        Me.CartaConducao.UseWaitCursor = True
        '
        'BI
        '
        Me.BI.Location = New System.Drawing.Point(12, 152)
        Me.BI.MaxLength = 15
        Me.BI.Name = "BI"
        Me.BI.Size = New System.Drawing.Size(100, 20)
        Me.BI.TabIndex = 11
        Me.BI.UseWaitCursor = True
        '
        'LBCartaConducao
        '
        Me.LBCartaConducao.AutoSize = True
        Me.LBCartaConducao.Location = New System.Drawing.Point(339, 136)
        Me.LBCartaConducao.Name = "LBCartaConducao"
        Me.LBCartaConducao.Size = New System.Drawing.Size(87, 13)
        Me.LBCartaConducao.TabIndex = 16
        Me.LBCartaConducao.Text = "Carta Condução:"
        Me.LBCartaConducao.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBCartaConducao.UseWaitCursor = True
        '
        'TBCenCustos
        '
        Me.TBCenCustos.Controls.Add(Me.GBCenCustos)
        Me.TBCenCustos.Location = New System.Drawing.Point(4, 22)
        Me.TBCenCustos.Name = "TBCenCustos"
        Me.TBCenCustos.Padding = New System.Windows.Forms.Padding(3)
        Me.TBCenCustos.Size = New System.Drawing.Size(622, 528)
        Me.TBCenCustos.TabIndex = 1
        Me.TBCenCustos.Text = "Centros Custo"
        Me.TBCenCustos.UseVisualStyleBackColor = True
        Me.TBCenCustos.UseWaitCursor = True
        '
        'GBCenCustos
        '
        Me.GBCenCustos.Controls.Add(Me.CBVerCenCusto)
        Me.GBCenCustos.Controls.Add(Me.CBCenCustos)
        Me.GBCenCustos.Controls.Add(Me.ExcluirCenCusto)
        Me.GBCenCustos.Controls.Add(Me.IncluirCenCusto)
        Me.GBCenCustos.Controls.Add(Me.TVCenCustos)
        Me.GBCenCustos.Location = New System.Drawing.Point(12, 12)
        Me.GBCenCustos.Name = "GBCenCustos"
        Me.GBCenCustos.Size = New System.Drawing.Size(596, 506)
        Me.GBCenCustos.TabIndex = 0
        Me.GBCenCustos.TabStop = False
        Me.GBCenCustos.UseWaitCursor = True
        '
        'CBVerCenCusto
        '
        Me.CBVerCenCusto.AutoSize = True
        Me.CBVerCenCusto.Location = New System.Drawing.Point(397, 476)
        Me.CBVerCenCusto.Name = "CBVerCenCusto"
        Me.CBVerCenCusto.Size = New System.Drawing.Size(185, 17)
        Me.CBVerCenCusto.TabIndex = 4
        Me.CBVerCenCusto.Text = "Utilizador pode ser visto por todos"
        Me.CBVerCenCusto.UseVisualStyleBackColor = True
        Me.CBVerCenCusto.UseWaitCursor = True
        '
        'CBCenCustos
        '
        Me.CBCenCustos.AutoSize = True
        Me.CBCenCustos.Location = New System.Drawing.Point(90, 476)
        Me.CBCenCustos.Name = "CBCenCustos"
        Me.CBCenCustos.Size = New System.Drawing.Size(219, 17)
        Me.CBCenCustos.TabIndex = 3
        Me.CBCenCustos.Text = "Associar Utilizador apenas Centros Custo"
        Me.CBCenCustos.UseVisualStyleBackColor = True
        Me.CBCenCustos.UseWaitCursor = True
        '
        'ExcluirCenCusto
        '
        Me.ExcluirCenCusto.Image = CType(resources.GetObject("ExcluirCenCusto.Image"), System.Drawing.Image)
        Me.ExcluirCenCusto.Location = New System.Drawing.Point(45, 472)
        Me.ExcluirCenCusto.Name = "ExcluirCenCusto"
        Me.ExcluirCenCusto.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirCenCusto.TabIndex = 2
        Me.ExcluirCenCusto.UseVisualStyleBackColor = True
        Me.ExcluirCenCusto.UseWaitCursor = True
        '
        'IncluirCenCusto
        '
        Me.IncluirCenCusto.Image = CType(resources.GetObject("IncluirCenCusto.Image"), System.Drawing.Image)
        Me.IncluirCenCusto.Location = New System.Drawing.Point(12, 472)
        Me.IncluirCenCusto.Name = "IncluirCenCusto"
        Me.IncluirCenCusto.Size = New System.Drawing.Size(27, 23)
        Me.IncluirCenCusto.TabIndex = 1
        Me.IncluirCenCusto.UseVisualStyleBackColor = True
        Me.IncluirCenCusto.UseWaitCursor = True
        '
        'TVCenCustos
        '
        Me.TVCenCustos.ContextMenuStrip = Me.CMEntidades
        Me.TVCenCustos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TVCenCustos.HideSelection = False
        Me.TVCenCustos.ImageIndex = 0
        Me.TVCenCustos.ImageList = Me.ImageList
        Me.TVCenCustos.Location = New System.Drawing.Point(12, 32)
        Me.TVCenCustos.Name = "TVCenCustos"
        Me.TVCenCustos.SelectedImageIndex = 0
        Me.TVCenCustos.SelectedNodes = CType(resources.GetObject("TVCenCustos.SelectedNodes"), System.Collections.ArrayList)
        Me.TVCenCustos.ShowLines = False
        Me.TVCenCustos.Size = New System.Drawing.Size(570, 432)
        Me.TVCenCustos.TabIndex = 0
        Me.TVCenCustos.UseWaitCursor = True
        '
        'CMEntidades
        '
        Me.CMEntidades.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMenuItem, Me.ExcluirMenuItem})
        Me.CMEntidades.Name = "CMEntidades"
        Me.CMEntidades.Size = New System.Drawing.Size(134, 48)
        '
        'IncluirMenuItem
        '
        Me.IncluirMenuItem.Image = CType(resources.GetObject("IncluirMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMenuItem.Name = "IncluirMenuItem"
        Me.IncluirMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.IncluirMenuItem.Text = "Incluir"
        '
        'ExcluirMenuItem
        '
        Me.ExcluirMenuItem.Image = CType(resources.GetObject("ExcluirMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMenuItem.Name = "ExcluirMenuItem"
        Me.ExcluirMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.ExcluirMenuItem.Text = "Excluir"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'TBClientes
        '
        Me.TBClientes.Controls.Add(Me.GBClientes)
        Me.TBClientes.Location = New System.Drawing.Point(4, 22)
        Me.TBClientes.Name = "TBClientes"
        Me.TBClientes.Size = New System.Drawing.Size(622, 528)
        Me.TBClientes.TabIndex = 4
        Me.TBClientes.Text = "Clientes"
        Me.TBClientes.UseVisualStyleBackColor = True
        Me.TBClientes.UseWaitCursor = True
        '
        'GBClientes
        '
        Me.GBClientes.Controls.Add(Me.CBClientes)
        Me.GBClientes.Controls.Add(Me.ExcluirCliente)
        Me.GBClientes.Controls.Add(Me.IncluirCliente)
        Me.GBClientes.Controls.Add(Me.LVClientes)
        Me.GBClientes.Location = New System.Drawing.Point(12, 12)
        Me.GBClientes.Name = "GBClientes"
        Me.GBClientes.Size = New System.Drawing.Size(596, 506)
        Me.GBClientes.TabIndex = 0
        Me.GBClientes.TabStop = False
        Me.GBClientes.UseWaitCursor = True
        '
        'CBClientes
        '
        Me.CBClientes.AutoSize = True
        Me.CBClientes.Location = New System.Drawing.Point(90, 476)
        Me.CBClientes.Name = "CBClientes"
        Me.CBClientes.Size = New System.Drawing.Size(190, 17)
        Me.CBClientes.TabIndex = 3
        Me.CBClientes.Text = "Associar Utilizador apenas Clientes"
        Me.CBClientes.UseVisualStyleBackColor = True
        Me.CBClientes.UseWaitCursor = True
        '
        'ExcluirCliente
        '
        Me.ExcluirCliente.Image = CType(resources.GetObject("ExcluirCliente.Image"), System.Drawing.Image)
        Me.ExcluirCliente.Location = New System.Drawing.Point(45, 472)
        Me.ExcluirCliente.Name = "ExcluirCliente"
        Me.ExcluirCliente.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirCliente.TabIndex = 2
        Me.ExcluirCliente.UseVisualStyleBackColor = True
        Me.ExcluirCliente.UseWaitCursor = True
        '
        'IncluirCliente
        '
        Me.IncluirCliente.Image = CType(resources.GetObject("IncluirCliente.Image"), System.Drawing.Image)
        Me.IncluirCliente.Location = New System.Drawing.Point(12, 472)
        Me.IncluirCliente.Name = "IncluirCliente"
        Me.IncluirCliente.Size = New System.Drawing.Size(27, 23)
        Me.IncluirCliente.TabIndex = 1
        Me.IncluirCliente.UseVisualStyleBackColor = True
        Me.IncluirCliente.UseWaitCursor = True
        '
        'LVClientes
        '
        Me.LVClientes.ContextMenuStrip = Me.CMEntidades
        Me.LVClientes.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVClientes.FullRowSelect = True
        Me.LVClientes.HideSelection = False
        Me.LVClientes.Location = New System.Drawing.Point(12, 32)
        Me.LVClientes.MultiSelect = False
        Me.LVClientes.Name = "LVClientes"
        Me.LVClientes.Size = New System.Drawing.Size(570, 432)
        Me.LVClientes.TabIndex = 0
        Me.LVClientes.UseCompatibleStateImageBehavior = False
        Me.LVClientes.UseWaitCursor = True
        '
        'TBSistemas
        '
        Me.TBSistemas.Controls.Add(Me.GBSistemas)
        Me.TBSistemas.Location = New System.Drawing.Point(4, 22)
        Me.TBSistemas.Name = "TBSistemas"
        Me.TBSistemas.Size = New System.Drawing.Size(622, 528)
        Me.TBSistemas.TabIndex = 5
        Me.TBSistemas.Text = "Sistemas"
        Me.TBSistemas.UseVisualStyleBackColor = True
        Me.TBSistemas.UseWaitCursor = True
        '
        'GBSistemas
        '
        Me.GBSistemas.Controls.Add(Me.ExcluirSistema)
        Me.GBSistemas.Controls.Add(Me.IncluirSistema)
        Me.GBSistemas.Controls.Add(Me.TVSistemas)
        Me.GBSistemas.Location = New System.Drawing.Point(12, 12)
        Me.GBSistemas.Name = "GBSistemas"
        Me.GBSistemas.Size = New System.Drawing.Size(596, 506)
        Me.GBSistemas.TabIndex = 0
        Me.GBSistemas.TabStop = False
        Me.GBSistemas.UseWaitCursor = True
        '
        'ExcluirSistema
        '
        Me.ExcluirSistema.Image = CType(resources.GetObject("ExcluirSistema.Image"), System.Drawing.Image)
        Me.ExcluirSistema.Location = New System.Drawing.Point(45, 472)
        Me.ExcluirSistema.Name = "ExcluirSistema"
        Me.ExcluirSistema.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirSistema.TabIndex = 2
        Me.ExcluirSistema.UseVisualStyleBackColor = True
        Me.ExcluirSistema.UseWaitCursor = True
        '
        'IncluirSistema
        '
        Me.IncluirSistema.Image = CType(resources.GetObject("IncluirSistema.Image"), System.Drawing.Image)
        Me.IncluirSistema.Location = New System.Drawing.Point(12, 472)
        Me.IncluirSistema.Name = "IncluirSistema"
        Me.IncluirSistema.Size = New System.Drawing.Size(27, 23)
        Me.IncluirSistema.TabIndex = 1
        Me.IncluirSistema.UseVisualStyleBackColor = True
        Me.IncluirSistema.UseWaitCursor = True
        '
        'TVSistemas
        '
        Me.TVSistemas.ContextMenuStrip = Me.CMEntidades
        Me.TVSistemas.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TVSistemas.HideSelection = False
        Me.TVSistemas.ImageIndex = 0
        Me.TVSistemas.ImageList = Me.ImageList
        Me.TVSistemas.Location = New System.Drawing.Point(12, 32)
        Me.TVSistemas.Name = "TVSistemas"
        Me.TVSistemas.SelectedImageIndex = 0
        Me.TVSistemas.SelectedNodes = CType(resources.GetObject("TVSistemas.SelectedNodes"), System.Collections.ArrayList)
        Me.TVSistemas.ShowLines = False
        Me.TVSistemas.Size = New System.Drawing.Size(570, 432)
        Me.TVSistemas.TabIndex = 0
        Me.TVSistemas.UseWaitCursor = True
        '
        'TBPalavraPasse
        '
        Me.TBPalavraPasse.Controls.Add(Me.GBPalavraPasse)
        Me.TBPalavraPasse.Location = New System.Drawing.Point(4, 22)
        Me.TBPalavraPasse.Name = "TBPalavraPasse"
        Me.TBPalavraPasse.Size = New System.Drawing.Size(622, 528)
        Me.TBPalavraPasse.TabIndex = 2
        Me.TBPalavraPasse.Text = "Palavra-Passe"
        Me.TBPalavraPasse.UseVisualStyleBackColor = True
        Me.TBPalavraPasse.UseWaitCursor = True
        '
        'GBPalavraPasse
        '
        Me.GBPalavraPasse.Controls.Add(Me.GBActiveDirectory)
        Me.GBPalavraPasse.Controls.Add(Me.CBPalavraPasse5)
        Me.GBPalavraPasse.Controls.Add(Me.DefinirPalavraPasse)
        Me.GBPalavraPasse.Controls.Add(Me.CBPalavraPasse4)
        Me.GBPalavraPasse.Controls.Add(Me.CBPalavraPasse1)
        Me.GBPalavraPasse.Controls.Add(Me.CBPalavraPasse2)
        Me.GBPalavraPasse.Controls.Add(Me.CBPalavraPasse3)
        Me.GBPalavraPasse.Location = New System.Drawing.Point(12, 12)
        Me.GBPalavraPasse.Name = "GBPalavraPasse"
        Me.GBPalavraPasse.Size = New System.Drawing.Size(596, 506)
        Me.GBPalavraPasse.TabIndex = 0
        Me.GBPalavraPasse.TabStop = False
        Me.GBPalavraPasse.UseWaitCursor = True
        '
        'GBActiveDirectory
        '
        Me.GBActiveDirectory.Controls.Add(Me.LBNomeUtilizadorDominio)
        Me.GBActiveDirectory.Controls.Add(Me.NomeUtilizadorDominio)
        Me.GBActiveDirectory.Location = New System.Drawing.Point(12, 190)
        Me.GBActiveDirectory.Name = "GBActiveDirectory"
        Me.GBActiveDirectory.Size = New System.Drawing.Size(574, 80)
        Me.GBActiveDirectory.TabIndex = 6
        Me.GBActiveDirectory.TabStop = False
        Me.GBActiveDirectory.Text = "Ligação Active Directory"
        Me.GBActiveDirectory.UseWaitCursor = True
        '
        'LBNomeUtilizadorDominio
        '
        Me.LBNomeUtilizadorDominio.AutoSize = True
        Me.LBNomeUtilizadorDominio.Location = New System.Drawing.Point(9, 24)
        Me.LBNomeUtilizadorDominio.Name = "LBNomeUtilizadorDominio"
        Me.LBNomeUtilizadorDominio.Size = New System.Drawing.Size(84, 13)
        Me.LBNomeUtilizadorDominio.TabIndex = 0
        Me.LBNomeUtilizadorDominio.Text = "Nome Utilizador:"
        Me.LBNomeUtilizadorDominio.UseWaitCursor = True
        '
        'NomeUtilizadorDominio
        '
        Me.NomeUtilizadorDominio.Location = New System.Drawing.Point(12, 40)
        Me.NomeUtilizadorDominio.MaxLength = 20
        Me.NomeUtilizadorDominio.Name = "NomeUtilizadorDominio"
        Me.NomeUtilizadorDominio.Size = New System.Drawing.Size(180, 20)
        Me.NomeUtilizadorDominio.TabIndex = 1
        Me.NomeUtilizadorDominio.UseWaitCursor = True
        '
        'CBPalavraPasse5
        '
        Me.CBPalavraPasse5.AutoSize = True
        Me.CBPalavraPasse5.Location = New System.Drawing.Point(20, 152)
        Me.CBPalavraPasse5.Name = "CBPalavraPasse5"
        Me.CBPalavraPasse5.Size = New System.Drawing.Size(111, 17)
        Me.CBPalavraPasse5.TabIndex = 4
        Me.CBPalavraPasse5.Text = "CBPalavraPasse5"
        Me.CBPalavraPasse5.UseVisualStyleBackColor = True
        Me.CBPalavraPasse5.UseWaitCursor = True
        '
        'DefinirPalavraPasse
        '
        Me.DefinirPalavraPasse.Location = New System.Drawing.Point(454, 148)
        Me.DefinirPalavraPasse.Name = "DefinirPalavraPasse"
        Me.DefinirPalavraPasse.Size = New System.Drawing.Size(130, 23)
        Me.DefinirPalavraPasse.TabIndex = 5
        Me.DefinirPalavraPasse.Text = "Definir Palavra-Passe"
        Me.DefinirPalavraPasse.UseVisualStyleBackColor = True
        Me.DefinirPalavraPasse.UseWaitCursor = True
        '
        'CBPalavraPasse4
        '
        Me.CBPalavraPasse4.AutoSize = True
        Me.CBPalavraPasse4.Location = New System.Drawing.Point(20, 122)
        Me.CBPalavraPasse4.Name = "CBPalavraPasse4"
        Me.CBPalavraPasse4.Size = New System.Drawing.Size(111, 17)
        Me.CBPalavraPasse4.TabIndex = 3
        Me.CBPalavraPasse4.Text = "CBPalavraPasse4"
        Me.CBPalavraPasse4.UseVisualStyleBackColor = True
        Me.CBPalavraPasse4.UseWaitCursor = True
        '
        'CBPalavraPasse1
        '
        Me.CBPalavraPasse1.AutoSize = True
        Me.CBPalavraPasse1.Location = New System.Drawing.Point(20, 32)
        Me.CBPalavraPasse1.Name = "CBPalavraPasse1"
        Me.CBPalavraPasse1.Size = New System.Drawing.Size(111, 17)
        Me.CBPalavraPasse1.TabIndex = 0
        Me.CBPalavraPasse1.Text = "CBPalavraPasse1"
        Me.CBPalavraPasse1.UseVisualStyleBackColor = True
        Me.CBPalavraPasse1.UseWaitCursor = True
        '
        'CBPalavraPasse2
        '
        Me.CBPalavraPasse2.AutoSize = True
        Me.CBPalavraPasse2.Location = New System.Drawing.Point(20, 62)
        Me.CBPalavraPasse2.Name = "CBPalavraPasse2"
        Me.CBPalavraPasse2.Size = New System.Drawing.Size(111, 17)
        Me.CBPalavraPasse2.TabIndex = 1
        Me.CBPalavraPasse2.Text = "CBPalavraPasse2"
        Me.CBPalavraPasse2.UseVisualStyleBackColor = True
        Me.CBPalavraPasse2.UseWaitCursor = True
        '
        'CBPalavraPasse3
        '
        Me.CBPalavraPasse3.AutoSize = True
        Me.CBPalavraPasse3.Location = New System.Drawing.Point(20, 92)
        Me.CBPalavraPasse3.Name = "CBPalavraPasse3"
        Me.CBPalavraPasse3.Size = New System.Drawing.Size(111, 17)
        Me.CBPalavraPasse3.TabIndex = 2
        Me.CBPalavraPasse3.Text = "CBPalavraPasse3"
        Me.CBPalavraPasse3.UseVisualStyleBackColor = True
        Me.CBPalavraPasse3.UseWaitCursor = True
        '
        'TBAcessos
        '
        Me.TBAcessos.Controls.Add(Me.GBAcessos)
        Me.TBAcessos.Location = New System.Drawing.Point(4, 22)
        Me.TBAcessos.Name = "TBAcessos"
        Me.TBAcessos.Size = New System.Drawing.Size(622, 528)
        Me.TBAcessos.TabIndex = 3
        Me.TBAcessos.Text = "Acessos"
        Me.TBAcessos.UseVisualStyleBackColor = True
        Me.TBAcessos.UseWaitCursor = True
        '
        'GBAcessos
        '
        Me.GBAcessos.Controls.Add(Me.CBTorneLinWEB)
        Me.GBAcessos.Controls.Add(Me.CBPerfisUtilizador)
        Me.GBAcessos.Controls.Add(Me.LBMwwWebPEmp)
        Me.GBAcessos.Controls.Add(Me.LBMwwWebPLivres)
        Me.GBAcessos.Controls.Add(Me.LBMwwWebPLic)
        Me.GBAcessos.Controls.Add(Me.LBPerfilUtilizador)
        Me.GBAcessos.Controls.Add(Me.EditorAcessos)
        Me.GBAcessos.Location = New System.Drawing.Point(12, 12)
        Me.GBAcessos.Name = "GBAcessos"
        Me.GBAcessos.Size = New System.Drawing.Size(596, 506)
        Me.GBAcessos.TabIndex = 0
        Me.GBAcessos.TabStop = False
        Me.GBAcessos.UseWaitCursor = True
        '
        'CBTorneLinWEB
        '
        Me.CBTorneLinWEB.AutoSize = True
        Me.CBTorneLinWEB.Location = New System.Drawing.Point(16, 455)
        Me.CBTorneLinWEB.Name = "CBTorneLinWEB"
        Me.CBTorneLinWEB.Size = New System.Drawing.Size(113, 17)
        Me.CBTorneLinWEB.TabIndex = 3
        Me.CBTorneLinWEB.Text = "TorneLin WEB"
        Me.CBTorneLinWEB.UseVisualStyleBackColor = True
        Me.CBTorneLinWEB.UseWaitCursor = True
        '
        'CBPerfisUtilizador
        '
        Me.CBPerfisUtilizador.AutoSize = True
        Me.CBPerfisUtilizador.Location = New System.Drawing.Point(410, 20)
        Me.CBPerfisUtilizador.Margin = New System.Windows.Forms.Padding(2)
        Me.CBPerfisUtilizador.Name = "CBPerfisUtilizador"
        Me.CBPerfisUtilizador.Size = New System.Drawing.Size(170, 23)
        Me.CBPerfisUtilizador.TabIndex = 1
        Me.CBPerfisUtilizador.UseWaitCursor = True
        '
        'LBMwwWebPEmp
        '
        Me.LBMwwWebPEmp.AutoSize = True
        Me.LBMwwWebPEmp.BackColor = System.Drawing.Color.Transparent
        Me.LBMwwWebPEmp.Location = New System.Drawing.Point(237, 475)
        Me.LBMwwWebPEmp.Name = "LBMwwWebPEmp"
        Me.LBMwwWebPEmp.Size = New System.Drawing.Size(96, 13)
        Me.LBMwwWebPEmp.TabIndex = 5
        Me.LBMwwWebPEmp.Text = "LBMwwWebPEmp"
        Me.LBMwwWebPEmp.UseWaitCursor = True
        '
        'LBMwwWebPLivres
        '
        Me.LBMwwWebPLivres.AutoSize = True
        Me.LBMwwWebPLivres.BackColor = System.Drawing.Color.Transparent
        Me.LBMwwWebPLivres.Location = New System.Drawing.Point(477, 475)
        Me.LBMwwWebPLivres.Name = "LBMwwWebPLivres"
        Me.LBMwwWebPLivres.Size = New System.Drawing.Size(103, 13)
        Me.LBMwwWebPLivres.TabIndex = 6
        Me.LBMwwWebPLivres.Text = "LBMwwWebPLivres"
        Me.LBMwwWebPLivres.UseWaitCursor = True
        '
        'LBMwwWebPLic
        '
        Me.LBMwwWebPLic.AutoSize = True
        Me.LBMwwWebPLic.BackColor = System.Drawing.Color.Transparent
        Me.LBMwwWebPLic.Location = New System.Drawing.Point(237, 455)
        Me.LBMwwWebPLic.Name = "LBMwwWebPLic"
        Me.LBMwwWebPLic.Size = New System.Drawing.Size(89, 13)
        Me.LBMwwWebPLic.TabIndex = 4
        Me.LBMwwWebPLic.Text = "LBMwwWebPLic"
        Me.LBMwwWebPLic.UseWaitCursor = True
        '
        'LBPerfilUtilizador
        '
        Me.LBPerfilUtilizador.Location = New System.Drawing.Point(278, 19)
        Me.LBPerfilUtilizador.Name = "LBPerfilUtilizador"
        Me.LBPerfilUtilizador.Size = New System.Drawing.Size(124, 21)
        Me.LBPerfilUtilizador.TabIndex = 0
        Me.LBPerfilUtilizador.Text = "Perfil Utilizador:"
        Me.LBPerfilUtilizador.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBPerfilUtilizador.UseWaitCursor = True
        '
        'EditorAcessos
        '
        Me.EditorAcessos.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.EditorAcessos.Location = New System.Drawing.Point(16, 16)
        Me.EditorAcessos.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.EditorAcessos.Name = "EditorAcessos"
        Me.EditorAcessos.ProfileId = Nothing
        Me.EditorAcessos.ReadOnly = True
        Me.EditorAcessos.Size = New System.Drawing.Size(564, 430)
        Me.EditorAcessos.TabIndex = 2
        Me.EditorAcessos.UseWaitCursor = True
        '
        'TBDocumentos
        '
        Me.TBDocumentos.Controls.Add(Me.GBDocumentos)
        Me.TBDocumentos.Location = New System.Drawing.Point(4, 22)
        Me.TBDocumentos.Name = "TBDocumentos"
        Me.TBDocumentos.Size = New System.Drawing.Size(622, 528)
        Me.TBDocumentos.TabIndex = 6
        Me.TBDocumentos.Text = "Documentos"
        Me.TBDocumentos.UseVisualStyleBackColor = True
        Me.TBDocumentos.UseWaitCursor = True
        '
        'GBDocumentos
        '
        Me.GBDocumentos.Controls.Add(Me.ExcluirDocumento)
        Me.GBDocumentos.Controls.Add(Me.AbrirDocumento)
        Me.GBDocumentos.Controls.Add(Me.IncluirDocumento)
        Me.GBDocumentos.Controls.Add(Me.LVDocumentos)
        Me.GBDocumentos.Location = New System.Drawing.Point(12, 12)
        Me.GBDocumentos.Name = "GBDocumentos"
        Me.GBDocumentos.Size = New System.Drawing.Size(596, 506)
        Me.GBDocumentos.TabIndex = 0
        Me.GBDocumentos.TabStop = False
        Me.GBDocumentos.UseWaitCursor = True
        '
        'ExcluirDocumento
        '
        Me.ExcluirDocumento.Image = CType(resources.GetObject("ExcluirDocumento.Image"), System.Drawing.Image)
        Me.ExcluirDocumento.Location = New System.Drawing.Point(78, 472)
        Me.ExcluirDocumento.Name = "ExcluirDocumento"
        Me.ExcluirDocumento.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirDocumento.TabIndex = 3
        Me.ExcluirDocumento.UseVisualStyleBackColor = True
        Me.ExcluirDocumento.UseWaitCursor = True
        '
        'AbrirDocumento
        '
        Me.AbrirDocumento.Image = CType(resources.GetObject("AbrirDocumento.Image"), System.Drawing.Image)
        Me.AbrirDocumento.Location = New System.Drawing.Point(45, 472)
        Me.AbrirDocumento.Name = "AbrirDocumento"
        Me.AbrirDocumento.Size = New System.Drawing.Size(27, 23)
        Me.AbrirDocumento.TabIndex = 2
        Me.AbrirDocumento.UseVisualStyleBackColor = True
        Me.AbrirDocumento.UseWaitCursor = True
        '
        'IncluirDocumento
        '
        Me.IncluirDocumento.Image = CType(resources.GetObject("IncluirDocumento.Image"), System.Drawing.Image)
        Me.IncluirDocumento.Location = New System.Drawing.Point(12, 472)
        Me.IncluirDocumento.Name = "IncluirDocumento"
        Me.IncluirDocumento.Size = New System.Drawing.Size(27, 23)
        Me.IncluirDocumento.TabIndex = 1
        Me.IncluirDocumento.UseVisualStyleBackColor = True
        Me.IncluirDocumento.UseWaitCursor = True
        '
        'LVDocumentos
        '
        Me.LVDocumentos.ContextMenuStrip = Me.CMDocumentos
        Me.LVDocumentos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVDocumentos.FullRowSelect = True
        Me.LVDocumentos.HideSelection = False
        Me.LVDocumentos.Location = New System.Drawing.Point(12, 32)
        Me.LVDocumentos.MultiSelect = False
        Me.LVDocumentos.Name = "LVDocumentos"
        Me.LVDocumentos.Size = New System.Drawing.Size(570, 432)
        Me.LVDocumentos.TabIndex = 0
        Me.LVDocumentos.UseCompatibleStateImageBehavior = False
        Me.LVDocumentos.UseWaitCursor = True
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
        'TBEsconder
        '
        Me.TBEsconder.Controls.Add(Me.GBPriTrabalho)
        Me.TBEsconder.Controls.Add(Me.GBPriAlmoço)
        Me.TBEsconder.Location = New System.Drawing.Point(4, 22)
        Me.TBEsconder.Name = "TBEsconder"
        Me.TBEsconder.Size = New System.Drawing.Size(622, 528)
        Me.TBEsconder.TabIndex = 7
        Me.TBEsconder.Text = "TBEsconder"
        Me.TBEsconder.UseVisualStyleBackColor = True
        Me.TBEsconder.UseWaitCursor = True
        '
        'GBPriTrabalho
        '
        Me.GBPriTrabalho.Controls.Add(Me.LBHoraFim)
        Me.GBPriTrabalho.Controls.Add(Me.LBHoraInicio)
        Me.GBPriTrabalho.Controls.Add(Me.HoraFim)
        Me.GBPriTrabalho.Controls.Add(Me.HoraInicio)
        Me.GBPriTrabalho.Location = New System.Drawing.Point(12, 12)
        Me.GBPriTrabalho.Name = "GBPriTrabalho"
        Me.GBPriTrabalho.Size = New System.Drawing.Size(120, 70)
        Me.GBPriTrabalho.TabIndex = 10
        Me.GBPriTrabalho.TabStop = False
        Me.GBPriTrabalho.Text = "Período Trabalho"
        Me.GBPriTrabalho.UseWaitCursor = True
        '
        'LBHoraFim
        '
        Me.LBHoraFim.AutoSize = True
        Me.LBHoraFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBHoraFim.ForeColor = System.Drawing.Color.Brown
        Me.LBHoraFim.Location = New System.Drawing.Point(62, 16)
        Me.LBHoraFim.Name = "LBHoraFim"
        Me.LBHoraFim.Size = New System.Drawing.Size(30, 13)
        Me.LBHoraFim.TabIndex = 2
        Me.LBHoraFim.Text = "Fim:"
        Me.LBHoraFim.UseWaitCursor = True
        '
        'LBHoraInicio
        '
        Me.LBHoraInicio.AutoSize = True
        Me.LBHoraInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBHoraInicio.ForeColor = System.Drawing.Color.Brown
        Me.LBHoraInicio.Location = New System.Drawing.Point(15, 16)
        Me.LBHoraInicio.Name = "LBHoraInicio"
        Me.LBHoraInicio.Size = New System.Drawing.Size(44, 13)
        Me.LBHoraInicio.TabIndex = 0
        Me.LBHoraInicio.Text = "Início:"
        Me.LBHoraInicio.UseWaitCursor = True
        '
        'HoraFim
        '
        Me.HoraFim.Location = New System.Drawing.Point(65, 32)
        Me.HoraFim.Name = "HoraFim"
        Me.HoraFim.Size = New System.Drawing.Size(40, 20)
        Me.HoraFim.TabIndex = 3
        Me.HoraFim.UseWaitCursor = True
        '
        'HoraInicio
        '
        Me.HoraInicio.Location = New System.Drawing.Point(18, 32)
        Me.HoraInicio.Name = "HoraInicio"
        Me.HoraInicio.Size = New System.Drawing.Size(40, 20)
        Me.HoraInicio.TabIndex = 1
        Me.HoraInicio.UseWaitCursor = True
        '
        'GBPriAlmoço
        '
        Me.GBPriAlmoço.Controls.Add(Me.HoraFimAlmoço)
        Me.GBPriAlmoço.Controls.Add(Me.LBHoraFimAlmoço)
        Me.GBPriAlmoço.Controls.Add(Me.HoraInicioAlmoço)
        Me.GBPriAlmoço.Controls.Add(Me.LBHoraInicioAlmoço)
        Me.GBPriAlmoço.Location = New System.Drawing.Point(148, 12)
        Me.GBPriAlmoço.Name = "GBPriAlmoço"
        Me.GBPriAlmoço.Size = New System.Drawing.Size(120, 70)
        Me.GBPriAlmoço.TabIndex = 11
        Me.GBPriAlmoço.TabStop = False
        Me.GBPriAlmoço.Text = "Período Almoço"
        Me.GBPriAlmoço.UseWaitCursor = True
        '
        'HoraFimAlmoço
        '
        Me.HoraFimAlmoço.Location = New System.Drawing.Point(65, 32)
        Me.HoraFimAlmoço.Name = "HoraFimAlmoço"
        Me.HoraFimAlmoço.Size = New System.Drawing.Size(40, 20)
        Me.HoraFimAlmoço.TabIndex = 3
        Me.HoraFimAlmoço.UseWaitCursor = True
        '
        'LBHoraFimAlmoço
        '
        Me.LBHoraFimAlmoço.AutoSize = True
        Me.LBHoraFimAlmoço.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBHoraFimAlmoço.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBHoraFimAlmoço.Location = New System.Drawing.Point(62, 16)
        Me.LBHoraFimAlmoço.Name = "LBHoraFimAlmoço"
        Me.LBHoraFimAlmoço.Size = New System.Drawing.Size(30, 13)
        Me.LBHoraFimAlmoço.TabIndex = 2
        Me.LBHoraFimAlmoço.Text = "Fim:"
        Me.LBHoraFimAlmoço.UseWaitCursor = True
        '
        'HoraInicioAlmoço
        '
        Me.HoraInicioAlmoço.Location = New System.Drawing.Point(18, 32)
        Me.HoraInicioAlmoço.Name = "HoraInicioAlmoço"
        Me.HoraInicioAlmoço.Size = New System.Drawing.Size(40, 20)
        Me.HoraInicioAlmoço.TabIndex = 1
        Me.HoraInicioAlmoço.UseWaitCursor = True
        '
        'LBHoraInicioAlmoço
        '
        Me.LBHoraInicioAlmoço.AutoSize = True
        Me.LBHoraInicioAlmoço.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBHoraInicioAlmoço.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBHoraInicioAlmoço.Location = New System.Drawing.Point(16, 16)
        Me.LBHoraInicioAlmoço.Name = "LBHoraInicioAlmoço"
        Me.LBHoraInicioAlmoço.Size = New System.Drawing.Size(44, 13)
        Me.LBHoraInicioAlmoço.TabIndex = 0
        Me.LBHoraInicioAlmoço.Text = "Início:"
        Me.LBHoraInicioAlmoço.UseWaitCursor = True
        '
        'LBNomeUtilizador
        '
        Me.LBNomeUtilizador.AutoSize = True
        Me.LBNomeUtilizador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBNomeUtilizador.ForeColor = System.Drawing.Color.Brown
        Me.LBNomeUtilizador.Location = New System.Drawing.Point(169, 16)
        Me.LBNomeUtilizador.Name = "LBNomeUtilizador"
        Me.LBNomeUtilizador.Size = New System.Drawing.Size(43, 13)
        Me.LBNomeUtilizador.TabIndex = 2
        Me.LBNomeUtilizador.Text = "Nome:"
        Me.LBNomeUtilizador.UseWaitCursor = True
        '
        'LBCodUtilizador
        '
        Me.LBCodUtilizador.AutoSize = True
        Me.LBCodUtilizador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodUtilizador.ForeColor = System.Drawing.Color.Brown
        Me.LBCodUtilizador.Location = New System.Drawing.Point(9, 16)
        Me.LBCodUtilizador.Name = "LBCodUtilizador"
        Me.LBCodUtilizador.Size = New System.Drawing.Size(64, 13)
        Me.LBCodUtilizador.TabIndex = 0
        Me.LBCodUtilizador.Text = "Utilizador:"
        Me.LBCodUtilizador.UseWaitCursor = True
        '
        'NomeUtilizador
        '
        Me.NomeUtilizador.Location = New System.Drawing.Point(172, 32)
        Me.NomeUtilizador.MaxLength = 75
        Me.NomeUtilizador.Name = "NomeUtilizador"
        Me.NomeUtilizador.Size = New System.Drawing.Size(470, 20)
        Me.NomeUtilizador.TabIndex = 3
        Me.NomeUtilizador.UseWaitCursor = True
        '
        'CodUtilizador
        '
        Me.CodUtilizador.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodUtilizador.Location = New System.Drawing.Point(12, 32)
        Me.CodUtilizador.MaxLength = 15
        Me.CodUtilizador.Name = "CodUtilizador"
        Me.CodUtilizador.Size = New System.Drawing.Size(140, 20)
        Me.CodUtilizador.TabIndex = 1
        Me.CodUtilizador.UseWaitCursor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(12, 632)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 5
        Me.MoveFirst.UseVisualStyleBackColor = True
        Me.MoveFirst.UseWaitCursor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(170, 632)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 8
        Me.MoveNext.UseVisualStyleBackColor = True
        Me.MoveNext.UseWaitCursor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(74, 632)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 7
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Registo.UseWaitCursor = True
        '
        'Aplicar
        '
        Me.Aplicar.Location = New System.Drawing.Point(567, 632)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 12
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        Me.Aplicar.UseWaitCursor = True
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(201, 632)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 9
        Me.MoveLast.UseVisualStyleBackColor = True
        Me.MoveLast.UseWaitCursor = True
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(405, 632)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 10
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        Me.OK.UseWaitCursor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(486, 632)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 11
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        Me.Cancelar.UseWaitCursor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(43, 632)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 6
        Me.MovePrevious.UseVisualStyleBackColor = True
        Me.MovePrevious.UseWaitCursor = True
        '
        'TBNormaMateriais
        '
        Me.TBNormaMateriais.Controls.Add(Me.GBNormaMateriais)
        Me.TBNormaMateriais.Location = New System.Drawing.Point(4, 22)
        Me.TBNormaMateriais.Name = "TBNormaMateriais"
        Me.TBNormaMateriais.Size = New System.Drawing.Size(622, 528)
        Me.TBNormaMateriais.TabIndex = 8
        Me.TBNormaMateriais.Text = "Norma Materiais"
        Me.TBNormaMateriais.UseVisualStyleBackColor = True
        '
        'GBNormaMateriais
        '
        Me.GBNormaMateriais.Controls.Add(Me.ExcluirNormaMateriais)
        Me.GBNormaMateriais.Controls.Add(Me.IncluirNormaMateriais)
        Me.GBNormaMateriais.Controls.Add(Me.TVNormaMateriais)
        Me.GBNormaMateriais.Location = New System.Drawing.Point(12, 12)
        Me.GBNormaMateriais.Name = "GBNormaMateriais"
        Me.GBNormaMateriais.Size = New System.Drawing.Size(596, 506)
        Me.GBNormaMateriais.TabIndex = 1
        Me.GBNormaMateriais.TabStop = False
        Me.GBNormaMateriais.UseWaitCursor = True
        '
        'ExcluirNormaMateriais
        '
        Me.ExcluirNormaMateriais.Image = CType(resources.GetObject("ExcluirNormaMateriais.Image"), System.Drawing.Image)
        Me.ExcluirNormaMateriais.Location = New System.Drawing.Point(45, 472)
        Me.ExcluirNormaMateriais.Name = "ExcluirNormaMateriais"
        Me.ExcluirNormaMateriais.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirNormaMateriais.TabIndex = 2
        Me.ExcluirNormaMateriais.UseVisualStyleBackColor = True
        Me.ExcluirNormaMateriais.UseWaitCursor = True
        '
        'IncluirNormaMateriais
        '
        Me.IncluirNormaMateriais.Image = CType(resources.GetObject("IncluirNormaMateriais.Image"), System.Drawing.Image)
        Me.IncluirNormaMateriais.Location = New System.Drawing.Point(12, 472)
        Me.IncluirNormaMateriais.Name = "IncluirNormaMateriais"
        Me.IncluirNormaMateriais.Size = New System.Drawing.Size(27, 23)
        Me.IncluirNormaMateriais.TabIndex = 1
        Me.IncluirNormaMateriais.UseVisualStyleBackColor = True
        Me.IncluirNormaMateriais.UseWaitCursor = True
        '
        'TVNormaMateriais
        '
        Me.TVNormaMateriais.ContextMenuStrip = Me.CMEntidades
        Me.TVNormaMateriais.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TVNormaMateriais.HideSelection = False
        Me.TVNormaMateriais.ImageIndex = 0
        Me.TVNormaMateriais.ImageList = Me.ImageList
        Me.TVNormaMateriais.Location = New System.Drawing.Point(12, 32)
        Me.TVNormaMateriais.Name = "TVNormaMateriais"
        Me.TVNormaMateriais.SelectedImageIndex = 0
        Me.TVNormaMateriais.SelectedNodes = CType(resources.GetObject("TVNormaMateriais.SelectedNodes"), System.Collections.ArrayList)
        Me.TVNormaMateriais.ShowLines = False
        Me.TVNormaMateriais.Size = New System.Drawing.Size(570, 432)
        Me.TVNormaMateriais.TabIndex = 0
        Me.TVNormaMateriais.UseWaitCursor = True
        '
        'RegUtilizador
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(654, 665)
        Me.Controls.Add(Me.LBCodUtilizador)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.TB1)
        Me.Controls.Add(Me.LBNomeUtilizador)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.CodUtilizador)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.NomeUtilizador)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegUtilizador"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Utilizador"
        Me.UseWaitCursor = True
        Me.TB1.ResumeLayout(False)
        Me.TBDados.ResumeLayout(False)
        Me.GBProfissional.ResumeLayout(False)
        Me.GBProfissional.PerformLayout()
        Me.GBPessoal.ResumeLayout(False)
        Me.GBPessoal.PerformLayout()
        CType(Me.Imagem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CMImagem.ResumeLayout(False)
        Me.TBCenCustos.ResumeLayout(False)
        Me.GBCenCustos.ResumeLayout(False)
        Me.GBCenCustos.PerformLayout()
        Me.CMEntidades.ResumeLayout(False)
        Me.TBClientes.ResumeLayout(False)
        Me.GBClientes.ResumeLayout(False)
        Me.GBClientes.PerformLayout()
        Me.TBSistemas.ResumeLayout(False)
        Me.GBSistemas.ResumeLayout(False)
        Me.TBPalavraPasse.ResumeLayout(False)
        Me.GBPalavraPasse.ResumeLayout(False)
        Me.GBPalavraPasse.PerformLayout()
        Me.GBActiveDirectory.ResumeLayout(False)
        Me.GBActiveDirectory.PerformLayout()
        Me.TBAcessos.ResumeLayout(False)
        Me.GBAcessos.ResumeLayout(False)
        Me.GBAcessos.PerformLayout()
        Me.TBDocumentos.ResumeLayout(False)
        Me.GBDocumentos.ResumeLayout(False)
        Me.CMDocumentos.ResumeLayout(False)
        Me.TBEsconder.ResumeLayout(False)
        Me.GBPriTrabalho.ResumeLayout(False)
        Me.GBPriTrabalho.PerformLayout()
        Me.GBPriAlmoço.ResumeLayout(False)
        Me.GBPriAlmoço.PerformLayout()
        Me.TBNormaMateriais.ResumeLayout(False)
        Me.GBNormaMateriais.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
