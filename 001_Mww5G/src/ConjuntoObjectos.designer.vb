Partial Class ConjuntoObjectos
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoObjectos))
        Me.TB1 = New System.Windows.Forms.TabControl
        Me.TBIdentificacao = New System.Windows.Forms.TabPage
        Me.GBOrigem = New System.Windows.Forms.GroupBox
        Me.CBFerramenta = New System.Windows.Forms.CheckBox
        Me.CBEmManutencao = New System.Windows.Forms.CheckBox
        Me.LimparLocal = New System.Windows.Forms.Label
        Me.CBLocal = New System.Windows.Forms.ComboBox
        Me.Local = New System.Windows.Forms.Button
        Me.CBSemPlanos = New System.Windows.Forms.CheckBox
        Me.LBDataObjA = New System.Windows.Forms.Label
        Me.LBDataObjDe = New System.Windows.Forms.Label
        Me.DataObjA = New WindowsControl.DateControl
        Me.DataObjDe = New WindowsControl.DateControl
        Me.CBSoPais = New System.Windows.Forms.CheckBox
        Me.LimparCliente = New System.Windows.Forms.Label
        Me.LimparCenCusto = New System.Windows.Forms.Label
        Me.CBCodCliente = New System.Windows.Forms.ComboBox
        Me.CBCodCenCusto = New System.Windows.Forms.ComboBox
        Me.LBCriticidade = New System.Windows.Forms.Label
        Me.CBCriticidade = New System.Windows.Forms.ComboBox
        Me.CodUtilizador02 = New System.Windows.Forms.TextBox
        Me.LBCodUtilizador02 = New System.Windows.Forms.Label
        Me.CodUtilizador01 = New System.Windows.Forms.TextBox
        Me.LBCodUtilizador01 = New System.Windows.Forms.Label
        Me.CodEMM = New System.Windows.Forms.TextBox
        Me.LBCodEMM = New System.Windows.Forms.Label
        Me.CodMatricula = New System.Windows.Forms.TextBox
        Me.LBCodMatricula = New System.Windows.Forms.Label
        Me.CodEstruturado = New System.Windows.Forms.TextBox
        Me.LBCodEstruturado = New System.Windows.Forms.Label
        Me.CBDisponivel = New System.Windows.Forms.CheckBox
        Me.LimparSistema = New System.Windows.Forms.Label
        Me.CBSistema = New System.Windows.Forms.ComboBox
        Me.CBIndisponivel = New System.Windows.Forms.CheckBox
        Me.LBEstadoCalibracao = New System.Windows.Forms.Label
        Me.CBDMM = New System.Windows.Forms.CheckBox
        Me.EstadoCalibracao = New System.Windows.Forms.ComboBox
        Me.CodFamilia = New System.Windows.Forms.TextBox
        Me.CBInactivo = New System.Windows.Forms.CheckBox
        Me.CBGarantia = New System.Windows.Forms.CheckBox
        Me.Familia = New System.Windows.Forms.Button
        Me.CodFornecedor = New System.Windows.Forms.TextBox
        Me.CBContrato = New System.Windows.Forms.CheckBox
        Me.Fornecedor = New System.Windows.Forms.Button
        Me.CodResponsavel = New System.Windows.Forms.TextBox
        Me.CodObjecto = New System.Windows.Forms.TextBox
        Me.CBViatura = New System.Windows.Forms.CheckBox
        Me.Responsavel = New System.Windows.Forms.Button
        Me.LBDscObjecto = New System.Windows.Forms.Label
        Me.CodTipoObjecto = New System.Windows.Forms.TextBox
        Me.TipoObjecto = New System.Windows.Forms.Button
        Me.CBCliente = New System.Windows.Forms.CheckBox
        Me.Cliente = New System.Windows.Forms.Button
        Me.LBCodObjecto = New System.Windows.Forms.Label
        Me.DscObjecto = New System.Windows.Forms.TextBox
        Me.CBCentroCusto = New System.Windows.Forms.CheckBox
        Me.Sistema = New System.Windows.Forms.Button
        Me.CenCusto = New System.Windows.Forms.Button
        Me.TBCaract01 = New System.Windows.Forms.TabPage
        Me.GBCaract01 = New System.Windows.Forms.GroupBox
        Me.LBCar15 = New System.Windows.Forms.Label
        Me.Car15 = New System.Windows.Forms.TextBox
        Me.Car16 = New System.Windows.Forms.TextBox
        Me.LB16 = New System.Windows.Forms.Label
        Me.LB15 = New System.Windows.Forms.Label
        Me.LBCar16 = New System.Windows.Forms.Label
        Me.LBCar14 = New System.Windows.Forms.Label
        Me.LB17 = New System.Windows.Forms.Label
        Me.Car14 = New System.Windows.Forms.TextBox
        Me.Car17 = New System.Windows.Forms.TextBox
        Me.LB14 = New System.Windows.Forms.Label
        Me.LBCar17 = New System.Windows.Forms.Label
        Me.LBCar13 = New System.Windows.Forms.Label
        Me.LB18 = New System.Windows.Forms.Label
        Me.Car13 = New System.Windows.Forms.TextBox
        Me.Car18 = New System.Windows.Forms.TextBox
        Me.LB13 = New System.Windows.Forms.Label
        Me.LBCar18 = New System.Windows.Forms.Label
        Me.LBCar12 = New System.Windows.Forms.Label
        Me.LB19 = New System.Windows.Forms.Label
        Me.Car12 = New System.Windows.Forms.TextBox
        Me.Car19 = New System.Windows.Forms.TextBox
        Me.LB12 = New System.Windows.Forms.Label
        Me.LBCar19 = New System.Windows.Forms.Label
        Me.LBCar11 = New System.Windows.Forms.Label
        Me.LB20 = New System.Windows.Forms.Label
        Me.Car11 = New System.Windows.Forms.TextBox
        Me.Car20 = New System.Windows.Forms.TextBox
        Me.LB11 = New System.Windows.Forms.Label
        Me.LBCar20 = New System.Windows.Forms.Label
        Me.LBCar10 = New System.Windows.Forms.Label
        Me.Car10 = New System.Windows.Forms.TextBox
        Me.LB10 = New System.Windows.Forms.Label
        Me.LBCar09 = New System.Windows.Forms.Label
        Me.Car09 = New System.Windows.Forms.TextBox
        Me.LB09 = New System.Windows.Forms.Label
        Me.LBCar08 = New System.Windows.Forms.Label
        Me.Car08 = New System.Windows.Forms.TextBox
        Me.LB08 = New System.Windows.Forms.Label
        Me.LBCar07 = New System.Windows.Forms.Label
        Me.Car07 = New System.Windows.Forms.TextBox
        Me.LB07 = New System.Windows.Forms.Label
        Me.LBCar06 = New System.Windows.Forms.Label
        Me.Car06 = New System.Windows.Forms.TextBox
        Me.LB06 = New System.Windows.Forms.Label
        Me.LBCar05 = New System.Windows.Forms.Label
        Me.Car05 = New System.Windows.Forms.TextBox
        Me.LB05 = New System.Windows.Forms.Label
        Me.LBCar04 = New System.Windows.Forms.Label
        Me.Car04 = New System.Windows.Forms.TextBox
        Me.LB04 = New System.Windows.Forms.Label
        Me.LBCar03 = New System.Windows.Forms.Label
        Me.Car03 = New System.Windows.Forms.TextBox
        Me.LB03 = New System.Windows.Forms.Label
        Me.LBCar02 = New System.Windows.Forms.Label
        Me.Car02 = New System.Windows.Forms.TextBox
        Me.LB02 = New System.Windows.Forms.Label
        Me.LBCar01 = New System.Windows.Forms.Label
        Me.Car01 = New System.Windows.Forms.TextBox
        Me.LB01 = New System.Windows.Forms.Label
        Me.TBCaract02 = New System.Windows.Forms.TabPage
        Me.GBCaract02 = New System.Windows.Forms.GroupBox
        Me.LBCar40 = New System.Windows.Forms.Label
        Me.Car40 = New System.Windows.Forms.TextBox
        Me.LB40 = New System.Windows.Forms.Label
        Me.LBCar39 = New System.Windows.Forms.Label
        Me.Car39 = New System.Windows.Forms.TextBox
        Me.LB39 = New System.Windows.Forms.Label
        Me.LBCar38 = New System.Windows.Forms.Label
        Me.Car38 = New System.Windows.Forms.TextBox
        Me.LB38 = New System.Windows.Forms.Label
        Me.LBCar37 = New System.Windows.Forms.Label
        Me.Car37 = New System.Windows.Forms.TextBox
        Me.LB37 = New System.Windows.Forms.Label
        Me.LBCar36 = New System.Windows.Forms.Label
        Me.Car36 = New System.Windows.Forms.TextBox
        Me.LB36 = New System.Windows.Forms.Label
        Me.LBCar35 = New System.Windows.Forms.Label
        Me.Car35 = New System.Windows.Forms.TextBox
        Me.LB35 = New System.Windows.Forms.Label
        Me.LBCar34 = New System.Windows.Forms.Label
        Me.Car34 = New System.Windows.Forms.TextBox
        Me.LB34 = New System.Windows.Forms.Label
        Me.LBCar33 = New System.Windows.Forms.Label
        Me.Car33 = New System.Windows.Forms.TextBox
        Me.LB33 = New System.Windows.Forms.Label
        Me.LBCar32 = New System.Windows.Forms.Label
        Me.Car32 = New System.Windows.Forms.TextBox
        Me.LB32 = New System.Windows.Forms.Label
        Me.LBCar31 = New System.Windows.Forms.Label
        Me.Car31 = New System.Windows.Forms.TextBox
        Me.LB31 = New System.Windows.Forms.Label
        Me.LBCar30 = New System.Windows.Forms.Label
        Me.Car30 = New System.Windows.Forms.TextBox
        Me.LB30 = New System.Windows.Forms.Label
        Me.LBCar29 = New System.Windows.Forms.Label
        Me.Car29 = New System.Windows.Forms.TextBox
        Me.LB29 = New System.Windows.Forms.Label
        Me.LBCar28 = New System.Windows.Forms.Label
        Me.Car28 = New System.Windows.Forms.TextBox
        Me.LB28 = New System.Windows.Forms.Label
        Me.LBCar27 = New System.Windows.Forms.Label
        Me.Car27 = New System.Windows.Forms.TextBox
        Me.LB27 = New System.Windows.Forms.Label
        Me.LBCar26 = New System.Windows.Forms.Label
        Me.Car26 = New System.Windows.Forms.TextBox
        Me.LB26 = New System.Windows.Forms.Label
        Me.LBCar25 = New System.Windows.Forms.Label
        Me.Car25 = New System.Windows.Forms.TextBox
        Me.LB25 = New System.Windows.Forms.Label
        Me.LBCar24 = New System.Windows.Forms.Label
        Me.Car24 = New System.Windows.Forms.TextBox
        Me.LB24 = New System.Windows.Forms.Label
        Me.LBCar23 = New System.Windows.Forms.Label
        Me.Car23 = New System.Windows.Forms.TextBox
        Me.LB23 = New System.Windows.Forms.Label
        Me.LBCar22 = New System.Windows.Forms.Label
        Me.Car22 = New System.Windows.Forms.TextBox
        Me.LB22 = New System.Windows.Forms.Label
        Me.LBCar21 = New System.Windows.Forms.Label
        Me.Car21 = New System.Windows.Forms.TextBox
        Me.LB21 = New System.Windows.Forms.Label
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip
        Me.Limpar = New System.Windows.Forms.ToolStripButton
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator
        Me.Procurar = New System.Windows.Forms.ToolStripButton
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator
        Me.TB1.SuspendLayout()
        Me.TBIdentificacao.SuspendLayout()
        Me.GBOrigem.SuspendLayout()
        Me.TBCaract01.SuspendLayout()
        Me.GBCaract01.SuspendLayout()
        Me.TBCaract02.SuspendLayout()
        Me.GBCaract02.SuspendLayout()
        Me.BarraFerramentas.SuspendLayout()
        Me.SuspendLayout()
        '
        'TB1
        '
        Me.TB1.Controls.Add(Me.TBIdentificacao)
        Me.TB1.Controls.Add(Me.TBCaract01)
        Me.TB1.Controls.Add(Me.TBCaract02)
        Me.TB1.Location = New System.Drawing.Point(10, 40)
        Me.TB1.Name = "TB1"
        Me.TB1.SelectedIndex = 0
        Me.TB1.Size = New System.Drawing.Size(800, 432)
        Me.TB1.TabIndex = 0
        '
        'TBIdentificacao
        '
        Me.TBIdentificacao.Controls.Add(Me.GBOrigem)
        Me.TBIdentificacao.Location = New System.Drawing.Point(4, 22)
        Me.TBIdentificacao.Name = "TBIdentificacao"
        Me.TBIdentificacao.Padding = New System.Windows.Forms.Padding(3)
        Me.TBIdentificacao.Size = New System.Drawing.Size(792, 406)
        Me.TBIdentificacao.TabIndex = 0
        Me.TBIdentificacao.Text = "Identificação"
        Me.TBIdentificacao.UseVisualStyleBackColor = True
        '
        'GBOrigem
        '
        Me.GBOrigem.Controls.Add(Me.CBFerramenta)
        Me.GBOrigem.Controls.Add(Me.CBEmManutencao)
        Me.GBOrigem.Controls.Add(Me.LimparLocal)
        Me.GBOrigem.Controls.Add(Me.CBLocal)
        Me.GBOrigem.Controls.Add(Me.Local)
        Me.GBOrigem.Controls.Add(Me.CBSemPlanos)
        Me.GBOrigem.Controls.Add(Me.LBDataObjA)
        Me.GBOrigem.Controls.Add(Me.LBDataObjDe)
        Me.GBOrigem.Controls.Add(Me.DataObjA)
        Me.GBOrigem.Controls.Add(Me.DataObjDe)
        Me.GBOrigem.Controls.Add(Me.CBSoPais)
        Me.GBOrigem.Controls.Add(Me.LimparCliente)
        Me.GBOrigem.Controls.Add(Me.LimparCenCusto)
        Me.GBOrigem.Controls.Add(Me.CBCodCliente)
        Me.GBOrigem.Controls.Add(Me.CBCodCenCusto)
        Me.GBOrigem.Controls.Add(Me.LBCriticidade)
        Me.GBOrigem.Controls.Add(Me.CBCriticidade)
        Me.GBOrigem.Controls.Add(Me.CodUtilizador02)
        Me.GBOrigem.Controls.Add(Me.LBCodUtilizador02)
        Me.GBOrigem.Controls.Add(Me.CodUtilizador01)
        Me.GBOrigem.Controls.Add(Me.LBCodUtilizador01)
        Me.GBOrigem.Controls.Add(Me.CodEMM)
        Me.GBOrigem.Controls.Add(Me.LBCodEMM)
        Me.GBOrigem.Controls.Add(Me.CodMatricula)
        Me.GBOrigem.Controls.Add(Me.LBCodMatricula)
        Me.GBOrigem.Controls.Add(Me.CodEstruturado)
        Me.GBOrigem.Controls.Add(Me.LBCodEstruturado)
        Me.GBOrigem.Controls.Add(Me.CBDisponivel)
        Me.GBOrigem.Controls.Add(Me.LimparSistema)
        Me.GBOrigem.Controls.Add(Me.CBSistema)
        Me.GBOrigem.Controls.Add(Me.CBIndisponivel)
        Me.GBOrigem.Controls.Add(Me.LBEstadoCalibracao)
        Me.GBOrigem.Controls.Add(Me.CBDMM)
        Me.GBOrigem.Controls.Add(Me.EstadoCalibracao)
        Me.GBOrigem.Controls.Add(Me.CodFamilia)
        Me.GBOrigem.Controls.Add(Me.CBInactivo)
        Me.GBOrigem.Controls.Add(Me.CBGarantia)
        Me.GBOrigem.Controls.Add(Me.Familia)
        Me.GBOrigem.Controls.Add(Me.CodFornecedor)
        Me.GBOrigem.Controls.Add(Me.CBContrato)
        Me.GBOrigem.Controls.Add(Me.Fornecedor)
        Me.GBOrigem.Controls.Add(Me.CodResponsavel)
        Me.GBOrigem.Controls.Add(Me.CodObjecto)
        Me.GBOrigem.Controls.Add(Me.CBViatura)
        Me.GBOrigem.Controls.Add(Me.Responsavel)
        Me.GBOrigem.Controls.Add(Me.LBDscObjecto)
        Me.GBOrigem.Controls.Add(Me.CodTipoObjecto)
        Me.GBOrigem.Controls.Add(Me.TipoObjecto)
        Me.GBOrigem.Controls.Add(Me.CBCliente)
        Me.GBOrigem.Controls.Add(Me.Cliente)
        Me.GBOrigem.Controls.Add(Me.LBCodObjecto)
        Me.GBOrigem.Controls.Add(Me.DscObjecto)
        Me.GBOrigem.Controls.Add(Me.CBCentroCusto)
        Me.GBOrigem.Controls.Add(Me.Sistema)
        Me.GBOrigem.Controls.Add(Me.CenCusto)
        Me.GBOrigem.Location = New System.Drawing.Point(10, 10)
        Me.GBOrigem.Name = "GBOrigem"
        Me.GBOrigem.Size = New System.Drawing.Size(768, 384)
        Me.GBOrigem.TabIndex = 0
        Me.GBOrigem.TabStop = False
        '
        'CBFerramenta
        '
        Me.CBFerramenta.AutoSize = True
        Me.CBFerramenta.Location = New System.Drawing.Point(518, 152)
        Me.CBFerramenta.Name = "CBFerramenta"
        Me.CBFerramenta.Size = New System.Drawing.Size(79, 17)
        Me.CBFerramenta.TabIndex = 44
        Me.CBFerramenta.Text = "Ferramenta"
        Me.CBFerramenta.UseVisualStyleBackColor = True
        '
        'CBEmManutencao
        '
        Me.CBEmManutencao.AutoSize = True
        Me.CBEmManutencao.Location = New System.Drawing.Point(518, 172)
        Me.CBEmManutencao.Name = "CBEmManutencao"
        Me.CBEmManutencao.Size = New System.Drawing.Size(104, 17)
        Me.CBEmManutencao.TabIndex = 45
        Me.CBEmManutencao.Text = "Em Manutenção"
        Me.CBEmManutencao.UseVisualStyleBackColor = True
        '
        'LimparLocal
        '
        Me.LimparLocal.AutoSize = True
        Me.LimparLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimparLocal.Location = New System.Drawing.Point(474, 251)
        Me.LimparLocal.Name = "LimparLocal"
        Me.LimparLocal.Size = New System.Drawing.Size(15, 13)
        Me.LimparLocal.TabIndex = 33
        Me.LimparLocal.Text = "X"
        '
        'CBLocal
        '
        Me.CBLocal.FormattingEnabled = True
        Me.CBLocal.Location = New System.Drawing.Point(148, 247)
        Me.CBLocal.MaxLength = 20
        Me.CBLocal.Name = "CBLocal"
        Me.CBLocal.Size = New System.Drawing.Size(320, 21)
        Me.CBLocal.Sorted = True
        Me.CBLocal.TabIndex = 32
        '
        'Local
        '
        Me.Local.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Local.Location = New System.Drawing.Point(18, 245)
        Me.Local.Name = "Local"
        Me.Local.Size = New System.Drawing.Size(120, 23)
        Me.Local.TabIndex = 31
        Me.Local.Text = "Localização"
        Me.Local.UseVisualStyleBackColor = True
        '
        'CBSemPlanos
        '
        Me.CBSemPlanos.AutoSize = True
        Me.CBSemPlanos.Location = New System.Drawing.Point(518, 272)
        Me.CBSemPlanos.Name = "CBSemPlanos"
        Me.CBSemPlanos.Size = New System.Drawing.Size(145, 17)
        Me.CBSemPlanos.TabIndex = 50
        Me.CBSemPlanos.Text = "Sem Planos Manutenção"
        Me.CBSemPlanos.UseVisualStyleBackColor = True
        '
        'LBDataObjA
        '
        Me.LBDataObjA.AutoSize = True
        Me.LBDataObjA.Location = New System.Drawing.Point(659, 16)
        Me.LBDataObjA.Name = "LBDataObjA"
        Me.LBDataObjA.Size = New System.Drawing.Size(17, 13)
        Me.LBDataObjA.TabIndex = 6
        Me.LBDataObjA.Text = "A:"
        '
        'LBDataObjDe
        '
        Me.LBDataObjDe.AutoSize = True
        Me.LBDataObjDe.Location = New System.Drawing.Point(555, 16)
        Me.LBDataObjDe.Name = "LBDataObjDe"
        Me.LBDataObjDe.Size = New System.Drawing.Size(24, 13)
        Me.LBDataObjDe.TabIndex = 4
        Me.LBDataObjDe.Text = "De:"
        '
        'DataObjA
        '
        Me.DataObjA.DateValue = ""
        Me.DataObjA.Location = New System.Drawing.Point(662, 32)
        Me.DataObjA.Name = "DataObjA"
        Me.DataObjA.ReadOnlyDate = False
        Me.DataObjA.Size = New System.Drawing.Size(85, 20)
        Me.DataObjA.TabIndex = 7
        '
        'DataObjDe
        '
        Me.DataObjDe.DateValue = ""
        Me.DataObjDe.Location = New System.Drawing.Point(558, 32)
        Me.DataObjDe.Name = "DataObjDe"
        Me.DataObjDe.ReadOnlyDate = False
        Me.DataObjDe.Size = New System.Drawing.Size(85, 20)
        Me.DataObjDe.TabIndex = 5
        '
        'CBSoPais
        '
        Me.CBSoPais.AutoSize = True
        Me.CBSoPais.Location = New System.Drawing.Point(518, 252)
        Me.CBSoPais.Name = "CBSoPais"
        Me.CBSoPais.Size = New System.Drawing.Size(62, 17)
        Me.CBSoPais.TabIndex = 49
        Me.CBSoPais.Text = "Só Pais"
        Me.CBSoPais.UseVisualStyleBackColor = True
        '
        'LimparCliente
        '
        Me.LimparCliente.AutoSize = True
        Me.LimparCliente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimparCliente.Location = New System.Drawing.Point(474, 216)
        Me.LimparCliente.Name = "LimparCliente"
        Me.LimparCliente.Size = New System.Drawing.Size(15, 13)
        Me.LimparCliente.TabIndex = 30
        Me.LimparCliente.Text = "X"
        '
        'LimparCenCusto
        '
        Me.LimparCenCusto.AutoSize = True
        Me.LimparCenCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimparCenCusto.Location = New System.Drawing.Point(474, 181)
        Me.LimparCenCusto.Name = "LimparCenCusto"
        Me.LimparCenCusto.Size = New System.Drawing.Size(15, 13)
        Me.LimparCenCusto.TabIndex = 26
        Me.LimparCenCusto.Text = "X"
        '
        'CBCodCliente
        '
        Me.CBCodCliente.FormattingEnabled = True
        Me.CBCodCliente.Location = New System.Drawing.Point(148, 212)
        Me.CBCodCliente.MaxLength = 20
        Me.CBCodCliente.Name = "CBCodCliente"
        Me.CBCodCliente.Size = New System.Drawing.Size(320, 21)
        Me.CBCodCliente.Sorted = True
        Me.CBCodCliente.TabIndex = 29
        '
        'CBCodCenCusto
        '
        Me.CBCodCenCusto.FormattingEnabled = True
        Me.CBCodCenCusto.Location = New System.Drawing.Point(148, 177)
        Me.CBCodCenCusto.MaxLength = 20
        Me.CBCodCenCusto.Name = "CBCodCenCusto"
        Me.CBCodCenCusto.Size = New System.Drawing.Size(320, 21)
        Me.CBCodCenCusto.Sorted = True
        Me.CBCodCenCusto.TabIndex = 25
        '
        'LBCriticidade
        '
        Me.LBCriticidade.AutoSize = True
        Me.LBCriticidade.Location = New System.Drawing.Point(515, 296)
        Me.LBCriticidade.Name = "LBCriticidade"
        Me.LBCriticidade.Size = New System.Drawing.Size(59, 13)
        Me.LBCriticidade.TabIndex = 51
        Me.LBCriticidade.Text = "Criticidade:"
        '
        'CBCriticidade
        '
        Me.CBCriticidade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBCriticidade.FormattingEnabled = True
        Me.CBCriticidade.Location = New System.Drawing.Point(518, 312)
        Me.CBCriticidade.Name = "CBCriticidade"
        Me.CBCriticidade.Size = New System.Drawing.Size(180, 21)
        Me.CBCriticidade.TabIndex = 52
        '
        'CodUtilizador02
        '
        Me.CodUtilizador02.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodUtilizador02.Location = New System.Drawing.Point(617, 72)
        Me.CodUtilizador02.MaxLength = 30
        Me.CodUtilizador02.Name = "CodUtilizador02"
        Me.CodUtilizador02.Size = New System.Drawing.Size(130, 20)
        Me.CodUtilizador02.TabIndex = 17
        '
        'LBCodUtilizador02
        '
        Me.LBCodUtilizador02.AutoSize = True
        Me.LBCodUtilizador02.Location = New System.Drawing.Point(614, 56)
        Me.LBCodUtilizador02.Name = "LBCodUtilizador02"
        Me.LBCodUtilizador02.Size = New System.Drawing.Size(122, 13)
        Me.LBCodUtilizador02.TabIndex = 16
        Me.LBCodUtilizador02.Text = "Código Utilizador N.º 02:"
        '
        'CodUtilizador01
        '
        Me.CodUtilizador01.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodUtilizador01.Location = New System.Drawing.Point(462, 72)
        Me.CodUtilizador01.MaxLength = 30
        Me.CodUtilizador01.Name = "CodUtilizador01"
        Me.CodUtilizador01.Size = New System.Drawing.Size(130, 20)
        Me.CodUtilizador01.TabIndex = 15
        '
        'LBCodUtilizador01
        '
        Me.LBCodUtilizador01.AutoSize = True
        Me.LBCodUtilizador01.Location = New System.Drawing.Point(459, 56)
        Me.LBCodUtilizador01.Name = "LBCodUtilizador01"
        Me.LBCodUtilizador01.Size = New System.Drawing.Size(122, 13)
        Me.LBCodUtilizador01.TabIndex = 14
        Me.LBCodUtilizador01.Text = "Código Utilizador N.º 01:"
        '
        'CodEMM
        '
        Me.CodEMM.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEMM.Location = New System.Drawing.Point(306, 72)
        Me.CodEMM.MaxLength = 30
        Me.CodEMM.Name = "CodEMM"
        Me.CodEMM.Size = New System.Drawing.Size(130, 20)
        Me.CodEMM.TabIndex = 13
        '
        'LBCodEMM
        '
        Me.LBCodEMM.AutoSize = True
        Me.LBCodEMM.Location = New System.Drawing.Point(303, 56)
        Me.LBCodEMM.Name = "LBCodEMM"
        Me.LBCodEMM.Size = New System.Drawing.Size(71, 13)
        Me.LBCodEMM.TabIndex = 12
        Me.LBCodEMM.Text = "Código EMM:"
        '
        'CodMatricula
        '
        Me.CodMatricula.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodMatricula.Location = New System.Drawing.Point(148, 72)
        Me.CodMatricula.MaxLength = 30
        Me.CodMatricula.Name = "CodMatricula"
        Me.CodMatricula.Size = New System.Drawing.Size(130, 20)
        Me.CodMatricula.TabIndex = 11
        '
        'LBCodMatricula
        '
        Me.LBCodMatricula.AutoSize = True
        Me.LBCodMatricula.Location = New System.Drawing.Point(145, 56)
        Me.LBCodMatricula.Name = "LBCodMatricula"
        Me.LBCodMatricula.Size = New System.Drawing.Size(55, 13)
        Me.LBCodMatricula.TabIndex = 10
        Me.LBCodMatricula.Text = "Matrícula:"
        '
        'CodEstruturado
        '
        Me.CodEstruturado.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEstruturado.Location = New System.Drawing.Point(18, 72)
        Me.CodEstruturado.MaxLength = 30
        Me.CodEstruturado.Name = "CodEstruturado"
        Me.CodEstruturado.Size = New System.Drawing.Size(120, 20)
        Me.CodEstruturado.TabIndex = 9
        '
        'LBCodEstruturado
        '
        Me.LBCodEstruturado.AutoSize = True
        Me.LBCodEstruturado.Location = New System.Drawing.Point(15, 56)
        Me.LBCodEstruturado.Name = "LBCodEstruturado"
        Me.LBCodEstruturado.Size = New System.Drawing.Size(100, 13)
        Me.LBCodEstruturado.TabIndex = 8
        Me.LBCodEstruturado.Text = "Código Estruturado:"
        '
        'CBDisponivel
        '
        Me.CBDisponivel.AutoSize = True
        Me.CBDisponivel.Location = New System.Drawing.Point(518, 132)
        Me.CBDisponivel.Name = "CBDisponivel"
        Me.CBDisponivel.Size = New System.Drawing.Size(77, 17)
        Me.CBDisponivel.TabIndex = 42
        Me.CBDisponivel.Text = "Disponível"
        Me.CBDisponivel.UseVisualStyleBackColor = True
        '
        'LimparSistema
        '
        Me.LimparSistema.AutoSize = True
        Me.LimparSistema.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimparSistema.Location = New System.Drawing.Point(474, 111)
        Me.LimparSistema.Name = "LimparSistema"
        Me.LimparSistema.Size = New System.Drawing.Size(15, 13)
        Me.LimparSistema.TabIndex = 20
        Me.LimparSistema.Text = "X"
        '
        'CBSistema
        '
        Me.CBSistema.FormattingEnabled = True
        Me.CBSistema.Location = New System.Drawing.Point(148, 107)
        Me.CBSistema.MaxLength = 50
        Me.CBSistema.Name = "CBSistema"
        Me.CBSistema.Size = New System.Drawing.Size(320, 21)
        Me.CBSistema.Sorted = True
        Me.CBSistema.TabIndex = 19
        '
        'CBIndisponivel
        '
        Me.CBIndisponivel.AutoSize = True
        Me.CBIndisponivel.Location = New System.Drawing.Point(628, 132)
        Me.CBIndisponivel.Name = "CBIndisponivel"
        Me.CBIndisponivel.Size = New System.Drawing.Size(84, 17)
        Me.CBIndisponivel.TabIndex = 43
        Me.CBIndisponivel.Text = "Indisponível"
        Me.CBIndisponivel.UseVisualStyleBackColor = True
        '
        'LBEstadoCalibracao
        '
        Me.LBEstadoCalibracao.AutoSize = True
        Me.LBEstadoCalibracao.Location = New System.Drawing.Point(515, 336)
        Me.LBEstadoCalibracao.Name = "LBEstadoCalibracao"
        Me.LBEstadoCalibracao.Size = New System.Drawing.Size(96, 13)
        Me.LBEstadoCalibracao.TabIndex = 53
        Me.LBEstadoCalibracao.Text = "Estado Calibração:"
        Me.LBEstadoCalibracao.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBDMM
        '
        Me.CBDMM.AutoSize = True
        Me.CBDMM.Location = New System.Drawing.Point(628, 112)
        Me.CBDMM.Name = "CBDMM"
        Me.CBDMM.Size = New System.Drawing.Size(52, 17)
        Me.CBDMM.TabIndex = 41
        Me.CBDMM.Text = "DMM"
        Me.CBDMM.UseVisualStyleBackColor = True
        '
        'EstadoCalibracao
        '
        Me.EstadoCalibracao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EstadoCalibracao.FormattingEnabled = True
        Me.EstadoCalibracao.Location = New System.Drawing.Point(518, 352)
        Me.EstadoCalibracao.Name = "EstadoCalibracao"
        Me.EstadoCalibracao.Size = New System.Drawing.Size(180, 21)
        Me.EstadoCalibracao.TabIndex = 54
        '
        'CodFamilia
        '
        Me.CodFamilia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFamilia.Location = New System.Drawing.Point(148, 352)
        Me.CodFamilia.MaxLength = 15
        Me.CodFamilia.Name = "CodFamilia"
        Me.CodFamilia.Size = New System.Drawing.Size(340, 20)
        Me.CodFamilia.TabIndex = 39
        '
        'CBInactivo
        '
        Me.CBInactivo.Location = New System.Drawing.Point(518, 192)
        Me.CBInactivo.Name = "CBInactivo"
        Me.CBInactivo.Size = New System.Drawing.Size(104, 17)
        Me.CBInactivo.TabIndex = 46
        Me.CBInactivo.Text = "Objecto Inactivo"
        Me.CBInactivo.UseVisualStyleBackColor = True
        '
        'CBGarantia
        '
        Me.CBGarantia.AutoSize = True
        Me.CBGarantia.Location = New System.Drawing.Point(518, 232)
        Me.CBGarantia.Name = "CBGarantia"
        Me.CBGarantia.Size = New System.Drawing.Size(66, 17)
        Me.CBGarantia.TabIndex = 48
        Me.CBGarantia.Text = "Garantia"
        Me.CBGarantia.UseVisualStyleBackColor = True
        '
        'Familia
        '
        Me.Familia.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Familia.Location = New System.Drawing.Point(18, 350)
        Me.Familia.Name = "Familia"
        Me.Familia.Size = New System.Drawing.Size(120, 23)
        Me.Familia.TabIndex = 38
        Me.Familia.Text = "Familia"
        Me.Familia.UseVisualStyleBackColor = True
        '
        'CodFornecedor
        '
        Me.CodFornecedor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFornecedor.Location = New System.Drawing.Point(148, 317)
        Me.CodFornecedor.MaxLength = 10
        Me.CodFornecedor.Name = "CodFornecedor"
        Me.CodFornecedor.Size = New System.Drawing.Size(340, 20)
        Me.CodFornecedor.TabIndex = 37
        '
        'CBContrato
        '
        Me.CBContrato.AutoSize = True
        Me.CBContrato.Location = New System.Drawing.Point(518, 212)
        Me.CBContrato.Name = "CBContrato"
        Me.CBContrato.Size = New System.Drawing.Size(66, 17)
        Me.CBContrato.TabIndex = 47
        Me.CBContrato.Text = "Contrato"
        Me.CBContrato.UseVisualStyleBackColor = True
        '
        'Fornecedor
        '
        Me.Fornecedor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Fornecedor.Location = New System.Drawing.Point(18, 315)
        Me.Fornecedor.Name = "Fornecedor"
        Me.Fornecedor.Size = New System.Drawing.Size(120, 23)
        Me.Fornecedor.TabIndex = 36
        Me.Fornecedor.Text = "Fornecedor"
        Me.Fornecedor.UseVisualStyleBackColor = True
        '
        'CodResponsavel
        '
        Me.CodResponsavel.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodResponsavel.Location = New System.Drawing.Point(148, 282)
        Me.CodResponsavel.MaxLength = 15
        Me.CodResponsavel.Name = "CodResponsavel"
        Me.CodResponsavel.Size = New System.Drawing.Size(340, 20)
        Me.CodResponsavel.TabIndex = 35
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(18, 32)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(120, 20)
        Me.CodObjecto.TabIndex = 1
        '
        'CBViatura
        '
        Me.CBViatura.AutoSize = True
        Me.CBViatura.Location = New System.Drawing.Point(518, 112)
        Me.CBViatura.Name = "CBViatura"
        Me.CBViatura.Size = New System.Drawing.Size(59, 17)
        Me.CBViatura.TabIndex = 40
        Me.CBViatura.Text = "Viatura"
        Me.CBViatura.UseVisualStyleBackColor = True
        '
        'Responsavel
        '
        Me.Responsavel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Responsavel.Location = New System.Drawing.Point(18, 280)
        Me.Responsavel.Name = "Responsavel"
        Me.Responsavel.Size = New System.Drawing.Size(120, 23)
        Me.Responsavel.TabIndex = 34
        Me.Responsavel.Text = "Operador"
        Me.Responsavel.UseVisualStyleBackColor = True
        '
        'LBDscObjecto
        '
        Me.LBDscObjecto.AutoSize = True
        Me.LBDscObjecto.Location = New System.Drawing.Point(145, 16)
        Me.LBDscObjecto.Name = "LBDscObjecto"
        Me.LBDscObjecto.Size = New System.Drawing.Size(58, 13)
        Me.LBDscObjecto.TabIndex = 2
        Me.LBDscObjecto.Text = "Descrição:"
        '
        'CodTipoObjecto
        '
        Me.CodTipoObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoObjecto.Location = New System.Drawing.Point(148, 142)
        Me.CodTipoObjecto.MaxLength = 5
        Me.CodTipoObjecto.Name = "CodTipoObjecto"
        Me.CodTipoObjecto.Size = New System.Drawing.Size(340, 20)
        Me.CodTipoObjecto.TabIndex = 22
        '
        'TipoObjecto
        '
        Me.TipoObjecto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.TipoObjecto.Location = New System.Drawing.Point(18, 140)
        Me.TipoObjecto.Name = "TipoObjecto"
        Me.TipoObjecto.Size = New System.Drawing.Size(120, 23)
        Me.TipoObjecto.TabIndex = 21
        Me.TipoObjecto.Text = "Tipo Objecto"
        Me.TipoObjecto.UseVisualStyleBackColor = True
        '
        'CBCliente
        '
        Me.CBCliente.AutoSize = True
        Me.CBCliente.Location = New System.Drawing.Point(18, 214)
        Me.CBCliente.Name = "CBCliente"
        Me.CBCliente.Size = New System.Drawing.Size(15, 14)
        Me.CBCliente.TabIndex = 27
        Me.CBCliente.UseVisualStyleBackColor = True
        '
        'Cliente
        '
        Me.Cliente.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cliente.Location = New System.Drawing.Point(39, 210)
        Me.Cliente.Name = "Cliente"
        Me.Cliente.Size = New System.Drawing.Size(99, 23)
        Me.Cliente.TabIndex = 28
        Me.Cliente.Text = "Cliente"
        Me.Cliente.UseVisualStyleBackColor = True
        '
        'LBCodObjecto
        '
        Me.LBCodObjecto.AutoSize = True
        Me.LBCodObjecto.Location = New System.Drawing.Point(15, 16)
        Me.LBCodObjecto.Name = "LBCodObjecto"
        Me.LBCodObjecto.Size = New System.Drawing.Size(43, 13)
        Me.LBCodObjecto.TabIndex = 0
        Me.LBCodObjecto.Text = "Código:"
        '
        'DscObjecto
        '
        Me.DscObjecto.Location = New System.Drawing.Point(148, 32)
        Me.DscObjecto.MaxLength = 50
        Me.DscObjecto.Name = "DscObjecto"
        Me.DscObjecto.Size = New System.Drawing.Size(390, 20)
        Me.DscObjecto.TabIndex = 3
        '
        'CBCentroCusto
        '
        Me.CBCentroCusto.AutoSize = True
        Me.CBCentroCusto.Location = New System.Drawing.Point(18, 179)
        Me.CBCentroCusto.Name = "CBCentroCusto"
        Me.CBCentroCusto.Size = New System.Drawing.Size(15, 14)
        Me.CBCentroCusto.TabIndex = 23
        Me.CBCentroCusto.UseVisualStyleBackColor = True
        '
        'Sistema
        '
        Me.Sistema.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Sistema.Location = New System.Drawing.Point(18, 105)
        Me.Sistema.Name = "Sistema"
        Me.Sistema.Size = New System.Drawing.Size(120, 23)
        Me.Sistema.TabIndex = 18
        Me.Sistema.Text = "Sistema"
        Me.Sistema.UseVisualStyleBackColor = True
        '
        'CenCusto
        '
        Me.CenCusto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CenCusto.Location = New System.Drawing.Point(39, 175)
        Me.CenCusto.Name = "CenCusto"
        Me.CenCusto.Size = New System.Drawing.Size(99, 23)
        Me.CenCusto.TabIndex = 24
        Me.CenCusto.Text = "C. Custo"
        Me.CenCusto.UseVisualStyleBackColor = True
        '
        'TBCaract01
        '
        Me.TBCaract01.Controls.Add(Me.GBCaract01)
        Me.TBCaract01.Location = New System.Drawing.Point(4, 22)
        Me.TBCaract01.Name = "TBCaract01"
        Me.TBCaract01.Padding = New System.Windows.Forms.Padding(3)
        Me.TBCaract01.Size = New System.Drawing.Size(792, 406)
        Me.TBCaract01.TabIndex = 1
        Me.TBCaract01.Text = "Características 01..20"
        Me.TBCaract01.UseVisualStyleBackColor = True
        '
        'GBCaract01
        '
        Me.GBCaract01.Controls.Add(Me.LBCar15)
        Me.GBCaract01.Controls.Add(Me.Car15)
        Me.GBCaract01.Controls.Add(Me.Car16)
        Me.GBCaract01.Controls.Add(Me.LB16)
        Me.GBCaract01.Controls.Add(Me.LB15)
        Me.GBCaract01.Controls.Add(Me.LBCar16)
        Me.GBCaract01.Controls.Add(Me.LBCar14)
        Me.GBCaract01.Controls.Add(Me.LB17)
        Me.GBCaract01.Controls.Add(Me.Car14)
        Me.GBCaract01.Controls.Add(Me.Car17)
        Me.GBCaract01.Controls.Add(Me.LB14)
        Me.GBCaract01.Controls.Add(Me.LBCar17)
        Me.GBCaract01.Controls.Add(Me.LBCar13)
        Me.GBCaract01.Controls.Add(Me.LB18)
        Me.GBCaract01.Controls.Add(Me.Car13)
        Me.GBCaract01.Controls.Add(Me.Car18)
        Me.GBCaract01.Controls.Add(Me.LB13)
        Me.GBCaract01.Controls.Add(Me.LBCar18)
        Me.GBCaract01.Controls.Add(Me.LBCar12)
        Me.GBCaract01.Controls.Add(Me.LB19)
        Me.GBCaract01.Controls.Add(Me.Car12)
        Me.GBCaract01.Controls.Add(Me.Car19)
        Me.GBCaract01.Controls.Add(Me.LB12)
        Me.GBCaract01.Controls.Add(Me.LBCar19)
        Me.GBCaract01.Controls.Add(Me.LBCar11)
        Me.GBCaract01.Controls.Add(Me.LB20)
        Me.GBCaract01.Controls.Add(Me.Car11)
        Me.GBCaract01.Controls.Add(Me.Car20)
        Me.GBCaract01.Controls.Add(Me.LB11)
        Me.GBCaract01.Controls.Add(Me.LBCar20)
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
        Me.GBCaract01.Location = New System.Drawing.Point(10, 10)
        Me.GBCaract01.Name = "GBCaract01"
        Me.GBCaract01.Size = New System.Drawing.Size(768, 372)
        Me.GBCaract01.TabIndex = 0
        Me.GBCaract01.TabStop = False
        '
        'LBCar15
        '
        Me.LBCar15.Location = New System.Drawing.Point(408, 152)
        Me.LBCar15.Name = "LBCar15"
        Me.LBCar15.Size = New System.Drawing.Size(160, 20)
        Me.LBCar15.TabIndex = 43
        Me.LBCar15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car15
        '
        Me.Car15.Location = New System.Drawing.Point(584, 152)
        Me.Car15.MaxLength = 40
        Me.Car15.Name = "Car15"
        Me.Car15.Size = New System.Drawing.Size(170, 20)
        Me.Car15.TabIndex = 44
        '
        'Car16
        '
        Me.Car16.Location = New System.Drawing.Point(584, 182)
        Me.Car16.MaxLength = 40
        Me.Car16.Name = "Car16"
        Me.Car16.Size = New System.Drawing.Size(170, 20)
        Me.Car16.TabIndex = 47
        '
        'LB16
        '
        Me.LB16.AutoSize = True
        Me.LB16.Location = New System.Drawing.Point(388, 186)
        Me.LB16.Name = "LB16"
        Me.LB16.Size = New System.Drawing.Size(19, 13)
        Me.LB16.TabIndex = 45
        Me.LB16.Text = "16"
        '
        'LB15
        '
        Me.LB15.AutoSize = True
        Me.LB15.Location = New System.Drawing.Point(388, 156)
        Me.LB15.Name = "LB15"
        Me.LB15.Size = New System.Drawing.Size(19, 13)
        Me.LB15.TabIndex = 42
        Me.LB15.Text = "15"
        '
        'LBCar16
        '
        Me.LBCar16.Location = New System.Drawing.Point(408, 182)
        Me.LBCar16.Name = "LBCar16"
        Me.LBCar16.Size = New System.Drawing.Size(160, 20)
        Me.LBCar16.TabIndex = 46
        Me.LBCar16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBCar14
        '
        Me.LBCar14.Location = New System.Drawing.Point(408, 122)
        Me.LBCar14.Name = "LBCar14"
        Me.LBCar14.Size = New System.Drawing.Size(160, 20)
        Me.LBCar14.TabIndex = 40
        Me.LBCar14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB17
        '
        Me.LB17.AutoSize = True
        Me.LB17.Location = New System.Drawing.Point(388, 216)
        Me.LB17.Name = "LB17"
        Me.LB17.Size = New System.Drawing.Size(19, 13)
        Me.LB17.TabIndex = 48
        Me.LB17.Text = "17"
        '
        'Car14
        '
        Me.Car14.Location = New System.Drawing.Point(584, 122)
        Me.Car14.MaxLength = 40
        Me.Car14.Name = "Car14"
        Me.Car14.Size = New System.Drawing.Size(170, 20)
        Me.Car14.TabIndex = 41
        '
        'Car17
        '
        Me.Car17.Location = New System.Drawing.Point(584, 212)
        Me.Car17.MaxLength = 40
        Me.Car17.Name = "Car17"
        Me.Car17.Size = New System.Drawing.Size(170, 20)
        Me.Car17.TabIndex = 50
        '
        'LB14
        '
        Me.LB14.AutoSize = True
        Me.LB14.Location = New System.Drawing.Point(388, 126)
        Me.LB14.Name = "LB14"
        Me.LB14.Size = New System.Drawing.Size(19, 13)
        Me.LB14.TabIndex = 39
        Me.LB14.Text = "14"
        '
        'LBCar17
        '
        Me.LBCar17.Location = New System.Drawing.Point(408, 212)
        Me.LBCar17.Name = "LBCar17"
        Me.LBCar17.Size = New System.Drawing.Size(160, 20)
        Me.LBCar17.TabIndex = 49
        Me.LBCar17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBCar13
        '
        Me.LBCar13.Location = New System.Drawing.Point(408, 92)
        Me.LBCar13.Name = "LBCar13"
        Me.LBCar13.Size = New System.Drawing.Size(160, 20)
        Me.LBCar13.TabIndex = 37
        Me.LBCar13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB18
        '
        Me.LB18.AutoSize = True
        Me.LB18.Location = New System.Drawing.Point(388, 246)
        Me.LB18.Name = "LB18"
        Me.LB18.Size = New System.Drawing.Size(19, 13)
        Me.LB18.TabIndex = 51
        Me.LB18.Text = "18"
        '
        'Car13
        '
        Me.Car13.Location = New System.Drawing.Point(584, 92)
        Me.Car13.MaxLength = 40
        Me.Car13.Name = "Car13"
        Me.Car13.Size = New System.Drawing.Size(170, 20)
        Me.Car13.TabIndex = 38
        '
        'Car18
        '
        Me.Car18.Location = New System.Drawing.Point(584, 242)
        Me.Car18.MaxLength = 40
        Me.Car18.Name = "Car18"
        Me.Car18.Size = New System.Drawing.Size(170, 20)
        Me.Car18.TabIndex = 53
        '
        'LB13
        '
        Me.LB13.AutoSize = True
        Me.LB13.Location = New System.Drawing.Point(388, 96)
        Me.LB13.Name = "LB13"
        Me.LB13.Size = New System.Drawing.Size(19, 13)
        Me.LB13.TabIndex = 36
        Me.LB13.Text = "13"
        '
        'LBCar18
        '
        Me.LBCar18.Location = New System.Drawing.Point(408, 242)
        Me.LBCar18.Name = "LBCar18"
        Me.LBCar18.Size = New System.Drawing.Size(160, 20)
        Me.LBCar18.TabIndex = 52
        Me.LBCar18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBCar12
        '
        Me.LBCar12.Location = New System.Drawing.Point(408, 62)
        Me.LBCar12.Name = "LBCar12"
        Me.LBCar12.Size = New System.Drawing.Size(160, 20)
        Me.LBCar12.TabIndex = 34
        Me.LBCar12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB19
        '
        Me.LB19.AutoSize = True
        Me.LB19.Location = New System.Drawing.Point(388, 276)
        Me.LB19.Name = "LB19"
        Me.LB19.Size = New System.Drawing.Size(19, 13)
        Me.LB19.TabIndex = 54
        Me.LB19.Text = "19"
        '
        'Car12
        '
        Me.Car12.Location = New System.Drawing.Point(584, 62)
        Me.Car12.MaxLength = 40
        Me.Car12.Name = "Car12"
        Me.Car12.Size = New System.Drawing.Size(170, 20)
        Me.Car12.TabIndex = 35
        '
        'Car19
        '
        Me.Car19.Location = New System.Drawing.Point(584, 272)
        Me.Car19.MaxLength = 40
        Me.Car19.Name = "Car19"
        Me.Car19.Size = New System.Drawing.Size(170, 20)
        Me.Car19.TabIndex = 56
        '
        'LB12
        '
        Me.LB12.AutoSize = True
        Me.LB12.Location = New System.Drawing.Point(388, 66)
        Me.LB12.Name = "LB12"
        Me.LB12.Size = New System.Drawing.Size(19, 13)
        Me.LB12.TabIndex = 33
        Me.LB12.Text = "12"
        '
        'LBCar19
        '
        Me.LBCar19.Location = New System.Drawing.Point(408, 272)
        Me.LBCar19.Name = "LBCar19"
        Me.LBCar19.Size = New System.Drawing.Size(160, 20)
        Me.LBCar19.TabIndex = 55
        Me.LBCar19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBCar11
        '
        Me.LBCar11.Location = New System.Drawing.Point(408, 32)
        Me.LBCar11.Name = "LBCar11"
        Me.LBCar11.Size = New System.Drawing.Size(160, 20)
        Me.LBCar11.TabIndex = 31
        Me.LBCar11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB20
        '
        Me.LB20.AutoSize = True
        Me.LB20.Location = New System.Drawing.Point(388, 306)
        Me.LB20.Name = "LB20"
        Me.LB20.Size = New System.Drawing.Size(19, 13)
        Me.LB20.TabIndex = 57
        Me.LB20.Text = "20"
        '
        'Car11
        '
        Me.Car11.Location = New System.Drawing.Point(584, 32)
        Me.Car11.MaxLength = 40
        Me.Car11.Name = "Car11"
        Me.Car11.Size = New System.Drawing.Size(170, 20)
        Me.Car11.TabIndex = 32
        '
        'Car20
        '
        Me.Car20.Location = New System.Drawing.Point(584, 302)
        Me.Car20.MaxLength = 40
        Me.Car20.Name = "Car20"
        Me.Car20.Size = New System.Drawing.Size(170, 20)
        Me.Car20.TabIndex = 59
        '
        'LB11
        '
        Me.LB11.AutoSize = True
        Me.LB11.Location = New System.Drawing.Point(388, 36)
        Me.LB11.Name = "LB11"
        Me.LB11.Size = New System.Drawing.Size(19, 13)
        Me.LB11.TabIndex = 30
        Me.LB11.Text = "11"
        '
        'LBCar20
        '
        Me.LBCar20.Location = New System.Drawing.Point(408, 302)
        Me.LBCar20.Name = "LBCar20"
        Me.LBCar20.Size = New System.Drawing.Size(160, 20)
        Me.LBCar20.TabIndex = 58
        Me.LBCar20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBCar10
        '
        Me.LBCar10.Location = New System.Drawing.Point(32, 302)
        Me.LBCar10.Name = "LBCar10"
        Me.LBCar10.Size = New System.Drawing.Size(160, 20)
        Me.LBCar10.TabIndex = 28
        Me.LBCar10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car10
        '
        Me.Car10.Location = New System.Drawing.Point(198, 302)
        Me.Car10.MaxLength = 40
        Me.Car10.Name = "Car10"
        Me.Car10.Size = New System.Drawing.Size(170, 20)
        Me.Car10.TabIndex = 29
        '
        'LB10
        '
        Me.LB10.AutoSize = True
        Me.LB10.Location = New System.Drawing.Point(12, 306)
        Me.LB10.Name = "LB10"
        Me.LB10.Size = New System.Drawing.Size(19, 13)
        Me.LB10.TabIndex = 27
        Me.LB10.Text = "10"
        '
        'LBCar09
        '
        Me.LBCar09.Location = New System.Drawing.Point(32, 272)
        Me.LBCar09.Name = "LBCar09"
        Me.LBCar09.Size = New System.Drawing.Size(160, 20)
        Me.LBCar09.TabIndex = 25
        Me.LBCar09.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car09
        '
        Me.Car09.Location = New System.Drawing.Point(198, 272)
        Me.Car09.MaxLength = 40
        Me.Car09.Name = "Car09"
        Me.Car09.Size = New System.Drawing.Size(170, 20)
        Me.Car09.TabIndex = 26
        '
        'LB09
        '
        Me.LB09.AutoSize = True
        Me.LB09.Location = New System.Drawing.Point(12, 276)
        Me.LB09.Name = "LB09"
        Me.LB09.Size = New System.Drawing.Size(19, 13)
        Me.LB09.TabIndex = 24
        Me.LB09.Text = "09"
        '
        'LBCar08
        '
        Me.LBCar08.Location = New System.Drawing.Point(32, 242)
        Me.LBCar08.Name = "LBCar08"
        Me.LBCar08.Size = New System.Drawing.Size(160, 20)
        Me.LBCar08.TabIndex = 22
        Me.LBCar08.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car08
        '
        Me.Car08.Location = New System.Drawing.Point(198, 242)
        Me.Car08.MaxLength = 40
        Me.Car08.Name = "Car08"
        Me.Car08.Size = New System.Drawing.Size(170, 20)
        Me.Car08.TabIndex = 23
        '
        'LB08
        '
        Me.LB08.AutoSize = True
        Me.LB08.Location = New System.Drawing.Point(12, 246)
        Me.LB08.Name = "LB08"
        Me.LB08.Size = New System.Drawing.Size(19, 13)
        Me.LB08.TabIndex = 21
        Me.LB08.Text = "08"
        '
        'LBCar07
        '
        Me.LBCar07.Location = New System.Drawing.Point(32, 212)
        Me.LBCar07.Name = "LBCar07"
        Me.LBCar07.Size = New System.Drawing.Size(160, 20)
        Me.LBCar07.TabIndex = 19
        Me.LBCar07.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car07
        '
        Me.Car07.Location = New System.Drawing.Point(198, 212)
        Me.Car07.MaxLength = 40
        Me.Car07.Name = "Car07"
        Me.Car07.Size = New System.Drawing.Size(170, 20)
        Me.Car07.TabIndex = 20
        '
        'LB07
        '
        Me.LB07.AutoSize = True
        Me.LB07.Location = New System.Drawing.Point(12, 216)
        Me.LB07.Name = "LB07"
        Me.LB07.Size = New System.Drawing.Size(19, 13)
        Me.LB07.TabIndex = 18
        Me.LB07.Text = "07"
        '
        'LBCar06
        '
        Me.LBCar06.Location = New System.Drawing.Point(32, 182)
        Me.LBCar06.Name = "LBCar06"
        Me.LBCar06.Size = New System.Drawing.Size(160, 20)
        Me.LBCar06.TabIndex = 16
        Me.LBCar06.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car06
        '
        Me.Car06.Location = New System.Drawing.Point(198, 182)
        Me.Car06.MaxLength = 40
        Me.Car06.Name = "Car06"
        Me.Car06.Size = New System.Drawing.Size(170, 20)
        Me.Car06.TabIndex = 17
        '
        'LB06
        '
        Me.LB06.AutoSize = True
        Me.LB06.Location = New System.Drawing.Point(12, 186)
        Me.LB06.Name = "LB06"
        Me.LB06.Size = New System.Drawing.Size(19, 13)
        Me.LB06.TabIndex = 15
        Me.LB06.Text = "06"
        '
        'LBCar05
        '
        Me.LBCar05.Location = New System.Drawing.Point(32, 152)
        Me.LBCar05.Name = "LBCar05"
        Me.LBCar05.Size = New System.Drawing.Size(160, 20)
        Me.LBCar05.TabIndex = 13
        Me.LBCar05.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car05
        '
        Me.Car05.Location = New System.Drawing.Point(198, 152)
        Me.Car05.MaxLength = 40
        Me.Car05.Name = "Car05"
        Me.Car05.Size = New System.Drawing.Size(170, 20)
        Me.Car05.TabIndex = 14
        '
        'LB05
        '
        Me.LB05.AutoSize = True
        Me.LB05.Location = New System.Drawing.Point(12, 156)
        Me.LB05.Name = "LB05"
        Me.LB05.Size = New System.Drawing.Size(19, 13)
        Me.LB05.TabIndex = 12
        Me.LB05.Text = "05"
        '
        'LBCar04
        '
        Me.LBCar04.Location = New System.Drawing.Point(32, 122)
        Me.LBCar04.Name = "LBCar04"
        Me.LBCar04.Size = New System.Drawing.Size(160, 20)
        Me.LBCar04.TabIndex = 10
        Me.LBCar04.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car04
        '
        Me.Car04.Location = New System.Drawing.Point(198, 122)
        Me.Car04.MaxLength = 40
        Me.Car04.Name = "Car04"
        Me.Car04.Size = New System.Drawing.Size(170, 20)
        Me.Car04.TabIndex = 11
        '
        'LB04
        '
        Me.LB04.AutoSize = True
        Me.LB04.Location = New System.Drawing.Point(12, 126)
        Me.LB04.Name = "LB04"
        Me.LB04.Size = New System.Drawing.Size(19, 13)
        Me.LB04.TabIndex = 9
        Me.LB04.Text = "04"
        '
        'LBCar03
        '
        Me.LBCar03.Location = New System.Drawing.Point(32, 92)
        Me.LBCar03.Name = "LBCar03"
        Me.LBCar03.Size = New System.Drawing.Size(160, 20)
        Me.LBCar03.TabIndex = 7
        Me.LBCar03.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car03
        '
        Me.Car03.Location = New System.Drawing.Point(198, 92)
        Me.Car03.MaxLength = 40
        Me.Car03.Name = "Car03"
        Me.Car03.Size = New System.Drawing.Size(170, 20)
        Me.Car03.TabIndex = 8
        '
        'LB03
        '
        Me.LB03.AutoSize = True
        Me.LB03.Location = New System.Drawing.Point(12, 96)
        Me.LB03.Name = "LB03"
        Me.LB03.Size = New System.Drawing.Size(19, 13)
        Me.LB03.TabIndex = 6
        Me.LB03.Text = "03"
        '
        'LBCar02
        '
        Me.LBCar02.Location = New System.Drawing.Point(32, 62)
        Me.LBCar02.Name = "LBCar02"
        Me.LBCar02.Size = New System.Drawing.Size(160, 20)
        Me.LBCar02.TabIndex = 4
        Me.LBCar02.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car02
        '
        Me.Car02.Location = New System.Drawing.Point(198, 62)
        Me.Car02.MaxLength = 40
        Me.Car02.Name = "Car02"
        Me.Car02.Size = New System.Drawing.Size(170, 20)
        Me.Car02.TabIndex = 5
        '
        'LB02
        '
        Me.LB02.AutoSize = True
        Me.LB02.Location = New System.Drawing.Point(12, 66)
        Me.LB02.Name = "LB02"
        Me.LB02.Size = New System.Drawing.Size(19, 13)
        Me.LB02.TabIndex = 3
        Me.LB02.Text = "02"
        '
        'LBCar01
        '
        Me.LBCar01.Location = New System.Drawing.Point(32, 32)
        Me.LBCar01.Name = "LBCar01"
        Me.LBCar01.Size = New System.Drawing.Size(160, 20)
        Me.LBCar01.TabIndex = 1
        Me.LBCar01.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car01
        '
        Me.Car01.Location = New System.Drawing.Point(198, 32)
        Me.Car01.MaxLength = 40
        Me.Car01.Name = "Car01"
        Me.Car01.Size = New System.Drawing.Size(170, 20)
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
        'TBCaract02
        '
        Me.TBCaract02.Controls.Add(Me.GBCaract02)
        Me.TBCaract02.Location = New System.Drawing.Point(4, 22)
        Me.TBCaract02.Name = "TBCaract02"
        Me.TBCaract02.Size = New System.Drawing.Size(792, 406)
        Me.TBCaract02.TabIndex = 2
        Me.TBCaract02.Text = "Características 21..40"
        Me.TBCaract02.UseVisualStyleBackColor = True
        '
        'GBCaract02
        '
        Me.GBCaract02.Controls.Add(Me.LBCar40)
        Me.GBCaract02.Controls.Add(Me.Car40)
        Me.GBCaract02.Controls.Add(Me.LB40)
        Me.GBCaract02.Controls.Add(Me.LBCar39)
        Me.GBCaract02.Controls.Add(Me.Car39)
        Me.GBCaract02.Controls.Add(Me.LB39)
        Me.GBCaract02.Controls.Add(Me.LBCar38)
        Me.GBCaract02.Controls.Add(Me.Car38)
        Me.GBCaract02.Controls.Add(Me.LB38)
        Me.GBCaract02.Controls.Add(Me.LBCar37)
        Me.GBCaract02.Controls.Add(Me.Car37)
        Me.GBCaract02.Controls.Add(Me.LB37)
        Me.GBCaract02.Controls.Add(Me.LBCar36)
        Me.GBCaract02.Controls.Add(Me.Car36)
        Me.GBCaract02.Controls.Add(Me.LB36)
        Me.GBCaract02.Controls.Add(Me.LBCar35)
        Me.GBCaract02.Controls.Add(Me.Car35)
        Me.GBCaract02.Controls.Add(Me.LB35)
        Me.GBCaract02.Controls.Add(Me.LBCar34)
        Me.GBCaract02.Controls.Add(Me.Car34)
        Me.GBCaract02.Controls.Add(Me.LB34)
        Me.GBCaract02.Controls.Add(Me.LBCar33)
        Me.GBCaract02.Controls.Add(Me.Car33)
        Me.GBCaract02.Controls.Add(Me.LB33)
        Me.GBCaract02.Controls.Add(Me.LBCar32)
        Me.GBCaract02.Controls.Add(Me.Car32)
        Me.GBCaract02.Controls.Add(Me.LB32)
        Me.GBCaract02.Controls.Add(Me.LBCar31)
        Me.GBCaract02.Controls.Add(Me.Car31)
        Me.GBCaract02.Controls.Add(Me.LB31)
        Me.GBCaract02.Controls.Add(Me.LBCar30)
        Me.GBCaract02.Controls.Add(Me.Car30)
        Me.GBCaract02.Controls.Add(Me.LB30)
        Me.GBCaract02.Controls.Add(Me.LBCar29)
        Me.GBCaract02.Controls.Add(Me.Car29)
        Me.GBCaract02.Controls.Add(Me.LB29)
        Me.GBCaract02.Controls.Add(Me.LBCar28)
        Me.GBCaract02.Controls.Add(Me.Car28)
        Me.GBCaract02.Controls.Add(Me.LB28)
        Me.GBCaract02.Controls.Add(Me.LBCar27)
        Me.GBCaract02.Controls.Add(Me.Car27)
        Me.GBCaract02.Controls.Add(Me.LB27)
        Me.GBCaract02.Controls.Add(Me.LBCar26)
        Me.GBCaract02.Controls.Add(Me.Car26)
        Me.GBCaract02.Controls.Add(Me.LB26)
        Me.GBCaract02.Controls.Add(Me.LBCar25)
        Me.GBCaract02.Controls.Add(Me.Car25)
        Me.GBCaract02.Controls.Add(Me.LB25)
        Me.GBCaract02.Controls.Add(Me.LBCar24)
        Me.GBCaract02.Controls.Add(Me.Car24)
        Me.GBCaract02.Controls.Add(Me.LB24)
        Me.GBCaract02.Controls.Add(Me.LBCar23)
        Me.GBCaract02.Controls.Add(Me.Car23)
        Me.GBCaract02.Controls.Add(Me.LB23)
        Me.GBCaract02.Controls.Add(Me.LBCar22)
        Me.GBCaract02.Controls.Add(Me.Car22)
        Me.GBCaract02.Controls.Add(Me.LB22)
        Me.GBCaract02.Controls.Add(Me.LBCar21)
        Me.GBCaract02.Controls.Add(Me.Car21)
        Me.GBCaract02.Controls.Add(Me.LB21)
        Me.GBCaract02.Location = New System.Drawing.Point(10, 10)
        Me.GBCaract02.Name = "GBCaract02"
        Me.GBCaract02.Size = New System.Drawing.Size(768, 372)
        Me.GBCaract02.TabIndex = 0
        Me.GBCaract02.TabStop = False
        '
        'LBCar40
        '
        Me.LBCar40.Location = New System.Drawing.Point(408, 302)
        Me.LBCar40.Name = "LBCar40"
        Me.LBCar40.Size = New System.Drawing.Size(160, 20)
        Me.LBCar40.TabIndex = 58
        Me.LBCar40.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car40
        '
        Me.Car40.Location = New System.Drawing.Point(584, 302)
        Me.Car40.MaxLength = 40
        Me.Car40.Name = "Car40"
        Me.Car40.Size = New System.Drawing.Size(170, 20)
        Me.Car40.TabIndex = 59
        '
        'LB40
        '
        Me.LB40.AutoSize = True
        Me.LB40.Location = New System.Drawing.Point(388, 306)
        Me.LB40.Name = "LB40"
        Me.LB40.Size = New System.Drawing.Size(19, 13)
        Me.LB40.TabIndex = 57
        Me.LB40.Text = "40"
        '
        'LBCar39
        '
        Me.LBCar39.Location = New System.Drawing.Point(408, 272)
        Me.LBCar39.Name = "LBCar39"
        Me.LBCar39.Size = New System.Drawing.Size(160, 20)
        Me.LBCar39.TabIndex = 55
        Me.LBCar39.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car39
        '
        Me.Car39.Location = New System.Drawing.Point(584, 272)
        Me.Car39.MaxLength = 40
        Me.Car39.Name = "Car39"
        Me.Car39.Size = New System.Drawing.Size(170, 20)
        Me.Car39.TabIndex = 56
        '
        'LB39
        '
        Me.LB39.AutoSize = True
        Me.LB39.Location = New System.Drawing.Point(388, 276)
        Me.LB39.Name = "LB39"
        Me.LB39.Size = New System.Drawing.Size(19, 13)
        Me.LB39.TabIndex = 54
        Me.LB39.Text = "39"
        '
        'LBCar38
        '
        Me.LBCar38.Location = New System.Drawing.Point(408, 242)
        Me.LBCar38.Name = "LBCar38"
        Me.LBCar38.Size = New System.Drawing.Size(160, 20)
        Me.LBCar38.TabIndex = 52
        Me.LBCar38.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car38
        '
        Me.Car38.Location = New System.Drawing.Point(584, 242)
        Me.Car38.MaxLength = 40
        Me.Car38.Name = "Car38"
        Me.Car38.Size = New System.Drawing.Size(170, 20)
        Me.Car38.TabIndex = 53
        '
        'LB38
        '
        Me.LB38.AutoSize = True
        Me.LB38.Location = New System.Drawing.Point(388, 246)
        Me.LB38.Name = "LB38"
        Me.LB38.Size = New System.Drawing.Size(19, 13)
        Me.LB38.TabIndex = 51
        Me.LB38.Text = "38"
        '
        'LBCar37
        '
        Me.LBCar37.Location = New System.Drawing.Point(408, 212)
        Me.LBCar37.Name = "LBCar37"
        Me.LBCar37.Size = New System.Drawing.Size(160, 20)
        Me.LBCar37.TabIndex = 49
        Me.LBCar37.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car37
        '
        Me.Car37.Location = New System.Drawing.Point(584, 212)
        Me.Car37.MaxLength = 40
        Me.Car37.Name = "Car37"
        Me.Car37.Size = New System.Drawing.Size(170, 20)
        Me.Car37.TabIndex = 50
        '
        'LB37
        '
        Me.LB37.AutoSize = True
        Me.LB37.Location = New System.Drawing.Point(388, 216)
        Me.LB37.Name = "LB37"
        Me.LB37.Size = New System.Drawing.Size(19, 13)
        Me.LB37.TabIndex = 48
        Me.LB37.Text = "37"
        '
        'LBCar36
        '
        Me.LBCar36.Location = New System.Drawing.Point(408, 182)
        Me.LBCar36.Name = "LBCar36"
        Me.LBCar36.Size = New System.Drawing.Size(160, 20)
        Me.LBCar36.TabIndex = 46
        Me.LBCar36.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car36
        '
        Me.Car36.Location = New System.Drawing.Point(584, 182)
        Me.Car36.MaxLength = 40
        Me.Car36.Name = "Car36"
        Me.Car36.Size = New System.Drawing.Size(170, 20)
        Me.Car36.TabIndex = 47
        '
        'LB36
        '
        Me.LB36.AutoSize = True
        Me.LB36.Location = New System.Drawing.Point(388, 186)
        Me.LB36.Name = "LB36"
        Me.LB36.Size = New System.Drawing.Size(19, 13)
        Me.LB36.TabIndex = 45
        Me.LB36.Text = "36"
        '
        'LBCar35
        '
        Me.LBCar35.Location = New System.Drawing.Point(408, 152)
        Me.LBCar35.Name = "LBCar35"
        Me.LBCar35.Size = New System.Drawing.Size(160, 20)
        Me.LBCar35.TabIndex = 43
        Me.LBCar35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car35
        '
        Me.Car35.Location = New System.Drawing.Point(584, 152)
        Me.Car35.MaxLength = 40
        Me.Car35.Name = "Car35"
        Me.Car35.Size = New System.Drawing.Size(170, 20)
        Me.Car35.TabIndex = 44
        '
        'LB35
        '
        Me.LB35.AutoSize = True
        Me.LB35.Location = New System.Drawing.Point(388, 156)
        Me.LB35.Name = "LB35"
        Me.LB35.Size = New System.Drawing.Size(19, 13)
        Me.LB35.TabIndex = 42
        Me.LB35.Text = "35"
        '
        'LBCar34
        '
        Me.LBCar34.Location = New System.Drawing.Point(408, 122)
        Me.LBCar34.Name = "LBCar34"
        Me.LBCar34.Size = New System.Drawing.Size(160, 20)
        Me.LBCar34.TabIndex = 40
        Me.LBCar34.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car34
        '
        Me.Car34.Location = New System.Drawing.Point(584, 122)
        Me.Car34.MaxLength = 40
        Me.Car34.Name = "Car34"
        Me.Car34.Size = New System.Drawing.Size(170, 20)
        Me.Car34.TabIndex = 41
        '
        'LB34
        '
        Me.LB34.AutoSize = True
        Me.LB34.Location = New System.Drawing.Point(388, 126)
        Me.LB34.Name = "LB34"
        Me.LB34.Size = New System.Drawing.Size(19, 13)
        Me.LB34.TabIndex = 39
        Me.LB34.Text = "34"
        '
        'LBCar33
        '
        Me.LBCar33.Location = New System.Drawing.Point(408, 92)
        Me.LBCar33.Name = "LBCar33"
        Me.LBCar33.Size = New System.Drawing.Size(160, 20)
        Me.LBCar33.TabIndex = 37
        Me.LBCar33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car33
        '
        Me.Car33.Location = New System.Drawing.Point(584, 92)
        Me.Car33.MaxLength = 40
        Me.Car33.Name = "Car33"
        Me.Car33.Size = New System.Drawing.Size(170, 20)
        Me.Car33.TabIndex = 38
        '
        'LB33
        '
        Me.LB33.AutoSize = True
        Me.LB33.Location = New System.Drawing.Point(388, 96)
        Me.LB33.Name = "LB33"
        Me.LB33.Size = New System.Drawing.Size(19, 13)
        Me.LB33.TabIndex = 36
        Me.LB33.Text = "33"
        '
        'LBCar32
        '
        Me.LBCar32.Location = New System.Drawing.Point(408, 62)
        Me.LBCar32.Name = "LBCar32"
        Me.LBCar32.Size = New System.Drawing.Size(160, 20)
        Me.LBCar32.TabIndex = 34
        Me.LBCar32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car32
        '
        Me.Car32.Location = New System.Drawing.Point(584, 62)
        Me.Car32.MaxLength = 40
        Me.Car32.Name = "Car32"
        Me.Car32.Size = New System.Drawing.Size(170, 20)
        Me.Car32.TabIndex = 35
        '
        'LB32
        '
        Me.LB32.AutoSize = True
        Me.LB32.Location = New System.Drawing.Point(388, 66)
        Me.LB32.Name = "LB32"
        Me.LB32.Size = New System.Drawing.Size(19, 13)
        Me.LB32.TabIndex = 33
        Me.LB32.Text = "32"
        '
        'LBCar31
        '
        Me.LBCar31.Location = New System.Drawing.Point(408, 32)
        Me.LBCar31.Name = "LBCar31"
        Me.LBCar31.Size = New System.Drawing.Size(160, 20)
        Me.LBCar31.TabIndex = 31
        Me.LBCar31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car31
        '
        Me.Car31.Location = New System.Drawing.Point(584, 32)
        Me.Car31.MaxLength = 40
        Me.Car31.Name = "Car31"
        Me.Car31.Size = New System.Drawing.Size(170, 20)
        Me.Car31.TabIndex = 32
        '
        'LB31
        '
        Me.LB31.AutoSize = True
        Me.LB31.Location = New System.Drawing.Point(388, 36)
        Me.LB31.Name = "LB31"
        Me.LB31.Size = New System.Drawing.Size(19, 13)
        Me.LB31.TabIndex = 30
        Me.LB31.Text = "31"
        '
        'LBCar30
        '
        Me.LBCar30.Location = New System.Drawing.Point(32, 302)
        Me.LBCar30.Name = "LBCar30"
        Me.LBCar30.Size = New System.Drawing.Size(160, 20)
        Me.LBCar30.TabIndex = 28
        Me.LBCar30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car30
        '
        Me.Car30.Location = New System.Drawing.Point(198, 302)
        Me.Car30.MaxLength = 40
        Me.Car30.Name = "Car30"
        Me.Car30.Size = New System.Drawing.Size(170, 20)
        Me.Car30.TabIndex = 29
        '
        'LB30
        '
        Me.LB30.AutoSize = True
        Me.LB30.Location = New System.Drawing.Point(12, 306)
        Me.LB30.Name = "LB30"
        Me.LB30.Size = New System.Drawing.Size(19, 13)
        Me.LB30.TabIndex = 27
        Me.LB30.Text = "30"
        '
        'LBCar29
        '
        Me.LBCar29.Location = New System.Drawing.Point(32, 272)
        Me.LBCar29.Name = "LBCar29"
        Me.LBCar29.Size = New System.Drawing.Size(160, 20)
        Me.LBCar29.TabIndex = 25
        Me.LBCar29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car29
        '
        Me.Car29.Location = New System.Drawing.Point(198, 272)
        Me.Car29.MaxLength = 40
        Me.Car29.Name = "Car29"
        Me.Car29.Size = New System.Drawing.Size(170, 20)
        Me.Car29.TabIndex = 26
        '
        'LB29
        '
        Me.LB29.AutoSize = True
        Me.LB29.Location = New System.Drawing.Point(12, 276)
        Me.LB29.Name = "LB29"
        Me.LB29.Size = New System.Drawing.Size(19, 13)
        Me.LB29.TabIndex = 24
        Me.LB29.Text = "29"
        '
        'LBCar28
        '
        Me.LBCar28.Location = New System.Drawing.Point(32, 242)
        Me.LBCar28.Name = "LBCar28"
        Me.LBCar28.Size = New System.Drawing.Size(160, 20)
        Me.LBCar28.TabIndex = 22
        Me.LBCar28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car28
        '
        Me.Car28.Location = New System.Drawing.Point(198, 242)
        Me.Car28.MaxLength = 40
        Me.Car28.Name = "Car28"
        Me.Car28.Size = New System.Drawing.Size(170, 20)
        Me.Car28.TabIndex = 23
        '
        'LB28
        '
        Me.LB28.AutoSize = True
        Me.LB28.Location = New System.Drawing.Point(12, 246)
        Me.LB28.Name = "LB28"
        Me.LB28.Size = New System.Drawing.Size(19, 13)
        Me.LB28.TabIndex = 21
        Me.LB28.Text = "28"
        '
        'LBCar27
        '
        Me.LBCar27.Location = New System.Drawing.Point(32, 212)
        Me.LBCar27.Name = "LBCar27"
        Me.LBCar27.Size = New System.Drawing.Size(160, 20)
        Me.LBCar27.TabIndex = 19
        Me.LBCar27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car27
        '
        Me.Car27.Location = New System.Drawing.Point(198, 212)
        Me.Car27.MaxLength = 40
        Me.Car27.Name = "Car27"
        Me.Car27.Size = New System.Drawing.Size(170, 20)
        Me.Car27.TabIndex = 20
        '
        'LB27
        '
        Me.LB27.AutoSize = True
        Me.LB27.Location = New System.Drawing.Point(12, 216)
        Me.LB27.Name = "LB27"
        Me.LB27.Size = New System.Drawing.Size(19, 13)
        Me.LB27.TabIndex = 18
        Me.LB27.Text = "27"
        '
        'LBCar26
        '
        Me.LBCar26.Location = New System.Drawing.Point(32, 182)
        Me.LBCar26.Name = "LBCar26"
        Me.LBCar26.Size = New System.Drawing.Size(160, 20)
        Me.LBCar26.TabIndex = 16
        Me.LBCar26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car26
        '
        Me.Car26.Location = New System.Drawing.Point(198, 182)
        Me.Car26.MaxLength = 40
        Me.Car26.Name = "Car26"
        Me.Car26.Size = New System.Drawing.Size(170, 20)
        Me.Car26.TabIndex = 17
        '
        'LB26
        '
        Me.LB26.AutoSize = True
        Me.LB26.Location = New System.Drawing.Point(12, 186)
        Me.LB26.Name = "LB26"
        Me.LB26.Size = New System.Drawing.Size(19, 13)
        Me.LB26.TabIndex = 15
        Me.LB26.Text = "26"
        '
        'LBCar25
        '
        Me.LBCar25.Location = New System.Drawing.Point(32, 152)
        Me.LBCar25.Name = "LBCar25"
        Me.LBCar25.Size = New System.Drawing.Size(160, 20)
        Me.LBCar25.TabIndex = 13
        Me.LBCar25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car25
        '
        Me.Car25.Location = New System.Drawing.Point(198, 152)
        Me.Car25.MaxLength = 40
        Me.Car25.Name = "Car25"
        Me.Car25.Size = New System.Drawing.Size(170, 20)
        Me.Car25.TabIndex = 14
        '
        'LB25
        '
        Me.LB25.AutoSize = True
        Me.LB25.Location = New System.Drawing.Point(12, 156)
        Me.LB25.Name = "LB25"
        Me.LB25.Size = New System.Drawing.Size(19, 13)
        Me.LB25.TabIndex = 12
        Me.LB25.Text = "25"
        '
        'LBCar24
        '
        Me.LBCar24.Location = New System.Drawing.Point(32, 122)
        Me.LBCar24.Name = "LBCar24"
        Me.LBCar24.Size = New System.Drawing.Size(160, 20)
        Me.LBCar24.TabIndex = 10
        Me.LBCar24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car24
        '
        Me.Car24.Location = New System.Drawing.Point(198, 122)
        Me.Car24.MaxLength = 40
        Me.Car24.Name = "Car24"
        Me.Car24.Size = New System.Drawing.Size(170, 20)
        Me.Car24.TabIndex = 11
        '
        'LB24
        '
        Me.LB24.AutoSize = True
        Me.LB24.Location = New System.Drawing.Point(12, 126)
        Me.LB24.Name = "LB24"
        Me.LB24.Size = New System.Drawing.Size(19, 13)
        Me.LB24.TabIndex = 9
        Me.LB24.Text = "24"
        '
        'LBCar23
        '
        Me.LBCar23.Location = New System.Drawing.Point(32, 92)
        Me.LBCar23.Name = "LBCar23"
        Me.LBCar23.Size = New System.Drawing.Size(160, 20)
        Me.LBCar23.TabIndex = 7
        Me.LBCar23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car23
        '
        Me.Car23.Location = New System.Drawing.Point(198, 92)
        Me.Car23.MaxLength = 40
        Me.Car23.Name = "Car23"
        Me.Car23.Size = New System.Drawing.Size(170, 20)
        Me.Car23.TabIndex = 8
        '
        'LB23
        '
        Me.LB23.AutoSize = True
        Me.LB23.Location = New System.Drawing.Point(12, 96)
        Me.LB23.Name = "LB23"
        Me.LB23.Size = New System.Drawing.Size(19, 13)
        Me.LB23.TabIndex = 6
        Me.LB23.Text = "23"
        '
        'LBCar22
        '
        Me.LBCar22.Location = New System.Drawing.Point(32, 62)
        Me.LBCar22.Name = "LBCar22"
        Me.LBCar22.Size = New System.Drawing.Size(160, 20)
        Me.LBCar22.TabIndex = 4
        Me.LBCar22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car22
        '
        Me.Car22.Location = New System.Drawing.Point(198, 62)
        Me.Car22.MaxLength = 40
        Me.Car22.Name = "Car22"
        Me.Car22.Size = New System.Drawing.Size(170, 20)
        Me.Car22.TabIndex = 5
        '
        'LB22
        '
        Me.LB22.AutoSize = True
        Me.LB22.Location = New System.Drawing.Point(12, 66)
        Me.LB22.Name = "LB22"
        Me.LB22.Size = New System.Drawing.Size(19, 13)
        Me.LB22.TabIndex = 3
        Me.LB22.Text = "22"
        '
        'LBCar21
        '
        Me.LBCar21.Location = New System.Drawing.Point(32, 32)
        Me.LBCar21.Name = "LBCar21"
        Me.LBCar21.Size = New System.Drawing.Size(160, 20)
        Me.LBCar21.TabIndex = 1
        Me.LBCar21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car21
        '
        Me.Car21.Location = New System.Drawing.Point(198, 32)
        Me.Car21.MaxLength = 40
        Me.Car21.Name = "Car21"
        Me.Car21.Size = New System.Drawing.Size(170, 20)
        Me.Car21.TabIndex = 2
        '
        'LB21
        '
        Me.LB21.AutoSize = True
        Me.LB21.Location = New System.Drawing.Point(12, 36)
        Me.LB21.Name = "LB21"
        Me.LB21.Size = New System.Drawing.Size(19, 13)
        Me.LB21.TabIndex = 0
        Me.LB21.Text = "21"
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Limpar, Me.Sep1, Me.Procurar, Me.Sep2})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(822, 31)
        Me.BarraFerramentas.TabIndex = 1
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
        'ConjuntoObjectos
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(822, 481)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.Controls.Add(Me.TB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoObjectos"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Objectos"
        Me.TB1.ResumeLayout(False)
        Me.TBIdentificacao.ResumeLayout(False)
        Me.GBOrigem.ResumeLayout(False)
        Me.GBOrigem.PerformLayout()
        Me.TBCaract01.ResumeLayout(False)
        Me.GBCaract01.ResumeLayout(False)
        Me.GBCaract01.PerformLayout()
        Me.TBCaract02.ResumeLayout(False)
        Me.GBCaract02.ResumeLayout(False)
        Me.GBCaract02.PerformLayout()
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
