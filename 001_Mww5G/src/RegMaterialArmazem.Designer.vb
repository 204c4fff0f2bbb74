<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegMaterialArmazem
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegMaterialArmazem))
        Me.LBDscArtigo = New System.Windows.Forms.Label()
        Me.LBCodArtigo = New System.Windows.Forms.Label()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.TBArtigo = New System.Windows.Forms.TabControl()
        Me.TBIdentificacao = New System.Windows.Forms.TabPage()
        Me.GBIdentificacao = New System.Windows.Forms.GroupBox()
        Me.LBLocalizacao = New System.Windows.Forms.Label()
        Me.Localizacao = New System.Windows.Forms.TextBox()
        Me.Imagem = New System.Windows.Forms.PictureBox()
        Me.CMImagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.VerMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LBSubFamilia = New System.Windows.Forms.Label()
        Me.LBFamilia = New System.Windows.Forms.Label()
        Me.LBClasse = New System.Windows.Forms.Label()
        Me.SubFamilia = New System.Windows.Forms.Label()
        Me.Familia = New System.Windows.Forms.Label()
        Me.Classe = New System.Windows.Forms.Label()
        Me.TBCodificacao = New System.Windows.Forms.TabPage()
        Me.GBCodificacao = New System.Windows.Forms.GroupBox()
        Me.EspCmpCompra = New System.Windows.Forms.TextBox()
        Me.LBEspCmpCompra = New System.Windows.Forms.Label()
        Me.CodExterno = New System.Windows.Forms.Label()
        Me.CodFabricante = New System.Windows.Forms.Label()
        Me.LBCodExterno = New System.Windows.Forms.Label()
        Me.LBCodFabricante = New System.Windows.Forms.Label()
        Me.LBCodInterno = New System.Windows.Forms.Label()
        Me.CodInterno = New System.Windows.Forms.Label()
        Me.TBCaract = New System.Windows.Forms.TabPage()
        Me.GBCaract = New System.Windows.Forms.GroupBox()
        Me.Car10 = New System.Windows.Forms.Label()
        Me.Car09 = New System.Windows.Forms.Label()
        Me.Car08 = New System.Windows.Forms.Label()
        Me.Car07 = New System.Windows.Forms.Label()
        Me.Car06 = New System.Windows.Forms.Label()
        Me.Car05 = New System.Windows.Forms.Label()
        Me.Car04 = New System.Windows.Forms.Label()
        Me.Car03 = New System.Windows.Forms.Label()
        Me.Car02 = New System.Windows.Forms.Label()
        Me.Car01 = New System.Windows.Forms.Label()
        Me.LBCar10 = New System.Windows.Forms.Label()
        Me.LB10 = New System.Windows.Forms.Label()
        Me.LBCar09 = New System.Windows.Forms.Label()
        Me.LB09 = New System.Windows.Forms.Label()
        Me.LBCar08 = New System.Windows.Forms.Label()
        Me.LB08 = New System.Windows.Forms.Label()
        Me.LBCar07 = New System.Windows.Forms.Label()
        Me.LB07 = New System.Windows.Forms.Label()
        Me.LBCar06 = New System.Windows.Forms.Label()
        Me.LB06 = New System.Windows.Forms.Label()
        Me.LBCar05 = New System.Windows.Forms.Label()
        Me.LB05 = New System.Windows.Forms.Label()
        Me.LBCar04 = New System.Windows.Forms.Label()
        Me.LB04 = New System.Windows.Forms.Label()
        Me.LBCar03 = New System.Windows.Forms.Label()
        Me.LB03 = New System.Windows.Forms.Label()
        Me.LBCar02 = New System.Windows.Forms.Label()
        Me.LB02 = New System.Windows.Forms.Label()
        Me.LBCar01 = New System.Windows.Forms.Label()
        Me.LB01 = New System.Windows.Forms.Label()
        Me.TBArmazem = New System.Windows.Forms.TabPage()
        Me.GBStock = New System.Windows.Forms.GroupBox()
        Me.CustoEncomenda = New System.Windows.Forms.TextBox()
        Me.LBCustoEncomenda = New System.Windows.Forms.Label()
        Me.CustoPosse = New System.Windows.Forms.TextBox()
        Me.LBCustoPosse = New System.Windows.Forms.Label()
        Me.PrazoReapro = New System.Windows.Forms.TextBox()
        Me.LBPrazoReapro = New System.Windows.Forms.Label()
        Me.StkSeguranca = New System.Windows.Forms.TextBox()
        Me.LBStkSeguranca = New System.Windows.Forms.Label()
        Me.OpPreco = New System.Windows.Forms.RadioButton()
        Me.OPMargem = New System.Windows.Forms.RadioButton()
        Me.LBPrecoVenda = New System.Windows.Forms.Label()
        Me.LBMargemVenda = New System.Windows.Forms.Label()
        Me.PrecoVenda = New System.Windows.Forms.TextBox()
        Me.MargemVenda = New System.Windows.Forms.TextBox()
        Me.CBArtigoLotes = New System.Windows.Forms.CheckBox()
        Me.CBArtigoInactivo = New System.Windows.Forms.CheckBox()
        Me.CBArtigoCritico = New System.Windows.Forms.CheckBox()
        Me.CustoMedio = New System.Windows.Forms.Label()
        Me.SaldoActual = New System.Windows.Forms.Label()
        Me.LBCustoMedio = New System.Windows.Forms.Label()
        Me.LBSaldoActual = New System.Windows.Forms.Label()
        Me.StkMinimo = New System.Windows.Forms.TextBox()
        Me.StkMaximo = New System.Windows.Forms.TextBox()
        Me.LBStkMinimo = New System.Windows.Forms.Label()
        Me.LBStkMaximo = New System.Windows.Forms.Label()
        Me.TBObservacoes = New System.Windows.Forms.TabPage()
        Me.PnlObservacoes = New System.Windows.Forms.Panel()
        Me.Observacoes = New System.Windows.Forms.Label()
        Me.CodArtigo = New System.Windows.Forms.Label()
        Me.DscArtigo = New System.Windows.Forms.Label()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.TBArtigo.SuspendLayout()
        Me.TBIdentificacao.SuspendLayout()
        Me.GBIdentificacao.SuspendLayout()
        CType(Me.Imagem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CMImagem.SuspendLayout()
        Me.TBCodificacao.SuspendLayout()
        Me.GBCodificacao.SuspendLayout()
        Me.TBCaract.SuspendLayout()
        Me.GBCaract.SuspendLayout()
        Me.TBArmazem.SuspendLayout()
        Me.GBStock.SuspendLayout()
        Me.TBObservacoes.SuspendLayout()
        Me.PnlObservacoes.SuspendLayout()
        Me.SuspendLayout()
        '
        'LBDscArtigo
        '
        Me.LBDscArtigo.AutoSize = True
        Me.LBDscArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscArtigo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBDscArtigo.Location = New System.Drawing.Point(177, 16)
        Me.LBDscArtigo.Name = "LBDscArtigo"
        Me.LBDscArtigo.Size = New System.Drawing.Size(58, 13)
        Me.LBDscArtigo.TabIndex = 2
        Me.LBDscArtigo.Text = "Descrição:"
        '
        'LBCodArtigo
        '
        Me.LBCodArtigo.AutoSize = True
        Me.LBCodArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodArtigo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBCodArtigo.Location = New System.Drawing.Point(9, 16)
        Me.LBCodArtigo.Name = "LBCodArtigo"
        Me.LBCodArtigo.Size = New System.Drawing.Size(43, 13)
        Me.LBCodArtigo.TabIndex = 0
        Me.LBCodArtigo.Text = "Código:"
        '
        'Aplicar
        '
        Me.Aplicar.Location = New System.Drawing.Point(467, 434)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 12
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(386, 434)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 11
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(305, 434)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 10
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(74, 434)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 7
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TBArtigo
        '
        Me.TBArtigo.Controls.Add(Me.TBIdentificacao)
        Me.TBArtigo.Controls.Add(Me.TBCodificacao)
        Me.TBArtigo.Controls.Add(Me.TBCaract)
        Me.TBArtigo.Controls.Add(Me.TBArmazem)
        Me.TBArtigo.Controls.Add(Me.TBObservacoes)
        Me.TBArtigo.Location = New System.Drawing.Point(12, 72)
        Me.TBArtigo.Name = "TBArtigo"
        Me.TBArtigo.SelectedIndex = 0
        Me.TBArtigo.Size = New System.Drawing.Size(530, 356)
        Me.TBArtigo.TabIndex = 4
        '
        'TBIdentificacao
        '
        Me.TBIdentificacao.Controls.Add(Me.GBIdentificacao)
        Me.TBIdentificacao.Location = New System.Drawing.Point(4, 22)
        Me.TBIdentificacao.Name = "TBIdentificacao"
        Me.TBIdentificacao.Padding = New System.Windows.Forms.Padding(3)
        Me.TBIdentificacao.Size = New System.Drawing.Size(522, 330)
        Me.TBIdentificacao.TabIndex = 0
        Me.TBIdentificacao.Text = "Identificação"
        Me.TBIdentificacao.UseVisualStyleBackColor = True
        '
        'GBIdentificacao
        '
        Me.GBIdentificacao.Controls.Add(Me.LBLocalizacao)
        Me.GBIdentificacao.Controls.Add(Me.Localizacao)
        Me.GBIdentificacao.Controls.Add(Me.Imagem)
        Me.GBIdentificacao.Controls.Add(Me.LBSubFamilia)
        Me.GBIdentificacao.Controls.Add(Me.LBFamilia)
        Me.GBIdentificacao.Controls.Add(Me.LBClasse)
        Me.GBIdentificacao.Controls.Add(Me.SubFamilia)
        Me.GBIdentificacao.Controls.Add(Me.Familia)
        Me.GBIdentificacao.Controls.Add(Me.Classe)
        Me.GBIdentificacao.Location = New System.Drawing.Point(12, 12)
        Me.GBIdentificacao.Name = "GBIdentificacao"
        Me.GBIdentificacao.Size = New System.Drawing.Size(502, 304)
        Me.GBIdentificacao.TabIndex = 0
        Me.GBIdentificacao.TabStop = False
        '
        'LBLocalizacao
        '
        Me.LBLocalizacao.AutoSize = True
        Me.LBLocalizacao.Location = New System.Drawing.Point(9, 160)
        Me.LBLocalizacao.Name = "LBLocalizacao"
        Me.LBLocalizacao.Size = New System.Drawing.Size(67, 13)
        Me.LBLocalizacao.TabIndex = 6
        Me.LBLocalizacao.Text = "Localização:"
        '
        'Localizacao
        '
        Me.Localizacao.Location = New System.Drawing.Point(12, 176)
        Me.Localizacao.MaxLength = 30
        Me.Localizacao.Name = "Localizacao"
        Me.Localizacao.Size = New System.Drawing.Size(476, 20)
        Me.Localizacao.TabIndex = 7
        '
        'Imagem
        '
        Me.Imagem.ContextMenuStrip = Me.CMImagem
        Me.Imagem.Location = New System.Drawing.Point(288, 16)
        Me.Imagem.Name = "Imagem"
        Me.Imagem.Size = New System.Drawing.Size(200, 134)
        Me.Imagem.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Imagem.TabIndex = 18
        Me.Imagem.TabStop = False
        '
        'CMImagem
        '
        Me.CMImagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VerMenuItem})
        Me.CMImagem.Name = "CMImagem"
        Me.CMImagem.Size = New System.Drawing.Size(94, 26)
        '
        'VerMenuItem
        '
        Me.VerMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.VerMenuItem.Image = CType(resources.GetObject("VerMenuItem.Image"), System.Drawing.Image)
        Me.VerMenuItem.Name = "VerMenuItem"
        Me.VerMenuItem.Size = New System.Drawing.Size(93, 22)
        Me.VerMenuItem.Text = "Ver"
        '
        'LBSubFamilia
        '
        Me.LBSubFamilia.AutoSize = True
        Me.LBSubFamilia.Location = New System.Drawing.Point(9, 112)
        Me.LBSubFamilia.Name = "LBSubFamilia"
        Me.LBSubFamilia.Size = New System.Drawing.Size(66, 13)
        Me.LBSubFamilia.TabIndex = 4
        Me.LBSubFamilia.Text = "Sub-Família:"
        '
        'LBFamilia
        '
        Me.LBFamilia.AutoSize = True
        Me.LBFamilia.Location = New System.Drawing.Point(9, 64)
        Me.LBFamilia.Name = "LBFamilia"
        Me.LBFamilia.Size = New System.Drawing.Size(44, 13)
        Me.LBFamilia.TabIndex = 2
        Me.LBFamilia.Text = "Família:"
        '
        'LBClasse
        '
        Me.LBClasse.AutoSize = True
        Me.LBClasse.Location = New System.Drawing.Point(9, 16)
        Me.LBClasse.Name = "LBClasse"
        Me.LBClasse.Size = New System.Drawing.Size(41, 13)
        Me.LBClasse.TabIndex = 0
        Me.LBClasse.Text = "Classe:"
        '
        'SubFamilia
        '
        Me.SubFamilia.BackColor = System.Drawing.Color.Transparent
        Me.SubFamilia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SubFamilia.ForeColor = System.Drawing.Color.MidnightBlue
        Me.SubFamilia.Location = New System.Drawing.Point(12, 128)
        Me.SubFamilia.Name = "SubFamilia"
        Me.SubFamilia.Size = New System.Drawing.Size(260, 20)
        Me.SubFamilia.TabIndex = 5
        Me.SubFamilia.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Familia
        '
        Me.Familia.AutoEllipsis = True
        Me.Familia.BackColor = System.Drawing.Color.Transparent
        Me.Familia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Familia.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Familia.Location = New System.Drawing.Point(12, 80)
        Me.Familia.Name = "Familia"
        Me.Familia.Size = New System.Drawing.Size(260, 20)
        Me.Familia.TabIndex = 3
        Me.Familia.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Classe
        '
        Me.Classe.AutoEllipsis = True
        Me.Classe.BackColor = System.Drawing.Color.Transparent
        Me.Classe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Classe.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Classe.Location = New System.Drawing.Point(12, 32)
        Me.Classe.Name = "Classe"
        Me.Classe.Size = New System.Drawing.Size(260, 20)
        Me.Classe.TabIndex = 1
        Me.Classe.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBCodificacao
        '
        Me.TBCodificacao.Controls.Add(Me.GBCodificacao)
        Me.TBCodificacao.Location = New System.Drawing.Point(4, 22)
        Me.TBCodificacao.Name = "TBCodificacao"
        Me.TBCodificacao.Size = New System.Drawing.Size(522, 330)
        Me.TBCodificacao.TabIndex = 2
        Me.TBCodificacao.Text = "Codificação"
        Me.TBCodificacao.UseVisualStyleBackColor = True
        '
        'GBCodificacao
        '
        Me.GBCodificacao.Controls.Add(Me.EspCmpCompra)
        Me.GBCodificacao.Controls.Add(Me.LBEspCmpCompra)
        Me.GBCodificacao.Controls.Add(Me.CodExterno)
        Me.GBCodificacao.Controls.Add(Me.CodFabricante)
        Me.GBCodificacao.Controls.Add(Me.LBCodExterno)
        Me.GBCodificacao.Controls.Add(Me.LBCodFabricante)
        Me.GBCodificacao.Controls.Add(Me.LBCodInterno)
        Me.GBCodificacao.Controls.Add(Me.CodInterno)
        Me.GBCodificacao.Location = New System.Drawing.Point(12, 12)
        Me.GBCodificacao.Name = "GBCodificacao"
        Me.GBCodificacao.Size = New System.Drawing.Size(502, 304)
        Me.GBCodificacao.TabIndex = 0
        Me.GBCodificacao.TabStop = False
        '
        'EspCmpCompra
        '
        Me.EspCmpCompra.Location = New System.Drawing.Point(12, 148)
        Me.EspCmpCompra.MaxLength = 75
        Me.EspCmpCompra.Name = "EspCmpCompra"
        Me.EspCmpCompra.Size = New System.Drawing.Size(478, 20)
        Me.EspCmpCompra.TabIndex = 7
        '
        'LBEspCmpCompra
        '
        Me.LBEspCmpCompra.AutoSize = True
        Me.LBEspCmpCompra.Location = New System.Drawing.Point(9, 132)
        Me.LBEspCmpCompra.Name = "LBEspCmpCompra"
        Me.LBEspCmpCompra.Size = New System.Drawing.Size(186, 13)
        Me.LBEspCmpCompra.TabIndex = 6
        Me.LBEspCmpCompra.Text = "Especificação Complementar Compra:"
        '
        'CodExterno
        '
        Me.CodExterno.AutoEllipsis = True
        Me.CodExterno.BackColor = System.Drawing.Color.Transparent
        Me.CodExterno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodExterno.ForeColor = System.Drawing.Color.MidnightBlue
        Me.CodExterno.Location = New System.Drawing.Point(162, 102)
        Me.CodExterno.Name = "CodExterno"
        Me.CodExterno.Size = New System.Drawing.Size(150, 20)
        Me.CodExterno.TabIndex = 5
        Me.CodExterno.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CodFabricante
        '
        Me.CodFabricante.AutoEllipsis = True
        Me.CodFabricante.BackColor = System.Drawing.Color.Transparent
        Me.CodFabricante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodFabricante.ForeColor = System.Drawing.Color.MidnightBlue
        Me.CodFabricante.Location = New System.Drawing.Point(162, 67)
        Me.CodFabricante.Name = "CodFabricante"
        Me.CodFabricante.Size = New System.Drawing.Size(150, 20)
        Me.CodFabricante.TabIndex = 3
        Me.CodFabricante.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBCodExterno
        '
        Me.LBCodExterno.AutoSize = True
        Me.LBCodExterno.Location = New System.Drawing.Point(12, 104)
        Me.LBCodExterno.Name = "LBCodExterno"
        Me.LBCodExterno.Size = New System.Drawing.Size(71, 13)
        Me.LBCodExterno.TabIndex = 4
        Me.LBCodExterno.Text = "Cód. Externo:"
        '
        'LBCodFabricante
        '
        Me.LBCodFabricante.AutoSize = True
        Me.LBCodFabricante.Location = New System.Drawing.Point(12, 69)
        Me.LBCodFabricante.Name = "LBCodFabricante"
        Me.LBCodFabricante.Size = New System.Drawing.Size(85, 13)
        Me.LBCodFabricante.TabIndex = 2
        Me.LBCodFabricante.Text = "Cód. Fabricante:"
        '
        'LBCodInterno
        '
        Me.LBCodInterno.AutoSize = True
        Me.LBCodInterno.Location = New System.Drawing.Point(12, 34)
        Me.LBCodInterno.Name = "LBCodInterno"
        Me.LBCodInterno.Size = New System.Drawing.Size(89, 13)
        Me.LBCodInterno.TabIndex = 0
        Me.LBCodInterno.Text = "Cód. Estruturado:"
        '
        'CodInterno
        '
        Me.CodInterno.AutoEllipsis = True
        Me.CodInterno.BackColor = System.Drawing.Color.Transparent
        Me.CodInterno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodInterno.ForeColor = System.Drawing.Color.MidnightBlue
        Me.CodInterno.Location = New System.Drawing.Point(162, 32)
        Me.CodInterno.Name = "CodInterno"
        Me.CodInterno.Size = New System.Drawing.Size(150, 20)
        Me.CodInterno.TabIndex = 1
        Me.CodInterno.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBCaract
        '
        Me.TBCaract.Controls.Add(Me.GBCaract)
        Me.TBCaract.Location = New System.Drawing.Point(4, 22)
        Me.TBCaract.Name = "TBCaract"
        Me.TBCaract.Size = New System.Drawing.Size(522, 330)
        Me.TBCaract.TabIndex = 4
        Me.TBCaract.Text = "Características"
        Me.TBCaract.UseVisualStyleBackColor = True
        '
        'GBCaract
        '
        Me.GBCaract.Controls.Add(Me.Car10)
        Me.GBCaract.Controls.Add(Me.Car09)
        Me.GBCaract.Controls.Add(Me.Car08)
        Me.GBCaract.Controls.Add(Me.Car07)
        Me.GBCaract.Controls.Add(Me.Car06)
        Me.GBCaract.Controls.Add(Me.Car05)
        Me.GBCaract.Controls.Add(Me.Car04)
        Me.GBCaract.Controls.Add(Me.Car03)
        Me.GBCaract.Controls.Add(Me.Car02)
        Me.GBCaract.Controls.Add(Me.Car01)
        Me.GBCaract.Controls.Add(Me.LBCar10)
        Me.GBCaract.Controls.Add(Me.LB10)
        Me.GBCaract.Controls.Add(Me.LBCar09)
        Me.GBCaract.Controls.Add(Me.LB09)
        Me.GBCaract.Controls.Add(Me.LBCar08)
        Me.GBCaract.Controls.Add(Me.LB08)
        Me.GBCaract.Controls.Add(Me.LBCar07)
        Me.GBCaract.Controls.Add(Me.LB07)
        Me.GBCaract.Controls.Add(Me.LBCar06)
        Me.GBCaract.Controls.Add(Me.LB06)
        Me.GBCaract.Controls.Add(Me.LBCar05)
        Me.GBCaract.Controls.Add(Me.LB05)
        Me.GBCaract.Controls.Add(Me.LBCar04)
        Me.GBCaract.Controls.Add(Me.LB04)
        Me.GBCaract.Controls.Add(Me.LBCar03)
        Me.GBCaract.Controls.Add(Me.LB03)
        Me.GBCaract.Controls.Add(Me.LBCar02)
        Me.GBCaract.Controls.Add(Me.LB02)
        Me.GBCaract.Controls.Add(Me.LBCar01)
        Me.GBCaract.Controls.Add(Me.LB01)
        Me.GBCaract.Location = New System.Drawing.Point(12, 12)
        Me.GBCaract.Name = "GBCaract"
        Me.GBCaract.Size = New System.Drawing.Size(502, 304)
        Me.GBCaract.TabIndex = 0
        Me.GBCaract.TabStop = False
        '
        'Car10
        '
        Me.Car10.AutoEllipsis = True
        Me.Car10.Location = New System.Drawing.Point(248, 266)
        Me.Car10.Name = "Car10"
        Me.Car10.Size = New System.Drawing.Size(230, 20)
        Me.Car10.TabIndex = 29
        Me.Car10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car09
        '
        Me.Car09.AutoEllipsis = True
        Me.Car09.Location = New System.Drawing.Point(248, 240)
        Me.Car09.Name = "Car09"
        Me.Car09.Size = New System.Drawing.Size(230, 20)
        Me.Car09.TabIndex = 26
        Me.Car09.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car08
        '
        Me.Car08.AutoEllipsis = True
        Me.Car08.Location = New System.Drawing.Point(248, 214)
        Me.Car08.Name = "Car08"
        Me.Car08.Size = New System.Drawing.Size(230, 20)
        Me.Car08.TabIndex = 23
        Me.Car08.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car07
        '
        Me.Car07.AutoEllipsis = True
        Me.Car07.Location = New System.Drawing.Point(248, 188)
        Me.Car07.Name = "Car07"
        Me.Car07.Size = New System.Drawing.Size(230, 20)
        Me.Car07.TabIndex = 20
        Me.Car07.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car06
        '
        Me.Car06.AutoEllipsis = True
        Me.Car06.Location = New System.Drawing.Point(248, 162)
        Me.Car06.Name = "Car06"
        Me.Car06.Size = New System.Drawing.Size(230, 20)
        Me.Car06.TabIndex = 17
        Me.Car06.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car05
        '
        Me.Car05.AutoEllipsis = True
        Me.Car05.Location = New System.Drawing.Point(248, 136)
        Me.Car05.Name = "Car05"
        Me.Car05.Size = New System.Drawing.Size(230, 20)
        Me.Car05.TabIndex = 14
        Me.Car05.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car04
        '
        Me.Car04.AutoEllipsis = True
        Me.Car04.Location = New System.Drawing.Point(248, 110)
        Me.Car04.Name = "Car04"
        Me.Car04.Size = New System.Drawing.Size(230, 20)
        Me.Car04.TabIndex = 11
        Me.Car04.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car03
        '
        Me.Car03.AutoEllipsis = True
        Me.Car03.Location = New System.Drawing.Point(248, 84)
        Me.Car03.Name = "Car03"
        Me.Car03.Size = New System.Drawing.Size(230, 20)
        Me.Car03.TabIndex = 8
        Me.Car03.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car02
        '
        Me.Car02.AutoEllipsis = True
        Me.Car02.Location = New System.Drawing.Point(248, 58)
        Me.Car02.Name = "Car02"
        Me.Car02.Size = New System.Drawing.Size(230, 20)
        Me.Car02.TabIndex = 5
        Me.Car02.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car01
        '
        Me.Car01.AutoEllipsis = True
        Me.Car01.Location = New System.Drawing.Point(248, 32)
        Me.Car01.Name = "Car01"
        Me.Car01.Size = New System.Drawing.Size(230, 20)
        Me.Car01.TabIndex = 2
        Me.Car01.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBCar10
        '
        Me.LBCar10.AutoEllipsis = True
        Me.LBCar10.Location = New System.Drawing.Point(36, 266)
        Me.LBCar10.Name = "LBCar10"
        Me.LBCar10.Size = New System.Drawing.Size(200, 20)
        Me.LBCar10.TabIndex = 28
        Me.LBCar10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.LBCar09.Size = New System.Drawing.Size(200, 20)
        Me.LBCar09.TabIndex = 25
        Me.LBCar09.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.LBCar08.Size = New System.Drawing.Size(200, 20)
        Me.LBCar08.TabIndex = 22
        Me.LBCar08.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.LBCar07.Size = New System.Drawing.Size(200, 20)
        Me.LBCar07.TabIndex = 19
        Me.LBCar07.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.LBCar06.Size = New System.Drawing.Size(200, 20)
        Me.LBCar06.TabIndex = 16
        Me.LBCar06.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.LBCar05.Size = New System.Drawing.Size(200, 20)
        Me.LBCar05.TabIndex = 13
        Me.LBCar05.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.LBCar04.Size = New System.Drawing.Size(200, 20)
        Me.LBCar04.TabIndex = 10
        Me.LBCar04.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.LBCar03.Size = New System.Drawing.Size(200, 20)
        Me.LBCar03.TabIndex = 7
        Me.LBCar03.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.LBCar02.Size = New System.Drawing.Size(200, 20)
        Me.LBCar02.TabIndex = 4
        Me.LBCar02.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.LBCar01.Size = New System.Drawing.Size(200, 20)
        Me.LBCar01.TabIndex = 1
        Me.LBCar01.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.TBArmazem.Controls.Add(Me.GBStock)
        Me.TBArmazem.Location = New System.Drawing.Point(4, 22)
        Me.TBArmazem.Name = "TBArmazem"
        Me.TBArmazem.Size = New System.Drawing.Size(522, 330)
        Me.TBArmazem.TabIndex = 3
        Me.TBArmazem.Text = "Armazém"
        Me.TBArmazem.UseVisualStyleBackColor = True
        '
        'GBStock
        '
        Me.GBStock.Controls.Add(Me.CustoEncomenda)
        Me.GBStock.Controls.Add(Me.LBCustoEncomenda)
        Me.GBStock.Controls.Add(Me.CustoPosse)
        Me.GBStock.Controls.Add(Me.LBCustoPosse)
        Me.GBStock.Controls.Add(Me.PrazoReapro)
        Me.GBStock.Controls.Add(Me.LBPrazoReapro)
        Me.GBStock.Controls.Add(Me.StkSeguranca)
        Me.GBStock.Controls.Add(Me.LBStkSeguranca)
        Me.GBStock.Controls.Add(Me.OpPreco)
        Me.GBStock.Controls.Add(Me.OPMargem)
        Me.GBStock.Controls.Add(Me.LBPrecoVenda)
        Me.GBStock.Controls.Add(Me.LBMargemVenda)
        Me.GBStock.Controls.Add(Me.PrecoVenda)
        Me.GBStock.Controls.Add(Me.MargemVenda)
        Me.GBStock.Controls.Add(Me.CBArtigoLotes)
        Me.GBStock.Controls.Add(Me.CBArtigoInactivo)
        Me.GBStock.Controls.Add(Me.CBArtigoCritico)
        Me.GBStock.Controls.Add(Me.CustoMedio)
        Me.GBStock.Controls.Add(Me.SaldoActual)
        Me.GBStock.Controls.Add(Me.LBCustoMedio)
        Me.GBStock.Controls.Add(Me.LBSaldoActual)
        Me.GBStock.Controls.Add(Me.StkMinimo)
        Me.GBStock.Controls.Add(Me.StkMaximo)
        Me.GBStock.Controls.Add(Me.LBStkMinimo)
        Me.GBStock.Controls.Add(Me.LBStkMaximo)
        Me.GBStock.Location = New System.Drawing.Point(12, 12)
        Me.GBStock.Name = "GBStock"
        Me.GBStock.Size = New System.Drawing.Size(502, 304)
        Me.GBStock.TabIndex = 0
        Me.GBStock.TabStop = False
        '
        'CustoEncomenda
        '
        Me.CustoEncomenda.Location = New System.Drawing.Point(12, 112)
        Me.CustoEncomenda.MaxLength = 15
        Me.CustoEncomenda.Name = "CustoEncomenda"
        Me.CustoEncomenda.Size = New System.Drawing.Size(120, 20)
        Me.CustoEncomenda.TabIndex = 5
        Me.CustoEncomenda.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBCustoEncomenda
        '
        Me.LBCustoEncomenda.AutoSize = True
        Me.LBCustoEncomenda.Location = New System.Drawing.Point(9, 96)
        Me.LBCustoEncomenda.Name = "LBCustoEncomenda"
        Me.LBCustoEncomenda.Size = New System.Drawing.Size(97, 13)
        Me.LBCustoEncomenda.TabIndex = 4
        Me.LBCustoEncomenda.Text = "Custo Encomenda:"
        '
        'CustoPosse
        '
        Me.CustoPosse.Location = New System.Drawing.Point(12, 72)
        Me.CustoPosse.MaxLength = 15
        Me.CustoPosse.Name = "CustoPosse"
        Me.CustoPosse.Size = New System.Drawing.Size(120, 20)
        Me.CustoPosse.TabIndex = 3
        Me.CustoPosse.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBCustoPosse
        '
        Me.LBCustoPosse.AutoSize = True
        Me.LBCustoPosse.Location = New System.Drawing.Point(9, 56)
        Me.LBCustoPosse.Name = "LBCustoPosse"
        Me.LBCustoPosse.Size = New System.Drawing.Size(86, 13)
        Me.LBCustoPosse.TabIndex = 2
        Me.LBCustoPosse.Text = "Custo Posse (%):"
        '
        'PrazoReapro
        '
        Me.PrazoReapro.Location = New System.Drawing.Point(12, 32)
        Me.PrazoReapro.MaxLength = 10
        Me.PrazoReapro.Name = "PrazoReapro"
        Me.PrazoReapro.Size = New System.Drawing.Size(120, 20)
        Me.PrazoReapro.TabIndex = 1
        Me.PrazoReapro.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBPrazoReapro
        '
        Me.LBPrazoReapro.AutoSize = True
        Me.LBPrazoReapro.Location = New System.Drawing.Point(9, 16)
        Me.LBPrazoReapro.Name = "LBPrazoReapro"
        Me.LBPrazoReapro.Size = New System.Drawing.Size(101, 13)
        Me.LBPrazoReapro.TabIndex = 0
        Me.LBPrazoReapro.Text = "Prazo Reaprov. (D):"
        '
        'StkSeguranca
        '
        Me.StkSeguranca.Location = New System.Drawing.Point(352, 152)
        Me.StkSeguranca.MaxLength = 10
        Me.StkSeguranca.Name = "StkSeguranca"
        Me.StkSeguranca.Size = New System.Drawing.Size(120, 20)
        Me.StkSeguranca.TabIndex = 24
        Me.StkSeguranca.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBStkSeguranca
        '
        Me.LBStkSeguranca.AutoSize = True
        Me.LBStkSeguranca.Location = New System.Drawing.Point(349, 136)
        Me.LBStkSeguranca.Name = "LBStkSeguranca"
        Me.LBStkSeguranca.Size = New System.Drawing.Size(93, 13)
        Me.LBStkSeguranca.TabIndex = 23
        Me.LBStkSeguranca.Text = "Stock Segurança:"
        '
        'OpPreco
        '
        Me.OpPreco.AutoSize = True
        Me.OpPreco.Location = New System.Drawing.Point(162, 115)
        Me.OpPreco.Name = "OpPreco"
        Me.OpPreco.Size = New System.Drawing.Size(14, 13)
        Me.OpPreco.TabIndex = 15
        Me.OpPreco.UseVisualStyleBackColor = True
        '
        'OPMargem
        '
        Me.OPMargem.AutoSize = True
        Me.OPMargem.Location = New System.Drawing.Point(162, 75)
        Me.OPMargem.Name = "OPMargem"
        Me.OPMargem.Size = New System.Drawing.Size(14, 13)
        Me.OPMargem.TabIndex = 12
        Me.OPMargem.UseVisualStyleBackColor = True
        '
        'LBPrecoVenda
        '
        Me.LBPrecoVenda.AutoSize = True
        Me.LBPrecoVenda.Location = New System.Drawing.Point(179, 96)
        Me.LBPrecoVenda.Name = "LBPrecoVenda"
        Me.LBPrecoVenda.Size = New System.Drawing.Size(72, 13)
        Me.LBPrecoVenda.TabIndex = 14
        Me.LBPrecoVenda.Text = "Preço Venda:"
        '
        'LBMargemVenda
        '
        Me.LBMargemVenda.AutoSize = True
        Me.LBMargemVenda.Location = New System.Drawing.Point(179, 56)
        Me.LBMargemVenda.Name = "LBMargemVenda"
        Me.LBMargemVenda.Size = New System.Drawing.Size(48, 13)
        Me.LBMargemVenda.TabIndex = 11
        Me.LBMargemVenda.Text = "Margem:"
        '
        'PrecoVenda
        '
        Me.PrecoVenda.Location = New System.Drawing.Point(182, 112)
        Me.PrecoVenda.MaxLength = 15
        Me.PrecoVenda.Name = "PrecoVenda"
        Me.PrecoVenda.Size = New System.Drawing.Size(120, 20)
        Me.PrecoVenda.TabIndex = 16
        Me.PrecoVenda.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MargemVenda
        '
        Me.MargemVenda.Location = New System.Drawing.Point(182, 72)
        Me.MargemVenda.MaxLength = 15
        Me.MargemVenda.Name = "MargemVenda"
        Me.MargemVenda.Size = New System.Drawing.Size(120, 20)
        Me.MargemVenda.TabIndex = 13
        Me.MargemVenda.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CBArtigoLotes
        '
        Me.CBArtigoLotes.AutoSize = True
        Me.CBArtigoLotes.Location = New System.Drawing.Point(12, 202)
        Me.CBArtigoLotes.Name = "CBArtigoLotes"
        Me.CBArtigoLotes.Size = New System.Drawing.Size(76, 17)
        Me.CBArtigoLotes.TabIndex = 8
        Me.CBArtigoLotes.Text = "Com Lotes"
        Me.CBArtigoLotes.UseVisualStyleBackColor = True
        '
        'CBArtigoInactivo
        '
        Me.CBArtigoInactivo.AutoSize = True
        Me.CBArtigoInactivo.Location = New System.Drawing.Point(12, 177)
        Me.CBArtigoInactivo.Name = "CBArtigoInactivo"
        Me.CBArtigoInactivo.Size = New System.Drawing.Size(64, 17)
        Me.CBArtigoInactivo.TabIndex = 7
        Me.CBArtigoInactivo.Text = "Inactivo"
        Me.CBArtigoInactivo.UseVisualStyleBackColor = True
        '
        'CBArtigoCritico
        '
        Me.CBArtigoCritico.AutoSize = True
        Me.CBArtigoCritico.Location = New System.Drawing.Point(12, 152)
        Me.CBArtigoCritico.Name = "CBArtigoCritico"
        Me.CBArtigoCritico.Size = New System.Drawing.Size(57, 17)
        Me.CBArtigoCritico.TabIndex = 6
        Me.CBArtigoCritico.Text = "Crítico"
        Me.CBArtigoCritico.UseVisualStyleBackColor = True
        '
        'CustoMedio
        '
        Me.CustoMedio.AutoEllipsis = True
        Me.CustoMedio.BackColor = System.Drawing.Color.Transparent
        Me.CustoMedio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoMedio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CustoMedio.Location = New System.Drawing.Point(182, 32)
        Me.CustoMedio.Name = "CustoMedio"
        Me.CustoMedio.Size = New System.Drawing.Size(120, 20)
        Me.CustoMedio.TabIndex = 10
        Me.CustoMedio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SaldoActual
        '
        Me.SaldoActual.AutoEllipsis = True
        Me.SaldoActual.BackColor = System.Drawing.Color.Transparent
        Me.SaldoActual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SaldoActual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SaldoActual.Location = New System.Drawing.Point(352, 32)
        Me.SaldoActual.Name = "SaldoActual"
        Me.SaldoActual.Size = New System.Drawing.Size(120, 20)
        Me.SaldoActual.TabIndex = 18
        Me.SaldoActual.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBCustoMedio
        '
        Me.LBCustoMedio.AutoSize = True
        Me.LBCustoMedio.Location = New System.Drawing.Point(179, 16)
        Me.LBCustoMedio.Name = "LBCustoMedio"
        Me.LBCustoMedio.Size = New System.Drawing.Size(69, 13)
        Me.LBCustoMedio.TabIndex = 9
        Me.LBCustoMedio.Text = "Custo Médio:"
        '
        'LBSaldoActual
        '
        Me.LBSaldoActual.AutoSize = True
        Me.LBSaldoActual.Location = New System.Drawing.Point(349, 16)
        Me.LBSaldoActual.Name = "LBSaldoActual"
        Me.LBSaldoActual.Size = New System.Drawing.Size(70, 13)
        Me.LBSaldoActual.TabIndex = 17
        Me.LBSaldoActual.Text = "Saldo Actual:"
        '
        'StkMinimo
        '
        Me.StkMinimo.Location = New System.Drawing.Point(352, 112)
        Me.StkMinimo.MaxLength = 10
        Me.StkMinimo.Name = "StkMinimo"
        Me.StkMinimo.Size = New System.Drawing.Size(120, 20)
        Me.StkMinimo.TabIndex = 22
        Me.StkMinimo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'StkMaximo
        '
        Me.StkMaximo.Location = New System.Drawing.Point(352, 72)
        Me.StkMaximo.MaxLength = 10
        Me.StkMaximo.Name = "StkMaximo"
        Me.StkMaximo.Size = New System.Drawing.Size(120, 20)
        Me.StkMaximo.TabIndex = 20
        Me.StkMaximo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBStkMinimo
        '
        Me.LBStkMinimo.AutoSize = True
        Me.LBStkMinimo.Location = New System.Drawing.Point(349, 96)
        Me.LBStkMinimo.Name = "LBStkMinimo"
        Me.LBStkMinimo.Size = New System.Drawing.Size(74, 13)
        Me.LBStkMinimo.TabIndex = 21
        Me.LBStkMinimo.Text = "Nível Mínimo:"
        '
        'LBStkMaximo
        '
        Me.LBStkMaximo.AutoSize = True
        Me.LBStkMaximo.Location = New System.Drawing.Point(349, 56)
        Me.LBStkMaximo.Name = "LBStkMaximo"
        Me.LBStkMaximo.Size = New System.Drawing.Size(75, 13)
        Me.LBStkMaximo.TabIndex = 19
        Me.LBStkMaximo.Text = "Nível Máximo:"
        '
        'TBObservacoes
        '
        Me.TBObservacoes.Controls.Add(Me.PnlObservacoes)
        Me.TBObservacoes.Location = New System.Drawing.Point(4, 22)
        Me.TBObservacoes.Name = "TBObservacoes"
        Me.TBObservacoes.Padding = New System.Windows.Forms.Padding(3)
        Me.TBObservacoes.Size = New System.Drawing.Size(522, 330)
        Me.TBObservacoes.TabIndex = 1
        Me.TBObservacoes.Text = "Observações"
        Me.TBObservacoes.UseVisualStyleBackColor = True
        '
        'PnlObservacoes
        '
        Me.PnlObservacoes.Controls.Add(Me.Observacoes)
        Me.PnlObservacoes.Location = New System.Drawing.Point(12, 18)
        Me.PnlObservacoes.Name = "PnlObservacoes"
        Me.PnlObservacoes.Size = New System.Drawing.Size(494, 296)
        Me.PnlObservacoes.TabIndex = 0
        '
        'Observacoes
        '
        Me.Observacoes.AutoSize = True
        Me.Observacoes.Location = New System.Drawing.Point(6, 6)
        Me.Observacoes.MaximumSize = New System.Drawing.Size(482, 154)
        Me.Observacoes.Name = "Observacoes"
        Me.Observacoes.Size = New System.Drawing.Size(0, 13)
        Me.Observacoes.TabIndex = 0
        '
        'CodArtigo
        '
        Me.CodArtigo.Location = New System.Drawing.Point(12, 32)
        Me.CodArtigo.Name = "CodArtigo"
        Me.CodArtigo.Size = New System.Drawing.Size(150, 20)
        Me.CodArtigo.TabIndex = 1
        Me.CodArtigo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DscArtigo
        '
        Me.DscArtigo.Location = New System.Drawing.Point(180, 32)
        Me.DscArtigo.Name = "DscArtigo"
        Me.DscArtigo.Size = New System.Drawing.Size(362, 20)
        Me.DscArtigo.TabIndex = 3
        Me.DscArtigo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(201, 434)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 9
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(43, 434)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 6
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(170, 434)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 8
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(12, 434)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 5
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'RegMaterialArmazem
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(554, 466)
        Me.Controls.Add(Me.DscArtigo)
        Me.Controls.Add(Me.CodArtigo)
        Me.Controls.Add(Me.TBArtigo)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.LBDscArtigo)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.LBCodArtigo)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.MoveFirst)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegMaterialArmazem"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Artigo"
        Me.TBArtigo.ResumeLayout(False)
        Me.TBIdentificacao.ResumeLayout(False)
        Me.GBIdentificacao.ResumeLayout(False)
        Me.GBIdentificacao.PerformLayout()
        CType(Me.Imagem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CMImagem.ResumeLayout(False)
        Me.TBCodificacao.ResumeLayout(False)
        Me.GBCodificacao.ResumeLayout(False)
        Me.GBCodificacao.PerformLayout()
        Me.TBCaract.ResumeLayout(False)
        Me.GBCaract.ResumeLayout(False)
        Me.GBCaract.PerformLayout()
        Me.TBArmazem.ResumeLayout(False)
        Me.GBStock.ResumeLayout(False)
        Me.GBStock.PerformLayout()
        Me.TBObservacoes.ResumeLayout(False)
        Me.PnlObservacoes.ResumeLayout(False)
        Me.PnlObservacoes.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LBDscArtigo As System.Windows.Forms.Label
    Friend WithEvents LBCodArtigo As System.Windows.Forms.Label
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents TBArtigo As System.Windows.Forms.TabControl
    Friend WithEvents TBIdentificacao As System.Windows.Forms.TabPage
    Friend WithEvents TBObservacoes As System.Windows.Forms.TabPage
    Friend WithEvents TBCodificacao As System.Windows.Forms.TabPage
    Friend WithEvents TBArmazem As System.Windows.Forms.TabPage
    Friend WithEvents GBStock As System.Windows.Forms.GroupBox
    Friend WithEvents GBIdentificacao As System.Windows.Forms.GroupBox
    Friend WithEvents LBSubFamilia As System.Windows.Forms.Label
    Friend WithEvents LBFamilia As System.Windows.Forms.Label
    Friend WithEvents LBClasse As System.Windows.Forms.Label
    Friend WithEvents SubFamilia As System.Windows.Forms.Label
    Friend WithEvents Familia As System.Windows.Forms.Label
    Friend WithEvents Classe As System.Windows.Forms.Label
    Friend WithEvents Imagem As System.Windows.Forms.PictureBox
    Friend WithEvents GBCodificacao As System.Windows.Forms.GroupBox
    Friend WithEvents CodInterno As System.Windows.Forms.Label
    Friend WithEvents CodArtigo As System.Windows.Forms.Label
    Friend WithEvents DscArtigo As System.Windows.Forms.Label
    Friend WithEvents LBCodExterno As System.Windows.Forms.Label
    Friend WithEvents LBCodFabricante As System.Windows.Forms.Label
    Friend WithEvents LBCodInterno As System.Windows.Forms.Label
    Friend WithEvents CodExterno As System.Windows.Forms.Label
    Friend WithEvents CodFabricante As System.Windows.Forms.Label
    Friend WithEvents CustoMedio As System.Windows.Forms.Label
    Friend WithEvents SaldoActual As System.Windows.Forms.Label
    Friend WithEvents LBCustoMedio As System.Windows.Forms.Label
    Friend WithEvents LBSaldoActual As System.Windows.Forms.Label
    Friend WithEvents StkMinimo As System.Windows.Forms.TextBox
    Friend WithEvents StkMaximo As System.Windows.Forms.TextBox
    Friend WithEvents LBStkMinimo As System.Windows.Forms.Label
    Friend WithEvents LBStkMaximo As System.Windows.Forms.Label
    Friend WithEvents PnlObservacoes As System.Windows.Forms.Panel
    Friend WithEvents Observacoes As System.Windows.Forms.Label
    Friend WithEvents CMImagem As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents VerMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents CBArtigoCritico As System.Windows.Forms.CheckBox
    Friend WithEvents CBArtigoInactivo As System.Windows.Forms.CheckBox
    Friend WithEvents TBCaract As System.Windows.Forms.TabPage
    Friend WithEvents GBCaract As System.Windows.Forms.GroupBox
    Friend WithEvents LBCar10 As System.Windows.Forms.Label
    Friend WithEvents LB10 As System.Windows.Forms.Label
    Friend WithEvents LBCar09 As System.Windows.Forms.Label
    Friend WithEvents LB09 As System.Windows.Forms.Label
    Friend WithEvents LBCar08 As System.Windows.Forms.Label
    Friend WithEvents LB08 As System.Windows.Forms.Label
    Friend WithEvents LBCar07 As System.Windows.Forms.Label
    Friend WithEvents LB07 As System.Windows.Forms.Label
    Friend WithEvents LBCar06 As System.Windows.Forms.Label
    Friend WithEvents LB06 As System.Windows.Forms.Label
    Friend WithEvents LBCar05 As System.Windows.Forms.Label
    Friend WithEvents LB05 As System.Windows.Forms.Label
    Friend WithEvents LBCar04 As System.Windows.Forms.Label
    Friend WithEvents LB04 As System.Windows.Forms.Label
    Friend WithEvents LBCar03 As System.Windows.Forms.Label
    Friend WithEvents LB03 As System.Windows.Forms.Label
    Friend WithEvents LBCar02 As System.Windows.Forms.Label
    Friend WithEvents LB02 As System.Windows.Forms.Label
    Friend WithEvents LBCar01 As System.Windows.Forms.Label
    Friend WithEvents LB01 As System.Windows.Forms.Label
    Friend WithEvents Car10 As System.Windows.Forms.Label
    Friend WithEvents Car09 As System.Windows.Forms.Label
    Friend WithEvents Car08 As System.Windows.Forms.Label
    Friend WithEvents Car07 As System.Windows.Forms.Label
    Friend WithEvents Car06 As System.Windows.Forms.Label
    Friend WithEvents Car05 As System.Windows.Forms.Label
    Friend WithEvents Car04 As System.Windows.Forms.Label
    Friend WithEvents Car03 As System.Windows.Forms.Label
    Friend WithEvents Car02 As System.Windows.Forms.Label
    Friend WithEvents Car01 As System.Windows.Forms.Label
    Friend WithEvents CBArtigoLotes As System.Windows.Forms.CheckBox
    Friend WithEvents LBEspCmpCompra As System.Windows.Forms.Label
    Friend WithEvents OpPreco As System.Windows.Forms.RadioButton
    Friend WithEvents OPMargem As System.Windows.Forms.RadioButton
    Friend WithEvents LBPrecoVenda As System.Windows.Forms.Label
    Friend WithEvents LBMargemVenda As System.Windows.Forms.Label
    Friend WithEvents PrecoVenda As System.Windows.Forms.TextBox
    Friend WithEvents MargemVenda As System.Windows.Forms.TextBox
    Friend WithEvents LBLocalizacao As System.Windows.Forms.Label
    Friend WithEvents Localizacao As System.Windows.Forms.TextBox
    Friend WithEvents EspCmpCompra As System.Windows.Forms.TextBox
    Friend WithEvents CustoEncomenda As System.Windows.Forms.TextBox
    Friend WithEvents LBCustoEncomenda As System.Windows.Forms.Label
    Friend WithEvents CustoPosse As System.Windows.Forms.TextBox
    Friend WithEvents LBCustoPosse As System.Windows.Forms.Label
    Friend WithEvents PrazoReapro As System.Windows.Forms.TextBox
    Friend WithEvents LBPrazoReapro As System.Windows.Forms.Label
    Friend WithEvents StkSeguranca As System.Windows.Forms.TextBox
    Friend WithEvents LBStkSeguranca As System.Windows.Forms.Label
End Class
