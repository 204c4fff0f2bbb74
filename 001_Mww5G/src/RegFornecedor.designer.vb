Partial Class RegFornecedor
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegFornecedor))
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.LBCodigo = New System.Windows.Forms.Label()
        Me.Codigo = New System.Windows.Forms.TextBox()
        Me.LBNomeAbreviado = New System.Windows.Forms.Label()
        Me.NomeAbreviado = New System.Windows.Forms.TextBox()
        Me.LBNomeComercial = New System.Windows.Forms.Label()
        Me.NomeComercial = New System.Windows.Forms.TextBox()
        Me.LBNIF = New System.Windows.Forms.Label()
        Me.NIF = New System.Windows.Forms.TextBox()
        Me.LBContacto = New System.Windows.Forms.Label()
        Me.Contacto = New System.Windows.Forms.TextBox()
        Me.LBTelefoneContacto = New System.Windows.Forms.Label()
        Me.TelefoneContacto = New System.Windows.Forms.TextBox()
        Me.LBFax = New System.Windows.Forms.Label()
        Me.Fax = New System.Windows.Forms.TextBox()
        Me.LBMorada = New System.Windows.Forms.Label()
        Me.Morada = New System.Windows.Forms.TextBox()
        Me.LBCodPostal = New System.Windows.Forms.Label()
        Me.CodPostal = New System.Windows.Forms.TextBox()
        Me.Localidade = New System.Windows.Forms.TextBox()
        Me.LBTelefone = New System.Windows.Forms.Label()
        Me.Telefone = New System.Windows.Forms.TextBox()
        Me.LBCidade = New System.Windows.Forms.Label()
        Me.Cidade = New System.Windows.Forms.TextBox()
        Me.LBPais = New System.Windows.Forms.Label()
        Me.Pais = New System.Windows.Forms.TextBox()
        Me.LBMailEmpresa = New System.Windows.Forms.Label()
        Me.MailEmpresa = New System.Windows.Forms.TextBox()
        Me.LBURL = New System.Windows.Forms.Label()
        Me.URL = New System.Windows.Forms.TextBox()
        Me.GBGeral = New System.Windows.Forms.GroupBox()
        Me.CodSector = New WindowsControl.CoolTextBox()
        Me.CodCenCusto = New System.Windows.Forms.TextBox()
        Me.CenCusto = New System.Windows.Forms.Button()
        Me.Sector = New System.Windows.Forms.Button()
        Me.WEB = New System.Windows.Forms.Button()
        Me.Mail1 = New System.Windows.Forms.Button()
        Me.LBLocalidade = New System.Windows.Forms.Label()
        Me.Mail2 = New System.Windows.Forms.Button()
        Me.MailContacto = New System.Windows.Forms.TextBox()
        Me.LBMailContacto = New System.Windows.Forms.Label()
        Me.TelemovelContacto = New System.Windows.Forms.TextBox()
        Me.LBTelemovel = New System.Windows.Forms.Label()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.TB1 = New System.Windows.Forms.TabControl()
        Me.TBGeral = New System.Windows.Forms.TabPage()
        Me.GBContacto = New System.Windows.Forms.GroupBox()
        Me.Funcao = New System.Windows.Forms.TextBox()
        Me.LBFuncao = New System.Windows.Forms.Label()
        Me.TBContactos = New System.Windows.Forms.TabPage()
        Me.GBContactos = New System.Windows.Forms.GroupBox()
        Me.Definir = New System.Windows.Forms.Button()
        Me.Mail = New System.Windows.Forms.Button()
        Me.Excluir = New System.Windows.Forms.Button()
        Me.Abrir = New System.Windows.Forms.Button()
        Me.Incluir = New System.Windows.Forms.Button()
        Me.LVContactos = New WindowsControl.ListViewMWW()
        Me.CMContactos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MailMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.DefinirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.DscNota = New System.Windows.Forms.TextBox()
        Me.CMNotas = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirNotaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirNotaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirNotaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMNotaSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.VerNotaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GBGeral.SuspendLayout()
        Me.TB1.SuspendLayout()
        Me.TBGeral.SuspendLayout()
        Me.GBContacto.SuspendLayout()
        Me.TBContactos.SuspendLayout()
        Me.GBContactos.SuspendLayout()
        Me.CMContactos.SuspendLayout()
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
        Me.SuspendLayout()
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(405, 532)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 7
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(324, 532)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(10, 532)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 1
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(41, 532)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(168, 532)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(199, 532)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(72, 532)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 3
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Aplicar
        '
        Me.Aplicar.Location = New System.Drawing.Point(486, 532)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 8
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'LBCodigo
        '
        Me.LBCodigo.AutoSize = True
        Me.LBCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodigo.ForeColor = System.Drawing.Color.Brown
        Me.LBCodigo.Location = New System.Drawing.Point(9, 16)
        Me.LBCodigo.Name = "LBCodigo"
        Me.LBCodigo.Size = New System.Drawing.Size(50, 13)
        Me.LBCodigo.TabIndex = 0
        Me.LBCodigo.Text = "Código:"
        Me.LBCodigo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Codigo
        '
        Me.Codigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Codigo.Location = New System.Drawing.Point(12, 32)
        Me.Codigo.MaxLength = 10
        Me.Codigo.Name = "Codigo"
        Me.Codigo.Size = New System.Drawing.Size(110, 20)
        Me.Codigo.TabIndex = 1
        '
        'LBNomeAbreviado
        '
        Me.LBNomeAbreviado.AutoSize = True
        Me.LBNomeAbreviado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBNomeAbreviado.ForeColor = System.Drawing.Color.Brown
        Me.LBNomeAbreviado.Location = New System.Drawing.Point(125, 16)
        Me.LBNomeAbreviado.Name = "LBNomeAbreviado"
        Me.LBNomeAbreviado.Size = New System.Drawing.Size(104, 13)
        Me.LBNomeAbreviado.TabIndex = 2
        Me.LBNomeAbreviado.Text = "Nome Abreviado:"
        Me.LBNomeAbreviado.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NomeAbreviado
        '
        Me.NomeAbreviado.Location = New System.Drawing.Point(128, 32)
        Me.NomeAbreviado.MaxLength = 20
        Me.NomeAbreviado.Name = "NomeAbreviado"
        Me.NomeAbreviado.Size = New System.Drawing.Size(372, 20)
        Me.NomeAbreviado.TabIndex = 3
        '
        'LBNomeComercial
        '
        Me.LBNomeComercial.AutoSize = True
        Me.LBNomeComercial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBNomeComercial.ForeColor = System.Drawing.Color.Brown
        Me.LBNomeComercial.Location = New System.Drawing.Point(9, 56)
        Me.LBNomeComercial.Name = "LBNomeComercial"
        Me.LBNomeComercial.Size = New System.Drawing.Size(102, 13)
        Me.LBNomeComercial.TabIndex = 4
        Me.LBNomeComercial.Text = "Nome Comercial:"
        Me.LBNomeComercial.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NomeComercial
        '
        Me.NomeComercial.Location = New System.Drawing.Point(12, 72)
        Me.NomeComercial.MaxLength = 100
        Me.NomeComercial.Name = "NomeComercial"
        Me.NomeComercial.Size = New System.Drawing.Size(488, 20)
        Me.NomeComercial.TabIndex = 5
        '
        'LBNIF
        '
        Me.LBNIF.AutoSize = True
        Me.LBNIF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBNIF.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBNIF.Location = New System.Drawing.Point(9, 96)
        Me.LBNIF.Name = "LBNIF"
        Me.LBNIF.Size = New System.Drawing.Size(31, 13)
        Me.LBNIF.TabIndex = 6
        Me.LBNIF.Text = "NIF:"
        Me.LBNIF.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NIF
        '
        Me.NIF.Location = New System.Drawing.Point(12, 112)
        Me.NIF.MaxLength = 15
        Me.NIF.Name = "NIF"
        Me.NIF.Size = New System.Drawing.Size(110, 20)
        Me.NIF.TabIndex = 7
        '
        'LBContacto
        '
        Me.LBContacto.AutoSize = True
        Me.LBContacto.Location = New System.Drawing.Point(9, 16)
        Me.LBContacto.Name = "LBContacto"
        Me.LBContacto.Size = New System.Drawing.Size(53, 13)
        Me.LBContacto.TabIndex = 0
        Me.LBContacto.Text = "Contacto:"
        Me.LBContacto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Contacto
        '
        Me.Contacto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Contacto.Location = New System.Drawing.Point(12, 32)
        Me.Contacto.MaxLength = 50
        Me.Contacto.Name = "Contacto"
        Me.Contacto.Size = New System.Drawing.Size(228, 20)
        Me.Contacto.TabIndex = 1
        '
        'LBTelefoneContacto
        '
        Me.LBTelefoneContacto.AutoSize = True
        Me.LBTelefoneContacto.Location = New System.Drawing.Point(9, 56)
        Me.LBTelefoneContacto.Name = "LBTelefoneContacto"
        Me.LBTelefoneContacto.Size = New System.Drawing.Size(52, 13)
        Me.LBTelefoneContacto.TabIndex = 4
        Me.LBTelefoneContacto.Text = "Telefone:"
        Me.LBTelefoneContacto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TelefoneContacto
        '
        Me.TelefoneContacto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TelefoneContacto.Location = New System.Drawing.Point(12, 72)
        Me.TelefoneContacto.MaxLength = 17
        Me.TelefoneContacto.Name = "TelefoneContacto"
        Me.TelefoneContacto.Size = New System.Drawing.Size(90, 20)
        Me.TelefoneContacto.TabIndex = 5
        '
        'LBFax
        '
        Me.LBFax.AutoSize = True
        Me.LBFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBFax.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBFax.Location = New System.Drawing.Point(221, 96)
        Me.LBFax.Name = "LBFax"
        Me.LBFax.Size = New System.Drawing.Size(31, 13)
        Me.LBFax.TabIndex = 10
        Me.LBFax.Text = "Fax:"
        Me.LBFax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Fax
        '
        Me.Fax.Location = New System.Drawing.Point(224, 112)
        Me.Fax.MaxLength = 17
        Me.Fax.Name = "Fax"
        Me.Fax.Size = New System.Drawing.Size(90, 20)
        Me.Fax.TabIndex = 11
        '
        'LBMorada
        '
        Me.LBMorada.AutoSize = True
        Me.LBMorada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMorada.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBMorada.Location = New System.Drawing.Point(9, 136)
        Me.LBMorada.Name = "LBMorada"
        Me.LBMorada.Size = New System.Drawing.Size(53, 13)
        Me.LBMorada.TabIndex = 15
        Me.LBMorada.Text = "Morada:"
        Me.LBMorada.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Morada
        '
        Me.Morada.Location = New System.Drawing.Point(12, 152)
        Me.Morada.MaxLength = 100
        Me.Morada.Name = "Morada"
        Me.Morada.Size = New System.Drawing.Size(488, 20)
        Me.Morada.TabIndex = 16
        '
        'LBCodPostal
        '
        Me.LBCodPostal.AutoSize = True
        Me.LBCodPostal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodPostal.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBCodPostal.Location = New System.Drawing.Point(9, 176)
        Me.LBCodPostal.Name = "LBCodPostal"
        Me.LBCodPostal.Size = New System.Drawing.Size(62, 13)
        Me.LBCodPostal.TabIndex = 17
        Me.LBCodPostal.Text = "C. Postal:"
        Me.LBCodPostal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CodPostal
        '
        Me.CodPostal.Location = New System.Drawing.Point(12, 192)
        Me.CodPostal.MaxLength = 10
        Me.CodPostal.Name = "CodPostal"
        Me.CodPostal.Size = New System.Drawing.Size(60, 20)
        Me.CodPostal.TabIndex = 18
        '
        'Localidade
        '
        Me.Localidade.Location = New System.Drawing.Point(78, 192)
        Me.Localidade.MaxLength = 50
        Me.Localidade.Name = "Localidade"
        Me.Localidade.Size = New System.Drawing.Size(160, 20)
        Me.Localidade.TabIndex = 20
        '
        'LBTelefone
        '
        Me.LBTelefone.AutoSize = True
        Me.LBTelefone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTelefone.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBTelefone.Location = New System.Drawing.Point(125, 96)
        Me.LBTelefone.Name = "LBTelefone"
        Me.LBTelefone.Size = New System.Drawing.Size(61, 13)
        Me.LBTelefone.TabIndex = 8
        Me.LBTelefone.Text = "Telefone:"
        Me.LBTelefone.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Telefone
        '
        Me.Telefone.Location = New System.Drawing.Point(128, 112)
        Me.Telefone.MaxLength = 17
        Me.Telefone.Name = "Telefone"
        Me.Telefone.Size = New System.Drawing.Size(90, 20)
        Me.Telefone.TabIndex = 9
        '
        'LBCidade
        '
        Me.LBCidade.AutoSize = True
        Me.LBCidade.Location = New System.Drawing.Point(241, 176)
        Me.LBCidade.Name = "LBCidade"
        Me.LBCidade.Size = New System.Drawing.Size(88, 13)
        Me.LBCidade.TabIndex = 21
        Me.LBCidade.Text = "Estado / Região:"
        Me.LBCidade.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Cidade
        '
        Me.Cidade.Location = New System.Drawing.Point(244, 192)
        Me.Cidade.MaxLength = 20
        Me.Cidade.Name = "Cidade"
        Me.Cidade.Size = New System.Drawing.Size(256, 20)
        Me.Cidade.TabIndex = 22
        '
        'LBPais
        '
        Me.LBPais.AutoSize = True
        Me.LBPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPais.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBPais.Location = New System.Drawing.Point(9, 216)
        Me.LBPais.Name = "LBPais"
        Me.LBPais.Size = New System.Drawing.Size(37, 13)
        Me.LBPais.TabIndex = 23
        Me.LBPais.Text = "País:"
        Me.LBPais.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Pais
        '
        Me.Pais.Location = New System.Drawing.Point(12, 232)
        Me.Pais.MaxLength = 20
        Me.Pais.Name = "Pais"
        Me.Pais.Size = New System.Drawing.Size(160, 20)
        Me.Pais.TabIndex = 24
        '
        'LBMailEmpresa
        '
        Me.LBMailEmpresa.AutoSize = True
        Me.LBMailEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMailEmpresa.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBMailEmpresa.Location = New System.Drawing.Point(317, 96)
        Me.LBMailEmpresa.Name = "LBMailEmpresa"
        Me.LBMailEmpresa.Size = New System.Drawing.Size(46, 13)
        Me.LBMailEmpresa.TabIndex = 12
        Me.LBMailEmpresa.Text = "E-Mail:"
        Me.LBMailEmpresa.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MailEmpresa
        '
        Me.MailEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MailEmpresa.ForeColor = System.Drawing.Color.Blue
        Me.MailEmpresa.Location = New System.Drawing.Point(320, 112)
        Me.MailEmpresa.MaxLength = 100
        Me.MailEmpresa.Name = "MailEmpresa"
        Me.MailEmpresa.Size = New System.Drawing.Size(149, 20)
        Me.MailEmpresa.TabIndex = 13
        '
        'LBURL
        '
        Me.LBURL.AutoSize = True
        Me.LBURL.Location = New System.Drawing.Point(175, 216)
        Me.LBURL.Name = "LBURL"
        Me.LBURL.Size = New System.Drawing.Size(69, 13)
        Me.LBURL.TabIndex = 25
        Me.LBURL.Text = "Página Web:"
        Me.LBURL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'URL
        '
        Me.URL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.URL.ForeColor = System.Drawing.Color.Blue
        Me.URL.Location = New System.Drawing.Point(178, 232)
        Me.URL.MaxLength = 40
        Me.URL.Name = "URL"
        Me.URL.Size = New System.Drawing.Size(291, 20)
        Me.URL.TabIndex = 26
        '
        'GBGeral
        '
        Me.GBGeral.Controls.Add(Me.CodSector)
        Me.GBGeral.Controls.Add(Me.CodCenCusto)
        Me.GBGeral.Controls.Add(Me.CenCusto)
        Me.GBGeral.Controls.Add(Me.Sector)
        Me.GBGeral.Controls.Add(Me.WEB)
        Me.GBGeral.Controls.Add(Me.Mail1)
        Me.GBGeral.Controls.Add(Me.LBLocalidade)
        Me.GBGeral.Controls.Add(Me.Codigo)
        Me.GBGeral.Controls.Add(Me.URL)
        Me.GBGeral.Controls.Add(Me.MailEmpresa)
        Me.GBGeral.Controls.Add(Me.Cidade)
        Me.GBGeral.Controls.Add(Me.LBMailEmpresa)
        Me.GBGeral.Controls.Add(Me.LBURL)
        Me.GBGeral.Controls.Add(Me.Telefone)
        Me.GBGeral.Controls.Add(Me.LBPais)
        Me.GBGeral.Controls.Add(Me.LBCidade)
        Me.GBGeral.Controls.Add(Me.NomeComercial)
        Me.GBGeral.Controls.Add(Me.LBCodigo)
        Me.GBGeral.Controls.Add(Me.LBTelefone)
        Me.GBGeral.Controls.Add(Me.NIF)
        Me.GBGeral.Controls.Add(Me.LBNomeComercial)
        Me.GBGeral.Controls.Add(Me.LBNIF)
        Me.GBGeral.Controls.Add(Me.Localidade)
        Me.GBGeral.Controls.Add(Me.Fax)
        Me.GBGeral.Controls.Add(Me.Pais)
        Me.GBGeral.Controls.Add(Me.LBNomeAbreviado)
        Me.GBGeral.Controls.Add(Me.NomeAbreviado)
        Me.GBGeral.Controls.Add(Me.CodPostal)
        Me.GBGeral.Controls.Add(Me.LBFax)
        Me.GBGeral.Controls.Add(Me.LBCodPostal)
        Me.GBGeral.Controls.Add(Me.LBMorada)
        Me.GBGeral.Controls.Add(Me.Morada)
        Me.GBGeral.Location = New System.Drawing.Point(12, 12)
        Me.GBGeral.Name = "GBGeral"
        Me.GBGeral.Size = New System.Drawing.Size(516, 346)
        Me.GBGeral.TabIndex = 0
        Me.GBGeral.TabStop = False
        '
        'CodSector
        '
        Me.CodSector.BackColor = System.Drawing.SystemColors.Window
        Me.CodSector.BorderColor = System.Drawing.Color.LightSteelBlue
        Me.CodSector.Location = New System.Drawing.Point(108, 271)
        Me.CodSector.MaxLength = 100
        Me.CodSector.Name = "CodSector"
        Me.CodSector.Padding = New System.Windows.Forms.Padding(4)
        Me.CodSector.PopupWidth = 393
        Me.CodSector.SelectedItemBackColor = System.Drawing.SystemColors.Highlight
        Me.CodSector.SelectedItemForeColor = System.Drawing.SystemColors.HighlightText
        Me.CodSector.Size = New System.Drawing.Size(392, 21)
        Me.CodSector.TabIndex = 29
        '
        'CodCenCusto
        '
        Me.CodCenCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCenCusto.Location = New System.Drawing.Point(108, 312)
        Me.CodCenCusto.MaxLength = 20
        Me.CodCenCusto.Name = "CodCenCusto"
        Me.CodCenCusto.Size = New System.Drawing.Size(392, 20)
        Me.CodCenCusto.TabIndex = 31
        '
        'CenCusto
        '
        Me.CenCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CenCusto.ForeColor = System.Drawing.Color.Brown
        Me.CenCusto.Location = New System.Drawing.Point(12, 310)
        Me.CenCusto.Name = "CenCusto"
        Me.CenCusto.Size = New System.Drawing.Size(90, 23)
        Me.CenCusto.TabIndex = 30
        Me.CenCusto.Text = "C. Custo"
        Me.CenCusto.UseVisualStyleBackColor = True
        '
        'Sector
        '
        Me.Sector.Location = New System.Drawing.Point(12, 270)
        Me.Sector.Name = "Sector"
        Me.Sector.Size = New System.Drawing.Size(90, 23)
        Me.Sector.TabIndex = 28
        Me.Sector.Text = "Sector"
        Me.Sector.UseVisualStyleBackColor = True
        '
        'WEB
        '
        Me.WEB.Image = CType(resources.GetObject("WEB.Image"), System.Drawing.Image)
        Me.WEB.Location = New System.Drawing.Point(475, 230)
        Me.WEB.Name = "WEB"
        Me.WEB.Size = New System.Drawing.Size(25, 23)
        Me.WEB.TabIndex = 27
        Me.WEB.UseVisualStyleBackColor = True
        '
        'Mail1
        '
        Me.Mail1.Image = CType(resources.GetObject("Mail1.Image"), System.Drawing.Image)
        Me.Mail1.Location = New System.Drawing.Point(475, 110)
        Me.Mail1.Name = "Mail1"
        Me.Mail1.Size = New System.Drawing.Size(25, 23)
        Me.Mail1.TabIndex = 14
        Me.Mail1.UseVisualStyleBackColor = True
        '
        'LBLocalidade
        '
        Me.LBLocalidade.AutoSize = True
        Me.LBLocalidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLocalidade.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBLocalidade.Location = New System.Drawing.Point(74, 176)
        Me.LBLocalidade.Name = "LBLocalidade"
        Me.LBLocalidade.Size = New System.Drawing.Size(95, 13)
        Me.LBLocalidade.TabIndex = 19
        Me.LBLocalidade.Text = "Local / Cidade:"
        Me.LBLocalidade.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Mail2
        '
        Me.Mail2.Image = CType(resources.GetObject("Mail2.Image"), System.Drawing.Image)
        Me.Mail2.Location = New System.Drawing.Point(475, 70)
        Me.Mail2.Name = "Mail2"
        Me.Mail2.Size = New System.Drawing.Size(25, 23)
        Me.Mail2.TabIndex = 10
        Me.Mail2.UseVisualStyleBackColor = True
        '
        'MailContacto
        '
        Me.MailContacto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MailContacto.ForeColor = System.Drawing.Color.Blue
        Me.MailContacto.Location = New System.Drawing.Point(204, 72)
        Me.MailContacto.MaxLength = 100
        Me.MailContacto.Name = "MailContacto"
        Me.MailContacto.Size = New System.Drawing.Size(265, 20)
        Me.MailContacto.TabIndex = 9
        '
        'LBMailContacto
        '
        Me.LBMailContacto.AutoSize = True
        Me.LBMailContacto.Location = New System.Drawing.Point(201, 56)
        Me.LBMailContacto.Name = "LBMailContacto"
        Me.LBMailContacto.Size = New System.Drawing.Size(39, 13)
        Me.LBMailContacto.TabIndex = 8
        Me.LBMailContacto.Text = "E-Mail:"
        Me.LBMailContacto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TelemovelContacto
        '
        Me.TelemovelContacto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TelemovelContacto.Location = New System.Drawing.Point(108, 72)
        Me.TelemovelContacto.MaxLength = 17
        Me.TelemovelContacto.Name = "TelemovelContacto"
        Me.TelemovelContacto.Size = New System.Drawing.Size(90, 20)
        Me.TelemovelContacto.TabIndex = 7
        '
        'LBTelemovel
        '
        Me.LBTelemovel.AutoSize = True
        Me.LBTelemovel.Location = New System.Drawing.Point(105, 56)
        Me.LBTelemovel.Name = "LBTelemovel"
        Me.LBTelemovel.Size = New System.Drawing.Size(59, 13)
        Me.LBTelemovel.TabIndex = 6
        Me.LBTelemovel.Text = "Telemóvel:"
        Me.LBTelemovel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TB1
        '
        Me.TB1.Controls.Add(Me.TBGeral)
        Me.TB1.Controls.Add(Me.TBContactos)
        Me.TB1.Controls.Add(Me.TBDocumentos)
        Me.TB1.Controls.Add(Me.TBNotas)
        Me.TB1.Location = New System.Drawing.Point(10, 12)
        Me.TB1.Name = "TB1"
        Me.TB1.SelectedIndex = 0
        Me.TB1.Size = New System.Drawing.Size(551, 514)
        Me.TB1.TabIndex = 0
        '
        'TBGeral
        '
        Me.TBGeral.Controls.Add(Me.GBContacto)
        Me.TBGeral.Controls.Add(Me.GBGeral)
        Me.TBGeral.Location = New System.Drawing.Point(4, 22)
        Me.TBGeral.Name = "TBGeral"
        Me.TBGeral.Padding = New System.Windows.Forms.Padding(3)
        Me.TBGeral.Size = New System.Drawing.Size(543, 488)
        Me.TBGeral.TabIndex = 0
        Me.TBGeral.Text = "Geral"
        Me.TBGeral.UseVisualStyleBackColor = True
        '
        'GBContacto
        '
        Me.GBContacto.Controls.Add(Me.Funcao)
        Me.GBContacto.Controls.Add(Me.LBFuncao)
        Me.GBContacto.Controls.Add(Me.Contacto)
        Me.GBContacto.Controls.Add(Me.TelefoneContacto)
        Me.GBContacto.Controls.Add(Me.LBTelefoneContacto)
        Me.GBContacto.Controls.Add(Me.Mail2)
        Me.GBContacto.Controls.Add(Me.LBContacto)
        Me.GBContacto.Controls.Add(Me.LBTelemovel)
        Me.GBContacto.Controls.Add(Me.TelemovelContacto)
        Me.GBContacto.Controls.Add(Me.LBMailContacto)
        Me.GBContacto.Controls.Add(Me.MailContacto)
        Me.GBContacto.Location = New System.Drawing.Point(12, 370)
        Me.GBContacto.Name = "GBContacto"
        Me.GBContacto.Size = New System.Drawing.Size(516, 106)
        Me.GBContacto.TabIndex = 1
        Me.GBContacto.TabStop = False
        Me.GBContacto.Text = "Contacto Pré-Definido"
        '
        'Funcao
        '
        Me.Funcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Funcao.Location = New System.Drawing.Point(246, 32)
        Me.Funcao.MaxLength = 50
        Me.Funcao.Name = "Funcao"
        Me.Funcao.Size = New System.Drawing.Size(254, 20)
        Me.Funcao.TabIndex = 3
        '
        'LBFuncao
        '
        Me.LBFuncao.AutoSize = True
        Me.LBFuncao.Location = New System.Drawing.Point(243, 16)
        Me.LBFuncao.Name = "LBFuncao"
        Me.LBFuncao.Size = New System.Drawing.Size(46, 13)
        Me.LBFuncao.TabIndex = 2
        Me.LBFuncao.Text = "Função:"
        Me.LBFuncao.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBContactos
        '
        Me.TBContactos.Controls.Add(Me.GBContactos)
        Me.TBContactos.Location = New System.Drawing.Point(4, 22)
        Me.TBContactos.Name = "TBContactos"
        Me.TBContactos.Size = New System.Drawing.Size(543, 488)
        Me.TBContactos.TabIndex = 2
        Me.TBContactos.Text = "Contactos"
        Me.TBContactos.UseVisualStyleBackColor = True
        '
        'GBContactos
        '
        Me.GBContactos.Controls.Add(Me.Definir)
        Me.GBContactos.Controls.Add(Me.Mail)
        Me.GBContactos.Controls.Add(Me.Excluir)
        Me.GBContactos.Controls.Add(Me.Abrir)
        Me.GBContactos.Controls.Add(Me.Incluir)
        Me.GBContactos.Controls.Add(Me.LVContactos)
        Me.GBContactos.Location = New System.Drawing.Point(12, 12)
        Me.GBContactos.Name = "GBContactos"
        Me.GBContactos.Size = New System.Drawing.Size(516, 464)
        Me.GBContactos.TabIndex = 0
        Me.GBContactos.TabStop = False
        '
        'Definir
        '
        Me.Definir.Location = New System.Drawing.Point(350, 422)
        Me.Definir.Name = "Definir"
        Me.Definir.Size = New System.Drawing.Size(150, 23)
        Me.Definir.TabIndex = 5
        Me.Definir.Text = "Contacto Pré-Definido"
        Me.Definir.UseVisualStyleBackColor = True
        '
        'Mail
        '
        Me.Mail.Image = CType(resources.GetObject("Mail.Image"), System.Drawing.Image)
        Me.Mail.Location = New System.Drawing.Point(120, 422)
        Me.Mail.Name = "Mail"
        Me.Mail.Size = New System.Drawing.Size(27, 23)
        Me.Mail.TabIndex = 4
        Me.Mail.UseVisualStyleBackColor = True
        '
        'Excluir
        '
        Me.Excluir.Image = CType(resources.GetObject("Excluir.Image"), System.Drawing.Image)
        Me.Excluir.Location = New System.Drawing.Point(84, 422)
        Me.Excluir.Name = "Excluir"
        Me.Excluir.Size = New System.Drawing.Size(27, 23)
        Me.Excluir.TabIndex = 3
        Me.Excluir.UseVisualStyleBackColor = True
        '
        'Abrir
        '
        Me.Abrir.Image = CType(resources.GetObject("Abrir.Image"), System.Drawing.Image)
        Me.Abrir.Location = New System.Drawing.Point(48, 422)
        Me.Abrir.Name = "Abrir"
        Me.Abrir.Size = New System.Drawing.Size(27, 23)
        Me.Abrir.TabIndex = 2
        Me.Abrir.UseVisualStyleBackColor = True
        '
        'Incluir
        '
        Me.Incluir.Image = CType(resources.GetObject("Incluir.Image"), System.Drawing.Image)
        Me.Incluir.Location = New System.Drawing.Point(12, 422)
        Me.Incluir.Name = "Incluir"
        Me.Incluir.Size = New System.Drawing.Size(27, 23)
        Me.Incluir.TabIndex = 1
        Me.Incluir.UseVisualStyleBackColor = True
        '
        'LVContactos
        '
        Me.LVContactos.ContextMenuStrip = Me.CMContactos
        Me.LVContactos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVContactos.FullRowSelect = True
        Me.LVContactos.HideSelection = False
        Me.LVContactos.Location = New System.Drawing.Point(12, 32)
        Me.LVContactos.MultiSelect = False
        Me.LVContactos.Name = "LVContactos"
        Me.LVContactos.ShowItemToolTips = True
        Me.LVContactos.Size = New System.Drawing.Size(488, 380)
        Me.LVContactos.TabIndex = 0
        Me.LVContactos.UseCompatibleStateImageBehavior = False
        Me.LVContactos.View = System.Windows.Forms.View.Details
        '
        'CMContactos
        '
        Me.CMContactos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMenuItem, Me.AbrirMenuItem, Me.ExcluirMenuItem, Me.Sep1, Me.MailMenuItem, Me.Sep2, Me.DefinirMenuItem})
        Me.CMContactos.Name = "ContextMenuStrip1"
        Me.CMContactos.Size = New System.Drawing.Size(194, 126)
        '
        'IncluirMenuItem
        '
        Me.IncluirMenuItem.Image = CType(resources.GetObject("IncluirMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMenuItem.Name = "IncluirMenuItem"
        Me.IncluirMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.IncluirMenuItem.Text = "Incluir"
        '
        'AbrirMenuItem
        '
        Me.AbrirMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.AbrirMenuItem.Image = CType(resources.GetObject("AbrirMenuItem.Image"), System.Drawing.Image)
        Me.AbrirMenuItem.Name = "AbrirMenuItem"
        Me.AbrirMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.AbrirMenuItem.Text = "Abrir"
        '
        'ExcluirMenuItem
        '
        Me.ExcluirMenuItem.Image = CType(resources.GetObject("ExcluirMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMenuItem.Name = "ExcluirMenuItem"
        Me.ExcluirMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ExcluirMenuItem.Text = "Excluir"
        '
        'Sep1
        '
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(190, 6)
        '
        'MailMenuItem
        '
        Me.MailMenuItem.Image = CType(resources.GetObject("MailMenuItem.Image"), System.Drawing.Image)
        Me.MailMenuItem.Name = "MailMenuItem"
        Me.MailMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.MailMenuItem.Text = "Enviar E-Mail"
        '
        'Sep2
        '
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(190, 6)
        '
        'DefinirMenuItem
        '
        Me.DefinirMenuItem.Name = "DefinirMenuItem"
        Me.DefinirMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.DefinirMenuItem.Text = "Contacto Pré-Definido"
        '
        'TBDocumentos
        '
        Me.TBDocumentos.Controls.Add(Me.GBDocumentos)
        Me.TBDocumentos.Location = New System.Drawing.Point(4, 22)
        Me.TBDocumentos.Name = "TBDocumentos"
        Me.TBDocumentos.Size = New System.Drawing.Size(543, 488)
        Me.TBDocumentos.TabIndex = 3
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
        Me.GBDocumentos.Size = New System.Drawing.Size(516, 464)
        Me.GBDocumentos.TabIndex = 1
        Me.GBDocumentos.TabStop = False
        '
        'ExcluirDocumento
        '
        Me.ExcluirDocumento.Image = CType(resources.GetObject("ExcluirDocumento.Image"), System.Drawing.Image)
        Me.ExcluirDocumento.Location = New System.Drawing.Point(84, 422)
        Me.ExcluirDocumento.Name = "ExcluirDocumento"
        Me.ExcluirDocumento.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirDocumento.TabIndex = 3
        Me.ExcluirDocumento.UseVisualStyleBackColor = True
        '
        'AbrirDocumento
        '
        Me.AbrirDocumento.Image = CType(resources.GetObject("AbrirDocumento.Image"), System.Drawing.Image)
        Me.AbrirDocumento.Location = New System.Drawing.Point(48, 422)
        Me.AbrirDocumento.Name = "AbrirDocumento"
        Me.AbrirDocumento.Size = New System.Drawing.Size(27, 23)
        Me.AbrirDocumento.TabIndex = 2
        Me.AbrirDocumento.UseVisualStyleBackColor = True
        '
        'IncluirDocumento
        '
        Me.IncluirDocumento.Image = CType(resources.GetObject("IncluirDocumento.Image"), System.Drawing.Image)
        Me.IncluirDocumento.Location = New System.Drawing.Point(12, 422)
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
        Me.LVDocumentos.ShowItemToolTips = True
        Me.LVDocumentos.Size = New System.Drawing.Size(488, 380)
        Me.LVDocumentos.TabIndex = 0
        Me.LVDocumentos.UseCompatibleStateImageBehavior = False
        Me.LVDocumentos.View = System.Windows.Forms.View.Details
        '
        'CMDocumentos
        '
        Me.CMDocumentos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirDocumentoMenuItem, Me.AbrirDocumentoMenuItem, Me.ExcluirDocumentoMenuItem})
        Me.CMDocumentos.Name = "CMDocumentos"
        Me.CMDocumentos.Size = New System.Drawing.Size(133, 70)
        '
        'IncluirDocumentoMenuItem
        '
        Me.IncluirDocumentoMenuItem.Image = CType(resources.GetObject("IncluirDocumentoMenuItem.Image"), System.Drawing.Image)
        Me.IncluirDocumentoMenuItem.Name = "IncluirDocumentoMenuItem"
        Me.IncluirDocumentoMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.IncluirDocumentoMenuItem.Text = "Incluir"
        '
        'AbrirDocumentoMenuItem
        '
        Me.AbrirDocumentoMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.AbrirDocumentoMenuItem.Image = CType(resources.GetObject("AbrirDocumentoMenuItem.Image"), System.Drawing.Image)
        Me.AbrirDocumentoMenuItem.Name = "AbrirDocumentoMenuItem"
        Me.AbrirDocumentoMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.AbrirDocumentoMenuItem.Text = "Abrir"
        '
        'ExcluirDocumentoMenuItem
        '
        Me.ExcluirDocumentoMenuItem.Image = CType(resources.GetObject("ExcluirDocumentoMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirDocumentoMenuItem.Name = "ExcluirDocumentoMenuItem"
        Me.ExcluirDocumentoMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirDocumentoMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.ExcluirDocumentoMenuItem.Text = "Excluir"
        '
        'TBNotas
        '
        Me.TBNotas.Controls.Add(Me.GBNotas)
        Me.TBNotas.Location = New System.Drawing.Point(4, 22)
        Me.TBNotas.Name = "TBNotas"
        Me.TBNotas.Padding = New System.Windows.Forms.Padding(3)
        Me.TBNotas.Size = New System.Drawing.Size(543, 488)
        Me.TBNotas.TabIndex = 1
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
        Me.GBNotas.Size = New System.Drawing.Size(516, 464)
        Me.GBNotas.TabIndex = 0
        Me.GBNotas.TabStop = False
        '
        'NotaVer
        '
        Me.NotaVer.Location = New System.Drawing.Point(473, 422)
        Me.NotaVer.Name = "NotaVer"
        Me.NotaVer.Size = New System.Drawing.Size(27, 23)
        Me.NotaVer.TabIndex = 3
        Me.NotaVer.UseVisualStyleBackColor = True
        '
        'AbrirNota
        '
        Me.AbrirNota.Image = CType(resources.GetObject("AbrirNota.Image"), System.Drawing.Image)
        Me.AbrirNota.Location = New System.Drawing.Point(48, 422)
        Me.AbrirNota.Name = "AbrirNota"
        Me.AbrirNota.Size = New System.Drawing.Size(27, 23)
        Me.AbrirNota.TabIndex = 1
        Me.AbrirNota.UseVisualStyleBackColor = True
        '
        'ExcluirNota
        '
        Me.ExcluirNota.Image = CType(resources.GetObject("ExcluirNota.Image"), System.Drawing.Image)
        Me.ExcluirNota.Location = New System.Drawing.Point(84, 422)
        Me.ExcluirNota.Name = "ExcluirNota"
        Me.ExcluirNota.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirNota.TabIndex = 2
        Me.ExcluirNota.UseVisualStyleBackColor = True
        '
        'IncluirNota
        '
        Me.IncluirNota.Image = CType(resources.GetObject("IncluirNota.Image"), System.Drawing.Image)
        Me.IncluirNota.Location = New System.Drawing.Point(12, 422)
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
        Me.SCNotas.Size = New System.Drawing.Size(488, 380)
        Me.SCNotas.SplitterDistance = 187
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
        Me.LVNotas.Size = New System.Drawing.Size(488, 187)
        Me.LVNotas.TabIndex = 0
        Me.LVNotas.UseCompatibleStateImageBehavior = False
        Me.LVNotas.View = System.Windows.Forms.View.Details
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
        Me.DscNota.Size = New System.Drawing.Size(488, 189)
        Me.DscNota.TabIndex = 0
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
        'RegFornecedor
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(574, 566)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.TB1)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.Cancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegFornecedor"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Fornecedor"
        Me.GBGeral.ResumeLayout(False)
        Me.GBGeral.PerformLayout()
        Me.TB1.ResumeLayout(False)
        Me.TBGeral.ResumeLayout(False)
        Me.GBContacto.ResumeLayout(False)
        Me.GBContacto.PerformLayout()
        Me.TBContactos.ResumeLayout(False)
        Me.GBContactos.ResumeLayout(False)
        Me.CMContactos.ResumeLayout(False)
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
        Me.ResumeLayout(False)

    End Sub

End Class
