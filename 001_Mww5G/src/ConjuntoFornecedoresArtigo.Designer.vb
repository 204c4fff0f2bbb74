<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConjuntoFornecedoresArtigo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoFornecedoresArtigo))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.LimparFiltro = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.GBFornecedor = New System.Windows.Forms.GroupBox()
        Me.DscArtigoFornecedor = New System.Windows.Forms.TextBox()
        Me.LBDscArtigoFornecedor = New System.Windows.Forms.Label()
        Me.Sector = New System.Windows.Forms.Button()
        Me.Pais = New System.Windows.Forms.TextBox()
        Me.LBPais = New System.Windows.Forms.Label()
        Me.Local = New System.Windows.Forms.TextBox()
        Me.LBLocal = New System.Windows.Forms.Label()
        Me.CodSector = New System.Windows.Forms.TextBox()
        Me.CodArtigoFornecedor = New System.Windows.Forms.TextBox()
        Me.LBCodArtigoFornecedor = New System.Windows.Forms.Label()
        Me.NomeAbreviado = New System.Windows.Forms.TextBox()
        Me.LBNomeAbreviado = New System.Windows.Forms.Label()
        Me.CodFornecedor = New System.Windows.Forms.TextBox()
        Me.LBCodFornecedor = New System.Windows.Forms.Label()
        Me.CBListaFornecedores = New System.Windows.Forms.CheckBox()
        Me.GBArtigo = New System.Windows.Forms.GroupBox()
        Me.CBArtigosMinimo = New System.Windows.Forms.CheckBox()
        Me.Localizacao = New System.Windows.Forms.TextBox()
        Me.LBLocalizacao = New System.Windows.Forms.Label()
        Me.CBListaArtigos = New System.Windows.Forms.CheckBox()
        Me.UndArtigo = New System.Windows.Forms.TextBox()
        Me.LBUndArtigo = New System.Windows.Forms.Label()
        Me.CodExterno = New System.Windows.Forms.TextBox()
        Me.LBCodExterno = New System.Windows.Forms.Label()
        Me.CodFabricante = New System.Windows.Forms.TextBox()
        Me.LBCodFabricante = New System.Windows.Forms.Label()
        Me.CodEstruturado = New System.Windows.Forms.TextBox()
        Me.LBCodEstruturado = New System.Windows.Forms.Label()
        Me.CodArtigo = New System.Windows.Forms.TextBox()
        Me.LBCodArtigo = New System.Windows.Forms.Label()
        Me.Classe = New System.Windows.Forms.Button()
        Me.CodClasse = New System.Windows.Forms.TextBox()
        Me.Familia = New System.Windows.Forms.Button()
        Me.SubFamilia = New System.Windows.Forms.Button()
        Me.CodFamilia = New System.Windows.Forms.TextBox()
        Me.CodSubFamilia = New System.Windows.Forms.TextBox()
        Me.LBDscArtigo = New System.Windows.Forms.Label()
        Me.DscArtigo = New System.Windows.Forms.TextBox()
        Me.BarraFerramentas.SuspendLayout()
        Me.GBFornecedor.SuspendLayout()
        Me.GBArtigo.SuspendLayout()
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
        Me.Procurar.Size = New System.Drawing.Size(80, 28)
        Me.Procurar.Text = "Executar"
        '
        'Sep2
        '
        Me.Sep2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(6, 31)
        '
        'GBFornecedor
        '
        Me.GBFornecedor.Controls.Add(Me.DscArtigoFornecedor)
        Me.GBFornecedor.Controls.Add(Me.LBDscArtigoFornecedor)
        Me.GBFornecedor.Controls.Add(Me.Sector)
        Me.GBFornecedor.Controls.Add(Me.Pais)
        Me.GBFornecedor.Controls.Add(Me.LBPais)
        Me.GBFornecedor.Controls.Add(Me.Local)
        Me.GBFornecedor.Controls.Add(Me.LBLocal)
        Me.GBFornecedor.Controls.Add(Me.CodSector)
        Me.GBFornecedor.Controls.Add(Me.CodArtigoFornecedor)
        Me.GBFornecedor.Controls.Add(Me.LBCodArtigoFornecedor)
        Me.GBFornecedor.Controls.Add(Me.NomeAbreviado)
        Me.GBFornecedor.Controls.Add(Me.LBNomeAbreviado)
        Me.GBFornecedor.Controls.Add(Me.CodFornecedor)
        Me.GBFornecedor.Controls.Add(Me.LBCodFornecedor)
        Me.GBFornecedor.Controls.Add(Me.CBListaFornecedores)
        Me.GBFornecedor.Location = New System.Drawing.Point(12, 294)
        Me.GBFornecedor.Name = "GBFornecedor"
        Me.GBFornecedor.Size = New System.Drawing.Size(522, 173)
        Me.GBFornecedor.TabIndex = 1
        Me.GBFornecedor.TabStop = False
        Me.GBFornecedor.Text = "Fornecedor"
        '
        'DscArtigoFornecedor
        '
        Me.DscArtigoFornecedor.Location = New System.Drawing.Point(348, 100)
        Me.DscArtigoFornecedor.MaxLength = 120
        Me.DscArtigoFornecedor.Name = "DscArtigoFornecedor"
        Me.DscArtigoFornecedor.Size = New System.Drawing.Size(160, 20)
        Me.DscArtigoFornecedor.TabIndex = 12
        '
        'LBDscArtigoFornecedor
        '
        Me.LBDscArtigoFornecedor.AutoSize = True
        Me.LBDscArtigoFornecedor.Location = New System.Drawing.Point(345, 84)
        Me.LBDscArtigoFornecedor.Name = "LBDscArtigoFornecedor"
        Me.LBDscArtigoFornecedor.Size = New System.Drawing.Size(145, 13)
        Me.LBDscArtigoFornecedor.TabIndex = 11
        Me.LBDscArtigoFornecedor.Text = "Descrição Artigo Fornecedor:"
        '
        'Sector
        '
        Me.Sector.Location = New System.Drawing.Point(12, 133)
        Me.Sector.Name = "Sector"
        Me.Sector.Size = New System.Drawing.Size(100, 23)
        Me.Sector.TabIndex = 13
        Me.Sector.Text = "Sector"
        Me.Sector.UseVisualStyleBackColor = True
        '
        'Pais
        '
        Me.Pais.Location = New System.Drawing.Point(12, 100)
        Me.Pais.MaxLength = 20
        Me.Pais.Name = "Pais"
        Me.Pais.Size = New System.Drawing.Size(160, 20)
        Me.Pais.TabIndex = 8
        '
        'LBPais
        '
        Me.LBPais.AutoSize = True
        Me.LBPais.Location = New System.Drawing.Point(9, 84)
        Me.LBPais.Name = "LBPais"
        Me.LBPais.Size = New System.Drawing.Size(32, 13)
        Me.LBPais.TabIndex = 7
        Me.LBPais.Text = "País:"
        '
        'Local
        '
        Me.Local.Location = New System.Drawing.Point(348, 60)
        Me.Local.MaxLength = 20
        Me.Local.Name = "Local"
        Me.Local.Size = New System.Drawing.Size(160, 20)
        Me.Local.TabIndex = 6
        '
        'LBLocal
        '
        Me.LBLocal.AutoSize = True
        Me.LBLocal.Location = New System.Drawing.Point(345, 44)
        Me.LBLocal.Name = "LBLocal"
        Me.LBLocal.Size = New System.Drawing.Size(80, 13)
        Me.LBLocal.TabIndex = 5
        Me.LBLocal.Text = "Local / Cidade:"
        '
        'CodSector
        '
        Me.CodSector.Location = New System.Drawing.Point(118, 135)
        Me.CodSector.MaxLength = 100
        Me.CodSector.Name = "CodSector"
        Me.CodSector.Size = New System.Drawing.Size(390, 20)
        Me.CodSector.TabIndex = 14
        '
        'CodArtigoFornecedor
        '
        Me.CodArtigoFornecedor.Location = New System.Drawing.Point(178, 100)
        Me.CodArtigoFornecedor.MaxLength = 40
        Me.CodArtigoFornecedor.Name = "CodArtigoFornecedor"
        Me.CodArtigoFornecedor.Size = New System.Drawing.Size(160, 20)
        Me.CodArtigoFornecedor.TabIndex = 10
        '
        'LBCodArtigoFornecedor
        '
        Me.LBCodArtigoFornecedor.AutoSize = True
        Me.LBCodArtigoFornecedor.Location = New System.Drawing.Point(175, 84)
        Me.LBCodArtigoFornecedor.Name = "LBCodArtigoFornecedor"
        Me.LBCodArtigoFornecedor.Size = New System.Drawing.Size(130, 13)
        Me.LBCodArtigoFornecedor.TabIndex = 9
        Me.LBCodArtigoFornecedor.Text = "Código Artigo Fornecedor:"
        '
        'NomeAbreviado
        '
        Me.NomeAbreviado.Location = New System.Drawing.Point(138, 60)
        Me.NomeAbreviado.MaxLength = 20
        Me.NomeAbreviado.Name = "NomeAbreviado"
        Me.NomeAbreviado.Size = New System.Drawing.Size(200, 20)
        Me.NomeAbreviado.TabIndex = 4
        '
        'LBNomeAbreviado
        '
        Me.LBNomeAbreviado.AutoSize = True
        Me.LBNomeAbreviado.Location = New System.Drawing.Point(135, 44)
        Me.LBNomeAbreviado.Name = "LBNomeAbreviado"
        Me.LBNomeAbreviado.Size = New System.Drawing.Size(89, 13)
        Me.LBNomeAbreviado.TabIndex = 3
        Me.LBNomeAbreviado.Text = "Nome Abreviado:"
        '
        'CodFornecedor
        '
        Me.CodFornecedor.Location = New System.Drawing.Point(12, 60)
        Me.CodFornecedor.MaxLength = 10
        Me.CodFornecedor.Name = "CodFornecedor"
        Me.CodFornecedor.Size = New System.Drawing.Size(120, 20)
        Me.CodFornecedor.TabIndex = 2
        '
        'LBCodFornecedor
        '
        Me.LBCodFornecedor.AutoSize = True
        Me.LBCodFornecedor.Location = New System.Drawing.Point(9, 44)
        Me.LBCodFornecedor.Name = "LBCodFornecedor"
        Me.LBCodFornecedor.Size = New System.Drawing.Size(43, 13)
        Me.LBCodFornecedor.TabIndex = 1
        Me.LBCodFornecedor.Text = "Código:"
        '
        'CBListaFornecedores
        '
        Me.CBListaFornecedores.AutoSize = True
        Me.CBListaFornecedores.Location = New System.Drawing.Point(118, 18)
        Me.CBListaFornecedores.Name = "CBListaFornecedores"
        Me.CBListaFornecedores.Size = New System.Drawing.Size(116, 17)
        Me.CBListaFornecedores.TabIndex = 0
        Me.CBListaFornecedores.Text = "Lista Fornecedores"
        Me.CBListaFornecedores.UseVisualStyleBackColor = True
        '
        'GBArtigo
        '
        Me.GBArtigo.Controls.Add(Me.CBArtigosMinimo)
        Me.GBArtigo.Controls.Add(Me.Localizacao)
        Me.GBArtigo.Controls.Add(Me.LBLocalizacao)
        Me.GBArtigo.Controls.Add(Me.CBListaArtigos)
        Me.GBArtigo.Controls.Add(Me.UndArtigo)
        Me.GBArtigo.Controls.Add(Me.LBUndArtigo)
        Me.GBArtigo.Controls.Add(Me.CodExterno)
        Me.GBArtigo.Controls.Add(Me.LBCodExterno)
        Me.GBArtigo.Controls.Add(Me.CodFabricante)
        Me.GBArtigo.Controls.Add(Me.LBCodFabricante)
        Me.GBArtigo.Controls.Add(Me.CodEstruturado)
        Me.GBArtigo.Controls.Add(Me.LBCodEstruturado)
        Me.GBArtigo.Controls.Add(Me.CodArtigo)
        Me.GBArtigo.Controls.Add(Me.LBCodArtigo)
        Me.GBArtigo.Controls.Add(Me.Classe)
        Me.GBArtigo.Controls.Add(Me.CodClasse)
        Me.GBArtigo.Controls.Add(Me.Familia)
        Me.GBArtigo.Controls.Add(Me.SubFamilia)
        Me.GBArtigo.Controls.Add(Me.CodFamilia)
        Me.GBArtigo.Controls.Add(Me.CodSubFamilia)
        Me.GBArtigo.Controls.Add(Me.LBDscArtigo)
        Me.GBArtigo.Controls.Add(Me.DscArtigo)
        Me.GBArtigo.Location = New System.Drawing.Point(12, 34)
        Me.GBArtigo.Name = "GBArtigo"
        Me.GBArtigo.Size = New System.Drawing.Size(522, 250)
        Me.GBArtigo.TabIndex = 0
        Me.GBArtigo.TabStop = False
        Me.GBArtigo.Text = "Artigo"
        '
        'CBArtigosMinimo
        '
        Me.CBArtigosMinimo.AutoSize = True
        Me.CBArtigosMinimo.Location = New System.Drawing.Point(12, 222)
        Me.CBArtigosMinimo.Name = "CBArtigosMinimo"
        Me.CBArtigosMinimo.Size = New System.Drawing.Size(170, 17)
        Me.CBArtigosMinimo.TabIndex = 21
        Me.CBArtigosMinimo.Text = "Artigos abaixo ou igual Mínimo"
        Me.CBArtigosMinimo.UseVisualStyleBackColor = True
        '
        'Localizacao
        '
        Me.Localizacao.Location = New System.Drawing.Point(388, 196)
        Me.Localizacao.MaxLength = 30
        Me.Localizacao.Name = "Localizacao"
        Me.Localizacao.Size = New System.Drawing.Size(120, 20)
        Me.Localizacao.TabIndex = 20
        '
        'LBLocalizacao
        '
        Me.LBLocalizacao.AutoSize = True
        Me.LBLocalizacao.Location = New System.Drawing.Point(385, 180)
        Me.LBLocalizacao.Name = "LBLocalizacao"
        Me.LBLocalizacao.Size = New System.Drawing.Size(67, 13)
        Me.LBLocalizacao.TabIndex = 19
        Me.LBLocalizacao.Text = "Localização:"
        '
        'CBListaArtigos
        '
        Me.CBListaArtigos.AutoSize = True
        Me.CBListaArtigos.Location = New System.Drawing.Point(118, 18)
        Me.CBListaArtigos.Name = "CBListaArtigos"
        Me.CBListaArtigos.Size = New System.Drawing.Size(135, 17)
        Me.CBListaArtigos.TabIndex = 0
        Me.CBListaArtigos.Text = "Lista Artigos - Armazém"
        Me.CBListaArtigos.UseVisualStyleBackColor = True
        '
        'UndArtigo
        '
        Me.UndArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.UndArtigo.Location = New System.Drawing.Point(324, 196)
        Me.UndArtigo.MaxLength = 5
        Me.UndArtigo.Name = "UndArtigo"
        Me.UndArtigo.Size = New System.Drawing.Size(60, 20)
        Me.UndArtigo.TabIndex = 18
        '
        'LBUndArtigo
        '
        Me.LBUndArtigo.AutoSize = True
        Me.LBUndArtigo.Location = New System.Drawing.Point(321, 180)
        Me.LBUndArtigo.Name = "LBUndArtigo"
        Me.LBUndArtigo.Size = New System.Drawing.Size(26, 13)
        Me.LBUndArtigo.TabIndex = 17
        Me.LBUndArtigo.Text = "UN:"
        '
        'CodExterno
        '
        Me.CodExterno.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodExterno.Location = New System.Drawing.Point(388, 156)
        Me.CodExterno.MaxLength = 40
        Me.CodExterno.Name = "CodExterno"
        Me.CodExterno.Size = New System.Drawing.Size(120, 20)
        Me.CodExterno.TabIndex = 14
        '
        'LBCodExterno
        '
        Me.LBCodExterno.AutoSize = True
        Me.LBCodExterno.Location = New System.Drawing.Point(385, 140)
        Me.LBCodExterno.Name = "LBCodExterno"
        Me.LBCodExterno.Size = New System.Drawing.Size(82, 13)
        Me.LBCodExterno.TabIndex = 13
        Me.LBCodExterno.Text = "Código Externo:"
        '
        'CodFabricante
        '
        Me.CodFabricante.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFabricante.Location = New System.Drawing.Point(264, 156)
        Me.CodFabricante.MaxLength = 40
        Me.CodFabricante.Name = "CodFabricante"
        Me.CodFabricante.Size = New System.Drawing.Size(120, 20)
        Me.CodFabricante.TabIndex = 12
        '
        'LBCodFabricante
        '
        Me.LBCodFabricante.AutoSize = True
        Me.LBCodFabricante.Location = New System.Drawing.Point(261, 140)
        Me.LBCodFabricante.Name = "LBCodFabricante"
        Me.LBCodFabricante.Size = New System.Drawing.Size(96, 13)
        Me.LBCodFabricante.TabIndex = 11
        Me.LBCodFabricante.Text = "Código Fabricante:"
        '
        'CodEstruturado
        '
        Me.CodEstruturado.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEstruturado.Location = New System.Drawing.Point(138, 156)
        Me.CodEstruturado.MaxLength = 40
        Me.CodEstruturado.Name = "CodEstruturado"
        Me.CodEstruturado.Size = New System.Drawing.Size(120, 20)
        Me.CodEstruturado.TabIndex = 10
        '
        'LBCodEstruturado
        '
        Me.LBCodEstruturado.AutoSize = True
        Me.LBCodEstruturado.Location = New System.Drawing.Point(135, 140)
        Me.LBCodEstruturado.Name = "LBCodEstruturado"
        Me.LBCodEstruturado.Size = New System.Drawing.Size(100, 13)
        Me.LBCodEstruturado.TabIndex = 9
        Me.LBCodEstruturado.Text = "Código Estruturado:"
        '
        'CodArtigo
        '
        Me.CodArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArtigo.Location = New System.Drawing.Point(12, 156)
        Me.CodArtigo.MaxLength = 40
        Me.CodArtigo.Name = "CodArtigo"
        Me.CodArtigo.Size = New System.Drawing.Size(120, 20)
        Me.CodArtigo.TabIndex = 8
        '
        'LBCodArtigo
        '
        Me.LBCodArtigo.AutoSize = True
        Me.LBCodArtigo.Location = New System.Drawing.Point(9, 140)
        Me.LBCodArtigo.Name = "LBCodArtigo"
        Me.LBCodArtigo.Size = New System.Drawing.Size(73, 13)
        Me.LBCodArtigo.TabIndex = 7
        Me.LBCodArtigo.Text = "Código Artigo:"
        '
        'Classe
        '
        Me.Classe.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Classe.Location = New System.Drawing.Point(12, 38)
        Me.Classe.Name = "Classe"
        Me.Classe.Size = New System.Drawing.Size(100, 23)
        Me.Classe.TabIndex = 1
        Me.Classe.Text = "Classe"
        Me.Classe.UseVisualStyleBackColor = True
        '
        'CodClasse
        '
        Me.CodClasse.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodClasse.Location = New System.Drawing.Point(118, 40)
        Me.CodClasse.MaxLength = 5
        Me.CodClasse.Name = "CodClasse"
        Me.CodClasse.Size = New System.Drawing.Size(390, 20)
        Me.CodClasse.TabIndex = 2
        '
        'Familia
        '
        Me.Familia.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Familia.Location = New System.Drawing.Point(12, 73)
        Me.Familia.Name = "Familia"
        Me.Familia.Size = New System.Drawing.Size(100, 23)
        Me.Familia.TabIndex = 3
        Me.Familia.Text = "Família"
        Me.Familia.UseVisualStyleBackColor = True
        '
        'SubFamilia
        '
        Me.SubFamilia.Location = New System.Drawing.Point(12, 108)
        Me.SubFamilia.Name = "SubFamilia"
        Me.SubFamilia.Size = New System.Drawing.Size(100, 23)
        Me.SubFamilia.TabIndex = 5
        Me.SubFamilia.Text = "Sub-Família"
        Me.SubFamilia.UseVisualStyleBackColor = True
        '
        'CodFamilia
        '
        Me.CodFamilia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFamilia.Location = New System.Drawing.Point(118, 75)
        Me.CodFamilia.MaxLength = 5
        Me.CodFamilia.Name = "CodFamilia"
        Me.CodFamilia.Size = New System.Drawing.Size(390, 20)
        Me.CodFamilia.TabIndex = 4
        '
        'CodSubFamilia
        '
        Me.CodSubFamilia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodSubFamilia.Location = New System.Drawing.Point(118, 110)
        Me.CodSubFamilia.MaxLength = 5
        Me.CodSubFamilia.Name = "CodSubFamilia"
        Me.CodSubFamilia.Size = New System.Drawing.Size(390, 20)
        Me.CodSubFamilia.TabIndex = 6
        '
        'LBDscArtigo
        '
        Me.LBDscArtigo.AutoSize = True
        Me.LBDscArtigo.Location = New System.Drawing.Point(9, 180)
        Me.LBDscArtigo.Name = "LBDscArtigo"
        Me.LBDscArtigo.Size = New System.Drawing.Size(88, 13)
        Me.LBDscArtigo.TabIndex = 15
        Me.LBDscArtigo.Text = "Descrição Artigo:"
        '
        'DscArtigo
        '
        Me.DscArtigo.Location = New System.Drawing.Point(12, 196)
        Me.DscArtigo.MaxLength = 75
        Me.DscArtigo.Name = "DscArtigo"
        Me.DscArtigo.Size = New System.Drawing.Size(306, 20)
        Me.DscArtigo.TabIndex = 16
        '
        'ConjuntoFornecedoresArtigo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(546, 479)
        Me.Controls.Add(Me.GBFornecedor)
        Me.Controls.Add(Me.GBArtigo)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoFornecedoresArtigo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Fornecedores Artigos"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.GBFornecedor.ResumeLayout(False)
        Me.GBFornecedor.PerformLayout()
        Me.GBArtigo.ResumeLayout(False)
        Me.GBArtigo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents Procurar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LimparFiltro As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GBFornecedor As System.Windows.Forms.GroupBox
    Friend WithEvents GBArtigo As System.Windows.Forms.GroupBox
    Friend WithEvents LBDscArtigo As System.Windows.Forms.Label
    Friend WithEvents DscArtigo As System.Windows.Forms.TextBox
    Friend WithEvents Classe As System.Windows.Forms.Button
    Friend WithEvents CodClasse As System.Windows.Forms.TextBox
    Friend WithEvents Familia As System.Windows.Forms.Button
    Friend WithEvents SubFamilia As System.Windows.Forms.Button
    Friend WithEvents CodFamilia As System.Windows.Forms.TextBox
    Friend WithEvents CodSubFamilia As System.Windows.Forms.TextBox
    Friend WithEvents CBListaFornecedores As System.Windows.Forms.CheckBox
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
    Friend WithEvents Localizacao As System.Windows.Forms.TextBox
    Friend WithEvents LBLocalizacao As System.Windows.Forms.Label
    Friend WithEvents CBArtigosMinimo As System.Windows.Forms.CheckBox
    Friend WithEvents CodArtigoFornecedor As System.Windows.Forms.TextBox
    Friend WithEvents LBCodArtigoFornecedor As System.Windows.Forms.Label
    Friend WithEvents NomeAbreviado As System.Windows.Forms.TextBox
    Friend WithEvents LBNomeAbreviado As System.Windows.Forms.Label
    Friend WithEvents CodFornecedor As System.Windows.Forms.TextBox
    Friend WithEvents LBCodFornecedor As System.Windows.Forms.Label
    Friend WithEvents Pais As System.Windows.Forms.TextBox
    Friend WithEvents LBPais As System.Windows.Forms.Label
    Friend WithEvents Local As System.Windows.Forms.TextBox
    Friend WithEvents LBLocal As System.Windows.Forms.Label
    Friend WithEvents CodSector As System.Windows.Forms.TextBox
    Friend WithEvents Sector As System.Windows.Forms.Button
    Friend WithEvents DscArtigoFornecedor As System.Windows.Forms.TextBox
    Friend WithEvents LBDscArtigoFornecedor As System.Windows.Forms.Label
End Class
