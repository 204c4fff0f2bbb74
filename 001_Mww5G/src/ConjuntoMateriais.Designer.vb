Partial Class ConjuntoMateriais
    Inherits System.Windows.Forms.Form

    'NOTE: O procedimento que se segue é exigido pelo Windows Form Designer
    'Pode ser modificado utilizando o Windows Form Designer.  
    'Não o modifique utilizando o editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoMateriais))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Limpar = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.GBIdentificacao = New System.Windows.Forms.GroupBox()
        Me.CodSubFamilia = New System.Windows.Forms.TextBox()
        Me.SubFamilia = New System.Windows.Forms.Button()
        Me.CodFamilia = New System.Windows.Forms.TextBox()
        Me.Familia = New System.Windows.Forms.Button()
        Me.CodClasse = New System.Windows.Forms.TextBox()
        Me.Classe = New System.Windows.Forms.Button()
        Me.EspCmpCompra = New System.Windows.Forms.TextBox()
        Me.LBEspCmpCompra = New System.Windows.Forms.Label()
        Me.Localizacao = New System.Windows.Forms.TextBox()
        Me.LBLocalizacao = New System.Windows.Forms.Label()
        Me.CodExterno = New System.Windows.Forms.TextBox()
        Me.LBCodExterno = New System.Windows.Forms.Label()
        Me.CodFabricante = New System.Windows.Forms.TextBox()
        Me.LBCodFabricante = New System.Windows.Forms.Label()
        Me.CodEstruturado = New System.Windows.Forms.TextBox()
        Me.LBCodEstruturado = New System.Windows.Forms.Label()
        Me.UndArtigo = New System.Windows.Forms.TextBox()
        Me.LBUndArtigo = New System.Windows.Forms.Label()
        Me.CodArtigo = New System.Windows.Forms.TextBox()
        Me.LBCodArtigo = New System.Windows.Forms.Label()
        Me.DscArtigo = New System.Windows.Forms.TextBox()
        Me.LBDscArtigo = New System.Windows.Forms.Label()
        Me.LBDe = New System.Windows.Forms.Label()
        Me.CBSemMovimentos = New System.Windows.Forms.CheckBox()
        Me.CBArtigosInactivosArmazem = New System.Windows.Forms.CheckBox()
        Me.CBComCustoMedio = New System.Windows.Forms.CheckBox()
        Me.CBArtigosCriticos = New System.Windows.Forms.CheckBox()
        Me.CBSemExistencia = New System.Windows.Forms.CheckBox()
        Me.CBComExistencia = New System.Windows.Forms.CheckBox()
        Me.CBArtigosMinimo = New System.Windows.Forms.CheckBox()
        Me.GB2 = New System.Windows.Forms.GroupBox()
        Me.CBArtigosLotes = New System.Windows.Forms.CheckBox()
        Me.CBArtigosSituacao = New System.Windows.Forms.CheckBox()
        Me.CBSemCustoMedio = New System.Windows.Forms.CheckBox()
        Me.GBMovimentos = New System.Windows.Forms.GroupBox()
        Me.DataAComMovimentos = New WindowsControl.DateControl()
        Me.DataDeComMovimentos = New WindowsControl.DateControl()
        Me.CBComMovimentos = New System.Windows.Forms.CheckBox()
        Me.DataASemMovimentos = New WindowsControl.DateControl()
        Me.LBA = New System.Windows.Forms.Label()
        Me.DataDeSemMovimentos = New WindowsControl.DateControl()
        Me.GBObjectos = New System.Windows.Forms.GroupBox()
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.CBObjectos = New System.Windows.Forms.CheckBox()
        Me.Objecto = New System.Windows.Forms.Button()
        Me.TBMateriais = New System.Windows.Forms.TabControl()
        Me.TBIdentificacao = New System.Windows.Forms.TabPage()
        Me.TBCodificacao = New System.Windows.Forms.TabPage()
        Me.GBCodificacao = New System.Windows.Forms.GroupBox()
        Me.TBCaracteristicas = New System.Windows.Forms.TabPage()
        Me.GBCaracteristicas = New System.Windows.Forms.GroupBox()
        Me.LBCar10 = New System.Windows.Forms.Label()
        Me.Car10 = New System.Windows.Forms.TextBox()
        Me.LB10 = New System.Windows.Forms.Label()
        Me.LBCar09 = New System.Windows.Forms.Label()
        Me.Car09 = New System.Windows.Forms.TextBox()
        Me.LB09 = New System.Windows.Forms.Label()
        Me.LBCar08 = New System.Windows.Forms.Label()
        Me.Car08 = New System.Windows.Forms.TextBox()
        Me.LB08 = New System.Windows.Forms.Label()
        Me.LBCar07 = New System.Windows.Forms.Label()
        Me.Car07 = New System.Windows.Forms.TextBox()
        Me.LB07 = New System.Windows.Forms.Label()
        Me.LBCar06 = New System.Windows.Forms.Label()
        Me.Car06 = New System.Windows.Forms.TextBox()
        Me.LB06 = New System.Windows.Forms.Label()
        Me.LBCar05 = New System.Windows.Forms.Label()
        Me.Car05 = New System.Windows.Forms.TextBox()
        Me.LB05 = New System.Windows.Forms.Label()
        Me.LBCar04 = New System.Windows.Forms.Label()
        Me.Car04 = New System.Windows.Forms.TextBox()
        Me.LB04 = New System.Windows.Forms.Label()
        Me.LBCar03 = New System.Windows.Forms.Label()
        Me.Car03 = New System.Windows.Forms.TextBox()
        Me.LB03 = New System.Windows.Forms.Label()
        Me.LBCar02 = New System.Windows.Forms.Label()
        Me.Car02 = New System.Windows.Forms.TextBox()
        Me.LB02 = New System.Windows.Forms.Label()
        Me.LBCar01 = New System.Windows.Forms.Label()
        Me.Car01 = New System.Windows.Forms.TextBox()
        Me.LB01 = New System.Windows.Forms.Label()
        Me.TBArmazem = New System.Windows.Forms.TabPage()
        Me.CBArtigosInactivosMestre = New System.Windows.Forms.CheckBox()
        Me.BarraFerramentas.SuspendLayout()
        Me.GBIdentificacao.SuspendLayout()
        Me.GB2.SuspendLayout()
        Me.GBMovimentos.SuspendLayout()
        Me.GBObjectos.SuspendLayout()
        Me.TBMateriais.SuspendLayout()
        Me.TBIdentificacao.SuspendLayout()
        Me.TBCodificacao.SuspendLayout()
        Me.GBCodificacao.SuspendLayout()
        Me.TBCaracteristicas.SuspendLayout()
        Me.GBCaracteristicas.SuspendLayout()
        Me.TBArmazem.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Limpar, Me.Sep1, Me.Procurar, Me.Sep2})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(584, 31)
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
        'GBIdentificacao
        '
        Me.GBIdentificacao.Controls.Add(Me.CodSubFamilia)
        Me.GBIdentificacao.Controls.Add(Me.SubFamilia)
        Me.GBIdentificacao.Controls.Add(Me.CodFamilia)
        Me.GBIdentificacao.Controls.Add(Me.Familia)
        Me.GBIdentificacao.Controls.Add(Me.CodClasse)
        Me.GBIdentificacao.Controls.Add(Me.Classe)
        Me.GBIdentificacao.Location = New System.Drawing.Point(12, 12)
        Me.GBIdentificacao.Name = "GBIdentificacao"
        Me.GBIdentificacao.Size = New System.Drawing.Size(532, 304)
        Me.GBIdentificacao.TabIndex = 0
        Me.GBIdentificacao.TabStop = False
        '
        'CodSubFamilia
        '
        Me.CodSubFamilia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodSubFamilia.Location = New System.Drawing.Point(108, 102)
        Me.CodSubFamilia.MaxLength = 5
        Me.CodSubFamilia.Name = "CodSubFamilia"
        Me.CodSubFamilia.Size = New System.Drawing.Size(410, 20)
        Me.CodSubFamilia.TabIndex = 5
        '
        'SubFamilia
        '
        Me.SubFamilia.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SubFamilia.Location = New System.Drawing.Point(12, 100)
        Me.SubFamilia.Name = "SubFamilia"
        Me.SubFamilia.Size = New System.Drawing.Size(90, 23)
        Me.SubFamilia.TabIndex = 4
        Me.SubFamilia.Text = "Sub-Família"
        Me.SubFamilia.UseVisualStyleBackColor = True
        '
        'CodFamilia
        '
        Me.CodFamilia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFamilia.Location = New System.Drawing.Point(108, 67)
        Me.CodFamilia.MaxLength = 5
        Me.CodFamilia.Name = "CodFamilia"
        Me.CodFamilia.Size = New System.Drawing.Size(410, 20)
        Me.CodFamilia.TabIndex = 3
        '
        'Familia
        '
        Me.Familia.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Familia.Location = New System.Drawing.Point(12, 65)
        Me.Familia.Name = "Familia"
        Me.Familia.Size = New System.Drawing.Size(90, 23)
        Me.Familia.TabIndex = 2
        Me.Familia.Text = "Família"
        Me.Familia.UseVisualStyleBackColor = True
        '
        'CodClasse
        '
        Me.CodClasse.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodClasse.Location = New System.Drawing.Point(108, 32)
        Me.CodClasse.MaxLength = 5
        Me.CodClasse.Name = "CodClasse"
        Me.CodClasse.Size = New System.Drawing.Size(410, 20)
        Me.CodClasse.TabIndex = 1
        '
        'Classe
        '
        Me.Classe.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Classe.Location = New System.Drawing.Point(12, 30)
        Me.Classe.Name = "Classe"
        Me.Classe.Size = New System.Drawing.Size(90, 23)
        Me.Classe.TabIndex = 0
        Me.Classe.Text = "Classe"
        Me.Classe.UseVisualStyleBackColor = True
        '
        'EspCmpCompra
        '
        Me.EspCmpCompra.Location = New System.Drawing.Point(12, 116)
        Me.EspCmpCompra.MaxLength = 75
        Me.EspCmpCompra.Name = "EspCmpCompra"
        Me.EspCmpCompra.Size = New System.Drawing.Size(506, 20)
        Me.EspCmpCompra.TabIndex = 15
        '
        'LBEspCmpCompra
        '
        Me.LBEspCmpCompra.AutoSize = True
        Me.LBEspCmpCompra.Location = New System.Drawing.Point(9, 100)
        Me.LBEspCmpCompra.Name = "LBEspCmpCompra"
        Me.LBEspCmpCompra.Size = New System.Drawing.Size(186, 13)
        Me.LBEspCmpCompra.TabIndex = 14
        Me.LBEspCmpCompra.Text = "Especificação Complementar Compra:"
        '
        'Localizacao
        '
        Me.Localizacao.Location = New System.Drawing.Point(398, 76)
        Me.Localizacao.MaxLength = 30
        Me.Localizacao.Name = "Localizacao"
        Me.Localizacao.Size = New System.Drawing.Size(120, 20)
        Me.Localizacao.TabIndex = 13
        '
        'LBLocalizacao
        '
        Me.LBLocalizacao.AutoSize = True
        Me.LBLocalizacao.Location = New System.Drawing.Point(395, 60)
        Me.LBLocalizacao.Name = "LBLocalizacao"
        Me.LBLocalizacao.Size = New System.Drawing.Size(67, 13)
        Me.LBLocalizacao.TabIndex = 12
        Me.LBLocalizacao.Text = "Localização:"
        '
        'CodExterno
        '
        Me.CodExterno.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodExterno.Location = New System.Drawing.Point(398, 36)
        Me.CodExterno.MaxLength = 40
        Me.CodExterno.Name = "CodExterno"
        Me.CodExterno.Size = New System.Drawing.Size(120, 20)
        Me.CodExterno.TabIndex = 7
        '
        'LBCodExterno
        '
        Me.LBCodExterno.AutoSize = True
        Me.LBCodExterno.Location = New System.Drawing.Point(395, 20)
        Me.LBCodExterno.Name = "LBCodExterno"
        Me.LBCodExterno.Size = New System.Drawing.Size(82, 13)
        Me.LBCodExterno.TabIndex = 6
        Me.LBCodExterno.Text = "Código Externo:"
        '
        'CodFabricante
        '
        Me.CodFabricante.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFabricante.Location = New System.Drawing.Point(268, 36)
        Me.CodFabricante.MaxLength = 40
        Me.CodFabricante.Name = "CodFabricante"
        Me.CodFabricante.Size = New System.Drawing.Size(120, 20)
        Me.CodFabricante.TabIndex = 5
        '
        'LBCodFabricante
        '
        Me.LBCodFabricante.AutoSize = True
        Me.LBCodFabricante.Location = New System.Drawing.Point(265, 20)
        Me.LBCodFabricante.Name = "LBCodFabricante"
        Me.LBCodFabricante.Size = New System.Drawing.Size(96, 13)
        Me.LBCodFabricante.TabIndex = 4
        Me.LBCodFabricante.Text = "Código Fabricante:"
        '
        'CodEstruturado
        '
        Me.CodEstruturado.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEstruturado.Location = New System.Drawing.Point(140, 36)
        Me.CodEstruturado.MaxLength = 40
        Me.CodEstruturado.Name = "CodEstruturado"
        Me.CodEstruturado.Size = New System.Drawing.Size(120, 20)
        Me.CodEstruturado.TabIndex = 3
        '
        'LBCodEstruturado
        '
        Me.LBCodEstruturado.AutoSize = True
        Me.LBCodEstruturado.Location = New System.Drawing.Point(137, 20)
        Me.LBCodEstruturado.Name = "LBCodEstruturado"
        Me.LBCodEstruturado.Size = New System.Drawing.Size(100, 13)
        Me.LBCodEstruturado.TabIndex = 2
        Me.LBCodEstruturado.Text = "Código Estruturado:"
        '
        'UndArtigo
        '
        Me.UndArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.UndArtigo.Location = New System.Drawing.Point(318, 76)
        Me.UndArtigo.MaxLength = 5
        Me.UndArtigo.Name = "UndArtigo"
        Me.UndArtigo.Size = New System.Drawing.Size(70, 20)
        Me.UndArtigo.TabIndex = 11
        '
        'LBUndArtigo
        '
        Me.LBUndArtigo.AutoSize = True
        Me.LBUndArtigo.Location = New System.Drawing.Point(315, 60)
        Me.LBUndArtigo.Name = "LBUndArtigo"
        Me.LBUndArtigo.Size = New System.Drawing.Size(26, 13)
        Me.LBUndArtigo.TabIndex = 10
        Me.LBUndArtigo.Text = "UN:"
        '
        'CodArtigo
        '
        Me.CodArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArtigo.Location = New System.Drawing.Point(12, 36)
        Me.CodArtigo.MaxLength = 40
        Me.CodArtigo.Name = "CodArtigo"
        Me.CodArtigo.Size = New System.Drawing.Size(120, 20)
        Me.CodArtigo.TabIndex = 1
        '
        'LBCodArtigo
        '
        Me.LBCodArtigo.AutoSize = True
        Me.LBCodArtigo.Location = New System.Drawing.Point(9, 20)
        Me.LBCodArtigo.Name = "LBCodArtigo"
        Me.LBCodArtigo.Size = New System.Drawing.Size(73, 13)
        Me.LBCodArtigo.TabIndex = 0
        Me.LBCodArtigo.Text = "Código Artigo:"
        '
        'DscArtigo
        '
        Me.DscArtigo.Location = New System.Drawing.Point(12, 76)
        Me.DscArtigo.MaxLength = 75
        Me.DscArtigo.Name = "DscArtigo"
        Me.DscArtigo.Size = New System.Drawing.Size(296, 20)
        Me.DscArtigo.TabIndex = 9
        '
        'LBDscArtigo
        '
        Me.LBDscArtigo.AutoSize = True
        Me.LBDscArtigo.Location = New System.Drawing.Point(9, 60)
        Me.LBDscArtigo.Name = "LBDscArtigo"
        Me.LBDscArtigo.Size = New System.Drawing.Size(88, 13)
        Me.LBDscArtigo.TabIndex = 8
        Me.LBDscArtigo.Text = "Descrição Artigo:"
        '
        'LBDe
        '
        Me.LBDe.AutoSize = True
        Me.LBDe.Location = New System.Drawing.Point(167, 22)
        Me.LBDe.Name = "LBDe"
        Me.LBDe.Size = New System.Drawing.Size(24, 13)
        Me.LBDe.TabIndex = 0
        Me.LBDe.Text = "De:"
        '
        'CBSemMovimentos
        '
        Me.CBSemMovimentos.AutoSize = True
        Me.CBSemMovimentos.Location = New System.Drawing.Point(12, 65)
        Me.CBSemMovimentos.Name = "CBSemMovimentos"
        Me.CBSemMovimentos.Size = New System.Drawing.Size(107, 17)
        Me.CBSemMovimentos.TabIndex = 5
        Me.CBSemMovimentos.Text = "Sem Movimentos"
        Me.CBSemMovimentos.UseVisualStyleBackColor = True
        '
        'CBArtigosInactivosArmazem
        '
        Me.CBArtigosInactivosArmazem.AutoSize = True
        Me.CBArtigosInactivosArmazem.Location = New System.Drawing.Point(314, 105)
        Me.CBArtigosInactivosArmazem.Name = "CBArtigosInactivosArmazem"
        Me.CBArtigosInactivosArmazem.Size = New System.Drawing.Size(104, 17)
        Me.CBArtigosInactivosArmazem.TabIndex = 7
        Me.CBArtigosInactivosArmazem.Text = "Artigos Inactivos"
        Me.CBArtigosInactivosArmazem.UseVisualStyleBackColor = True
        '
        'CBComCustoMedio
        '
        Me.CBComCustoMedio.AutoSize = True
        Me.CBComCustoMedio.Location = New System.Drawing.Point(314, 55)
        Me.CBComCustoMedio.Name = "CBComCustoMedio"
        Me.CBComCustoMedio.Size = New System.Drawing.Size(109, 17)
        Me.CBComCustoMedio.TabIndex = 5
        Me.CBComCustoMedio.Text = "Com Custo Médio"
        Me.CBComCustoMedio.UseVisualStyleBackColor = True
        '
        'CBArtigosCriticos
        '
        Me.CBArtigosCriticos.AutoSize = True
        Me.CBArtigosCriticos.Location = New System.Drawing.Point(314, 30)
        Me.CBArtigosCriticos.Name = "CBArtigosCriticos"
        Me.CBArtigosCriticos.Size = New System.Drawing.Size(97, 17)
        Me.CBArtigosCriticos.TabIndex = 4
        Me.CBArtigosCriticos.Text = "Artigos Críticos"
        Me.CBArtigosCriticos.UseVisualStyleBackColor = True
        '
        'CBSemExistencia
        '
        Me.CBSemExistencia.AutoSize = True
        Me.CBSemExistencia.Location = New System.Drawing.Point(12, 105)
        Me.CBSemExistencia.Name = "CBSemExistencia"
        Me.CBSemExistencia.Size = New System.Drawing.Size(98, 17)
        Me.CBSemExistencia.TabIndex = 3
        Me.CBSemExistencia.Text = "Sem Existência"
        Me.CBSemExistencia.UseVisualStyleBackColor = True
        '
        'CBComExistencia
        '
        Me.CBComExistencia.AutoSize = True
        Me.CBComExistencia.Location = New System.Drawing.Point(12, 80)
        Me.CBComExistencia.Name = "CBComExistencia"
        Me.CBComExistencia.Size = New System.Drawing.Size(98, 17)
        Me.CBComExistencia.TabIndex = 2
        Me.CBComExistencia.Text = "Com Existência"
        Me.CBComExistencia.UseVisualStyleBackColor = True
        '
        'CBArtigosMinimo
        '
        Me.CBArtigosMinimo.AutoSize = True
        Me.CBArtigosMinimo.Location = New System.Drawing.Point(12, 30)
        Me.CBArtigosMinimo.Name = "CBArtigosMinimo"
        Me.CBArtigosMinimo.Size = New System.Drawing.Size(170, 17)
        Me.CBArtigosMinimo.TabIndex = 0
        Me.CBArtigosMinimo.Text = "Artigos abaixo ou igual Mínimo"
        Me.CBArtigosMinimo.UseVisualStyleBackColor = True
        '
        'GB2
        '
        Me.GB2.Controls.Add(Me.CBArtigosLotes)
        Me.GB2.Controls.Add(Me.CBArtigosSituacao)
        Me.GB2.Controls.Add(Me.CBSemCustoMedio)
        Me.GB2.Controls.Add(Me.CBArtigosMinimo)
        Me.GB2.Controls.Add(Me.CBComExistencia)
        Me.GB2.Controls.Add(Me.CBArtigosInactivosArmazem)
        Me.GB2.Controls.Add(Me.CBSemExistencia)
        Me.GB2.Controls.Add(Me.CBComCustoMedio)
        Me.GB2.Controls.Add(Me.CBArtigosCriticos)
        Me.GB2.Location = New System.Drawing.Point(12, 12)
        Me.GB2.Name = "GB2"
        Me.GB2.Size = New System.Drawing.Size(532, 162)
        Me.GB2.TabIndex = 0
        Me.GB2.TabStop = False
        '
        'CBArtigosLotes
        '
        Me.CBArtigosLotes.AutoSize = True
        Me.CBArtigosLotes.Location = New System.Drawing.Point(314, 130)
        Me.CBArtigosLotes.Name = "CBArtigosLotes"
        Me.CBArtigosLotes.Size = New System.Drawing.Size(104, 17)
        Me.CBArtigosLotes.TabIndex = 8
        Me.CBArtigosLotes.Text = "Gerido por Lotes"
        Me.CBArtigosLotes.UseVisualStyleBackColor = True
        '
        'CBArtigosSituacao
        '
        Me.CBArtigosSituacao.AutoSize = True
        Me.CBArtigosSituacao.Location = New System.Drawing.Point(12, 55)
        Me.CBArtigosSituacao.Name = "CBArtigosSituacao"
        Me.CBArtigosSituacao.Size = New System.Drawing.Size(152, 17)
        Me.CBArtigosSituacao.TabIndex = 1
        Me.CBArtigosSituacao.Text = "Artigos abaixo da Situação"
        Me.CBArtigosSituacao.UseVisualStyleBackColor = True
        '
        'CBSemCustoMedio
        '
        Me.CBSemCustoMedio.AutoSize = True
        Me.CBSemCustoMedio.Location = New System.Drawing.Point(314, 80)
        Me.CBSemCustoMedio.Name = "CBSemCustoMedio"
        Me.CBSemCustoMedio.Size = New System.Drawing.Size(109, 17)
        Me.CBSemCustoMedio.TabIndex = 6
        Me.CBSemCustoMedio.Text = "Sem Custo Médio"
        Me.CBSemCustoMedio.UseVisualStyleBackColor = True
        '
        'GBMovimentos
        '
        Me.GBMovimentos.Controls.Add(Me.DataAComMovimentos)
        Me.GBMovimentos.Controls.Add(Me.DataDeComMovimentos)
        Me.GBMovimentos.Controls.Add(Me.CBComMovimentos)
        Me.GBMovimentos.Controls.Add(Me.DataASemMovimentos)
        Me.GBMovimentos.Controls.Add(Me.LBA)
        Me.GBMovimentos.Controls.Add(Me.DataDeSemMovimentos)
        Me.GBMovimentos.Controls.Add(Me.CBSemMovimentos)
        Me.GBMovimentos.Controls.Add(Me.LBDe)
        Me.GBMovimentos.Location = New System.Drawing.Point(12, 182)
        Me.GBMovimentos.Name = "GBMovimentos"
        Me.GBMovimentos.Size = New System.Drawing.Size(532, 102)
        Me.GBMovimentos.TabIndex = 1
        Me.GBMovimentos.TabStop = False
        Me.GBMovimentos.Text = "Movimentos"
        '
        'DataAComMovimentos
        '
        Me.DataAComMovimentos.DateValue = ""
        Me.DataAComMovimentos.Location = New System.Drawing.Point(285, 38)
        Me.DataAComMovimentos.Name = "DataAComMovimentos"
        Me.DataAComMovimentos.ReadOnlyDate = False
        Me.DataAComMovimentos.Size = New System.Drawing.Size(85, 20)
        Me.DataAComMovimentos.TabIndex = 4
        '
        'DataDeComMovimentos
        '
        Me.DataDeComMovimentos.DateValue = ""
        Me.DataDeComMovimentos.Location = New System.Drawing.Point(170, 38)
        Me.DataDeComMovimentos.Name = "DataDeComMovimentos"
        Me.DataDeComMovimentos.ReadOnlyDate = False
        Me.DataDeComMovimentos.Size = New System.Drawing.Size(85, 20)
        Me.DataDeComMovimentos.TabIndex = 3
        '
        'CBComMovimentos
        '
        Me.CBComMovimentos.AutoSize = True
        Me.CBComMovimentos.Location = New System.Drawing.Point(12, 40)
        Me.CBComMovimentos.Name = "CBComMovimentos"
        Me.CBComMovimentos.Size = New System.Drawing.Size(107, 17)
        Me.CBComMovimentos.TabIndex = 2
        Me.CBComMovimentos.Text = "Com Movimentos"
        Me.CBComMovimentos.UseVisualStyleBackColor = True
        '
        'DataASemMovimentos
        '
        Me.DataASemMovimentos.DateValue = ""
        Me.DataASemMovimentos.Location = New System.Drawing.Point(285, 63)
        Me.DataASemMovimentos.Name = "DataASemMovimentos"
        Me.DataASemMovimentos.ReadOnlyDate = False
        Me.DataASemMovimentos.Size = New System.Drawing.Size(85, 20)
        Me.DataASemMovimentos.TabIndex = 7
        '
        'LBA
        '
        Me.LBA.AutoSize = True
        Me.LBA.Location = New System.Drawing.Point(282, 22)
        Me.LBA.Name = "LBA"
        Me.LBA.Size = New System.Drawing.Size(17, 13)
        Me.LBA.TabIndex = 1
        Me.LBA.Text = "A:"
        '
        'DataDeSemMovimentos
        '
        Me.DataDeSemMovimentos.DateValue = ""
        Me.DataDeSemMovimentos.Location = New System.Drawing.Point(170, 63)
        Me.DataDeSemMovimentos.Name = "DataDeSemMovimentos"
        Me.DataDeSemMovimentos.ReadOnlyDate = False
        Me.DataDeSemMovimentos.Size = New System.Drawing.Size(85, 20)
        Me.DataDeSemMovimentos.TabIndex = 6
        '
        'GBObjectos
        '
        Me.GBObjectos.Controls.Add(Me.CodObjecto)
        Me.GBObjectos.Controls.Add(Me.CBObjectos)
        Me.GBObjectos.Controls.Add(Me.Objecto)
        Me.GBObjectos.Location = New System.Drawing.Point(10, 156)
        Me.GBObjectos.Name = "GBObjectos"
        Me.GBObjectos.Size = New System.Drawing.Size(508, 72)
        Me.GBObjectos.TabIndex = 16
        Me.GBObjectos.TabStop = False
        Me.GBObjectos.Text = "Objectos Aplicados"
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(118, 32)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(380, 20)
        Me.CodObjecto.TabIndex = 2
        '
        'CBObjectos
        '
        Me.CBObjectos.AutoSize = True
        Me.CBObjectos.Location = New System.Drawing.Point(12, 34)
        Me.CBObjectos.Name = "CBObjectos"
        Me.CBObjectos.Size = New System.Drawing.Size(15, 14)
        Me.CBObjectos.TabIndex = 0
        Me.CBObjectos.UseVisualStyleBackColor = True
        '
        'Objecto
        '
        Me.Objecto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Objecto.Location = New System.Drawing.Point(32, 30)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(80, 23)
        Me.Objecto.TabIndex = 1
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'TBMateriais
        '
        Me.TBMateriais.Controls.Add(Me.TBIdentificacao)
        Me.TBMateriais.Controls.Add(Me.TBCodificacao)
        Me.TBMateriais.Controls.Add(Me.TBCaracteristicas)
        Me.TBMateriais.Controls.Add(Me.TBArmazem)
        Me.TBMateriais.Location = New System.Drawing.Point(12, 34)
        Me.TBMateriais.Name = "TBMateriais"
        Me.TBMateriais.SelectedIndex = 0
        Me.TBMateriais.Size = New System.Drawing.Size(560, 356)
        Me.TBMateriais.TabIndex = 1
        '
        'TBIdentificacao
        '
        Me.TBIdentificacao.Controls.Add(Me.GBIdentificacao)
        Me.TBIdentificacao.Location = New System.Drawing.Point(4, 22)
        Me.TBIdentificacao.Name = "TBIdentificacao"
        Me.TBIdentificacao.Padding = New System.Windows.Forms.Padding(3)
        Me.TBIdentificacao.Size = New System.Drawing.Size(552, 330)
        Me.TBIdentificacao.TabIndex = 0
        Me.TBIdentificacao.Text = "Identificação"
        Me.TBIdentificacao.UseVisualStyleBackColor = True
        '
        'TBCodificacao
        '
        Me.TBCodificacao.Controls.Add(Me.GBCodificacao)
        Me.TBCodificacao.Location = New System.Drawing.Point(4, 22)
        Me.TBCodificacao.Name = "TBCodificacao"
        Me.TBCodificacao.Padding = New System.Windows.Forms.Padding(3)
        Me.TBCodificacao.Size = New System.Drawing.Size(552, 330)
        Me.TBCodificacao.TabIndex = 1
        Me.TBCodificacao.Text = "Codificação"
        Me.TBCodificacao.UseVisualStyleBackColor = True
        '
        'GBCodificacao
        '
        Me.GBCodificacao.Controls.Add(Me.CBArtigosInactivosMestre)
        Me.GBCodificacao.Controls.Add(Me.EspCmpCompra)
        Me.GBCodificacao.Controls.Add(Me.GBObjectos)
        Me.GBCodificacao.Controls.Add(Me.LBEspCmpCompra)
        Me.GBCodificacao.Controls.Add(Me.LBUndArtigo)
        Me.GBCodificacao.Controls.Add(Me.UndArtigo)
        Me.GBCodificacao.Controls.Add(Me.Localizacao)
        Me.GBCodificacao.Controls.Add(Me.CodArtigo)
        Me.GBCodificacao.Controls.Add(Me.LBCodEstruturado)
        Me.GBCodificacao.Controls.Add(Me.LBLocalizacao)
        Me.GBCodificacao.Controls.Add(Me.LBCodArtigo)
        Me.GBCodificacao.Controls.Add(Me.CodEstruturado)
        Me.GBCodificacao.Controls.Add(Me.CodExterno)
        Me.GBCodificacao.Controls.Add(Me.DscArtigo)
        Me.GBCodificacao.Controls.Add(Me.LBCodFabricante)
        Me.GBCodificacao.Controls.Add(Me.LBCodExterno)
        Me.GBCodificacao.Controls.Add(Me.LBDscArtigo)
        Me.GBCodificacao.Controls.Add(Me.CodFabricante)
        Me.GBCodificacao.Location = New System.Drawing.Point(12, 12)
        Me.GBCodificacao.Name = "GBCodificacao"
        Me.GBCodificacao.Size = New System.Drawing.Size(532, 304)
        Me.GBCodificacao.TabIndex = 0
        Me.GBCodificacao.TabStop = False
        '
        'TBCaracteristicas
        '
        Me.TBCaracteristicas.Controls.Add(Me.GBCaracteristicas)
        Me.TBCaracteristicas.Location = New System.Drawing.Point(4, 22)
        Me.TBCaracteristicas.Name = "TBCaracteristicas"
        Me.TBCaracteristicas.Size = New System.Drawing.Size(552, 330)
        Me.TBCaracteristicas.TabIndex = 2
        Me.TBCaracteristicas.Text = "Características"
        Me.TBCaracteristicas.UseVisualStyleBackColor = True
        '
        'GBCaracteristicas
        '
        Me.GBCaracteristicas.Controls.Add(Me.LBCar10)
        Me.GBCaracteristicas.Controls.Add(Me.Car10)
        Me.GBCaracteristicas.Controls.Add(Me.LB10)
        Me.GBCaracteristicas.Controls.Add(Me.LBCar09)
        Me.GBCaracteristicas.Controls.Add(Me.Car09)
        Me.GBCaracteristicas.Controls.Add(Me.LB09)
        Me.GBCaracteristicas.Controls.Add(Me.LBCar08)
        Me.GBCaracteristicas.Controls.Add(Me.Car08)
        Me.GBCaracteristicas.Controls.Add(Me.LB08)
        Me.GBCaracteristicas.Controls.Add(Me.LBCar07)
        Me.GBCaracteristicas.Controls.Add(Me.Car07)
        Me.GBCaracteristicas.Controls.Add(Me.LB07)
        Me.GBCaracteristicas.Controls.Add(Me.LBCar06)
        Me.GBCaracteristicas.Controls.Add(Me.Car06)
        Me.GBCaracteristicas.Controls.Add(Me.LB06)
        Me.GBCaracteristicas.Controls.Add(Me.LBCar05)
        Me.GBCaracteristicas.Controls.Add(Me.Car05)
        Me.GBCaracteristicas.Controls.Add(Me.LB05)
        Me.GBCaracteristicas.Controls.Add(Me.LBCar04)
        Me.GBCaracteristicas.Controls.Add(Me.Car04)
        Me.GBCaracteristicas.Controls.Add(Me.LB04)
        Me.GBCaracteristicas.Controls.Add(Me.LBCar03)
        Me.GBCaracteristicas.Controls.Add(Me.Car03)
        Me.GBCaracteristicas.Controls.Add(Me.LB03)
        Me.GBCaracteristicas.Controls.Add(Me.LBCar02)
        Me.GBCaracteristicas.Controls.Add(Me.Car02)
        Me.GBCaracteristicas.Controls.Add(Me.LB02)
        Me.GBCaracteristicas.Controls.Add(Me.LBCar01)
        Me.GBCaracteristicas.Controls.Add(Me.Car01)
        Me.GBCaracteristicas.Controls.Add(Me.LB01)
        Me.GBCaracteristicas.Location = New System.Drawing.Point(12, 12)
        Me.GBCaracteristicas.Name = "GBCaracteristicas"
        Me.GBCaracteristicas.Size = New System.Drawing.Size(532, 304)
        Me.GBCaracteristicas.TabIndex = 1
        Me.GBCaracteristicas.TabStop = False
        '
        'LBCar10
        '
        Me.LBCar10.AutoEllipsis = True
        Me.LBCar10.Location = New System.Drawing.Point(36, 266)
        Me.LBCar10.Name = "LBCar10"
        Me.LBCar10.Size = New System.Drawing.Size(210, 20)
        Me.LBCar10.TabIndex = 28
        Me.LBCar10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car10
        '
        Me.Car10.Location = New System.Drawing.Point(258, 266)
        Me.Car10.MaxLength = 30
        Me.Car10.Name = "Car10"
        Me.Car10.Size = New System.Drawing.Size(260, 20)
        Me.Car10.TabIndex = 29
        '
        'LB10
        '
        Me.LB10.AutoSize = True
        Me.LB10.Location = New System.Drawing.Point(12, 270)
        Me.LB10.Name = "LB10"
        Me.LB10.Size = New System.Drawing.Size(19, 13)
        Me.LB10.TabIndex = 27
        Me.LB10.Text = "10"
        '
        'LBCar09
        '
        Me.LBCar09.AutoEllipsis = True
        Me.LBCar09.Location = New System.Drawing.Point(36, 240)
        Me.LBCar09.Name = "LBCar09"
        Me.LBCar09.Size = New System.Drawing.Size(210, 20)
        Me.LBCar09.TabIndex = 25
        Me.LBCar09.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car09
        '
        Me.Car09.Location = New System.Drawing.Point(258, 240)
        Me.Car09.MaxLength = 30
        Me.Car09.Name = "Car09"
        Me.Car09.Size = New System.Drawing.Size(260, 20)
        Me.Car09.TabIndex = 26
        '
        'LB09
        '
        Me.LB09.AutoSize = True
        Me.LB09.Location = New System.Drawing.Point(12, 244)
        Me.LB09.Name = "LB09"
        Me.LB09.Size = New System.Drawing.Size(19, 13)
        Me.LB09.TabIndex = 24
        Me.LB09.Text = "09"
        '
        'LBCar08
        '
        Me.LBCar08.AutoEllipsis = True
        Me.LBCar08.Location = New System.Drawing.Point(36, 214)
        Me.LBCar08.Name = "LBCar08"
        Me.LBCar08.Size = New System.Drawing.Size(210, 20)
        Me.LBCar08.TabIndex = 22
        Me.LBCar08.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car08
        '
        Me.Car08.Location = New System.Drawing.Point(258, 214)
        Me.Car08.MaxLength = 30
        Me.Car08.Name = "Car08"
        Me.Car08.Size = New System.Drawing.Size(260, 20)
        Me.Car08.TabIndex = 23
        '
        'LB08
        '
        Me.LB08.AutoSize = True
        Me.LB08.Location = New System.Drawing.Point(12, 218)
        Me.LB08.Name = "LB08"
        Me.LB08.Size = New System.Drawing.Size(19, 13)
        Me.LB08.TabIndex = 21
        Me.LB08.Text = "08"
        '
        'LBCar07
        '
        Me.LBCar07.AutoEllipsis = True
        Me.LBCar07.Location = New System.Drawing.Point(36, 188)
        Me.LBCar07.Name = "LBCar07"
        Me.LBCar07.Size = New System.Drawing.Size(210, 20)
        Me.LBCar07.TabIndex = 19
        Me.LBCar07.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car07
        '
        Me.Car07.Location = New System.Drawing.Point(258, 188)
        Me.Car07.MaxLength = 30
        Me.Car07.Name = "Car07"
        Me.Car07.Size = New System.Drawing.Size(260, 20)
        Me.Car07.TabIndex = 20
        '
        'LB07
        '
        Me.LB07.AutoSize = True
        Me.LB07.Location = New System.Drawing.Point(12, 192)
        Me.LB07.Name = "LB07"
        Me.LB07.Size = New System.Drawing.Size(19, 13)
        Me.LB07.TabIndex = 18
        Me.LB07.Text = "07"
        '
        'LBCar06
        '
        Me.LBCar06.AutoEllipsis = True
        Me.LBCar06.Location = New System.Drawing.Point(36, 162)
        Me.LBCar06.Name = "LBCar06"
        Me.LBCar06.Size = New System.Drawing.Size(210, 20)
        Me.LBCar06.TabIndex = 16
        Me.LBCar06.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car06
        '
        Me.Car06.Location = New System.Drawing.Point(258, 162)
        Me.Car06.MaxLength = 30
        Me.Car06.Name = "Car06"
        Me.Car06.Size = New System.Drawing.Size(260, 20)
        Me.Car06.TabIndex = 17
        '
        'LB06
        '
        Me.LB06.AutoSize = True
        Me.LB06.Location = New System.Drawing.Point(12, 166)
        Me.LB06.Name = "LB06"
        Me.LB06.Size = New System.Drawing.Size(19, 13)
        Me.LB06.TabIndex = 15
        Me.LB06.Text = "06"
        '
        'LBCar05
        '
        Me.LBCar05.AutoEllipsis = True
        Me.LBCar05.Location = New System.Drawing.Point(36, 136)
        Me.LBCar05.Name = "LBCar05"
        Me.LBCar05.Size = New System.Drawing.Size(210, 20)
        Me.LBCar05.TabIndex = 13
        Me.LBCar05.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car05
        '
        Me.Car05.Location = New System.Drawing.Point(258, 136)
        Me.Car05.MaxLength = 30
        Me.Car05.Name = "Car05"
        Me.Car05.Size = New System.Drawing.Size(260, 20)
        Me.Car05.TabIndex = 14
        '
        'LB05
        '
        Me.LB05.AutoSize = True
        Me.LB05.Location = New System.Drawing.Point(12, 140)
        Me.LB05.Name = "LB05"
        Me.LB05.Size = New System.Drawing.Size(19, 13)
        Me.LB05.TabIndex = 12
        Me.LB05.Text = "05"
        '
        'LBCar04
        '
        Me.LBCar04.AutoEllipsis = True
        Me.LBCar04.Location = New System.Drawing.Point(36, 110)
        Me.LBCar04.Name = "LBCar04"
        Me.LBCar04.Size = New System.Drawing.Size(210, 20)
        Me.LBCar04.TabIndex = 10
        Me.LBCar04.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car04
        '
        Me.Car04.Location = New System.Drawing.Point(258, 110)
        Me.Car04.MaxLength = 30
        Me.Car04.Name = "Car04"
        Me.Car04.Size = New System.Drawing.Size(260, 20)
        Me.Car04.TabIndex = 11
        '
        'LB04
        '
        Me.LB04.AutoSize = True
        Me.LB04.Location = New System.Drawing.Point(12, 114)
        Me.LB04.Name = "LB04"
        Me.LB04.Size = New System.Drawing.Size(19, 13)
        Me.LB04.TabIndex = 9
        Me.LB04.Text = "04"
        '
        'LBCar03
        '
        Me.LBCar03.AutoEllipsis = True
        Me.LBCar03.Location = New System.Drawing.Point(36, 84)
        Me.LBCar03.Name = "LBCar03"
        Me.LBCar03.Size = New System.Drawing.Size(210, 20)
        Me.LBCar03.TabIndex = 7
        Me.LBCar03.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car03
        '
        Me.Car03.Location = New System.Drawing.Point(258, 84)
        Me.Car03.MaxLength = 30
        Me.Car03.Name = "Car03"
        Me.Car03.Size = New System.Drawing.Size(260, 20)
        Me.Car03.TabIndex = 8
        '
        'LB03
        '
        Me.LB03.AutoSize = True
        Me.LB03.Location = New System.Drawing.Point(12, 88)
        Me.LB03.Name = "LB03"
        Me.LB03.Size = New System.Drawing.Size(19, 13)
        Me.LB03.TabIndex = 6
        Me.LB03.Text = "03"
        '
        'LBCar02
        '
        Me.LBCar02.AutoEllipsis = True
        Me.LBCar02.Location = New System.Drawing.Point(36, 58)
        Me.LBCar02.Name = "LBCar02"
        Me.LBCar02.Size = New System.Drawing.Size(210, 20)
        Me.LBCar02.TabIndex = 4
        Me.LBCar02.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car02
        '
        Me.Car02.Location = New System.Drawing.Point(258, 58)
        Me.Car02.MaxLength = 30
        Me.Car02.Name = "Car02"
        Me.Car02.Size = New System.Drawing.Size(260, 20)
        Me.Car02.TabIndex = 5
        '
        'LB02
        '
        Me.LB02.AutoSize = True
        Me.LB02.Location = New System.Drawing.Point(12, 62)
        Me.LB02.Name = "LB02"
        Me.LB02.Size = New System.Drawing.Size(19, 13)
        Me.LB02.TabIndex = 3
        Me.LB02.Text = "02"
        '
        'LBCar01
        '
        Me.LBCar01.AutoEllipsis = True
        Me.LBCar01.Location = New System.Drawing.Point(36, 32)
        Me.LBCar01.Name = "LBCar01"
        Me.LBCar01.Size = New System.Drawing.Size(210, 20)
        Me.LBCar01.TabIndex = 1
        Me.LBCar01.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car01
        '
        Me.Car01.Location = New System.Drawing.Point(258, 32)
        Me.Car01.MaxLength = 30
        Me.Car01.Name = "Car01"
        Me.Car01.Size = New System.Drawing.Size(260, 20)
        Me.Car01.TabIndex = 2
        '
        'LB01
        '
        Me.LB01.AutoSize = True
        Me.LB01.Location = New System.Drawing.Point(12, 36)
        Me.LB01.Name = "LB01"
        Me.LB01.Size = New System.Drawing.Size(19, 13)
        Me.LB01.TabIndex = 0
        Me.LB01.Text = "01"
        '
        'TBArmazem
        '
        Me.TBArmazem.Controls.Add(Me.GB2)
        Me.TBArmazem.Controls.Add(Me.GBMovimentos)
        Me.TBArmazem.Location = New System.Drawing.Point(4, 22)
        Me.TBArmazem.Name = "TBArmazem"
        Me.TBArmazem.Size = New System.Drawing.Size(552, 330)
        Me.TBArmazem.TabIndex = 3
        Me.TBArmazem.Text = "Armazém"
        Me.TBArmazem.UseVisualStyleBackColor = True
        '
        'CBArtigosInactivosMestre
        '
        Me.CBArtigosInactivosMestre.AutoSize = True
        Me.CBArtigosInactivosMestre.Location = New System.Drawing.Point(22, 242)
        Me.CBArtigosInactivosMestre.Name = "CBArtigosInactivosMestre"
        Me.CBArtigosInactivosMestre.Size = New System.Drawing.Size(104, 17)
        Me.CBArtigosInactivosMestre.TabIndex = 17
        Me.CBArtigosInactivosMestre.Text = "Artigos Inactivos"
        Me.CBArtigosInactivosMestre.UseVisualStyleBackColor = True
        '
        'ConjuntoMateriais
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(584, 403)
        Me.Controls.Add(Me.TBMateriais)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoMateriais"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Artigos"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.GBIdentificacao.ResumeLayout(False)
        Me.GBIdentificacao.PerformLayout()
        Me.GB2.ResumeLayout(False)
        Me.GB2.PerformLayout()
        Me.GBMovimentos.ResumeLayout(False)
        Me.GBMovimentos.PerformLayout()
        Me.GBObjectos.ResumeLayout(False)
        Me.GBObjectos.PerformLayout()
        Me.TBMateriais.ResumeLayout(False)
        Me.TBIdentificacao.ResumeLayout(False)
        Me.TBCodificacao.ResumeLayout(False)
        Me.GBCodificacao.ResumeLayout(False)
        Me.GBCodificacao.PerformLayout()
        Me.TBCaracteristicas.ResumeLayout(False)
        Me.GBCaracteristicas.ResumeLayout(False)
        Me.GBCaracteristicas.PerformLayout()
        Me.TBArmazem.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
