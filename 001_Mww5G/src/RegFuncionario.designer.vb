Partial Class RegFuncionario
    Inherits System.Windows.Forms.Form

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegFuncionario))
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
        Me.GBPriTrabalho = New System.Windows.Forms.GroupBox()
        Me.LBHoraFim = New System.Windows.Forms.Label()
        Me.LBHoraInicio = New System.Windows.Forms.Label()
        Me.HoraFim = New WindowsControl.TimeControl()
        Me.HoraInicio = New WindowsControl.TimeControl()
        Me.GBPriAlmoco = New System.Windows.Forms.GroupBox()
        Me.HoraFimAlmoco = New WindowsControl.TimeControl()
        Me.LBHoraFimAlmoco = New System.Windows.Forms.Label()
        Me.HoraInicioAlmoco = New WindowsControl.TimeControl()
        Me.LBHoraInicioAlmoco = New System.Windows.Forms.Label()
        Me.LBNomeUtilizador = New System.Windows.Forms.Label()
        Me.LBCodUtilizador = New System.Windows.Forms.Label()
        Me.NomeUtilizador = New System.Windows.Forms.TextBox()
        Me.CodUtilizador = New System.Windows.Forms.TextBox()
        Me.Registo = New System.Windows.Forms.Label()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.TBFuncionario = New System.Windows.Forms.TabControl()
        Me.TBDados = New System.Windows.Forms.TabPage()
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
        Me.TBNotas = New System.Windows.Forms.TabPage()
        Me.GBNotas = New System.Windows.Forms.GroupBox()
        Me.NotaVer = New System.Windows.Forms.Button()
        Me.AbrirNota = New System.Windows.Forms.Button()
        Me.ExcluirNota = New System.Windows.Forms.Button()
        Me.IncluirNota = New System.Windows.Forms.Button()
        Me.SCNotas = New System.Windows.Forms.SplitContainer()
        Me.LVNotas = New WindowsControl.ListViewMWW()
        Me.CMNotas = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirNotaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirNotaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirNotaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMNotaSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.VerNotaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DscNota = New System.Windows.Forms.TextBox()
        Me.TBEsconder = New System.Windows.Forms.TabPage()
        Me.GBPessoal.SuspendLayout()
        CType(Me.Imagem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CMImagem.SuspendLayout()
        Me.GBProfissional.SuspendLayout()
        Me.GBPriTrabalho.SuspendLayout()
        Me.GBPriAlmoco.SuspendLayout()
        Me.TBFuncionario.SuspendLayout()
        Me.TBDados.SuspendLayout()
        Me.TBDocumentos.SuspendLayout()
        Me.GBDocumentos.SuspendLayout()
        Me.CMDocumentos.SuspendLayout()
        Me.TBNotas.SuspendLayout()
        Me.GBNotas.SuspendLayout()
        CType(Me.SCNotas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCNotas.Panel1.SuspendLayout()
        Me.SCNotas.Panel2.SuspendLayout()
        Me.SCNotas.SuspendLayout()
        Me.CMNotas.SuspendLayout()
        Me.TBEsconder.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBPessoal
        '
        Me.GBPessoal.BackColor = System.Drawing.Color.Transparent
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
        Me.GBPessoal.Size = New System.Drawing.Size(596, 206)
        Me.GBPessoal.TabIndex = 0
        Me.GBPessoal.TabStop = False
        Me.GBPessoal.Text = "Dados Pessoais"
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
        '
        'Morada
        '
        Me.Morada.Location = New System.Drawing.Point(12, 32)
        Me.Morada.MaxLength = 200
        Me.Morada.Multiline = True
        Me.Morada.Name = "Morada"
        Me.Morada.Size = New System.Drawing.Size(430, 20)
        Me.Morada.TabIndex = 1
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
        '
        'Contribuinte
        '
        Me.Contribuinte.Location = New System.Drawing.Point(122, 152)
        Me.Contribuinte.MaxLength = 15
        Me.Contribuinte.Name = "Contribuinte"
        Me.Contribuinte.Size = New System.Drawing.Size(100, 20)
        Me.Contribuinte.TabIndex = 13
        '
        'CodPostal
        '
        Me.CodPostal.Location = New System.Drawing.Point(12, 72)
        Me.CodPostal.MaxLength = 10
        Me.CodPostal.Name = "CodPostal"
        Me.CodPostal.Size = New System.Drawing.Size(61, 20)
        Me.CodPostal.TabIndex = 3
        '
        'Localidade
        '
        Me.Localidade.Location = New System.Drawing.Point(79, 72)
        Me.Localidade.MaxLength = 20
        Me.Localidade.Name = "Localidade"
        Me.Localidade.Size = New System.Drawing.Size(363, 20)
        Me.Localidade.TabIndex = 5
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
        '
        'Pais
        '
        Me.Pais.Location = New System.Drawing.Point(12, 112)
        Me.Pais.MaxLength = 20
        Me.Pais.Name = "Pais"
        Me.Pais.Size = New System.Drawing.Size(320, 20)
        Me.Pais.TabIndex = 7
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
        '
        'DataNascimento
        '
        Me.DataNascimento.DateValue = ""
        Me.DataNascimento.Location = New System.Drawing.Point(342, 112)
        Me.DataNascimento.Name = "DataNascimento"
        Me.DataNascimento.ReadOnlyDate = False
        Me.DataNascimento.Size = New System.Drawing.Size(100, 20)
        Me.DataNascimento.TabIndex = 9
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
        '
        'CartaConducao
        '
        Me.CartaConducao.Location = New System.Drawing.Point(342, 152)
        Me.CartaConducao.MaxLength = 15
        Me.CartaConducao.Name = "CartaConducao"
        Me.CartaConducao.Size = New System.Drawing.Size(100, 20)
        Me.CartaConducao.TabIndex = 17
        '
        'BI
        '
        Me.BI.Location = New System.Drawing.Point(12, 152)
        Me.BI.MaxLength = 15
        Me.BI.Name = "BI"
        Me.BI.Size = New System.Drawing.Size(100, 20)
        Me.BI.TabIndex = 11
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
        '
        'CodHorTrab
        '
        Me.CodHorTrab.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodHorTrab.Location = New System.Drawing.Point(108, 167)
        Me.CodHorTrab.MaxLength = 10
        Me.CodHorTrab.Name = "CodHorTrab"
        Me.CodHorTrab.Size = New System.Drawing.Size(468, 20)
        Me.CodHorTrab.TabIndex = 12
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
        '
        'CodDocCusto
        '
        Me.CodDocCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodDocCusto.Location = New System.Drawing.Point(108, 87)
        Me.CodDocCusto.MaxLength = 25
        Me.CodDocCusto.Name = "CodDocCusto"
        Me.CodDocCusto.Size = New System.Drawing.Size(468, 20)
        Me.CodDocCusto.TabIndex = 6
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
        '
        'Mail
        '
        Me.Mail.Image = CType(resources.GetObject("Mail.Image"), System.Drawing.Image)
        Me.Mail.Location = New System.Drawing.Point(551, 238)
        Me.Mail.Name = "Mail"
        Me.Mail.Size = New System.Drawing.Size(25, 23)
        Me.Mail.TabIndex = 20
        Me.Mail.UseVisualStyleBackColor = True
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
        '
        'DataAdmissao
        '
        Me.DataAdmissao.DateValue = ""
        Me.DataAdmissao.Location = New System.Drawing.Point(486, 32)
        Me.DataAdmissao.Name = "DataAdmissao"
        Me.DataAdmissao.ReadOnlyDate = False
        Me.DataAdmissao.Size = New System.Drawing.Size(90, 20)
        Me.DataAdmissao.TabIndex = 3
        '
        'CodEspecialidade
        '
        Me.CodEspecialidade.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEspecialidade.Location = New System.Drawing.Point(108, 32)
        Me.CodEspecialidade.MaxLength = 20
        Me.CodEspecialidade.Name = "CodEspecialidade"
        Me.CodEspecialidade.Size = New System.Drawing.Size(360, 20)
        Me.CodEspecialidade.TabIndex = 1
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
        '
        'CodRubrica
        '
        Me.CodRubrica.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRubrica.Location = New System.Drawing.Point(108, 127)
        Me.CodRubrica.MaxLength = 20
        Me.CodRubrica.Name = "CodRubrica"
        Me.CodRubrica.Size = New System.Drawing.Size(360, 20)
        Me.CodRubrica.TabIndex = 8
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
        '
        'Telemovel
        '
        Me.Telemovel.Location = New System.Drawing.Point(142, 240)
        Me.Telemovel.MaxLength = 17
        Me.Telemovel.Name = "Telemovel"
        Me.Telemovel.Size = New System.Drawing.Size(120, 20)
        Me.Telemovel.TabIndex = 17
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
        '
        'CustoHH
        '
        Me.CustoHH.Location = New System.Drawing.Point(486, 127)
        Me.CustoHH.MaxLength = 10
        Me.CustoHH.Name = "CustoHH"
        Me.CustoHH.Size = New System.Drawing.Size(90, 20)
        Me.CustoHH.TabIndex = 10
        Me.CustoHH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Telefone
        '
        Me.Telefone.Location = New System.Drawing.Point(12, 240)
        Me.Telefone.MaxLength = 17
        Me.Telefone.Name = "Telefone"
        Me.Telefone.Size = New System.Drawing.Size(120, 20)
        Me.Telefone.TabIndex = 15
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
        Me.GBPriTrabalho.TabIndex = 0
        Me.GBPriTrabalho.TabStop = False
        Me.GBPriTrabalho.Text = "Período Trabalho"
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
        '
        'HoraFim
        '
        Me.HoraFim.Location = New System.Drawing.Point(65, 32)
        Me.HoraFim.Name = "HoraFim"
        Me.HoraFim.Size = New System.Drawing.Size(40, 20)
        Me.HoraFim.TabIndex = 3
        '
        'HoraInicio
        '
        Me.HoraInicio.Location = New System.Drawing.Point(18, 32)
        Me.HoraInicio.Name = "HoraInicio"
        Me.HoraInicio.Size = New System.Drawing.Size(40, 20)
        Me.HoraInicio.TabIndex = 1
        '
        'GBPriAlmoco
        '
        Me.GBPriAlmoco.Controls.Add(Me.HoraFimAlmoco)
        Me.GBPriAlmoco.Controls.Add(Me.LBHoraFimAlmoco)
        Me.GBPriAlmoco.Controls.Add(Me.HoraInicioAlmoco)
        Me.GBPriAlmoco.Controls.Add(Me.LBHoraInicioAlmoco)
        Me.GBPriAlmoco.Location = New System.Drawing.Point(148, 12)
        Me.GBPriAlmoco.Name = "GBPriAlmoco"
        Me.GBPriAlmoco.Size = New System.Drawing.Size(120, 70)
        Me.GBPriAlmoco.TabIndex = 1
        Me.GBPriAlmoco.TabStop = False
        Me.GBPriAlmoco.Text = "Período Almoço"
        '
        'HoraFimAlmoco
        '
        Me.HoraFimAlmoco.Location = New System.Drawing.Point(65, 32)
        Me.HoraFimAlmoco.Name = "HoraFimAlmoco"
        Me.HoraFimAlmoco.Size = New System.Drawing.Size(40, 20)
        Me.HoraFimAlmoco.TabIndex = 3
        '
        'LBHoraFimAlmoco
        '
        Me.LBHoraFimAlmoco.AutoSize = True
        Me.LBHoraFimAlmoco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBHoraFimAlmoco.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBHoraFimAlmoco.Location = New System.Drawing.Point(62, 16)
        Me.LBHoraFimAlmoco.Name = "LBHoraFimAlmoco"
        Me.LBHoraFimAlmoco.Size = New System.Drawing.Size(30, 13)
        Me.LBHoraFimAlmoco.TabIndex = 2
        Me.LBHoraFimAlmoco.Text = "Fim:"
        '
        'HoraInicioAlmoco
        '
        Me.HoraInicioAlmoco.Location = New System.Drawing.Point(18, 32)
        Me.HoraInicioAlmoco.Name = "HoraInicioAlmoco"
        Me.HoraInicioAlmoco.Size = New System.Drawing.Size(40, 20)
        Me.HoraInicioAlmoco.TabIndex = 1
        '
        'LBHoraInicioAlmoco
        '
        Me.LBHoraInicioAlmoco.AutoSize = True
        Me.LBHoraInicioAlmoco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBHoraInicioAlmoco.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBHoraInicioAlmoco.Location = New System.Drawing.Point(16, 16)
        Me.LBHoraInicioAlmoco.Name = "LBHoraInicioAlmoco"
        Me.LBHoraInicioAlmoco.Size = New System.Drawing.Size(44, 13)
        Me.LBHoraInicioAlmoco.TabIndex = 0
        Me.LBHoraInicioAlmoco.Text = "Início:"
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
        '
        'LBCodUtilizador
        '
        Me.LBCodUtilizador.AutoSize = True
        Me.LBCodUtilizador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodUtilizador.ForeColor = System.Drawing.Color.Brown
        Me.LBCodUtilizador.Location = New System.Drawing.Point(9, 16)
        Me.LBCodUtilizador.Name = "LBCodUtilizador"
        Me.LBCodUtilizador.Size = New System.Drawing.Size(50, 13)
        Me.LBCodUtilizador.TabIndex = 0
        Me.LBCodUtilizador.Text = "Código:"
        '
        'NomeUtilizador
        '
        Me.NomeUtilizador.Location = New System.Drawing.Point(172, 32)
        Me.NomeUtilizador.MaxLength = 75
        Me.NomeUtilizador.Name = "NomeUtilizador"
        Me.NomeUtilizador.Size = New System.Drawing.Size(470, 20)
        Me.NomeUtilizador.TabIndex = 3
        '
        'CodUtilizador
        '
        Me.CodUtilizador.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodUtilizador.Location = New System.Drawing.Point(12, 32)
        Me.CodUtilizador.MaxLength = 15
        Me.CodUtilizador.Name = "CodUtilizador"
        Me.CodUtilizador.Size = New System.Drawing.Size(140, 20)
        Me.CodUtilizador.TabIndex = 1
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(74, 632)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 7
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Aplicar
        '
        Me.Aplicar.Location = New System.Drawing.Point(567, 632)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 12
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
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
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(12, 632)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 5
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(170, 632)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 8
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(201, 632)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 9
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(43, 632)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 6
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'TBFuncionario
        '
        Me.TBFuncionario.Controls.Add(Me.TBDados)
        Me.TBFuncionario.Controls.Add(Me.TBDocumentos)
        Me.TBFuncionario.Controls.Add(Me.TBNotas)
        Me.TBFuncionario.Controls.Add(Me.TBEsconder)
        Me.TBFuncionario.Location = New System.Drawing.Point(12, 72)
        Me.TBFuncionario.Name = "TBFuncionario"
        Me.TBFuncionario.SelectedIndex = 0
        Me.TBFuncionario.Size = New System.Drawing.Size(630, 554)
        Me.TBFuncionario.TabIndex = 4
        '
        'TBDados
        '
        Me.TBDados.Controls.Add(Me.GBPessoal)
        Me.TBDados.Controls.Add(Me.GBProfissional)
        Me.TBDados.Location = New System.Drawing.Point(4, 22)
        Me.TBDados.Name = "TBDados"
        Me.TBDados.Padding = New System.Windows.Forms.Padding(3)
        Me.TBDados.Size = New System.Drawing.Size(622, 528)
        Me.TBDados.TabIndex = 0
        Me.TBDados.Text = "Dados Funcionário"
        Me.TBDados.UseVisualStyleBackColor = True
        '
        'TBDocumentos
        '
        Me.TBDocumentos.Controls.Add(Me.GBDocumentos)
        Me.TBDocumentos.Location = New System.Drawing.Point(4, 22)
        Me.TBDocumentos.Name = "TBDocumentos"
        Me.TBDocumentos.Padding = New System.Windows.Forms.Padding(3)
        Me.TBDocumentos.Size = New System.Drawing.Size(622, 528)
        Me.TBDocumentos.TabIndex = 1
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
        Me.GBDocumentos.Size = New System.Drawing.Size(596, 506)
        Me.GBDocumentos.TabIndex = 0
        Me.GBDocumentos.TabStop = False
        '
        'ExcluirDocumento
        '
        Me.ExcluirDocumento.Image = CType(resources.GetObject("ExcluirDocumento.Image"), System.Drawing.Image)
        Me.ExcluirDocumento.Location = New System.Drawing.Point(78, 472)
        Me.ExcluirDocumento.Name = "ExcluirDocumento"
        Me.ExcluirDocumento.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirDocumento.TabIndex = 3
        Me.ExcluirDocumento.UseVisualStyleBackColor = True
        '
        'AbrirDocumento
        '
        Me.AbrirDocumento.Image = CType(resources.GetObject("AbrirDocumento.Image"), System.Drawing.Image)
        Me.AbrirDocumento.Location = New System.Drawing.Point(45, 472)
        Me.AbrirDocumento.Name = "AbrirDocumento"
        Me.AbrirDocumento.Size = New System.Drawing.Size(27, 23)
        Me.AbrirDocumento.TabIndex = 2
        Me.AbrirDocumento.UseVisualStyleBackColor = True
        '
        'IncluirDocumento
        '
        Me.IncluirDocumento.Image = CType(resources.GetObject("IncluirDocumento.Image"), System.Drawing.Image)
        Me.IncluirDocumento.Location = New System.Drawing.Point(12, 472)
        Me.IncluirDocumento.Name = "IncluirDocumento"
        Me.IncluirDocumento.Size = New System.Drawing.Size(27, 23)
        Me.IncluirDocumento.TabIndex = 1
        Me.IncluirDocumento.UseVisualStyleBackColor = True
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
        'TBNotas
        '
        Me.TBNotas.Controls.Add(Me.GBNotas)
        Me.TBNotas.Location = New System.Drawing.Point(4, 22)
        Me.TBNotas.Name = "TBNotas"
        Me.TBNotas.Size = New System.Drawing.Size(622, 528)
        Me.TBNotas.TabIndex = 2
        Me.TBNotas.Text = "Notas"
        Me.TBNotas.UseVisualStyleBackColor = True
        '
        'GBNotas
        '
        Me.GBNotas.Controls.Add(Me.NotaVer)
        Me.GBNotas.Controls.Add(Me.AbrirNota)
        Me.GBNotas.Controls.Add(Me.ExcluirNota)
        Me.GBNotas.Controls.Add(Me.IncluirNota)
        Me.GBNotas.Controls.Add(Me.SCNotas)
        Me.GBNotas.Location = New System.Drawing.Point(12, 12)
        Me.GBNotas.Name = "GBNotas"
        Me.GBNotas.Size = New System.Drawing.Size(596, 506)
        Me.GBNotas.TabIndex = 0
        Me.GBNotas.TabStop = False
        '
        'NotaVer
        '
        Me.NotaVer.Location = New System.Drawing.Point(553, 472)
        Me.NotaVer.Name = "NotaVer"
        Me.NotaVer.Size = New System.Drawing.Size(27, 23)
        Me.NotaVer.TabIndex = 3
        Me.NotaVer.UseVisualStyleBackColor = True
        '
        'AbrirNota
        '
        Me.AbrirNota.Image = CType(resources.GetObject("AbrirNota.Image"), System.Drawing.Image)
        Me.AbrirNota.Location = New System.Drawing.Point(45, 472)
        Me.AbrirNota.Name = "AbrirNota"
        Me.AbrirNota.Size = New System.Drawing.Size(27, 23)
        Me.AbrirNota.TabIndex = 1
        Me.AbrirNota.UseVisualStyleBackColor = True
        '
        'ExcluirNota
        '
        Me.ExcluirNota.Image = CType(resources.GetObject("ExcluirNota.Image"), System.Drawing.Image)
        Me.ExcluirNota.Location = New System.Drawing.Point(78, 472)
        Me.ExcluirNota.Name = "ExcluirNota"
        Me.ExcluirNota.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirNota.TabIndex = 2
        Me.ExcluirNota.UseVisualStyleBackColor = True
        '
        'IncluirNota
        '
        Me.IncluirNota.Image = CType(resources.GetObject("IncluirNota.Image"), System.Drawing.Image)
        Me.IncluirNota.Location = New System.Drawing.Point(12, 472)
        Me.IncluirNota.Name = "IncluirNota"
        Me.IncluirNota.Size = New System.Drawing.Size(27, 23)
        Me.IncluirNota.TabIndex = 0
        Me.IncluirNota.UseVisualStyleBackColor = True
        '
        'SCNotas
        '
        Me.SCNotas.Location = New System.Drawing.Point(12, 32)
        Me.SCNotas.Name = "SCNotas"
        Me.SCNotas.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SCNotas.Panel1
        '
        Me.SCNotas.Panel1.Controls.Add(Me.LVNotas)
        Me.SCNotas.Panel1MinSize = 100
        '
        'SCNotas.Panel2
        '
        Me.SCNotas.Panel2.Controls.Add(Me.DscNota)
        Me.SCNotas.Panel2MinSize = 100
        Me.SCNotas.Size = New System.Drawing.Size(568, 432)
        Me.SCNotas.SplitterDistance = 211
        Me.SCNotas.TabIndex = 2
        '
        'LVNotas
        '
        Me.LVNotas.ContextMenuStrip = Me.CMNotas
        Me.LVNotas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVNotas.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVNotas.FullRowSelect = True
        Me.LVNotas.HideSelection = False
        Me.LVNotas.Location = New System.Drawing.Point(0, 0)
        Me.LVNotas.MultiSelect = False
        Me.LVNotas.Name = "LVNotas"
        Me.LVNotas.ShowItemToolTips = True
        Me.LVNotas.Size = New System.Drawing.Size(568, 211)
        Me.LVNotas.TabIndex = 0
        Me.LVNotas.UseCompatibleStateImageBehavior = False
        Me.LVNotas.View = System.Windows.Forms.View.Details
        '
        'CMNotas
        '
        Me.CMNotas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirNotaMenuItem, Me.AbrirNotaMenuItem, Me.ExcluirNotaMenuItem, Me.CMNotaSep1, Me.VerNotaMenuItem})
        Me.CMNotas.Name = "ContextMenuStrip1"
        Me.CMNotas.Size = New System.Drawing.Size(145, 98)
        '
        'IncluirNotaMenuItem
        '
        Me.IncluirNotaMenuItem.Image = CType(resources.GetObject("IncluirNotaMenuItem.Image"), System.Drawing.Image)
        Me.IncluirNotaMenuItem.Name = "IncluirNotaMenuItem"
        Me.IncluirNotaMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.IncluirNotaMenuItem.Text = "Novo"
        '
        'AbrirNotaMenuItem
        '
        Me.AbrirNotaMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AbrirNotaMenuItem.Image = CType(resources.GetObject("AbrirNotaMenuItem.Image"), System.Drawing.Image)
        Me.AbrirNotaMenuItem.Name = "AbrirNotaMenuItem"
        Me.AbrirNotaMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.AbrirNotaMenuItem.Text = "Abrir"
        '
        'ExcluirNotaMenuItem
        '
        Me.ExcluirNotaMenuItem.Image = CType(resources.GetObject("ExcluirNotaMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirNotaMenuItem.Name = "ExcluirNotaMenuItem"
        Me.ExcluirNotaMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirNotaMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.ExcluirNotaMenuItem.Text = "Excluir"
        '
        'CMNotaSep1
        '
        Me.CMNotaSep1.Name = "CMNotaSep1"
        Me.CMNotaSep1.Size = New System.Drawing.Size(141, 6)
        '
        'VerNotaMenuItem
        '
        Me.VerNotaMenuItem.Name = "VerNotaMenuItem"
        Me.VerNotaMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.VerNotaMenuItem.Text = "Mostrar Nota"
        '
        'DscNota
        '
        Me.DscNota.AcceptsReturn = True
        Me.DscNota.AcceptsTab = True
        Me.DscNota.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DscNota.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DscNota.Location = New System.Drawing.Point(0, 0)
        Me.DscNota.Multiline = True
        Me.DscNota.Name = "DscNota"
        Me.DscNota.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DscNota.Size = New System.Drawing.Size(568, 217)
        Me.DscNota.TabIndex = 0
        '
        'TBEsconder
        '
        Me.TBEsconder.Controls.Add(Me.GBPriTrabalho)
        Me.TBEsconder.Controls.Add(Me.GBPriAlmoco)
        Me.TBEsconder.Location = New System.Drawing.Point(4, 22)
        Me.TBEsconder.Name = "TBEsconder"
        Me.TBEsconder.Size = New System.Drawing.Size(572, 528)
        Me.TBEsconder.TabIndex = 3
        Me.TBEsconder.Text = "TBEsconder"
        Me.TBEsconder.UseVisualStyleBackColor = True
        '
        'RegFuncionario
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(654, 665)
        Me.Controls.Add(Me.TBFuncionario)
        Me.Controls.Add(Me.LBCodUtilizador)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.LBNomeUtilizador)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.CodUtilizador)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.NomeUtilizador)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.Cancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegFuncionario"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Funcionário"
        Me.GBPessoal.ResumeLayout(False)
        Me.GBPessoal.PerformLayout()
        CType(Me.Imagem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CMImagem.ResumeLayout(False)
        Me.GBProfissional.ResumeLayout(False)
        Me.GBProfissional.PerformLayout()
        Me.GBPriTrabalho.ResumeLayout(False)
        Me.GBPriTrabalho.PerformLayout()
        Me.GBPriAlmoco.ResumeLayout(False)
        Me.GBPriAlmoco.PerformLayout()
        Me.TBFuncionario.ResumeLayout(False)
        Me.TBDados.ResumeLayout(False)
        Me.TBDocumentos.ResumeLayout(False)
        Me.GBDocumentos.ResumeLayout(False)
        Me.CMDocumentos.ResumeLayout(False)
        Me.TBNotas.ResumeLayout(False)
        Me.GBNotas.ResumeLayout(False)
        Me.SCNotas.Panel1.ResumeLayout(False)
        Me.SCNotas.Panel2.ResumeLayout(False)
        Me.SCNotas.Panel2.PerformLayout()
        CType(Me.SCNotas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCNotas.ResumeLayout(False)
        Me.CMNotas.ResumeLayout(False)
        Me.TBEsconder.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
