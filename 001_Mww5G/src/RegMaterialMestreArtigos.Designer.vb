Partial Class RegMaterialMestreArtigos
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegMaterialMestreArtigos))
        Me.LBCstArtigo = New System.Windows.Forms.Label()
        Me.CstArtigo = New System.Windows.Forms.TextBox()
        Me.LBUndArtigo = New System.Windows.Forms.Label()
        Me.DscArtigo = New System.Windows.Forms.TextBox()
        Me.LBDscArtigo = New System.Windows.Forms.Label()
        Me.CodArtigo = New System.Windows.Forms.TextBox()
        Me.LBCodArtigo = New System.Windows.Forms.Label()
        Me.CalcularCodigo = New System.Windows.Forms.Button()
        Me.CodEstrutura = New System.Windows.Forms.TextBox()
        Me.CodSubFamilia = New System.Windows.Forms.TextBox()
        Me.CodFamilia = New System.Windows.Forms.TextBox()
        Me.LBEstrutura = New System.Windows.Forms.Label()
        Me.CodClasse = New System.Windows.Forms.TextBox()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.TBArtigo = New System.Windows.Forms.TabControl()
        Me.TBIdentificacao = New System.Windows.Forms.TabPage()
        Me.GBIdentificação = New System.Windows.Forms.GroupBox()
        Me.AbrirFigura = New System.Windows.Forms.Button()
        Me.LBFigura = New System.Windows.Forms.Label()
        Me.Figura = New System.Windows.Forms.TextBox()
        Me.CMImagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.VerMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Imagem = New System.Windows.Forms.PictureBox()
        Me.LBSubFamilia = New System.Windows.Forms.Label()
        Me.LBFamilia = New System.Windows.Forms.Label()
        Me.LBClasse = New System.Windows.Forms.Label()
        Me.SubFamilia = New System.Windows.Forms.Label()
        Me.Familia = New System.Windows.Forms.Label()
        Me.Classe = New System.Windows.Forms.Label()
        Me.TBCodificacao = New System.Windows.Forms.TabPage()
        Me.GBCodificação = New System.Windows.Forms.GroupBox()
        Me.CBInactivo = New System.Windows.Forms.CheckBox()
        Me.CBAplObjectos = New System.Windows.Forms.CheckBox()
        Me.LBEspCmpCompra = New System.Windows.Forms.Label()
        Me.EspCmpCompra = New System.Windows.Forms.TextBox()
        Me.CodInterno = New System.Windows.Forms.Label()
        Me.CodFabricante = New System.Windows.Forms.TextBox()
        Me.CodExterno = New System.Windows.Forms.TextBox()
        Me.Cod03 = New System.Windows.Forms.RadioButton()
        Me.Cod02 = New System.Windows.Forms.RadioButton()
        Me.Cod01 = New System.Windows.Forms.RadioButton()
        Me.TBCaract = New System.Windows.Forms.TabPage()
        Me.GBCaract01 = New System.Windows.Forms.GroupBox()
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
        Me.TBArmazens = New System.Windows.Forms.TabPage()
        Me.GBArmazens = New System.Windows.Forms.GroupBox()
        Me.CBArmazens = New System.Windows.Forms.CheckBox()
        Me.CBLotes = New System.Windows.Forms.CheckBox()
        Me.LVArmazens = New WindowsControl.ListViewMWW()
        Me.TBObservacoes = New System.Windows.Forms.TabPage()
        Me.Observacoes = New System.Windows.Forms.TextBox()
        Me.CBUndArtigo = New System.Windows.Forms.ComboBox()
        Me.TBArtigo.SuspendLayout()
        Me.TBIdentificacao.SuspendLayout()
        Me.GBIdentificação.SuspendLayout()
        Me.CMImagem.SuspendLayout()
        CType(Me.Imagem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TBCodificacao.SuspendLayout()
        Me.GBCodificação.SuspendLayout()
        Me.TBCaract.SuspendLayout()
        Me.GBCaract01.SuspendLayout()
        Me.TBArmazens.SuspendLayout()
        Me.GBArmazens.SuspendLayout()
        Me.TBObservacoes.SuspendLayout()
        Me.SuspendLayout()
        '
        'LBCstArtigo
        '
        Me.LBCstArtigo.AutoSize = True
        Me.LBCstArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCstArtigo.ForeColor = System.Drawing.Color.Brown
        Me.LBCstArtigo.Location = New System.Drawing.Point(469, 16)
        Me.LBCstArtigo.Name = "LBCstArtigo"
        Me.LBCstArtigo.Size = New System.Drawing.Size(91, 13)
        Me.LBCstArtigo.TabIndex = 10
        Me.LBCstArtigo.Text = "Custo Unitário:"
        '
        'CstArtigo
        '
        Me.CstArtigo.Location = New System.Drawing.Point(472, 32)
        Me.CstArtigo.MaxLength = 15
        Me.CstArtigo.Name = "CstArtigo"
        Me.CstArtigo.Size = New System.Drawing.Size(100, 20)
        Me.CstArtigo.TabIndex = 11
        Me.CstArtigo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBUndArtigo
        '
        Me.LBUndArtigo.AutoSize = True
        Me.LBUndArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBUndArtigo.ForeColor = System.Drawing.Color.Brown
        Me.LBUndArtigo.Location = New System.Drawing.Point(385, 16)
        Me.LBUndArtigo.Name = "LBUndArtigo"
        Me.LBUndArtigo.Size = New System.Drawing.Size(29, 13)
        Me.LBUndArtigo.TabIndex = 8
        Me.LBUndArtigo.Text = "UN:"
        '
        'DscArtigo
        '
        Me.DscArtigo.Location = New System.Drawing.Point(12, 72)
        Me.DscArtigo.MaxLength = 100
        Me.DscArtigo.Name = "DscArtigo"
        Me.DscArtigo.Size = New System.Drawing.Size(560, 20)
        Me.DscArtigo.TabIndex = 13
        '
        'LBDscArtigo
        '
        Me.LBDscArtigo.AutoSize = True
        Me.LBDscArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscArtigo.ForeColor = System.Drawing.Color.Brown
        Me.LBDscArtigo.Location = New System.Drawing.Point(9, 56)
        Me.LBDscArtigo.Name = "LBDscArtigo"
        Me.LBDscArtigo.Size = New System.Drawing.Size(68, 13)
        Me.LBDscArtigo.TabIndex = 12
        Me.LBDscArtigo.Text = "Descrição:"
        '
        'CodArtigo
        '
        Me.CodArtigo.Location = New System.Drawing.Point(236, 32)
        Me.CodArtigo.MaxLength = 40
        Me.CodArtigo.Name = "CodArtigo"
        Me.CodArtigo.Size = New System.Drawing.Size(140, 20)
        Me.CodArtigo.TabIndex = 7
        '
        'LBCodArtigo
        '
        Me.LBCodArtigo.AutoSize = True
        Me.LBCodArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodArtigo.ForeColor = System.Drawing.Color.Brown
        Me.LBCodArtigo.Location = New System.Drawing.Point(233, 16)
        Me.LBCodArtigo.Name = "LBCodArtigo"
        Me.LBCodArtigo.Size = New System.Drawing.Size(50, 13)
        Me.LBCodArtigo.TabIndex = 6
        Me.LBCodArtigo.Text = "Código:"
        '
        'CalcularCodigo
        '
        Me.CalcularCodigo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CalcularCodigo.Location = New System.Drawing.Point(196, 30)
        Me.CalcularCodigo.Name = "CalcularCodigo"
        Me.CalcularCodigo.Size = New System.Drawing.Size(30, 23)
        Me.CalcularCodigo.TabIndex = 5
        Me.CalcularCodigo.Text = "..."
        Me.CalcularCodigo.UseVisualStyleBackColor = True
        '
        'CodEstrutura
        '
        Me.CodEstrutura.Location = New System.Drawing.Point(150, 32)
        Me.CodEstrutura.MaxLength = 5
        Me.CodEstrutura.Name = "CodEstrutura"
        Me.CodEstrutura.Size = New System.Drawing.Size(40, 20)
        Me.CodEstrutura.TabIndex = 4
        '
        'CodSubFamilia
        '
        Me.CodSubFamilia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodSubFamilia.Location = New System.Drawing.Point(104, 32)
        Me.CodSubFamilia.MaxLength = 5
        Me.CodSubFamilia.Name = "CodSubFamilia"
        Me.CodSubFamilia.Size = New System.Drawing.Size(40, 20)
        Me.CodSubFamilia.TabIndex = 3
        '
        'CodFamilia
        '
        Me.CodFamilia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFamilia.Location = New System.Drawing.Point(58, 32)
        Me.CodFamilia.MaxLength = 5
        Me.CodFamilia.Name = "CodFamilia"
        Me.CodFamilia.Size = New System.Drawing.Size(40, 20)
        Me.CodFamilia.TabIndex = 2
        '
        'LBEstrutura
        '
        Me.LBEstrutura.AutoSize = True
        Me.LBEstrutura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBEstrutura.ForeColor = System.Drawing.Color.Brown
        Me.LBEstrutura.Location = New System.Drawing.Point(9, 16)
        Me.LBEstrutura.Name = "LBEstrutura"
        Me.LBEstrutura.Size = New System.Drawing.Size(62, 13)
        Me.LBEstrutura.TabIndex = 0
        Me.LBEstrutura.Text = "Estrutura:"
        '
        'CodClasse
        '
        Me.CodClasse.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodClasse.Location = New System.Drawing.Point(12, 32)
        Me.CodClasse.MaxLength = 5
        Me.CodClasse.Name = "CodClasse"
        Me.CodClasse.Size = New System.Drawing.Size(40, 20)
        Me.CodClasse.TabIndex = 1
        '
        'Aplicar
        '
        Me.Aplicar.Location = New System.Drawing.Point(497, 474)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 22
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(416, 474)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 21
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(335, 474)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 20
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(74, 474)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 17
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(201, 474)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 19
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(43, 474)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 16
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(170, 474)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 18
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(12, 474)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 15
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'TBArtigo
        '
        Me.TBArtigo.Controls.Add(Me.TBIdentificacao)
        Me.TBArtigo.Controls.Add(Me.TBCodificacao)
        Me.TBArtigo.Controls.Add(Me.TBCaract)
        Me.TBArtigo.Controls.Add(Me.TBArmazens)
        Me.TBArtigo.Controls.Add(Me.TBObservacoes)
        Me.TBArtigo.Location = New System.Drawing.Point(12, 112)
        Me.TBArtigo.Name = "TBArtigo"
        Me.TBArtigo.SelectedIndex = 0
        Me.TBArtigo.Size = New System.Drawing.Size(560, 356)
        Me.TBArtigo.TabIndex = 14
        '
        'TBIdentificacao
        '
        Me.TBIdentificacao.Controls.Add(Me.GBIdentificação)
        Me.TBIdentificacao.Location = New System.Drawing.Point(4, 22)
        Me.TBIdentificacao.Name = "TBIdentificacao"
        Me.TBIdentificacao.Padding = New System.Windows.Forms.Padding(3)
        Me.TBIdentificacao.Size = New System.Drawing.Size(552, 330)
        Me.TBIdentificacao.TabIndex = 0
        Me.TBIdentificacao.Text = "Identificação"
        Me.TBIdentificacao.UseVisualStyleBackColor = True
        '
        'GBIdentificação
        '
        Me.GBIdentificação.Controls.Add(Me.AbrirFigura)
        Me.GBIdentificação.Controls.Add(Me.LBFigura)
        Me.GBIdentificação.Controls.Add(Me.Figura)
        Me.GBIdentificação.Controls.Add(Me.Imagem)
        Me.GBIdentificação.Controls.Add(Me.LBSubFamilia)
        Me.GBIdentificação.Controls.Add(Me.LBFamilia)
        Me.GBIdentificação.Controls.Add(Me.LBClasse)
        Me.GBIdentificação.Controls.Add(Me.SubFamilia)
        Me.GBIdentificação.Controls.Add(Me.Familia)
        Me.GBIdentificação.Controls.Add(Me.Classe)
        Me.GBIdentificação.Location = New System.Drawing.Point(12, 12)
        Me.GBIdentificação.Name = "GBIdentificação"
        Me.GBIdentificação.Size = New System.Drawing.Size(532, 304)
        Me.GBIdentificação.TabIndex = 0
        Me.GBIdentificação.TabStop = False
        '
        'AbrirFigura
        '
        Me.AbrirFigura.Image = CType(resources.GetObject("AbrirFigura.Image"), System.Drawing.Image)
        Me.AbrirFigura.Location = New System.Drawing.Point(488, 176)
        Me.AbrirFigura.Name = "AbrirFigura"
        Me.AbrirFigura.Size = New System.Drawing.Size(30, 23)
        Me.AbrirFigura.TabIndex = 8
        Me.AbrirFigura.UseVisualStyleBackColor = True
        '
        'LBFigura
        '
        Me.LBFigura.AutoSize = True
        Me.LBFigura.Location = New System.Drawing.Point(9, 162)
        Me.LBFigura.Name = "LBFigura"
        Me.LBFigura.Size = New System.Drawing.Size(39, 13)
        Me.LBFigura.TabIndex = 6
        Me.LBFigura.Text = "Figura:"
        '
        'Figura
        '
        Me.Figura.BackColor = System.Drawing.Color.White
        Me.Figura.ContextMenuStrip = Me.CMImagem
        Me.Figura.Location = New System.Drawing.Point(12, 178)
        Me.Figura.MaxLength = 255
        Me.Figura.Name = "Figura"
        Me.Figura.ReadOnly = True
        Me.Figura.Size = New System.Drawing.Size(466, 20)
        Me.Figura.TabIndex = 7
        '
        'CMImagem
        '
        Me.CMImagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VerMenuItem, Me.Sep1MenuItem, Me.IncluirMenuItem, Me.ExcluirMenuItem})
        Me.CMImagem.Name = "ContextMenuStrip2"
        Me.CMImagem.Size = New System.Drawing.Size(110, 76)
        '
        'VerMenuItem
        '
        Me.VerMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.VerMenuItem.Image = CType(resources.GetObject("VerMenuItem.Image"), System.Drawing.Image)
        Me.VerMenuItem.Name = "VerMenuItem"
        Me.VerMenuItem.Size = New System.Drawing.Size(109, 22)
        Me.VerMenuItem.Text = "Ver"
        '
        'Sep1MenuItem
        '
        Me.Sep1MenuItem.Name = "Sep1MenuItem"
        Me.Sep1MenuItem.Size = New System.Drawing.Size(106, 6)
        '
        'IncluirMenuItem
        '
        Me.IncluirMenuItem.Image = CType(resources.GetObject("IncluirMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMenuItem.Name = "IncluirMenuItem"
        Me.IncluirMenuItem.Size = New System.Drawing.Size(109, 22)
        Me.IncluirMenuItem.Text = "Incluir"
        '
        'ExcluirMenuItem
        '
        Me.ExcluirMenuItem.Image = CType(resources.GetObject("ExcluirMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMenuItem.Name = "ExcluirMenuItem"
        Me.ExcluirMenuItem.Size = New System.Drawing.Size(109, 22)
        Me.ExcluirMenuItem.Text = "Excluir"
        '
        'Imagem
        '
        Me.Imagem.ContextMenuStrip = Me.CMImagem
        Me.Imagem.Location = New System.Drawing.Point(318, 16)
        Me.Imagem.Name = "Imagem"
        Me.Imagem.Size = New System.Drawing.Size(200, 134)
        Me.Imagem.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Imagem.TabIndex = 18
        Me.Imagem.TabStop = False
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
        Me.SubFamilia.Size = New System.Drawing.Size(290, 20)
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
        Me.Familia.Size = New System.Drawing.Size(290, 20)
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
        Me.Classe.Size = New System.Drawing.Size(290, 20)
        Me.Classe.TabIndex = 1
        Me.Classe.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBCodificacao
        '
        Me.TBCodificacao.Controls.Add(Me.GBCodificação)
        Me.TBCodificacao.Location = New System.Drawing.Point(4, 22)
        Me.TBCodificacao.Name = "TBCodificacao"
        Me.TBCodificacao.Size = New System.Drawing.Size(552, 330)
        Me.TBCodificacao.TabIndex = 2
        Me.TBCodificacao.Text = "Codificação"
        Me.TBCodificacao.UseVisualStyleBackColor = True
        '
        'GBCodificação
        '
        Me.GBCodificação.Controls.Add(Me.CBInactivo)
        Me.GBCodificação.Controls.Add(Me.CBAplObjectos)
        Me.GBCodificação.Controls.Add(Me.LBEspCmpCompra)
        Me.GBCodificação.Controls.Add(Me.EspCmpCompra)
        Me.GBCodificação.Controls.Add(Me.CodInterno)
        Me.GBCodificação.Controls.Add(Me.CodFabricante)
        Me.GBCodificação.Controls.Add(Me.CodExterno)
        Me.GBCodificação.Controls.Add(Me.Cod03)
        Me.GBCodificação.Controls.Add(Me.Cod02)
        Me.GBCodificação.Controls.Add(Me.Cod01)
        Me.GBCodificação.Location = New System.Drawing.Point(12, 12)
        Me.GBCodificação.Name = "GBCodificação"
        Me.GBCodificação.Size = New System.Drawing.Size(532, 304)
        Me.GBCodificação.TabIndex = 0
        Me.GBCodificação.TabStop = False
        '
        'CBInactivo
        '
        Me.CBInactivo.AutoSize = True
        Me.CBInactivo.Location = New System.Drawing.Point(12, 203)
        Me.CBInactivo.Name = "CBInactivo"
        Me.CBInactivo.Size = New System.Drawing.Size(64, 17)
        Me.CBInactivo.TabIndex = 9
        Me.CBInactivo.Text = "Inactivo"
        Me.CBInactivo.UseVisualStyleBackColor = True
        '
        'CBAplObjectos
        '
        Me.CBAplObjectos.AutoSize = True
        Me.CBAplObjectos.Location = New System.Drawing.Point(12, 178)
        Me.CBAplObjectos.Name = "CBAplObjectos"
        Me.CBAplObjectos.Size = New System.Drawing.Size(131, 17)
        Me.CBAplObjectos.TabIndex = 8
        Me.CBAplObjectos.Text = "Aplicável em Objectos"
        Me.CBAplObjectos.UseVisualStyleBackColor = True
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
        'EspCmpCompra
        '
        Me.EspCmpCompra.BackColor = System.Drawing.SystemColors.Window
        Me.EspCmpCompra.Location = New System.Drawing.Point(12, 148)
        Me.EspCmpCompra.MaxLength = 75
        Me.EspCmpCompra.Name = "EspCmpCompra"
        Me.EspCmpCompra.Size = New System.Drawing.Size(506, 20)
        Me.EspCmpCompra.TabIndex = 7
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
        'CodFabricante
        '
        Me.CodFabricante.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFabricante.Location = New System.Drawing.Point(162, 67)
        Me.CodFabricante.MaxLength = 40
        Me.CodFabricante.Name = "CodFabricante"
        Me.CodFabricante.Size = New System.Drawing.Size(150, 20)
        Me.CodFabricante.TabIndex = 3
        '
        'CodExterno
        '
        Me.CodExterno.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodExterno.Location = New System.Drawing.Point(162, 102)
        Me.CodExterno.MaxLength = 40
        Me.CodExterno.Name = "CodExterno"
        Me.CodExterno.Size = New System.Drawing.Size(150, 20)
        Me.CodExterno.TabIndex = 5
        '
        'Cod03
        '
        Me.Cod03.AutoSize = True
        Me.Cod03.Location = New System.Drawing.Point(12, 102)
        Me.Cod03.Name = "Cod03"
        Me.Cod03.Size = New System.Drawing.Size(89, 17)
        Me.Cod03.TabIndex = 4
        Me.Cod03.TabStop = True
        Me.Cod03.Text = "Cód. Externo:"
        Me.Cod03.UseVisualStyleBackColor = True
        '
        'Cod02
        '
        Me.Cod02.AutoSize = True
        Me.Cod02.Location = New System.Drawing.Point(12, 67)
        Me.Cod02.Name = "Cod02"
        Me.Cod02.Size = New System.Drawing.Size(103, 17)
        Me.Cod02.TabIndex = 2
        Me.Cod02.TabStop = True
        Me.Cod02.Text = "Cód. Fabricante:"
        Me.Cod02.UseVisualStyleBackColor = True
        '
        'Cod01
        '
        Me.Cod01.AutoSize = True
        Me.Cod01.Location = New System.Drawing.Point(12, 32)
        Me.Cod01.Name = "Cod01"
        Me.Cod01.Size = New System.Drawing.Size(107, 17)
        Me.Cod01.TabIndex = 0
        Me.Cod01.TabStop = True
        Me.Cod01.Text = "Cód. Estruturado:"
        Me.Cod01.UseVisualStyleBackColor = True
        '
        'TBCaract
        '
        Me.TBCaract.Controls.Add(Me.GBCaract01)
        Me.TBCaract.Location = New System.Drawing.Point(4, 22)
        Me.TBCaract.Name = "TBCaract"
        Me.TBCaract.Size = New System.Drawing.Size(552, 330)
        Me.TBCaract.TabIndex = 4
        Me.TBCaract.Text = "Características"
        Me.TBCaract.UseVisualStyleBackColor = True
        '
        'GBCaract01
        '
        Me.GBCaract01.Controls.Add(Me.LBCar10)
        Me.GBCaract01.Controls.Add(Me.Car10)
        Me.GBCaract01.Controls.Add(Me.LB10)
        Me.GBCaract01.Controls.Add(Me.LBCar09)
        Me.GBCaract01.Controls.Add(Me.Car09)
        Me.GBCaract01.Controls.Add(Me.LB09)
        Me.GBCaract01.Controls.Add(Me.LBCar08)
        Me.GBCaract01.Controls.Add(Me.Car08)
        Me.GBCaract01.Controls.Add(Me.LB08)
        Me.GBCaract01.Controls.Add(Me.LBCar07)
        Me.GBCaract01.Controls.Add(Me.Car07)
        Me.GBCaract01.Controls.Add(Me.LB07)
        Me.GBCaract01.Controls.Add(Me.LBCar06)
        Me.GBCaract01.Controls.Add(Me.Car06)
        Me.GBCaract01.Controls.Add(Me.LB06)
        Me.GBCaract01.Controls.Add(Me.LBCar05)
        Me.GBCaract01.Controls.Add(Me.Car05)
        Me.GBCaract01.Controls.Add(Me.LB05)
        Me.GBCaract01.Controls.Add(Me.LBCar04)
        Me.GBCaract01.Controls.Add(Me.Car04)
        Me.GBCaract01.Controls.Add(Me.LB04)
        Me.GBCaract01.Controls.Add(Me.LBCar03)
        Me.GBCaract01.Controls.Add(Me.Car03)
        Me.GBCaract01.Controls.Add(Me.LB03)
        Me.GBCaract01.Controls.Add(Me.LBCar02)
        Me.GBCaract01.Controls.Add(Me.Car02)
        Me.GBCaract01.Controls.Add(Me.LB02)
        Me.GBCaract01.Controls.Add(Me.LBCar01)
        Me.GBCaract01.Controls.Add(Me.Car01)
        Me.GBCaract01.Controls.Add(Me.LB01)
        Me.GBCaract01.Location = New System.Drawing.Point(12, 12)
        Me.GBCaract01.Name = "GBCaract01"
        Me.GBCaract01.Size = New System.Drawing.Size(532, 304)
        Me.GBCaract01.TabIndex = 0
        Me.GBCaract01.TabStop = False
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
        'TBArmazens
        '
        Me.TBArmazens.Controls.Add(Me.GBArmazens)
        Me.TBArmazens.Location = New System.Drawing.Point(4, 22)
        Me.TBArmazens.Name = "TBArmazens"
        Me.TBArmazens.Size = New System.Drawing.Size(552, 330)
        Me.TBArmazens.TabIndex = 3
        Me.TBArmazens.Text = "Armazéns"
        Me.TBArmazens.UseVisualStyleBackColor = True
        '
        'GBArmazens
        '
        Me.GBArmazens.Controls.Add(Me.CBArmazens)
        Me.GBArmazens.Controls.Add(Me.CBLotes)
        Me.GBArmazens.Controls.Add(Me.LVArmazens)
        Me.GBArmazens.Location = New System.Drawing.Point(12, 12)
        Me.GBArmazens.Name = "GBArmazens"
        Me.GBArmazens.Size = New System.Drawing.Size(532, 304)
        Me.GBArmazens.TabIndex = 0
        Me.GBArmazens.TabStop = False
        '
        'CBArmazens
        '
        Me.CBArmazens.AutoCheck = False
        Me.CBArmazens.AutoSize = True
        Me.CBArmazens.Location = New System.Drawing.Point(18, 14)
        Me.CBArmazens.Name = "CBArmazens"
        Me.CBArmazens.Size = New System.Drawing.Size(110, 17)
        Me.CBArmazens.TabIndex = 0
        Me.CBArmazens.Text = "Seleccionar Tudo"
        Me.CBArmazens.UseVisualStyleBackColor = True
        '
        'CBLotes
        '
        Me.CBLotes.AutoSize = True
        Me.CBLotes.Location = New System.Drawing.Point(12, 276)
        Me.CBLotes.Name = "CBLotes"
        Me.CBLotes.Size = New System.Drawing.Size(105, 17)
        Me.CBLotes.TabIndex = 2
        Me.CBLotes.Text = "Gerido Por Lotes"
        Me.CBLotes.UseVisualStyleBackColor = True
        '
        'LVArmazens
        '
        Me.LVArmazens.CheckBoxes = True
        Me.LVArmazens.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVArmazens.FullRowSelect = True
        Me.LVArmazens.HideSelection = False
        Me.LVArmazens.Location = New System.Drawing.Point(12, 32)
        Me.LVArmazens.MultiSelect = False
        Me.LVArmazens.Name = "LVArmazens"
        Me.LVArmazens.ShowItemToolTips = True
        Me.LVArmazens.Size = New System.Drawing.Size(506, 236)
        Me.LVArmazens.TabIndex = 1
        Me.LVArmazens.UseCompatibleStateImageBehavior = False
        Me.LVArmazens.View = System.Windows.Forms.View.Details
        '
        'TBObservacoes
        '
        Me.TBObservacoes.Controls.Add(Me.Observacoes)
        Me.TBObservacoes.Location = New System.Drawing.Point(4, 22)
        Me.TBObservacoes.Name = "TBObservacoes"
        Me.TBObservacoes.Padding = New System.Windows.Forms.Padding(3)
        Me.TBObservacoes.Size = New System.Drawing.Size(552, 330)
        Me.TBObservacoes.TabIndex = 1
        Me.TBObservacoes.Text = "Observações"
        Me.TBObservacoes.UseVisualStyleBackColor = True
        '
        'Observacoes
        '
        Me.Observacoes.AcceptsReturn = True
        Me.Observacoes.AcceptsTab = True
        Me.Observacoes.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Observacoes.Location = New System.Drawing.Point(12, 18)
        Me.Observacoes.Multiline = True
        Me.Observacoes.Name = "Observacoes"
        Me.Observacoes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Observacoes.Size = New System.Drawing.Size(524, 296)
        Me.Observacoes.TabIndex = 0
        '
        'CBUndArtigo
        '
        Me.CBUndArtigo.FormattingEnabled = True
        Me.CBUndArtigo.Location = New System.Drawing.Point(388, 32)
        Me.CBUndArtigo.MaxLength = 5
        Me.CBUndArtigo.Name = "CBUndArtigo"
        Me.CBUndArtigo.Size = New System.Drawing.Size(70, 21)
        Me.CBUndArtigo.TabIndex = 9
        '
        'RegMaterialMestreArtigos
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(584, 506)
        Me.Controls.Add(Me.CBUndArtigo)
        Me.Controls.Add(Me.TBArtigo)
        Me.Controls.Add(Me.CalcularCodigo)
        Me.Controls.Add(Me.CodEstrutura)
        Me.Controls.Add(Me.LBCstArtigo)
        Me.Controls.Add(Me.CodSubFamilia)
        Me.Controls.Add(Me.CodFamilia)
        Me.Controls.Add(Me.CstArtigo)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.LBEstrutura)
        Me.Controls.Add(Me.CodClasse)
        Me.Controls.Add(Me.LBUndArtigo)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.DscArtigo)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.LBDscArtigo)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.CodArtigo)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.LBCodArtigo)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.MoveFirst)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegMaterialMestreArtigos"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Artigo"
        Me.TBArtigo.ResumeLayout(False)
        Me.TBIdentificacao.ResumeLayout(False)
        Me.GBIdentificação.ResumeLayout(False)
        Me.GBIdentificação.PerformLayout()
        Me.CMImagem.ResumeLayout(False)
        CType(Me.Imagem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TBCodificacao.ResumeLayout(False)
        Me.GBCodificação.ResumeLayout(False)
        Me.GBCodificação.PerformLayout()
        Me.TBCaract.ResumeLayout(False)
        Me.GBCaract01.ResumeLayout(False)
        Me.GBCaract01.PerformLayout()
        Me.TBArmazens.ResumeLayout(False)
        Me.GBArmazens.ResumeLayout(False)
        Me.GBArmazens.PerformLayout()
        Me.TBObservacoes.ResumeLayout(False)
        Me.TBObservacoes.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
