<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConjuntoRegArtigos
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoRegArtigos))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip
        Me.LimparFiltro = New System.Windows.Forms.ToolStripButton
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator
        Me.Procurar = New System.Windows.Forms.ToolStripButton
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator
        Me.GBImputação = New System.Windows.Forms.GroupBox
        Me.CBListagem = New System.Windows.Forms.CheckBox
        Me.CBCliente = New System.Windows.Forms.CheckBox
        Me.Cliente = New System.Windows.Forms.Button
        Me.CodCliente = New System.Windows.Forms.TextBox
        Me.CBCentroCusto = New System.Windows.Forms.CheckBox
        Me.OT = New System.Windows.Forms.Button
        Me.CodOT = New System.Windows.Forms.TextBox
        Me.Objecto = New System.Windows.Forms.Button
        Me.CentroCusto = New System.Windows.Forms.Button
        Me.CodObjecto = New System.Windows.Forms.TextBox
        Me.Rubrica = New System.Windows.Forms.Button
        Me.CodCentroCusto = New System.Windows.Forms.TextBox
        Me.CodRubrica = New System.Windows.Forms.TextBox
        Me.GBRegisto = New System.Windows.Forms.GroupBox
        Me.Localizacao = New System.Windows.Forms.TextBox
        Me.LBLocalizacao = New System.Windows.Forms.Label
        Me.CBSaidaArmazem = New System.Windows.Forms.CheckBox
        Me.CBAplicDirecta = New System.Windows.Forms.CheckBox
        Me.Funcionario = New System.Windows.Forms.Button
        Me.CodFuncionario = New System.Windows.Forms.TextBox
        Me.Armazem = New System.Windows.Forms.Button
        Me.CodArmazem = New System.Windows.Forms.TextBox
        Me.CBListaArtigos = New System.Windows.Forms.CheckBox
        Me.UndArtigo = New System.Windows.Forms.TextBox
        Me.LBUndArtigo = New System.Windows.Forms.Label
        Me.CodExterno = New System.Windows.Forms.TextBox
        Me.LBCodExterno = New System.Windows.Forms.Label
        Me.CodFabricante = New System.Windows.Forms.TextBox
        Me.LBCodFabricante = New System.Windows.Forms.Label
        Me.CodEstruturado = New System.Windows.Forms.TextBox
        Me.LBCodEstruturado = New System.Windows.Forms.Label
        Me.CodArtigo = New System.Windows.Forms.TextBox
        Me.LBCodArtigo = New System.Windows.Forms.Label
        Me.Classe = New System.Windows.Forms.Button
        Me.CodClasse = New System.Windows.Forms.TextBox
        Me.Familia = New System.Windows.Forms.Button
        Me.SubFamilia = New System.Windows.Forms.Button
        Me.CodFamilia = New System.Windows.Forms.TextBox
        Me.CodSubFamilia = New System.Windows.Forms.TextBox
        Me.DataFim = New WindowsControl.DateControl
        Me.LBDscArtigo = New System.Windows.Forms.Label
        Me.DataInicio = New WindowsControl.DateControl
        Me.LBData = New System.Windows.Forms.Label
        Me.DscArtigo = New System.Windows.Forms.TextBox
        Me.LBDE = New System.Windows.Forms.Label
        Me.LBA = New System.Windows.Forms.Label
        Me.BarraFerramentas.SuspendLayout()
        Me.GBImputação.SuspendLayout()
        Me.GBRegisto.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LimparFiltro, Me.Sep1, Me.Procurar, Me.Sep2})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(546, 31)
        Me.BarraFerramentas.TabIndex = 0
        '
        'LimparFiltro
        '
        Me.LimparFiltro.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.LimparFiltro.Image = CType(resources.GetObject("LimparFiltro.Image"), System.Drawing.Image)
        Me.LimparFiltro.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LimparFiltro.Name = "LimparFiltro"
        Me.LimparFiltro.Size = New System.Drawing.Size(78, 28)
        Me.LimparFiltro.Text = "Limpar Filtro"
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
        Me.Procurar.Size = New System.Drawing.Size(79, 28)
        Me.Procurar.Text = "Executar"
        '
        'Sep2
        '
        Me.Sep2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(6, 31)
        '
        'GBImputação
        '
        Me.GBImputação.Controls.Add(Me.CBListagem)
        Me.GBImputação.Controls.Add(Me.CBCliente)
        Me.GBImputação.Controls.Add(Me.Cliente)
        Me.GBImputação.Controls.Add(Me.CodCliente)
        Me.GBImputação.Controls.Add(Me.CBCentroCusto)
        Me.GBImputação.Controls.Add(Me.OT)
        Me.GBImputação.Controls.Add(Me.CodOT)
        Me.GBImputação.Controls.Add(Me.Objecto)
        Me.GBImputação.Controls.Add(Me.CentroCusto)
        Me.GBImputação.Controls.Add(Me.CodObjecto)
        Me.GBImputação.Controls.Add(Me.Rubrica)
        Me.GBImputação.Controls.Add(Me.CodCentroCusto)
        Me.GBImputação.Controls.Add(Me.CodRubrica)
        Me.GBImputação.Location = New System.Drawing.Point(12, 404)
        Me.GBImputação.Name = "GBImputação"
        Me.GBImputação.Size = New System.Drawing.Size(522, 232)
        Me.GBImputação.TabIndex = 2
        Me.GBImputação.TabStop = False
        Me.GBImputação.Text = "Imputação"
        '
        'CBListagem
        '
        Me.CBListagem.AutoSize = True
        Me.CBListagem.Location = New System.Drawing.Point(118, 20)
        Me.CBListagem.Name = "CBListagem"
        Me.CBListagem.Size = New System.Drawing.Size(93, 17)
        Me.CBListagem.TabIndex = 0
        Me.CBListagem.Text = "Lista Objectos"
        Me.CBListagem.UseVisualStyleBackColor = True
        '
        'CBCliente
        '
        Me.CBCliente.AutoSize = True
        Me.CBCliente.Location = New System.Drawing.Point(12, 159)
        Me.CBCliente.Name = "CBCliente"
        Me.CBCliente.Size = New System.Drawing.Size(15, 14)
        Me.CBCliente.TabIndex = 8
        Me.CBCliente.UseVisualStyleBackColor = True
        '
        'Cliente
        '
        Me.Cliente.Location = New System.Drawing.Point(32, 155)
        Me.Cliente.Name = "Cliente"
        Me.Cliente.Size = New System.Drawing.Size(80, 23)
        Me.Cliente.TabIndex = 9
        Me.Cliente.Text = "Cliente"
        Me.Cliente.UseVisualStyleBackColor = True
        '
        'CodCliente
        '
        Me.CodCliente.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCliente.Location = New System.Drawing.Point(118, 157)
        Me.CodCliente.MaxLength = 10
        Me.CodCliente.Name = "CodCliente"
        Me.CodCliente.Size = New System.Drawing.Size(390, 20)
        Me.CodCliente.TabIndex = 10
        '
        'CBCentroCusto
        '
        Me.CBCentroCusto.AutoSize = True
        Me.CBCentroCusto.Location = New System.Drawing.Point(12, 124)
        Me.CBCentroCusto.Name = "CBCentroCusto"
        Me.CBCentroCusto.Size = New System.Drawing.Size(15, 14)
        Me.CBCentroCusto.TabIndex = 5
        Me.CBCentroCusto.UseVisualStyleBackColor = True
        '
        'OT
        '
        Me.OT.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OT.Location = New System.Drawing.Point(12, 50)
        Me.OT.Name = "OT"
        Me.OT.Size = New System.Drawing.Size(100, 23)
        Me.OT.TabIndex = 1
        Me.OT.Text = "OT"
        Me.OT.UseVisualStyleBackColor = True
        '
        'CodOT
        '
        Me.CodOT.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodOT.Location = New System.Drawing.Point(118, 52)
        Me.CodOT.MaxLength = 12
        Me.CodOT.Name = "CodOT"
        Me.CodOT.Size = New System.Drawing.Size(390, 20)
        Me.CodOT.TabIndex = 2
        '
        'Objecto
        '
        Me.Objecto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Objecto.Location = New System.Drawing.Point(12, 85)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(100, 23)
        Me.Objecto.TabIndex = 3
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'CentroCusto
        '
        Me.CentroCusto.Location = New System.Drawing.Point(32, 120)
        Me.CentroCusto.Name = "CentroCusto"
        Me.CentroCusto.Size = New System.Drawing.Size(80, 23)
        Me.CentroCusto.TabIndex = 6
        Me.CentroCusto.Text = "C. Custo"
        Me.CentroCusto.UseVisualStyleBackColor = True
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(118, 87)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(390, 20)
        Me.CodObjecto.TabIndex = 4
        '
        'Rubrica
        '
        Me.Rubrica.Location = New System.Drawing.Point(12, 190)
        Me.Rubrica.Name = "Rubrica"
        Me.Rubrica.Size = New System.Drawing.Size(100, 23)
        Me.Rubrica.TabIndex = 11
        Me.Rubrica.Text = "Rubrica"
        Me.Rubrica.UseVisualStyleBackColor = True
        '
        'CodCentroCusto
        '
        Me.CodCentroCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCentroCusto.Location = New System.Drawing.Point(118, 122)
        Me.CodCentroCusto.MaxLength = 20
        Me.CodCentroCusto.Name = "CodCentroCusto"
        Me.CodCentroCusto.Size = New System.Drawing.Size(390, 20)
        Me.CodCentroCusto.TabIndex = 7
        '
        'CodRubrica
        '
        Me.CodRubrica.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRubrica.Location = New System.Drawing.Point(118, 192)
        Me.CodRubrica.MaxLength = 20
        Me.CodRubrica.Name = "CodRubrica"
        Me.CodRubrica.Size = New System.Drawing.Size(390, 20)
        Me.CodRubrica.TabIndex = 12
        '
        'GBRegisto
        '
        Me.GBRegisto.Controls.Add(Me.Localizacao)
        Me.GBRegisto.Controls.Add(Me.LBLocalizacao)
        Me.GBRegisto.Controls.Add(Me.CBSaidaArmazem)
        Me.GBRegisto.Controls.Add(Me.CBAplicDirecta)
        Me.GBRegisto.Controls.Add(Me.Funcionario)
        Me.GBRegisto.Controls.Add(Me.CodFuncionario)
        Me.GBRegisto.Controls.Add(Me.Armazem)
        Me.GBRegisto.Controls.Add(Me.CodArmazem)
        Me.GBRegisto.Controls.Add(Me.CBListaArtigos)
        Me.GBRegisto.Controls.Add(Me.UndArtigo)
        Me.GBRegisto.Controls.Add(Me.LBUndArtigo)
        Me.GBRegisto.Controls.Add(Me.CodExterno)
        Me.GBRegisto.Controls.Add(Me.LBCodExterno)
        Me.GBRegisto.Controls.Add(Me.CodFabricante)
        Me.GBRegisto.Controls.Add(Me.LBCodFabricante)
        Me.GBRegisto.Controls.Add(Me.CodEstruturado)
        Me.GBRegisto.Controls.Add(Me.LBCodEstruturado)
        Me.GBRegisto.Controls.Add(Me.CodArtigo)
        Me.GBRegisto.Controls.Add(Me.LBCodArtigo)
        Me.GBRegisto.Controls.Add(Me.Classe)
        Me.GBRegisto.Controls.Add(Me.CodClasse)
        Me.GBRegisto.Controls.Add(Me.Familia)
        Me.GBRegisto.Controls.Add(Me.SubFamilia)
        Me.GBRegisto.Controls.Add(Me.CodFamilia)
        Me.GBRegisto.Controls.Add(Me.CodSubFamilia)
        Me.GBRegisto.Controls.Add(Me.DataFim)
        Me.GBRegisto.Controls.Add(Me.LBDscArtigo)
        Me.GBRegisto.Controls.Add(Me.DataInicio)
        Me.GBRegisto.Controls.Add(Me.LBData)
        Me.GBRegisto.Controls.Add(Me.DscArtigo)
        Me.GBRegisto.Controls.Add(Me.LBDE)
        Me.GBRegisto.Controls.Add(Me.LBA)
        Me.GBRegisto.Location = New System.Drawing.Point(12, 34)
        Me.GBRegisto.Name = "GBRegisto"
        Me.GBRegisto.Size = New System.Drawing.Size(522, 356)
        Me.GBRegisto.TabIndex = 1
        Me.GBRegisto.TabStop = False
        Me.GBRegisto.Text = "Registo"
        '
        'Localizacao
        '
        Me.Localizacao.Location = New System.Drawing.Point(388, 227)
        Me.Localizacao.MaxLength = 30
        Me.Localizacao.Name = "Localizacao"
        Me.Localizacao.Size = New System.Drawing.Size(120, 20)
        Me.Localizacao.TabIndex = 25
        '
        'LBLocalizacao
        '
        Me.LBLocalizacao.AutoSize = True
        Me.LBLocalizacao.Location = New System.Drawing.Point(385, 211)
        Me.LBLocalizacao.Name = "LBLocalizacao"
        Me.LBLocalizacao.Size = New System.Drawing.Size(67, 13)
        Me.LBLocalizacao.TabIndex = 24
        Me.LBLocalizacao.Text = "Localização:"
        '
        'CBSaidaArmazem
        '
        Me.CBSaidaArmazem.AutoSize = True
        Me.CBSaidaArmazem.Location = New System.Drawing.Point(264, 258)
        Me.CBSaidaArmazem.Name = "CBSaidaArmazem"
        Me.CBSaidaArmazem.Size = New System.Drawing.Size(106, 17)
        Me.CBSaidaArmazem.TabIndex = 27
        Me.CBSaidaArmazem.Text = "Saídas Armazém"
        Me.CBSaidaArmazem.UseVisualStyleBackColor = True
        '
        'CBAplicDirecta
        '
        Me.CBAplicDirecta.AutoSize = True
        Me.CBAplicDirecta.Location = New System.Drawing.Point(118, 258)
        Me.CBAplicDirecta.Name = "CBAplicDirecta"
        Me.CBAplicDirecta.Size = New System.Drawing.Size(110, 17)
        Me.CBAplicDirecta.TabIndex = 26
        Me.CBAplicDirecta.Text = "Aplicação Directa"
        Me.CBAplicDirecta.UseVisualStyleBackColor = True
        '
        'Funcionario
        '
        Me.Funcionario.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Funcionario.Location = New System.Drawing.Point(12, 283)
        Me.Funcionario.Name = "Funcionario"
        Me.Funcionario.Size = New System.Drawing.Size(100, 23)
        Me.Funcionario.TabIndex = 28
        Me.Funcionario.Text = "Requisitante"
        Me.Funcionario.UseVisualStyleBackColor = True
        '
        'CodFuncionario
        '
        Me.CodFuncionario.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFuncionario.Location = New System.Drawing.Point(118, 285)
        Me.CodFuncionario.MaxLength = 15
        Me.CodFuncionario.Name = "CodFuncionario"
        Me.CodFuncionario.Size = New System.Drawing.Size(390, 20)
        Me.CodFuncionario.TabIndex = 29
        '
        'Armazem
        '
        Me.Armazem.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Armazem.Location = New System.Drawing.Point(12, 318)
        Me.Armazem.Name = "Armazem"
        Me.Armazem.Size = New System.Drawing.Size(100, 23)
        Me.Armazem.TabIndex = 30
        Me.Armazem.Text = "Armazém"
        Me.Armazem.UseVisualStyleBackColor = True
        '
        'CodArmazem
        '
        Me.CodArmazem.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArmazem.Location = New System.Drawing.Point(118, 320)
        Me.CodArmazem.MaxLength = 4
        Me.CodArmazem.Name = "CodArmazem"
        Me.CodArmazem.Size = New System.Drawing.Size(390, 20)
        Me.CodArmazem.TabIndex = 31
        '
        'CBListaArtigos
        '
        Me.CBListaArtigos.AutoSize = True
        Me.CBListaArtigos.Location = New System.Drawing.Point(314, 34)
        Me.CBListaArtigos.Name = "CBListaArtigos"
        Me.CBListaArtigos.Size = New System.Drawing.Size(135, 17)
        Me.CBListaArtigos.TabIndex = 5
        Me.CBListaArtigos.Text = "Lista Artigos - Armazém"
        Me.CBListaArtigos.UseVisualStyleBackColor = True
        '
        'UndArtigo
        '
        Me.UndArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.UndArtigo.Location = New System.Drawing.Point(324, 227)
        Me.UndArtigo.MaxLength = 5
        Me.UndArtigo.Name = "UndArtigo"
        Me.UndArtigo.Size = New System.Drawing.Size(60, 20)
        Me.UndArtigo.TabIndex = 23
        '
        'LBUndArtigo
        '
        Me.LBUndArtigo.AutoSize = True
        Me.LBUndArtigo.Location = New System.Drawing.Point(321, 211)
        Me.LBUndArtigo.Name = "LBUndArtigo"
        Me.LBUndArtigo.Size = New System.Drawing.Size(26, 13)
        Me.LBUndArtigo.TabIndex = 22
        Me.LBUndArtigo.Text = "UN:"
        '
        'CodExterno
        '
        Me.CodExterno.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodExterno.Location = New System.Drawing.Point(388, 188)
        Me.CodExterno.MaxLength = 40
        Me.CodExterno.Name = "CodExterno"
        Me.CodExterno.Size = New System.Drawing.Size(120, 20)
        Me.CodExterno.TabIndex = 19
        '
        'LBCodExterno
        '
        Me.LBCodExterno.AutoSize = True
        Me.LBCodExterno.Location = New System.Drawing.Point(385, 172)
        Me.LBCodExterno.Name = "LBCodExterno"
        Me.LBCodExterno.Size = New System.Drawing.Size(82, 13)
        Me.LBCodExterno.TabIndex = 18
        Me.LBCodExterno.Text = "Código Externo:"
        '
        'CodFabricante
        '
        Me.CodFabricante.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFabricante.Location = New System.Drawing.Point(264, 188)
        Me.CodFabricante.MaxLength = 40
        Me.CodFabricante.Name = "CodFabricante"
        Me.CodFabricante.Size = New System.Drawing.Size(120, 20)
        Me.CodFabricante.TabIndex = 17
        '
        'LBCodFabricante
        '
        Me.LBCodFabricante.AutoSize = True
        Me.LBCodFabricante.Location = New System.Drawing.Point(261, 172)
        Me.LBCodFabricante.Name = "LBCodFabricante"
        Me.LBCodFabricante.Size = New System.Drawing.Size(96, 13)
        Me.LBCodFabricante.TabIndex = 16
        Me.LBCodFabricante.Text = "Código Fabricante:"
        '
        'CodEstruturado
        '
        Me.CodEstruturado.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEstruturado.Location = New System.Drawing.Point(138, 188)
        Me.CodEstruturado.MaxLength = 40
        Me.CodEstruturado.Name = "CodEstruturado"
        Me.CodEstruturado.Size = New System.Drawing.Size(120, 20)
        Me.CodEstruturado.TabIndex = 15
        '
        'LBCodEstruturado
        '
        Me.LBCodEstruturado.AutoSize = True
        Me.LBCodEstruturado.Location = New System.Drawing.Point(135, 172)
        Me.LBCodEstruturado.Name = "LBCodEstruturado"
        Me.LBCodEstruturado.Size = New System.Drawing.Size(100, 13)
        Me.LBCodEstruturado.TabIndex = 14
        Me.LBCodEstruturado.Text = "Código Estruturado:"
        '
        'CodArtigo
        '
        Me.CodArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArtigo.Location = New System.Drawing.Point(12, 188)
        Me.CodArtigo.MaxLength = 40
        Me.CodArtigo.Name = "CodArtigo"
        Me.CodArtigo.Size = New System.Drawing.Size(120, 20)
        Me.CodArtigo.TabIndex = 13
        '
        'LBCodArtigo
        '
        Me.LBCodArtigo.AutoSize = True
        Me.LBCodArtigo.Location = New System.Drawing.Point(9, 172)
        Me.LBCodArtigo.Name = "LBCodArtigo"
        Me.LBCodArtigo.Size = New System.Drawing.Size(73, 13)
        Me.LBCodArtigo.TabIndex = 12
        Me.LBCodArtigo.Text = "Código Artigo:"
        '
        'Classe
        '
        Me.Classe.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Classe.Location = New System.Drawing.Point(12, 70)
        Me.Classe.Name = "Classe"
        Me.Classe.Size = New System.Drawing.Size(100, 23)
        Me.Classe.TabIndex = 6
        Me.Classe.Text = "Classe"
        Me.Classe.UseVisualStyleBackColor = True
        '
        'CodClasse
        '
        Me.CodClasse.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodClasse.Location = New System.Drawing.Point(118, 72)
        Me.CodClasse.MaxLength = 5
        Me.CodClasse.Name = "CodClasse"
        Me.CodClasse.Size = New System.Drawing.Size(390, 20)
        Me.CodClasse.TabIndex = 7
        '
        'Familia
        '
        Me.Familia.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Familia.Location = New System.Drawing.Point(12, 105)
        Me.Familia.Name = "Familia"
        Me.Familia.Size = New System.Drawing.Size(100, 23)
        Me.Familia.TabIndex = 8
        Me.Familia.Text = "Família"
        Me.Familia.UseVisualStyleBackColor = True
        '
        'SubFamilia
        '
        Me.SubFamilia.Location = New System.Drawing.Point(12, 140)
        Me.SubFamilia.Name = "SubFamilia"
        Me.SubFamilia.Size = New System.Drawing.Size(100, 23)
        Me.SubFamilia.TabIndex = 10
        Me.SubFamilia.Text = "Sub-Família"
        Me.SubFamilia.UseVisualStyleBackColor = True
        '
        'CodFamilia
        '
        Me.CodFamilia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFamilia.Location = New System.Drawing.Point(118, 107)
        Me.CodFamilia.MaxLength = 5
        Me.CodFamilia.Name = "CodFamilia"
        Me.CodFamilia.Size = New System.Drawing.Size(390, 20)
        Me.CodFamilia.TabIndex = 9
        '
        'CodSubFamilia
        '
        Me.CodSubFamilia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodSubFamilia.Location = New System.Drawing.Point(118, 142)
        Me.CodSubFamilia.MaxLength = 5
        Me.CodSubFamilia.Name = "CodSubFamilia"
        Me.CodSubFamilia.Size = New System.Drawing.Size(390, 20)
        Me.CodSubFamilia.TabIndex = 11
        '
        'DataFim
        '
        Me.DataFim.DateValue = ""
        Me.DataFim.Location = New System.Drawing.Point(214, 32)
        Me.DataFim.Name = "DataFim"
        Me.DataFim.ReadOnlyDate = False
        Me.DataFim.Size = New System.Drawing.Size(85, 20)
        Me.DataFim.TabIndex = 4
        '
        'LBDscArtigo
        '
        Me.LBDscArtigo.AutoSize = True
        Me.LBDscArtigo.Location = New System.Drawing.Point(9, 211)
        Me.LBDscArtigo.Name = "LBDscArtigo"
        Me.LBDscArtigo.Size = New System.Drawing.Size(88, 13)
        Me.LBDscArtigo.TabIndex = 20
        Me.LBDscArtigo.Text = "Descrição Artigo:"
        '
        'DataInicio
        '
        Me.DataInicio.DateValue = ""
        Me.DataInicio.Location = New System.Drawing.Point(118, 32)
        Me.DataInicio.Name = "DataInicio"
        Me.DataInicio.ReadOnlyDate = False
        Me.DataInicio.Size = New System.Drawing.Size(85, 20)
        Me.DataInicio.TabIndex = 2
        '
        'LBData
        '
        Me.LBData.Location = New System.Drawing.Point(12, 29)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(100, 23)
        Me.LBData.TabIndex = 0
        Me.LBData.Text = "Data:"
        Me.LBData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DscArtigo
        '
        Me.DscArtigo.Location = New System.Drawing.Point(12, 227)
        Me.DscArtigo.MaxLength = 75
        Me.DscArtigo.Name = "DscArtigo"
        Me.DscArtigo.Size = New System.Drawing.Size(306, 20)
        Me.DscArtigo.TabIndex = 21
        '
        'LBDE
        '
        Me.LBDE.AutoSize = True
        Me.LBDE.Location = New System.Drawing.Point(115, 16)
        Me.LBDE.Name = "LBDE"
        Me.LBDE.Size = New System.Drawing.Size(24, 13)
        Me.LBDE.TabIndex = 1
        Me.LBDE.Text = "De:"
        '
        'LBA
        '
        Me.LBA.AutoSize = True
        Me.LBA.Location = New System.Drawing.Point(211, 16)
        Me.LBA.Name = "LBA"
        Me.LBA.Size = New System.Drawing.Size(17, 13)
        Me.LBA.TabIndex = 3
        Me.LBA.Text = "A:"
        '
        'ConjuntoRegArtigos
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(546, 650)
        Me.Controls.Add(Me.GBImputação)
        Me.Controls.Add(Me.GBRegisto)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoRegArtigos"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Registo Artigos"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.GBImputação.ResumeLayout(False)
        Me.GBImputação.PerformLayout()
        Me.GBRegisto.ResumeLayout(False)
        Me.GBRegisto.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents Procurar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LimparFiltro As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GBImputação As System.Windows.Forms.GroupBox
    Friend WithEvents OT As System.Windows.Forms.Button
    Friend WithEvents CodOT As System.Windows.Forms.TextBox
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents CentroCusto As System.Windows.Forms.Button
    Friend WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents Rubrica As System.Windows.Forms.Button
    Friend WithEvents CodCentroCusto As System.Windows.Forms.TextBox
    Friend WithEvents CodRubrica As System.Windows.Forms.TextBox
    Friend WithEvents GBRegisto As System.Windows.Forms.GroupBox
    Friend WithEvents DataFim As WindowsControl.DateControl
    Friend WithEvents LBDscArtigo As System.Windows.Forms.Label
    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents DscArtigo As System.Windows.Forms.TextBox
    Friend WithEvents LBDE As System.Windows.Forms.Label
    Friend WithEvents LBA As System.Windows.Forms.Label
    Friend WithEvents Classe As System.Windows.Forms.Button
    Friend WithEvents CodClasse As System.Windows.Forms.TextBox
    Friend WithEvents Familia As System.Windows.Forms.Button
    Friend WithEvents SubFamilia As System.Windows.Forms.Button
    Friend WithEvents CodFamilia As System.Windows.Forms.TextBox
    Friend WithEvents CodSubFamilia As System.Windows.Forms.TextBox
    Friend WithEvents CBCliente As System.Windows.Forms.CheckBox
    Friend WithEvents Cliente As System.Windows.Forms.Button
    Friend WithEvents CodCliente As System.Windows.Forms.TextBox
    Friend WithEvents CBCentroCusto As System.Windows.Forms.CheckBox
    Friend WithEvents CBListagem As System.Windows.Forms.CheckBox
    Friend WithEvents CodExterno As System.Windows.Forms.TextBox
    Friend WithEvents LBCodExterno As System.Windows.Forms.Label
    Friend WithEvents CodFabricante As System.Windows.Forms.TextBox
    Friend WithEvents LBCodFabricante As System.Windows.Forms.Label
    Friend WithEvents CodEstruturado As System.Windows.Forms.TextBox
    Friend WithEvents LBCodEstruturado As System.Windows.Forms.Label
    Friend WithEvents CodArtigo As System.Windows.Forms.TextBox
    Friend WithEvents LBCodArtigo As System.Windows.Forms.Label
    Friend WithEvents UndArtigo As System.Windows.Forms.TextBox
    Friend WithEvents LBUndArtigo As System.Windows.Forms.Label
    Friend WithEvents CBListaArtigos As System.Windows.Forms.CheckBox
    Friend WithEvents CBSaidaArmazem As System.Windows.Forms.CheckBox
    Friend WithEvents CBAplicDirecta As System.Windows.Forms.CheckBox
    Friend WithEvents Funcionario As System.Windows.Forms.Button
    Friend WithEvents CodFuncionario As System.Windows.Forms.TextBox
    Friend WithEvents Armazem As System.Windows.Forms.Button
    Friend WithEvents CodArmazem As System.Windows.Forms.TextBox
    Friend WithEvents Localizacao As System.Windows.Forms.TextBox
    Friend WithEvents LBLocalizacao As System.Windows.Forms.Label
End Class
