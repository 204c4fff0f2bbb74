Partial Class RegViatura
    Inherits System.Windows.Forms.Form

    'NOTA: O procedimento que se segue é necessário para o Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique utilizando o editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegViatura))
        Me.LBDscObjecto = New System.Windows.Forms.Label()
        Me.DscObjecto = New System.Windows.Forms.TextBox()
        Me.LBCodObjecto = New System.Windows.Forms.Label()
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.TB1 = New System.Windows.Forms.TabControl()
        Me.TBIdentificação = New System.Windows.Forms.TabPage()
        Me.GBIdentificação = New System.Windows.Forms.GroupBox()
        Me.Pai = New System.Windows.Forms.Button()
        Me.CodPai = New System.Windows.Forms.TextBox()
        Me.HoraResponsável = New WindowsControl.TimeControl()
        Me.AbrirFicheiro = New System.Windows.Forms.Button()
        Me.DataResponsável = New WindowsControl.DateControl()
        Me.LBDataResponsável = New System.Windows.Forms.Label()
        Me.Responsável = New System.Windows.Forms.Button()
        Me.AbrirFigura = New System.Windows.Forms.Button()
        Me.LBFicheiro = New System.Windows.Forms.Label()
        Me.CodResponsável = New System.Windows.Forms.TextBox()
        Me.LBFigura = New System.Windows.Forms.Label()
        Me.Figura = New System.Windows.Forms.TextBox()
        Me.CMImagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.VerMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Ficheiro = New System.Windows.Forms.TextBox()
        Me.GBFornecedor = New System.Windows.Forms.GroupBox()
        Me.LBValorActual = New System.Windows.Forms.Label()
        Me.ValorActual = New System.Windows.Forms.Label()
        Me.LBAnosVida = New System.Windows.Forms.Label()
        Me.AnosVida = New System.Windows.Forms.TextBox()
        Me.DataCompra = New WindowsControl.DateControl()
        Me.LBDataCompra = New System.Windows.Forms.Label()
        Me.Fornecedor = New System.Windows.Forms.Button()
        Me.CodFornecedor = New System.Windows.Forms.TextBox()
        Me.RegCompra = New System.Windows.Forms.TextBox()
        Me.LBRegCompra = New System.Windows.Forms.Label()
        Me.ValorCompra = New System.Windows.Forms.TextBox()
        Me.LBValorCompra = New System.Windows.Forms.Label()
        Me.CodCenCusto = New System.Windows.Forms.TextBox()
        Me.CenCusto = New WindowsControl.UserButtons.SplitButton()
        Me.CMEntidade = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CenCustoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClienteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Imagem = New System.Windows.Forms.PictureBox()
        Me.CodSistema = New System.Windows.Forms.TextBox()
        Me.Sistema = New System.Windows.Forms.Button()
        Me.TBCaracteristicas = New System.Windows.Forms.TabPage()
        Me.TBCaract = New System.Windows.Forms.TabControl()
        Me.TBCaract01 = New System.Windows.Forms.TabPage()
        Me.GBCaract01 = New System.Windows.Forms.GroupBox()
        Me.LBCar20 = New System.Windows.Forms.Label()
        Me.Car20 = New System.Windows.Forms.TextBox()
        Me.LB20 = New System.Windows.Forms.Label()
        Me.LBCar19 = New System.Windows.Forms.Label()
        Me.Car19 = New System.Windows.Forms.TextBox()
        Me.LB19 = New System.Windows.Forms.Label()
        Me.LBCar18 = New System.Windows.Forms.Label()
        Me.Car18 = New System.Windows.Forms.TextBox()
        Me.LB18 = New System.Windows.Forms.Label()
        Me.LBCar17 = New System.Windows.Forms.Label()
        Me.Car17 = New System.Windows.Forms.TextBox()
        Me.LB17 = New System.Windows.Forms.Label()
        Me.LBCar16 = New System.Windows.Forms.Label()
        Me.Car16 = New System.Windows.Forms.TextBox()
        Me.LB16 = New System.Windows.Forms.Label()
        Me.LBCar15 = New System.Windows.Forms.Label()
        Me.Car15 = New System.Windows.Forms.TextBox()
        Me.LB15 = New System.Windows.Forms.Label()
        Me.LBCar14 = New System.Windows.Forms.Label()
        Me.Car14 = New System.Windows.Forms.TextBox()
        Me.LB14 = New System.Windows.Forms.Label()
        Me.LBCar13 = New System.Windows.Forms.Label()
        Me.Car13 = New System.Windows.Forms.TextBox()
        Me.LB13 = New System.Windows.Forms.Label()
        Me.LBCar12 = New System.Windows.Forms.Label()
        Me.Car12 = New System.Windows.Forms.TextBox()
        Me.LB12 = New System.Windows.Forms.Label()
        Me.LBCar11 = New System.Windows.Forms.Label()
        Me.Car11 = New System.Windows.Forms.TextBox()
        Me.LB11 = New System.Windows.Forms.Label()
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
        Me.TBCaract02 = New System.Windows.Forms.TabPage()
        Me.GBCaract02 = New System.Windows.Forms.GroupBox()
        Me.LBCar40 = New System.Windows.Forms.Label()
        Me.Car40 = New System.Windows.Forms.TextBox()
        Me.Car32 = New System.Windows.Forms.TextBox()
        Me.LB32 = New System.Windows.Forms.Label()
        Me.LBCar32 = New System.Windows.Forms.Label()
        Me.LB40 = New System.Windows.Forms.Label()
        Me.LBCar31 = New System.Windows.Forms.Label()
        Me.LB33 = New System.Windows.Forms.Label()
        Me.LBCar39 = New System.Windows.Forms.Label()
        Me.LB31 = New System.Windows.Forms.Label()
        Me.Car33 = New System.Windows.Forms.TextBox()
        Me.Car39 = New System.Windows.Forms.TextBox()
        Me.Car31 = New System.Windows.Forms.TextBox()
        Me.LBCar38 = New System.Windows.Forms.Label()
        Me.LBCar33 = New System.Windows.Forms.Label()
        Me.LB39 = New System.Windows.Forms.Label()
        Me.LB34 = New System.Windows.Forms.Label()
        Me.Car34 = New System.Windows.Forms.TextBox()
        Me.LBCar34 = New System.Windows.Forms.Label()
        Me.LB35 = New System.Windows.Forms.Label()
        Me.Car38 = New System.Windows.Forms.TextBox()
        Me.Car35 = New System.Windows.Forms.TextBox()
        Me.LBCar35 = New System.Windows.Forms.Label()
        Me.LB38 = New System.Windows.Forms.Label()
        Me.LB36 = New System.Windows.Forms.Label()
        Me.Car36 = New System.Windows.Forms.TextBox()
        Me.LBCar37 = New System.Windows.Forms.Label()
        Me.LBCar36 = New System.Windows.Forms.Label()
        Me.LB37 = New System.Windows.Forms.Label()
        Me.Car37 = New System.Windows.Forms.TextBox()
        Me.LBCar30 = New System.Windows.Forms.Label()
        Me.Car30 = New System.Windows.Forms.TextBox()
        Me.Car22 = New System.Windows.Forms.TextBox()
        Me.LB22 = New System.Windows.Forms.Label()
        Me.LBCar22 = New System.Windows.Forms.Label()
        Me.LB30 = New System.Windows.Forms.Label()
        Me.LBCar21 = New System.Windows.Forms.Label()
        Me.LB23 = New System.Windows.Forms.Label()
        Me.LBCar29 = New System.Windows.Forms.Label()
        Me.LB21 = New System.Windows.Forms.Label()
        Me.Car23 = New System.Windows.Forms.TextBox()
        Me.Car29 = New System.Windows.Forms.TextBox()
        Me.Car21 = New System.Windows.Forms.TextBox()
        Me.LBCar28 = New System.Windows.Forms.Label()
        Me.LBCar23 = New System.Windows.Forms.Label()
        Me.LB29 = New System.Windows.Forms.Label()
        Me.LB24 = New System.Windows.Forms.Label()
        Me.Car24 = New System.Windows.Forms.TextBox()
        Me.LBCar24 = New System.Windows.Forms.Label()
        Me.LB25 = New System.Windows.Forms.Label()
        Me.Car28 = New System.Windows.Forms.TextBox()
        Me.Car25 = New System.Windows.Forms.TextBox()
        Me.LBCar25 = New System.Windows.Forms.Label()
        Me.LB28 = New System.Windows.Forms.Label()
        Me.LB26 = New System.Windows.Forms.Label()
        Me.Car26 = New System.Windows.Forms.TextBox()
        Me.LBCar27 = New System.Windows.Forms.Label()
        Me.LBCar26 = New System.Windows.Forms.Label()
        Me.LB27 = New System.Windows.Forms.Label()
        Me.Car27 = New System.Windows.Forms.TextBox()
        Me.TBOperacional = New System.Windows.Forms.TabPage()
        Me.GBTempos = New System.Windows.Forms.GroupBox()
        Me.CBTF = New System.Windows.Forms.CheckBox()
        Me.CBTRQ = New System.Windows.Forms.CheckBox()
        Me.GBGarantia = New System.Windows.Forms.GroupBox()
        Me.FornecedorGarantia = New System.Windows.Forms.Button()
        Me.CodFornecedorGarantia = New System.Windows.Forms.TextBox()
        Me.RegGarantia = New System.Windows.Forms.TextBox()
        Me.LBRegGarantia = New System.Windows.Forms.Label()
        Me.ObsGarantia = New System.Windows.Forms.TextBox()
        Me.CBGarantia = New System.Windows.Forms.CheckBox()
        Me.DataGarantia = New WindowsControl.DateControl()
        Me.LBDataGarantia = New System.Windows.Forms.Label()
        Me.GBManutenção = New System.Windows.Forms.GroupBox()
        Me.ObsManutenção = New System.Windows.Forms.TextBox()
        Me.DataValidadeContrato = New WindowsControl.DateControl()
        Me.LBDataValidadeContrato = New System.Windows.Forms.Label()
        Me.FornecedorManutenção = New System.Windows.Forms.Button()
        Me.CodFornecedorManutenção = New System.Windows.Forms.TextBox()
        Me.CBContrato = New System.Windows.Forms.CheckBox()
        Me.DataContrato = New WindowsControl.DateControl()
        Me.LBDataContrato = New System.Windows.Forms.Label()
        Me.GBFMD = New System.Windows.Forms.GroupBox()
        Me.ObjContador = New System.Windows.Forms.Button()
        Me.CodObjContador = New System.Windows.Forms.TextBox()
        Me.RegParcial = New System.Windows.Forms.Label()
        Me.UltRegisto = New System.Windows.Forms.Label()
        Me.Reiniciar = New System.Windows.Forms.Button()
        Me.LBRegParcial = New System.Windows.Forms.Label()
        Me.CBCalcRegistos = New System.Windows.Forms.CheckBox()
        Me.Unidade = New System.Windows.Forms.ComboBox()
        Me.FMD = New System.Windows.Forms.TextBox()
        Me.LBUnidade = New System.Windows.Forms.Label()
        Me.LBFMD = New System.Windows.Forms.Label()
        Me.LBUltRegisto = New System.Windows.Forms.Label()
        Me.DataUltRegisto = New WindowsControl.DateControl()
        Me.LBDataUltRegisto = New System.Windows.Forms.Label()
        Me.TBInfoComplementares = New System.Windows.Forms.TabPage()
        Me.GBOutrasInf = New System.Windows.Forms.GroupBox()
        Me.LBViaVerde = New System.Windows.Forms.Label()
        Me.LBCartãoFrota = New System.Windows.Forms.Label()
        Me.ViaVerde = New System.Windows.Forms.TextBox()
        Me.CartãoFrota = New System.Windows.Forms.TextBox()
        Me.CodFamilia = New System.Windows.Forms.TextBox()
        Me.Família = New System.Windows.Forms.Button()
        Me.Combustivel = New System.Windows.Forms.Button()
        Me.CodCombustivel = New System.Windows.Forms.TextBox()
        Me.GBCodigo = New System.Windows.Forms.GroupBox()
        Me.CBHistUtilizacao = New System.Windows.Forms.CheckBox()
        Me.LBCriticidade = New System.Windows.Forms.Label()
        Me.CBCriticidade = New System.Windows.Forms.ComboBox()
        Me.DataEstadoObjecto = New WindowsControl.DateControl()
        Me.CBEstadoObjecto = New System.Windows.Forms.CheckBox()
        Me.LBDataEstadoObjecto = New System.Windows.Forms.Label()
        Me.LBIdentificação = New System.Windows.Forms.Label()
        Me.CodObjecto01 = New System.Windows.Forms.TextBox()
        Me.CodObjecto05 = New System.Windows.Forms.TextBox()
        Me.CodObjecto04 = New System.Windows.Forms.TextBox()
        Me.CodObjecto02 = New System.Windows.Forms.TextBox()
        Me.Cod05 = New System.Windows.Forms.RadioButton()
        Me.Cod04 = New System.Windows.Forms.RadioButton()
        Me.Cod02 = New System.Windows.Forms.RadioButton()
        Me.Cod01 = New System.Windows.Forms.RadioButton()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.Line2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.TBObservações = New System.Windows.Forms.TabPage()
        Me.Observações = New System.Windows.Forms.TextBox()
        Me.CodTipoObjecto = New System.Windows.Forms.TextBox()
        Me.TipoObjecto = New System.Windows.Forms.Button()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.LBDscTipoObjecto = New System.Windows.Forms.Label()
        Me.DscTipoObjecto = New System.Windows.Forms.Label()
        Me.CodEstrutura = New System.Windows.Forms.TextBox()
        Me.LBEstrutura = New System.Windows.Forms.Label()
        Me.LBIndisponibilidade = New System.Windows.Forms.Label()
        Me.LB1 = New System.Windows.Forms.Label()
        Me.TB1.SuspendLayout()
        Me.TBIdentificação.SuspendLayout()
        Me.GBIdentificação.SuspendLayout()
        Me.CMImagem.SuspendLayout()
        Me.GBFornecedor.SuspendLayout()
        Me.CMEntidade.SuspendLayout()
        CType(Me.Imagem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TBCaracteristicas.SuspendLayout()
        Me.TBCaract.SuspendLayout()
        Me.TBCaract01.SuspendLayout()
        Me.GBCaract01.SuspendLayout()
        Me.TBCaract02.SuspendLayout()
        Me.GBCaract02.SuspendLayout()
        Me.TBOperacional.SuspendLayout()
        Me.GBTempos.SuspendLayout()
        Me.GBGarantia.SuspendLayout()
        Me.GBManutenção.SuspendLayout()
        Me.GBFMD.SuspendLayout()
        Me.TBInfoComplementares.SuspendLayout()
        Me.GBOutrasInf.SuspendLayout()
        Me.GBCodigo.SuspendLayout()
        Me.TBObservações.SuspendLayout()
        Me.SuspendLayout()
        '
        'LBDscObjecto
        '
        Me.LBDscObjecto.AutoSize = True
        Me.LBDscObjecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscObjecto.ForeColor = System.Drawing.Color.Brown
        Me.LBDscObjecto.Location = New System.Drawing.Point(167, 56)
        Me.LBDscObjecto.Name = "LBDscObjecto"
        Me.LBDscObjecto.Size = New System.Drawing.Size(68, 13)
        Me.LBDscObjecto.TabIndex = 10
        Me.LBDscObjecto.Text = "Descrição:"
        '
        'DscObjecto
        '
        Me.DscObjecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DscObjecto.ForeColor = System.Drawing.Color.MidnightBlue
        Me.DscObjecto.Location = New System.Drawing.Point(170, 72)
        Me.DscObjecto.MaxLength = 150
        Me.DscObjecto.Name = "DscObjecto"
        Me.DscObjecto.Size = New System.Drawing.Size(592, 20)
        Me.DscObjecto.TabIndex = 11
        '
        'LBCodObjecto
        '
        Me.LBCodObjecto.AutoSize = True
        Me.LBCodObjecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodObjecto.ForeColor = System.Drawing.Color.Brown
        Me.LBCodObjecto.Location = New System.Drawing.Point(7, 56)
        Me.LBCodObjecto.Name = "LBCodObjecto"
        Me.LBCodObjecto.Size = New System.Drawing.Size(50, 13)
        Me.LBCodObjecto.TabIndex = 8
        Me.LBCodObjecto.Text = "Código:"
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodObjecto.ForeColor = System.Drawing.Color.MidnightBlue
        Me.CodObjecto.Location = New System.Drawing.Point(10, 72)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(148, 20)
        Me.CodObjecto.TabIndex = 9
        '
        'TB1
        '
        Me.TB1.Controls.Add(Me.TBIdentificação)
        Me.TB1.Controls.Add(Me.TBCaracteristicas)
        Me.TB1.Controls.Add(Me.TBOperacional)
        Me.TB1.Controls.Add(Me.TBInfoComplementares)
        Me.TB1.Controls.Add(Me.TBObservações)
        Me.TB1.Location = New System.Drawing.Point(10, 112)
        Me.TB1.Name = "TB1"
        Me.TB1.SelectedIndex = 0
        Me.TB1.Size = New System.Drawing.Size(756, 406)
        Me.TB1.TabIndex = 12
        '
        'TBIdentificação
        '
        Me.TBIdentificação.Controls.Add(Me.GBIdentificação)
        Me.TBIdentificação.Location = New System.Drawing.Point(4, 22)
        Me.TBIdentificação.Name = "TBIdentificação"
        Me.TBIdentificação.Size = New System.Drawing.Size(748, 380)
        Me.TBIdentificação.TabIndex = 0
        Me.TBIdentificação.Text = "Identificação"
        Me.TBIdentificação.UseVisualStyleBackColor = True
        '
        'GBIdentificação
        '
        Me.GBIdentificação.Controls.Add(Me.Pai)
        Me.GBIdentificação.Controls.Add(Me.CodPai)
        Me.GBIdentificação.Controls.Add(Me.HoraResponsável)
        Me.GBIdentificação.Controls.Add(Me.AbrirFicheiro)
        Me.GBIdentificação.Controls.Add(Me.DataResponsável)
        Me.GBIdentificação.Controls.Add(Me.LBDataResponsável)
        Me.GBIdentificação.Controls.Add(Me.Responsável)
        Me.GBIdentificação.Controls.Add(Me.AbrirFigura)
        Me.GBIdentificação.Controls.Add(Me.LBFicheiro)
        Me.GBIdentificação.Controls.Add(Me.CodResponsável)
        Me.GBIdentificação.Controls.Add(Me.LBFigura)
        Me.GBIdentificação.Controls.Add(Me.Figura)
        Me.GBIdentificação.Controls.Add(Me.Ficheiro)
        Me.GBIdentificação.Controls.Add(Me.GBFornecedor)
        Me.GBIdentificação.Controls.Add(Me.CodCenCusto)
        Me.GBIdentificação.Controls.Add(Me.CenCusto)
        Me.GBIdentificação.Controls.Add(Me.Imagem)
        Me.GBIdentificação.Controls.Add(Me.CodSistema)
        Me.GBIdentificação.Controls.Add(Me.Sistema)
        Me.GBIdentificação.Location = New System.Drawing.Point(12, 12)
        Me.GBIdentificação.Name = "GBIdentificação"
        Me.GBIdentificação.Size = New System.Drawing.Size(720, 358)
        Me.GBIdentificação.TabIndex = 0
        Me.GBIdentificação.TabStop = False
        '
        'Pai
        '
        Me.Pai.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Pai.Location = New System.Drawing.Point(12, 30)
        Me.Pai.Name = "Pai"
        Me.Pai.Size = New System.Drawing.Size(90, 23)
        Me.Pai.TabIndex = 0
        Me.Pai.Text = "Pai"
        Me.Pai.UseVisualStyleBackColor = True
        '
        'CodPai
        '
        Me.CodPai.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodPai.Location = New System.Drawing.Point(108, 32)
        Me.CodPai.MaxLength = 20
        Me.CodPai.Name = "CodPai"
        Me.CodPai.Size = New System.Drawing.Size(270, 20)
        Me.CodPai.TabIndex = 1
        '
        'HoraResponsável
        '
        Me.HoraResponsável.Location = New System.Drawing.Point(199, 177)
        Me.HoraResponsável.Name = "HoraResponsável"
        Me.HoraResponsável.Size = New System.Drawing.Size(36, 20)
        Me.HoraResponsável.TabIndex = 10
        '
        'AbrirFicheiro
        '
        Me.AbrirFicheiro.Image = CType(resources.GetObject("AbrirFicheiro.Image"), System.Drawing.Image)
        Me.AbrirFicheiro.Location = New System.Drawing.Point(673, 309)
        Me.AbrirFicheiro.Name = "AbrirFicheiro"
        Me.AbrirFicheiro.Size = New System.Drawing.Size(30, 23)
        Me.AbrirFicheiro.TabIndex = 17
        Me.AbrirFicheiro.UseVisualStyleBackColor = True
        '
        'DataResponsável
        '
        Me.DataResponsável.DateValue = ""
        Me.DataResponsável.Location = New System.Drawing.Point(108, 177)
        Me.DataResponsável.Name = "DataResponsável"
        Me.DataResponsável.ReadOnlyDate = False
        Me.DataResponsável.Size = New System.Drawing.Size(85, 20)
        Me.DataResponsável.TabIndex = 9
        '
        'LBDataResponsável
        '
        Me.LBDataResponsável.AutoSize = True
        Me.LBDataResponsável.Location = New System.Drawing.Point(105, 161)
        Me.LBDataResponsável.Name = "LBDataResponsável"
        Me.LBDataResponsável.Size = New System.Drawing.Size(41, 13)
        Me.LBDataResponsável.TabIndex = 8
        Me.LBDataResponsável.Text = "Desde:"
        Me.LBDataResponsável.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Responsável
        '
        Me.Responsável.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Responsável.Location = New System.Drawing.Point(12, 135)
        Me.Responsável.Name = "Responsável"
        Me.Responsável.Size = New System.Drawing.Size(90, 23)
        Me.Responsável.TabIndex = 6
        Me.Responsável.Text = "Condutor"
        Me.Responsável.UseVisualStyleBackColor = True
        '
        'AbrirFigura
        '
        Me.AbrirFigura.Image = CType(resources.GetObject("AbrirFigura.Image"), System.Drawing.Image)
        Me.AbrirFigura.Location = New System.Drawing.Point(673, 269)
        Me.AbrirFigura.Name = "AbrirFigura"
        Me.AbrirFigura.Size = New System.Drawing.Size(30, 23)
        Me.AbrirFigura.TabIndex = 14
        Me.AbrirFigura.UseVisualStyleBackColor = True
        '
        'LBFicheiro
        '
        Me.LBFicheiro.AutoSize = True
        Me.LBFicheiro.Location = New System.Drawing.Point(397, 295)
        Me.LBFicheiro.Name = "LBFicheiro"
        Me.LBFicheiro.Size = New System.Drawing.Size(47, 13)
        Me.LBFicheiro.TabIndex = 15
        Me.LBFicheiro.Text = "Ficheiro:"
        Me.LBFicheiro.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CodResponsável
        '
        Me.CodResponsável.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodResponsável.Location = New System.Drawing.Point(108, 137)
        Me.CodResponsável.MaxLength = 15
        Me.CodResponsável.Name = "CodResponsável"
        Me.CodResponsável.Size = New System.Drawing.Size(270, 20)
        Me.CodResponsável.TabIndex = 7
        '
        'LBFigura
        '
        Me.LBFigura.AutoSize = True
        Me.LBFigura.Location = New System.Drawing.Point(397, 255)
        Me.LBFigura.Name = "LBFigura"
        Me.LBFigura.Size = New System.Drawing.Size(39, 13)
        Me.LBFigura.TabIndex = 12
        Me.LBFigura.Text = "Figura:"
        Me.LBFigura.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Figura
        '
        Me.Figura.BackColor = System.Drawing.Color.White
        Me.Figura.ContextMenuStrip = Me.CMImagem
        Me.Figura.Location = New System.Drawing.Point(400, 271)
        Me.Figura.MaxLength = 255
        Me.Figura.Name = "Figura"
        Me.Figura.ReadOnly = True
        Me.Figura.Size = New System.Drawing.Size(260, 20)
        Me.Figura.TabIndex = 13
        '
        'CMImagem
        '
        Me.CMImagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VerMenuItem, Me.Sep1MenuItem, Me.IncluirMenuItem, Me.ExcluirMenuItem})
        Me.CMImagem.Name = "ContextMenuStrip2"
        Me.CMImagem.Size = New System.Drawing.Size(109, 76)
        '
        'VerMenuItem
        '
        Me.VerMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.VerMenuItem.Image = CType(resources.GetObject("VerMenuItem.Image"), System.Drawing.Image)
        Me.VerMenuItem.Name = "VerMenuItem"
        Me.VerMenuItem.Size = New System.Drawing.Size(108, 22)
        Me.VerMenuItem.Text = "Ver"
        '
        'Sep1MenuItem
        '
        Me.Sep1MenuItem.Name = "Sep1MenuItem"
        Me.Sep1MenuItem.Size = New System.Drawing.Size(105, 6)
        '
        'IncluirMenuItem
        '
        Me.IncluirMenuItem.Image = CType(resources.GetObject("IncluirMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMenuItem.Name = "IncluirMenuItem"
        Me.IncluirMenuItem.Size = New System.Drawing.Size(108, 22)
        Me.IncluirMenuItem.Text = "Incluir"
        '
        'ExcluirMenuItem
        '
        Me.ExcluirMenuItem.Image = CType(resources.GetObject("ExcluirMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMenuItem.Name = "ExcluirMenuItem"
        Me.ExcluirMenuItem.Size = New System.Drawing.Size(108, 22)
        Me.ExcluirMenuItem.Text = "Excluir"
        '
        'Ficheiro
        '
        Me.Ficheiro.BackColor = System.Drawing.Color.White
        Me.Ficheiro.ContextMenuStrip = Me.CMImagem
        Me.Ficheiro.Location = New System.Drawing.Point(400, 311)
        Me.Ficheiro.MaxLength = 255
        Me.Ficheiro.Name = "Ficheiro"
        Me.Ficheiro.ReadOnly = True
        Me.Ficheiro.Size = New System.Drawing.Size(260, 20)
        Me.Ficheiro.TabIndex = 16
        '
        'GBFornecedor
        '
        Me.GBFornecedor.Controls.Add(Me.LBValorActual)
        Me.GBFornecedor.Controls.Add(Me.ValorActual)
        Me.GBFornecedor.Controls.Add(Me.LBAnosVida)
        Me.GBFornecedor.Controls.Add(Me.AnosVida)
        Me.GBFornecedor.Controls.Add(Me.DataCompra)
        Me.GBFornecedor.Controls.Add(Me.LBDataCompra)
        Me.GBFornecedor.Controls.Add(Me.Fornecedor)
        Me.GBFornecedor.Controls.Add(Me.CodFornecedor)
        Me.GBFornecedor.Controls.Add(Me.RegCompra)
        Me.GBFornecedor.Controls.Add(Me.LBRegCompra)
        Me.GBFornecedor.Controls.Add(Me.ValorCompra)
        Me.GBFornecedor.Controls.Add(Me.LBValorCompra)
        Me.GBFornecedor.Location = New System.Drawing.Point(12, 204)
        Me.GBFornecedor.Name = "GBFornecedor"
        Me.GBFornecedor.Size = New System.Drawing.Size(370, 140)
        Me.GBFornecedor.TabIndex = 11
        Me.GBFornecedor.TabStop = False
        Me.GBFornecedor.Text = "Fornecedor"
        '
        'LBValorActual
        '
        Me.LBValorActual.Location = New System.Drawing.Point(154, 107)
        Me.LBValorActual.Name = "LBValorActual"
        Me.LBValorActual.Size = New System.Drawing.Size(110, 20)
        Me.LBValorActual.TabIndex = 10
        Me.LBValorActual.Text = "Valor Actual:"
        Me.LBValorActual.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ValorActual
        '
        Me.ValorActual.Location = New System.Drawing.Point(273, 107)
        Me.ValorActual.Name = "ValorActual"
        Me.ValorActual.Size = New System.Drawing.Size(80, 20)
        Me.ValorActual.TabIndex = 11
        Me.ValorActual.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBAnosVida
        '
        Me.LBAnosVida.AutoSize = True
        Me.LBAnosVida.Location = New System.Drawing.Point(183, 56)
        Me.LBAnosVida.Name = "LBAnosVida"
        Me.LBAnosVida.Size = New System.Drawing.Size(58, 13)
        Me.LBAnosVida.TabIndex = 6
        Me.LBAnosVida.Text = "Anos Vida:"
        '
        'AnosVida
        '
        Me.AnosVida.Location = New System.Drawing.Point(186, 72)
        Me.AnosVida.MaxLength = 11
        Me.AnosVida.Name = "AnosVida"
        Me.AnosVida.Size = New System.Drawing.Size(78, 20)
        Me.AnosVida.TabIndex = 7
        Me.AnosVida.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DataCompra
        '
        Me.DataCompra.DateValue = ""
        Me.DataCompra.Location = New System.Drawing.Point(12, 72)
        Me.DataCompra.Name = "DataCompra"
        Me.DataCompra.ReadOnlyDate = False
        Me.DataCompra.Size = New System.Drawing.Size(85, 20)
        Me.DataCompra.TabIndex = 3
        '
        'LBDataCompra
        '
        Me.LBDataCompra.AutoSize = True
        Me.LBDataCompra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataCompra.ForeColor = System.Drawing.Color.Brown
        Me.LBDataCompra.Location = New System.Drawing.Point(9, 56)
        Me.LBDataCompra.Name = "LBDataCompra"
        Me.LBDataCompra.Size = New System.Drawing.Size(38, 13)
        Me.LBDataCompra.TabIndex = 2
        Me.LBDataCompra.Text = "Data:"
        Me.LBDataCompra.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Fornecedor
        '
        Me.Fornecedor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Fornecedor.Location = New System.Drawing.Point(12, 30)
        Me.Fornecedor.Name = "Fornecedor"
        Me.Fornecedor.Size = New System.Drawing.Size(90, 23)
        Me.Fornecedor.TabIndex = 0
        Me.Fornecedor.Text = "Fornecedor"
        Me.Fornecedor.UseVisualStyleBackColor = True
        '
        'CodFornecedor
        '
        Me.CodFornecedor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFornecedor.Location = New System.Drawing.Point(108, 32)
        Me.CodFornecedor.MaxLength = 10
        Me.CodFornecedor.Name = "CodFornecedor"
        Me.CodFornecedor.Size = New System.Drawing.Size(245, 20)
        Me.CodFornecedor.TabIndex = 1
        '
        'RegCompra
        '
        Me.RegCompra.Location = New System.Drawing.Point(108, 72)
        Me.RegCompra.MaxLength = 11
        Me.RegCompra.Name = "RegCompra"
        Me.RegCompra.Size = New System.Drawing.Size(70, 20)
        Me.RegCompra.TabIndex = 5
        Me.RegCompra.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBRegCompra
        '
        Me.LBRegCompra.AutoSize = True
        Me.LBRegCompra.Location = New System.Drawing.Point(105, 56)
        Me.LBRegCompra.Name = "LBRegCompra"
        Me.LBRegCompra.Size = New System.Drawing.Size(46, 13)
        Me.LBRegCompra.TabIndex = 4
        Me.LBRegCompra.Text = "Registo:"
        Me.LBRegCompra.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ValorCompra
        '
        Me.ValorCompra.Location = New System.Drawing.Point(273, 72)
        Me.ValorCompra.MaxLength = 11
        Me.ValorCompra.Name = "ValorCompra"
        Me.ValorCompra.Size = New System.Drawing.Size(80, 20)
        Me.ValorCompra.TabIndex = 9
        Me.ValorCompra.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBValorCompra
        '
        Me.LBValorCompra.AutoSize = True
        Me.LBValorCompra.Location = New System.Drawing.Point(270, 56)
        Me.LBValorCompra.Name = "LBValorCompra"
        Me.LBValorCompra.Size = New System.Drawing.Size(34, 13)
        Me.LBValorCompra.TabIndex = 8
        Me.LBValorCompra.Text = "Valor:"
        Me.LBValorCompra.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CodCenCusto
        '
        Me.CodCenCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCenCusto.Location = New System.Drawing.Point(108, 102)
        Me.CodCenCusto.MaxLength = 20
        Me.CodCenCusto.Name = "CodCenCusto"
        Me.CodCenCusto.Size = New System.Drawing.Size(270, 20)
        Me.CodCenCusto.TabIndex = 5
        '
        'CenCusto
        '
        Me.CenCusto.ButtonColor = System.Drawing.Color.Brown
        Me.CenCusto.ContextMenuStrip = Me.CMEntidade
        Me.CenCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CenCusto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CenCusto.Location = New System.Drawing.Point(12, 100)
        Me.CenCusto.Name = "CenCusto"
        Me.CenCusto.Size = New System.Drawing.Size(90, 23)
        Me.CenCusto.TabIndex = 4
        Me.CenCusto.Text = "C. Custo"
        Me.CenCusto.UseVisualStyleBackColor = True
        '
        'CMEntidade
        '
        Me.CMEntidade.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CenCustoMenuItem, Me.ClienteMenuItem})
        Me.CMEntidade.Name = "ContextMenuStrip1"
        Me.CMEntidade.Size = New System.Drawing.Size(145, 48)
        '
        'CenCustoMenuItem
        '
        Me.CenCustoMenuItem.Image = CType(resources.GetObject("CenCustoMenuItem.Image"), System.Drawing.Image)
        Me.CenCustoMenuItem.Name = "CenCustoMenuItem"
        Me.CenCustoMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.CenCustoMenuItem.Text = "Centro Custo"
        '
        'ClienteMenuItem
        '
        Me.ClienteMenuItem.Image = CType(resources.GetObject("ClienteMenuItem.Image"), System.Drawing.Image)
        Me.ClienteMenuItem.Name = "ClienteMenuItem"
        Me.ClienteMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.ClienteMenuItem.Text = "Cliente"
        '
        'Imagem
        '
        Me.Imagem.ContextMenuStrip = Me.CMImagem
        Me.Imagem.ErrorImage = Nothing
        Me.Imagem.InitialImage = Nothing
        Me.Imagem.Location = New System.Drawing.Point(400, 32)
        Me.Imagem.Name = "Imagem"
        Me.Imagem.Size = New System.Drawing.Size(300, 200)
        Me.Imagem.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Imagem.TabIndex = 55
        Me.Imagem.TabStop = False
        '
        'CodSistema
        '
        Me.CodSistema.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodSistema.Location = New System.Drawing.Point(108, 67)
        Me.CodSistema.MaxLength = 20
        Me.CodSistema.Name = "CodSistema"
        Me.CodSistema.Size = New System.Drawing.Size(270, 20)
        Me.CodSistema.TabIndex = 3
        '
        'Sistema
        '
        Me.Sistema.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Sistema.ForeColor = System.Drawing.Color.Brown
        Me.Sistema.Location = New System.Drawing.Point(12, 65)
        Me.Sistema.Name = "Sistema"
        Me.Sistema.Size = New System.Drawing.Size(90, 23)
        Me.Sistema.TabIndex = 2
        Me.Sistema.Text = "Sistema"
        Me.Sistema.UseVisualStyleBackColor = True
        '
        'TBCaracteristicas
        '
        Me.TBCaracteristicas.Controls.Add(Me.TBCaract)
        Me.TBCaracteristicas.Location = New System.Drawing.Point(4, 22)
        Me.TBCaracteristicas.Name = "TBCaracteristicas"
        Me.TBCaracteristicas.Size = New System.Drawing.Size(748, 380)
        Me.TBCaracteristicas.TabIndex = 1
        Me.TBCaracteristicas.Text = "Características"
        Me.TBCaracteristicas.UseVisualStyleBackColor = True
        '
        'TBCaract
        '
        Me.TBCaract.Controls.Add(Me.TBCaract01)
        Me.TBCaract.Controls.Add(Me.TBCaract02)
        Me.TBCaract.Location = New System.Drawing.Point(10, 16)
        Me.TBCaract.Name = "TBCaract"
        Me.TBCaract.SelectedIndex = 0
        Me.TBCaract.Size = New System.Drawing.Size(726, 354)
        Me.TBCaract.TabIndex = 0
        '
        'TBCaract01
        '
        Me.TBCaract01.Controls.Add(Me.GBCaract01)
        Me.TBCaract01.Location = New System.Drawing.Point(4, 22)
        Me.TBCaract01.Name = "TBCaract01"
        Me.TBCaract01.Padding = New System.Windows.Forms.Padding(3)
        Me.TBCaract01.Size = New System.Drawing.Size(718, 328)
        Me.TBCaract01.TabIndex = 0
        Me.TBCaract01.Text = "01..20"
        Me.TBCaract01.UseVisualStyleBackColor = True
        '
        'GBCaract01
        '
        Me.GBCaract01.Controls.Add(Me.LBCar20)
        Me.GBCaract01.Controls.Add(Me.Car20)
        Me.GBCaract01.Controls.Add(Me.LB20)
        Me.GBCaract01.Controls.Add(Me.LBCar19)
        Me.GBCaract01.Controls.Add(Me.Car19)
        Me.GBCaract01.Controls.Add(Me.LB19)
        Me.GBCaract01.Controls.Add(Me.LBCar18)
        Me.GBCaract01.Controls.Add(Me.Car18)
        Me.GBCaract01.Controls.Add(Me.LB18)
        Me.GBCaract01.Controls.Add(Me.LBCar17)
        Me.GBCaract01.Controls.Add(Me.Car17)
        Me.GBCaract01.Controls.Add(Me.LB17)
        Me.GBCaract01.Controls.Add(Me.LBCar16)
        Me.GBCaract01.Controls.Add(Me.Car16)
        Me.GBCaract01.Controls.Add(Me.LB16)
        Me.GBCaract01.Controls.Add(Me.LBCar15)
        Me.GBCaract01.Controls.Add(Me.Car15)
        Me.GBCaract01.Controls.Add(Me.LB15)
        Me.GBCaract01.Controls.Add(Me.LBCar14)
        Me.GBCaract01.Controls.Add(Me.Car14)
        Me.GBCaract01.Controls.Add(Me.LB14)
        Me.GBCaract01.Controls.Add(Me.LBCar13)
        Me.GBCaract01.Controls.Add(Me.Car13)
        Me.GBCaract01.Controls.Add(Me.LB13)
        Me.GBCaract01.Controls.Add(Me.LBCar12)
        Me.GBCaract01.Controls.Add(Me.Car12)
        Me.GBCaract01.Controls.Add(Me.LB12)
        Me.GBCaract01.Controls.Add(Me.LBCar11)
        Me.GBCaract01.Controls.Add(Me.Car11)
        Me.GBCaract01.Controls.Add(Me.LB11)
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
        Me.GBCaract01.Size = New System.Drawing.Size(696, 306)
        Me.GBCaract01.TabIndex = 0
        Me.GBCaract01.TabStop = False
        '
        'LBCar20
        '
        Me.LBCar20.AutoEllipsis = True
        Me.LBCar20.Location = New System.Drawing.Point(369, 266)
        Me.LBCar20.Name = "LBCar20"
        Me.LBCar20.Size = New System.Drawing.Size(150, 20)
        Me.LBCar20.TabIndex = 58
        Me.LBCar20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car20
        '
        Me.Car20.Location = New System.Drawing.Point(525, 266)
        Me.Car20.MaxLength = 40
        Me.Car20.Name = "Car20"
        Me.Car20.Size = New System.Drawing.Size(160, 20)
        Me.Car20.TabIndex = 59
        '
        'LB20
        '
        Me.LB20.AutoSize = True
        Me.LB20.Location = New System.Drawing.Point(349, 270)
        Me.LB20.Name = "LB20"
        Me.LB20.Size = New System.Drawing.Size(19, 13)
        Me.LB20.TabIndex = 57
        Me.LB20.Text = "20"
        '
        'LBCar19
        '
        Me.LBCar19.AutoEllipsis = True
        Me.LBCar19.Location = New System.Drawing.Point(369, 240)
        Me.LBCar19.Name = "LBCar19"
        Me.LBCar19.Size = New System.Drawing.Size(150, 20)
        Me.LBCar19.TabIndex = 55
        Me.LBCar19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car19
        '
        Me.Car19.Location = New System.Drawing.Point(525, 240)
        Me.Car19.MaxLength = 40
        Me.Car19.Name = "Car19"
        Me.Car19.Size = New System.Drawing.Size(160, 20)
        Me.Car19.TabIndex = 56
        '
        'LB19
        '
        Me.LB19.AutoSize = True
        Me.LB19.Location = New System.Drawing.Point(349, 244)
        Me.LB19.Name = "LB19"
        Me.LB19.Size = New System.Drawing.Size(19, 13)
        Me.LB19.TabIndex = 54
        Me.LB19.Text = "19"
        '
        'LBCar18
        '
        Me.LBCar18.AutoEllipsis = True
        Me.LBCar18.Location = New System.Drawing.Point(369, 214)
        Me.LBCar18.Name = "LBCar18"
        Me.LBCar18.Size = New System.Drawing.Size(150, 20)
        Me.LBCar18.TabIndex = 52
        Me.LBCar18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car18
        '
        Me.Car18.Location = New System.Drawing.Point(525, 214)
        Me.Car18.MaxLength = 40
        Me.Car18.Name = "Car18"
        Me.Car18.Size = New System.Drawing.Size(160, 20)
        Me.Car18.TabIndex = 53
        '
        'LB18
        '
        Me.LB18.AutoSize = True
        Me.LB18.Location = New System.Drawing.Point(349, 218)
        Me.LB18.Name = "LB18"
        Me.LB18.Size = New System.Drawing.Size(19, 13)
        Me.LB18.TabIndex = 51
        Me.LB18.Text = "18"
        '
        'LBCar17
        '
        Me.LBCar17.AutoEllipsis = True
        Me.LBCar17.Location = New System.Drawing.Point(369, 188)
        Me.LBCar17.Name = "LBCar17"
        Me.LBCar17.Size = New System.Drawing.Size(150, 20)
        Me.LBCar17.TabIndex = 49
        Me.LBCar17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car17
        '
        Me.Car17.Location = New System.Drawing.Point(525, 188)
        Me.Car17.MaxLength = 40
        Me.Car17.Name = "Car17"
        Me.Car17.Size = New System.Drawing.Size(160, 20)
        Me.Car17.TabIndex = 50
        '
        'LB17
        '
        Me.LB17.AutoSize = True
        Me.LB17.Location = New System.Drawing.Point(349, 192)
        Me.LB17.Name = "LB17"
        Me.LB17.Size = New System.Drawing.Size(19, 13)
        Me.LB17.TabIndex = 48
        Me.LB17.Text = "17"
        '
        'LBCar16
        '
        Me.LBCar16.AutoEllipsis = True
        Me.LBCar16.Location = New System.Drawing.Point(369, 162)
        Me.LBCar16.Name = "LBCar16"
        Me.LBCar16.Size = New System.Drawing.Size(150, 20)
        Me.LBCar16.TabIndex = 46
        Me.LBCar16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car16
        '
        Me.Car16.Location = New System.Drawing.Point(525, 162)
        Me.Car16.MaxLength = 40
        Me.Car16.Name = "Car16"
        Me.Car16.Size = New System.Drawing.Size(160, 20)
        Me.Car16.TabIndex = 47
        '
        'LB16
        '
        Me.LB16.AutoSize = True
        Me.LB16.Location = New System.Drawing.Point(349, 166)
        Me.LB16.Name = "LB16"
        Me.LB16.Size = New System.Drawing.Size(19, 13)
        Me.LB16.TabIndex = 45
        Me.LB16.Text = "16"
        '
        'LBCar15
        '
        Me.LBCar15.AutoEllipsis = True
        Me.LBCar15.Location = New System.Drawing.Point(369, 136)
        Me.LBCar15.Name = "LBCar15"
        Me.LBCar15.Size = New System.Drawing.Size(150, 20)
        Me.LBCar15.TabIndex = 43
        Me.LBCar15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car15
        '
        Me.Car15.Location = New System.Drawing.Point(525, 136)
        Me.Car15.MaxLength = 40
        Me.Car15.Name = "Car15"
        Me.Car15.Size = New System.Drawing.Size(160, 20)
        Me.Car15.TabIndex = 44
        '
        'LB15
        '
        Me.LB15.AutoSize = True
        Me.LB15.Location = New System.Drawing.Point(349, 140)
        Me.LB15.Name = "LB15"
        Me.LB15.Size = New System.Drawing.Size(19, 13)
        Me.LB15.TabIndex = 42
        Me.LB15.Text = "15"
        '
        'LBCar14
        '
        Me.LBCar14.AutoEllipsis = True
        Me.LBCar14.Location = New System.Drawing.Point(369, 110)
        Me.LBCar14.Name = "LBCar14"
        Me.LBCar14.Size = New System.Drawing.Size(150, 20)
        Me.LBCar14.TabIndex = 40
        Me.LBCar14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car14
        '
        Me.Car14.Location = New System.Drawing.Point(525, 110)
        Me.Car14.MaxLength = 40
        Me.Car14.Name = "Car14"
        Me.Car14.Size = New System.Drawing.Size(160, 20)
        Me.Car14.TabIndex = 41
        '
        'LB14
        '
        Me.LB14.AutoSize = True
        Me.LB14.Location = New System.Drawing.Point(349, 114)
        Me.LB14.Name = "LB14"
        Me.LB14.Size = New System.Drawing.Size(19, 13)
        Me.LB14.TabIndex = 39
        Me.LB14.Text = "14"
        '
        'LBCar13
        '
        Me.LBCar13.AutoEllipsis = True
        Me.LBCar13.Location = New System.Drawing.Point(369, 84)
        Me.LBCar13.Name = "LBCar13"
        Me.LBCar13.Size = New System.Drawing.Size(150, 20)
        Me.LBCar13.TabIndex = 37
        Me.LBCar13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car13
        '
        Me.Car13.Location = New System.Drawing.Point(525, 84)
        Me.Car13.MaxLength = 40
        Me.Car13.Name = "Car13"
        Me.Car13.Size = New System.Drawing.Size(160, 20)
        Me.Car13.TabIndex = 38
        '
        'LB13
        '
        Me.LB13.AutoSize = True
        Me.LB13.Location = New System.Drawing.Point(349, 88)
        Me.LB13.Name = "LB13"
        Me.LB13.Size = New System.Drawing.Size(19, 13)
        Me.LB13.TabIndex = 36
        Me.LB13.Text = "13"
        '
        'LBCar12
        '
        Me.LBCar12.AutoEllipsis = True
        Me.LBCar12.Location = New System.Drawing.Point(369, 58)
        Me.LBCar12.Name = "LBCar12"
        Me.LBCar12.Size = New System.Drawing.Size(150, 20)
        Me.LBCar12.TabIndex = 34
        Me.LBCar12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car12
        '
        Me.Car12.Location = New System.Drawing.Point(525, 58)
        Me.Car12.MaxLength = 40
        Me.Car12.Name = "Car12"
        Me.Car12.Size = New System.Drawing.Size(160, 20)
        Me.Car12.TabIndex = 35
        '
        'LB12
        '
        Me.LB12.AutoSize = True
        Me.LB12.Location = New System.Drawing.Point(349, 62)
        Me.LB12.Name = "LB12"
        Me.LB12.Size = New System.Drawing.Size(19, 13)
        Me.LB12.TabIndex = 33
        Me.LB12.Text = "12"
        '
        'LBCar11
        '
        Me.LBCar11.AutoEllipsis = True
        Me.LBCar11.Location = New System.Drawing.Point(369, 32)
        Me.LBCar11.Name = "LBCar11"
        Me.LBCar11.Size = New System.Drawing.Size(150, 20)
        Me.LBCar11.TabIndex = 31
        Me.LBCar11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car11
        '
        Me.Car11.Location = New System.Drawing.Point(525, 32)
        Me.Car11.MaxLength = 40
        Me.Car11.Name = "Car11"
        Me.Car11.Size = New System.Drawing.Size(160, 20)
        Me.Car11.TabIndex = 32
        '
        'LB11
        '
        Me.LB11.AutoSize = True
        Me.LB11.Location = New System.Drawing.Point(349, 36)
        Me.LB11.Name = "LB11"
        Me.LB11.Size = New System.Drawing.Size(19, 13)
        Me.LB11.TabIndex = 30
        Me.LB11.Text = "11"
        '
        'LBCar10
        '
        Me.LBCar10.AutoEllipsis = True
        Me.LBCar10.Location = New System.Drawing.Point(32, 266)
        Me.LBCar10.Name = "LBCar10"
        Me.LBCar10.Size = New System.Drawing.Size(150, 20)
        Me.LBCar10.TabIndex = 28
        Me.LBCar10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car10
        '
        Me.Car10.Location = New System.Drawing.Point(188, 266)
        Me.Car10.MaxLength = 40
        Me.Car10.Name = "Car10"
        Me.Car10.Size = New System.Drawing.Size(160, 20)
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
        Me.LBCar09.Location = New System.Drawing.Point(32, 240)
        Me.LBCar09.Name = "LBCar09"
        Me.LBCar09.Size = New System.Drawing.Size(150, 20)
        Me.LBCar09.TabIndex = 25
        Me.LBCar09.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car09
        '
        Me.Car09.Location = New System.Drawing.Point(188, 240)
        Me.Car09.MaxLength = 40
        Me.Car09.Name = "Car09"
        Me.Car09.Size = New System.Drawing.Size(160, 20)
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
        Me.LBCar08.Location = New System.Drawing.Point(32, 214)
        Me.LBCar08.Name = "LBCar08"
        Me.LBCar08.Size = New System.Drawing.Size(150, 20)
        Me.LBCar08.TabIndex = 22
        Me.LBCar08.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car08
        '
        Me.Car08.Location = New System.Drawing.Point(188, 214)
        Me.Car08.MaxLength = 40
        Me.Car08.Name = "Car08"
        Me.Car08.Size = New System.Drawing.Size(160, 20)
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
        Me.LBCar07.Location = New System.Drawing.Point(32, 188)
        Me.LBCar07.Name = "LBCar07"
        Me.LBCar07.Size = New System.Drawing.Size(150, 20)
        Me.LBCar07.TabIndex = 19
        Me.LBCar07.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car07
        '
        Me.Car07.Location = New System.Drawing.Point(188, 188)
        Me.Car07.MaxLength = 40
        Me.Car07.Name = "Car07"
        Me.Car07.Size = New System.Drawing.Size(160, 20)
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
        Me.LBCar06.Location = New System.Drawing.Point(32, 162)
        Me.LBCar06.Name = "LBCar06"
        Me.LBCar06.Size = New System.Drawing.Size(150, 20)
        Me.LBCar06.TabIndex = 16
        Me.LBCar06.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car06
        '
        Me.Car06.Location = New System.Drawing.Point(188, 162)
        Me.Car06.MaxLength = 40
        Me.Car06.Name = "Car06"
        Me.Car06.Size = New System.Drawing.Size(160, 20)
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
        Me.LBCar05.Location = New System.Drawing.Point(32, 136)
        Me.LBCar05.Name = "LBCar05"
        Me.LBCar05.Size = New System.Drawing.Size(150, 20)
        Me.LBCar05.TabIndex = 13
        Me.LBCar05.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car05
        '
        Me.Car05.Location = New System.Drawing.Point(188, 136)
        Me.Car05.MaxLength = 40
        Me.Car05.Name = "Car05"
        Me.Car05.Size = New System.Drawing.Size(160, 20)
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
        Me.LBCar04.Location = New System.Drawing.Point(32, 110)
        Me.LBCar04.Name = "LBCar04"
        Me.LBCar04.Size = New System.Drawing.Size(150, 20)
        Me.LBCar04.TabIndex = 10
        Me.LBCar04.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car04
        '
        Me.Car04.Location = New System.Drawing.Point(188, 110)
        Me.Car04.MaxLength = 40
        Me.Car04.Name = "Car04"
        Me.Car04.Size = New System.Drawing.Size(160, 20)
        Me.Car04.TabIndex = 11
        '
        'LB04
        '
        Me.LB04.AutoSize = True
        Me.LB04.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB04.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LB04.Location = New System.Drawing.Point(12, 114)
        Me.LB04.Name = "LB04"
        Me.LB04.Size = New System.Drawing.Size(21, 13)
        Me.LB04.TabIndex = 9
        Me.LB04.Text = "04"
        '
        'LBCar03
        '
        Me.LBCar03.AutoEllipsis = True
        Me.LBCar03.Location = New System.Drawing.Point(32, 84)
        Me.LBCar03.Name = "LBCar03"
        Me.LBCar03.Size = New System.Drawing.Size(150, 20)
        Me.LBCar03.TabIndex = 7
        Me.LBCar03.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car03
        '
        Me.Car03.Location = New System.Drawing.Point(188, 84)
        Me.Car03.MaxLength = 40
        Me.Car03.Name = "Car03"
        Me.Car03.Size = New System.Drawing.Size(160, 20)
        Me.Car03.TabIndex = 8
        '
        'LB03
        '
        Me.LB03.AutoSize = True
        Me.LB03.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB03.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LB03.Location = New System.Drawing.Point(12, 88)
        Me.LB03.Name = "LB03"
        Me.LB03.Size = New System.Drawing.Size(21, 13)
        Me.LB03.TabIndex = 6
        Me.LB03.Text = "03"
        '
        'LBCar02
        '
        Me.LBCar02.AutoEllipsis = True
        Me.LBCar02.Location = New System.Drawing.Point(32, 58)
        Me.LBCar02.Name = "LBCar02"
        Me.LBCar02.Size = New System.Drawing.Size(150, 20)
        Me.LBCar02.TabIndex = 4
        Me.LBCar02.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car02
        '
        Me.Car02.Location = New System.Drawing.Point(188, 58)
        Me.Car02.MaxLength = 40
        Me.Car02.Name = "Car02"
        Me.Car02.Size = New System.Drawing.Size(160, 20)
        Me.Car02.TabIndex = 5
        '
        'LB02
        '
        Me.LB02.AutoSize = True
        Me.LB02.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB02.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LB02.Location = New System.Drawing.Point(12, 62)
        Me.LB02.Name = "LB02"
        Me.LB02.Size = New System.Drawing.Size(21, 13)
        Me.LB02.TabIndex = 3
        Me.LB02.Text = "02"
        '
        'LBCar01
        '
        Me.LBCar01.AutoEllipsis = True
        Me.LBCar01.Location = New System.Drawing.Point(32, 32)
        Me.LBCar01.Name = "LBCar01"
        Me.LBCar01.Size = New System.Drawing.Size(150, 20)
        Me.LBCar01.TabIndex = 1
        Me.LBCar01.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car01
        '
        Me.Car01.Location = New System.Drawing.Point(188, 32)
        Me.Car01.MaxLength = 40
        Me.Car01.Name = "Car01"
        Me.Car01.Size = New System.Drawing.Size(160, 20)
        Me.Car01.TabIndex = 2
        '
        'LB01
        '
        Me.LB01.AutoSize = True
        Me.LB01.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB01.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LB01.Location = New System.Drawing.Point(12, 36)
        Me.LB01.Name = "LB01"
        Me.LB01.Size = New System.Drawing.Size(21, 13)
        Me.LB01.TabIndex = 0
        Me.LB01.Text = "01"
        '
        'TBCaract02
        '
        Me.TBCaract02.Controls.Add(Me.GBCaract02)
        Me.TBCaract02.Location = New System.Drawing.Point(4, 22)
        Me.TBCaract02.Name = "TBCaract02"
        Me.TBCaract02.Padding = New System.Windows.Forms.Padding(3)
        Me.TBCaract02.Size = New System.Drawing.Size(718, 328)
        Me.TBCaract02.TabIndex = 1
        Me.TBCaract02.Text = "21..40"
        Me.TBCaract02.UseVisualStyleBackColor = True
        '
        'GBCaract02
        '
        Me.GBCaract02.Controls.Add(Me.LBCar40)
        Me.GBCaract02.Controls.Add(Me.Car40)
        Me.GBCaract02.Controls.Add(Me.Car32)
        Me.GBCaract02.Controls.Add(Me.LB32)
        Me.GBCaract02.Controls.Add(Me.LBCar32)
        Me.GBCaract02.Controls.Add(Me.LB40)
        Me.GBCaract02.Controls.Add(Me.LBCar31)
        Me.GBCaract02.Controls.Add(Me.LB33)
        Me.GBCaract02.Controls.Add(Me.LBCar39)
        Me.GBCaract02.Controls.Add(Me.LB31)
        Me.GBCaract02.Controls.Add(Me.Car33)
        Me.GBCaract02.Controls.Add(Me.Car39)
        Me.GBCaract02.Controls.Add(Me.Car31)
        Me.GBCaract02.Controls.Add(Me.LBCar38)
        Me.GBCaract02.Controls.Add(Me.LBCar33)
        Me.GBCaract02.Controls.Add(Me.LB39)
        Me.GBCaract02.Controls.Add(Me.LB34)
        Me.GBCaract02.Controls.Add(Me.Car34)
        Me.GBCaract02.Controls.Add(Me.LBCar34)
        Me.GBCaract02.Controls.Add(Me.LB35)
        Me.GBCaract02.Controls.Add(Me.Car38)
        Me.GBCaract02.Controls.Add(Me.Car35)
        Me.GBCaract02.Controls.Add(Me.LBCar35)
        Me.GBCaract02.Controls.Add(Me.LB38)
        Me.GBCaract02.Controls.Add(Me.LB36)
        Me.GBCaract02.Controls.Add(Me.Car36)
        Me.GBCaract02.Controls.Add(Me.LBCar37)
        Me.GBCaract02.Controls.Add(Me.LBCar36)
        Me.GBCaract02.Controls.Add(Me.LB37)
        Me.GBCaract02.Controls.Add(Me.Car37)
        Me.GBCaract02.Controls.Add(Me.LBCar30)
        Me.GBCaract02.Controls.Add(Me.Car30)
        Me.GBCaract02.Controls.Add(Me.Car22)
        Me.GBCaract02.Controls.Add(Me.LB22)
        Me.GBCaract02.Controls.Add(Me.LBCar22)
        Me.GBCaract02.Controls.Add(Me.LB30)
        Me.GBCaract02.Controls.Add(Me.LBCar21)
        Me.GBCaract02.Controls.Add(Me.LB23)
        Me.GBCaract02.Controls.Add(Me.LBCar29)
        Me.GBCaract02.Controls.Add(Me.LB21)
        Me.GBCaract02.Controls.Add(Me.Car23)
        Me.GBCaract02.Controls.Add(Me.Car29)
        Me.GBCaract02.Controls.Add(Me.Car21)
        Me.GBCaract02.Controls.Add(Me.LBCar28)
        Me.GBCaract02.Controls.Add(Me.LBCar23)
        Me.GBCaract02.Controls.Add(Me.LB29)
        Me.GBCaract02.Controls.Add(Me.LB24)
        Me.GBCaract02.Controls.Add(Me.Car24)
        Me.GBCaract02.Controls.Add(Me.LBCar24)
        Me.GBCaract02.Controls.Add(Me.LB25)
        Me.GBCaract02.Controls.Add(Me.Car28)
        Me.GBCaract02.Controls.Add(Me.Car25)
        Me.GBCaract02.Controls.Add(Me.LBCar25)
        Me.GBCaract02.Controls.Add(Me.LB28)
        Me.GBCaract02.Controls.Add(Me.LB26)
        Me.GBCaract02.Controls.Add(Me.Car26)
        Me.GBCaract02.Controls.Add(Me.LBCar27)
        Me.GBCaract02.Controls.Add(Me.LBCar26)
        Me.GBCaract02.Controls.Add(Me.LB27)
        Me.GBCaract02.Controls.Add(Me.Car27)
        Me.GBCaract02.Location = New System.Drawing.Point(12, 12)
        Me.GBCaract02.Name = "GBCaract02"
        Me.GBCaract02.Size = New System.Drawing.Size(696, 306)
        Me.GBCaract02.TabIndex = 0
        Me.GBCaract02.TabStop = False
        '
        'LBCar40
        '
        Me.LBCar40.AutoEllipsis = True
        Me.LBCar40.Location = New System.Drawing.Point(369, 266)
        Me.LBCar40.Name = "LBCar40"
        Me.LBCar40.Size = New System.Drawing.Size(150, 20)
        Me.LBCar40.TabIndex = 58
        Me.LBCar40.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car40
        '
        Me.Car40.Location = New System.Drawing.Point(525, 266)
        Me.Car40.MaxLength = 40
        Me.Car40.Name = "Car40"
        Me.Car40.Size = New System.Drawing.Size(160, 20)
        Me.Car40.TabIndex = 59
        '
        'Car32
        '
        Me.Car32.Location = New System.Drawing.Point(525, 58)
        Me.Car32.MaxLength = 40
        Me.Car32.Name = "Car32"
        Me.Car32.Size = New System.Drawing.Size(160, 20)
        Me.Car32.TabIndex = 35
        '
        'LB32
        '
        Me.LB32.AutoSize = True
        Me.LB32.Location = New System.Drawing.Point(349, 62)
        Me.LB32.Name = "LB32"
        Me.LB32.Size = New System.Drawing.Size(19, 13)
        Me.LB32.TabIndex = 33
        Me.LB32.Text = "32"
        '
        'LBCar32
        '
        Me.LBCar32.AutoEllipsis = True
        Me.LBCar32.Location = New System.Drawing.Point(369, 58)
        Me.LBCar32.Name = "LBCar32"
        Me.LBCar32.Size = New System.Drawing.Size(150, 20)
        Me.LBCar32.TabIndex = 34
        Me.LBCar32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB40
        '
        Me.LB40.AutoSize = True
        Me.LB40.Location = New System.Drawing.Point(349, 270)
        Me.LB40.Name = "LB40"
        Me.LB40.Size = New System.Drawing.Size(19, 13)
        Me.LB40.TabIndex = 57
        Me.LB40.Text = "40"
        '
        'LBCar31
        '
        Me.LBCar31.AutoEllipsis = True
        Me.LBCar31.Location = New System.Drawing.Point(369, 32)
        Me.LBCar31.Name = "LBCar31"
        Me.LBCar31.Size = New System.Drawing.Size(150, 20)
        Me.LBCar31.TabIndex = 31
        Me.LBCar31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB33
        '
        Me.LB33.AutoSize = True
        Me.LB33.Location = New System.Drawing.Point(349, 88)
        Me.LB33.Name = "LB33"
        Me.LB33.Size = New System.Drawing.Size(19, 13)
        Me.LB33.TabIndex = 36
        Me.LB33.Text = "33"
        '
        'LBCar39
        '
        Me.LBCar39.AutoEllipsis = True
        Me.LBCar39.Location = New System.Drawing.Point(369, 240)
        Me.LBCar39.Name = "LBCar39"
        Me.LBCar39.Size = New System.Drawing.Size(150, 20)
        Me.LBCar39.TabIndex = 55
        Me.LBCar39.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB31
        '
        Me.LB31.AutoSize = True
        Me.LB31.Location = New System.Drawing.Point(349, 36)
        Me.LB31.Name = "LB31"
        Me.LB31.Size = New System.Drawing.Size(19, 13)
        Me.LB31.TabIndex = 30
        Me.LB31.Text = "31"
        '
        'Car33
        '
        Me.Car33.Location = New System.Drawing.Point(525, 84)
        Me.Car33.MaxLength = 40
        Me.Car33.Name = "Car33"
        Me.Car33.Size = New System.Drawing.Size(160, 20)
        Me.Car33.TabIndex = 38
        '
        'Car39
        '
        Me.Car39.Location = New System.Drawing.Point(525, 240)
        Me.Car39.MaxLength = 40
        Me.Car39.Name = "Car39"
        Me.Car39.Size = New System.Drawing.Size(160, 20)
        Me.Car39.TabIndex = 56
        '
        'Car31
        '
        Me.Car31.Location = New System.Drawing.Point(525, 32)
        Me.Car31.MaxLength = 40
        Me.Car31.Name = "Car31"
        Me.Car31.Size = New System.Drawing.Size(160, 20)
        Me.Car31.TabIndex = 32
        '
        'LBCar38
        '
        Me.LBCar38.AutoEllipsis = True
        Me.LBCar38.Location = New System.Drawing.Point(369, 214)
        Me.LBCar38.Name = "LBCar38"
        Me.LBCar38.Size = New System.Drawing.Size(150, 20)
        Me.LBCar38.TabIndex = 52
        Me.LBCar38.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBCar33
        '
        Me.LBCar33.AutoEllipsis = True
        Me.LBCar33.Location = New System.Drawing.Point(369, 84)
        Me.LBCar33.Name = "LBCar33"
        Me.LBCar33.Size = New System.Drawing.Size(150, 20)
        Me.LBCar33.TabIndex = 37
        Me.LBCar33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB39
        '
        Me.LB39.AutoSize = True
        Me.LB39.Location = New System.Drawing.Point(349, 244)
        Me.LB39.Name = "LB39"
        Me.LB39.Size = New System.Drawing.Size(19, 13)
        Me.LB39.TabIndex = 54
        Me.LB39.Text = "39"
        '
        'LB34
        '
        Me.LB34.AutoSize = True
        Me.LB34.Location = New System.Drawing.Point(349, 114)
        Me.LB34.Name = "LB34"
        Me.LB34.Size = New System.Drawing.Size(19, 13)
        Me.LB34.TabIndex = 39
        Me.LB34.Text = "34"
        '
        'Car34
        '
        Me.Car34.Location = New System.Drawing.Point(525, 110)
        Me.Car34.MaxLength = 40
        Me.Car34.Name = "Car34"
        Me.Car34.Size = New System.Drawing.Size(160, 20)
        Me.Car34.TabIndex = 41
        '
        'LBCar34
        '
        Me.LBCar34.AutoEllipsis = True
        Me.LBCar34.Location = New System.Drawing.Point(369, 110)
        Me.LBCar34.Name = "LBCar34"
        Me.LBCar34.Size = New System.Drawing.Size(150, 20)
        Me.LBCar34.TabIndex = 40
        Me.LBCar34.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB35
        '
        Me.LB35.AutoSize = True
        Me.LB35.Location = New System.Drawing.Point(349, 140)
        Me.LB35.Name = "LB35"
        Me.LB35.Size = New System.Drawing.Size(19, 13)
        Me.LB35.TabIndex = 42
        Me.LB35.Text = "35"
        '
        'Car38
        '
        Me.Car38.Location = New System.Drawing.Point(525, 214)
        Me.Car38.MaxLength = 40
        Me.Car38.Name = "Car38"
        Me.Car38.Size = New System.Drawing.Size(160, 20)
        Me.Car38.TabIndex = 53
        '
        'Car35
        '
        Me.Car35.Location = New System.Drawing.Point(525, 136)
        Me.Car35.MaxLength = 40
        Me.Car35.Name = "Car35"
        Me.Car35.Size = New System.Drawing.Size(160, 20)
        Me.Car35.TabIndex = 44
        '
        'LBCar35
        '
        Me.LBCar35.AutoEllipsis = True
        Me.LBCar35.Location = New System.Drawing.Point(369, 136)
        Me.LBCar35.Name = "LBCar35"
        Me.LBCar35.Size = New System.Drawing.Size(150, 20)
        Me.LBCar35.TabIndex = 43
        Me.LBCar35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB38
        '
        Me.LB38.AutoSize = True
        Me.LB38.Location = New System.Drawing.Point(349, 218)
        Me.LB38.Name = "LB38"
        Me.LB38.Size = New System.Drawing.Size(19, 13)
        Me.LB38.TabIndex = 51
        Me.LB38.Text = "38"
        '
        'LB36
        '
        Me.LB36.AutoSize = True
        Me.LB36.Location = New System.Drawing.Point(349, 166)
        Me.LB36.Name = "LB36"
        Me.LB36.Size = New System.Drawing.Size(19, 13)
        Me.LB36.TabIndex = 45
        Me.LB36.Text = "36"
        '
        'Car36
        '
        Me.Car36.Location = New System.Drawing.Point(525, 162)
        Me.Car36.MaxLength = 40
        Me.Car36.Name = "Car36"
        Me.Car36.Size = New System.Drawing.Size(160, 20)
        Me.Car36.TabIndex = 47
        '
        'LBCar37
        '
        Me.LBCar37.AutoEllipsis = True
        Me.LBCar37.Location = New System.Drawing.Point(369, 188)
        Me.LBCar37.Name = "LBCar37"
        Me.LBCar37.Size = New System.Drawing.Size(150, 20)
        Me.LBCar37.TabIndex = 49
        Me.LBCar37.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBCar36
        '
        Me.LBCar36.AutoEllipsis = True
        Me.LBCar36.Location = New System.Drawing.Point(369, 162)
        Me.LBCar36.Name = "LBCar36"
        Me.LBCar36.Size = New System.Drawing.Size(150, 20)
        Me.LBCar36.TabIndex = 46
        Me.LBCar36.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB37
        '
        Me.LB37.AutoSize = True
        Me.LB37.Location = New System.Drawing.Point(349, 192)
        Me.LB37.Name = "LB37"
        Me.LB37.Size = New System.Drawing.Size(19, 13)
        Me.LB37.TabIndex = 48
        Me.LB37.Text = "37"
        '
        'Car37
        '
        Me.Car37.Location = New System.Drawing.Point(525, 188)
        Me.Car37.MaxLength = 40
        Me.Car37.Name = "Car37"
        Me.Car37.Size = New System.Drawing.Size(160, 20)
        Me.Car37.TabIndex = 50
        '
        'LBCar30
        '
        Me.LBCar30.AutoEllipsis = True
        Me.LBCar30.Location = New System.Drawing.Point(32, 266)
        Me.LBCar30.Name = "LBCar30"
        Me.LBCar30.Size = New System.Drawing.Size(150, 20)
        Me.LBCar30.TabIndex = 28
        Me.LBCar30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Car30
        '
        Me.Car30.Location = New System.Drawing.Point(188, 266)
        Me.Car30.MaxLength = 40
        Me.Car30.Name = "Car30"
        Me.Car30.Size = New System.Drawing.Size(160, 20)
        Me.Car30.TabIndex = 29
        '
        'Car22
        '
        Me.Car22.Location = New System.Drawing.Point(188, 58)
        Me.Car22.MaxLength = 40
        Me.Car22.Name = "Car22"
        Me.Car22.Size = New System.Drawing.Size(160, 20)
        Me.Car22.TabIndex = 5
        '
        'LB22
        '
        Me.LB22.AutoSize = True
        Me.LB22.Location = New System.Drawing.Point(12, 62)
        Me.LB22.Name = "LB22"
        Me.LB22.Size = New System.Drawing.Size(19, 13)
        Me.LB22.TabIndex = 3
        Me.LB22.Text = "22"
        '
        'LBCar22
        '
        Me.LBCar22.AutoEllipsis = True
        Me.LBCar22.Location = New System.Drawing.Point(32, 58)
        Me.LBCar22.Name = "LBCar22"
        Me.LBCar22.Size = New System.Drawing.Size(150, 20)
        Me.LBCar22.TabIndex = 4
        Me.LBCar22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB30
        '
        Me.LB30.AutoSize = True
        Me.LB30.Location = New System.Drawing.Point(12, 270)
        Me.LB30.Name = "LB30"
        Me.LB30.Size = New System.Drawing.Size(19, 13)
        Me.LB30.TabIndex = 27
        Me.LB30.Text = "30"
        '
        'LBCar21
        '
        Me.LBCar21.AutoEllipsis = True
        Me.LBCar21.Location = New System.Drawing.Point(32, 32)
        Me.LBCar21.Name = "LBCar21"
        Me.LBCar21.Size = New System.Drawing.Size(150, 20)
        Me.LBCar21.TabIndex = 1
        Me.LBCar21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB23
        '
        Me.LB23.AutoSize = True
        Me.LB23.Location = New System.Drawing.Point(12, 88)
        Me.LB23.Name = "LB23"
        Me.LB23.Size = New System.Drawing.Size(19, 13)
        Me.LB23.TabIndex = 6
        Me.LB23.Text = "23"
        '
        'LBCar29
        '
        Me.LBCar29.AutoEllipsis = True
        Me.LBCar29.Location = New System.Drawing.Point(32, 240)
        Me.LBCar29.Name = "LBCar29"
        Me.LBCar29.Size = New System.Drawing.Size(150, 20)
        Me.LBCar29.TabIndex = 25
        Me.LBCar29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'Car23
        '
        Me.Car23.Location = New System.Drawing.Point(188, 84)
        Me.Car23.MaxLength = 40
        Me.Car23.Name = "Car23"
        Me.Car23.Size = New System.Drawing.Size(160, 20)
        Me.Car23.TabIndex = 8
        '
        'Car29
        '
        Me.Car29.Location = New System.Drawing.Point(188, 240)
        Me.Car29.MaxLength = 40
        Me.Car29.Name = "Car29"
        Me.Car29.Size = New System.Drawing.Size(160, 20)
        Me.Car29.TabIndex = 26
        '
        'Car21
        '
        Me.Car21.Location = New System.Drawing.Point(188, 32)
        Me.Car21.MaxLength = 40
        Me.Car21.Name = "Car21"
        Me.Car21.Size = New System.Drawing.Size(160, 20)
        Me.Car21.TabIndex = 2
        '
        'LBCar28
        '
        Me.LBCar28.AutoEllipsis = True
        Me.LBCar28.Location = New System.Drawing.Point(32, 214)
        Me.LBCar28.Name = "LBCar28"
        Me.LBCar28.Size = New System.Drawing.Size(150, 20)
        Me.LBCar28.TabIndex = 22
        Me.LBCar28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBCar23
        '
        Me.LBCar23.AutoEllipsis = True
        Me.LBCar23.Location = New System.Drawing.Point(32, 84)
        Me.LBCar23.Name = "LBCar23"
        Me.LBCar23.Size = New System.Drawing.Size(150, 20)
        Me.LBCar23.TabIndex = 7
        Me.LBCar23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB29
        '
        Me.LB29.AutoSize = True
        Me.LB29.Location = New System.Drawing.Point(12, 244)
        Me.LB29.Name = "LB29"
        Me.LB29.Size = New System.Drawing.Size(19, 13)
        Me.LB29.TabIndex = 24
        Me.LB29.Text = "29"
        '
        'LB24
        '
        Me.LB24.AutoSize = True
        Me.LB24.Location = New System.Drawing.Point(12, 114)
        Me.LB24.Name = "LB24"
        Me.LB24.Size = New System.Drawing.Size(19, 13)
        Me.LB24.TabIndex = 9
        Me.LB24.Text = "24"
        '
        'Car24
        '
        Me.Car24.Location = New System.Drawing.Point(188, 110)
        Me.Car24.MaxLength = 40
        Me.Car24.Name = "Car24"
        Me.Car24.Size = New System.Drawing.Size(160, 20)
        Me.Car24.TabIndex = 11
        '
        'LBCar24
        '
        Me.LBCar24.AutoEllipsis = True
        Me.LBCar24.Location = New System.Drawing.Point(32, 110)
        Me.LBCar24.Name = "LBCar24"
        Me.LBCar24.Size = New System.Drawing.Size(150, 20)
        Me.LBCar24.TabIndex = 10
        Me.LBCar24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB25
        '
        Me.LB25.AutoSize = True
        Me.LB25.Location = New System.Drawing.Point(12, 140)
        Me.LB25.Name = "LB25"
        Me.LB25.Size = New System.Drawing.Size(19, 13)
        Me.LB25.TabIndex = 12
        Me.LB25.Text = "25"
        '
        'Car28
        '
        Me.Car28.Location = New System.Drawing.Point(188, 214)
        Me.Car28.MaxLength = 40
        Me.Car28.Name = "Car28"
        Me.Car28.Size = New System.Drawing.Size(160, 20)
        Me.Car28.TabIndex = 23
        '
        'Car25
        '
        Me.Car25.Location = New System.Drawing.Point(188, 136)
        Me.Car25.MaxLength = 40
        Me.Car25.Name = "Car25"
        Me.Car25.Size = New System.Drawing.Size(160, 20)
        Me.Car25.TabIndex = 14
        '
        'LBCar25
        '
        Me.LBCar25.AutoEllipsis = True
        Me.LBCar25.Location = New System.Drawing.Point(32, 136)
        Me.LBCar25.Name = "LBCar25"
        Me.LBCar25.Size = New System.Drawing.Size(150, 20)
        Me.LBCar25.TabIndex = 13
        Me.LBCar25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB28
        '
        Me.LB28.AutoSize = True
        Me.LB28.Location = New System.Drawing.Point(12, 218)
        Me.LB28.Name = "LB28"
        Me.LB28.Size = New System.Drawing.Size(19, 13)
        Me.LB28.TabIndex = 21
        Me.LB28.Text = "28"
        '
        'LB26
        '
        Me.LB26.AutoSize = True
        Me.LB26.Location = New System.Drawing.Point(12, 166)
        Me.LB26.Name = "LB26"
        Me.LB26.Size = New System.Drawing.Size(19, 13)
        Me.LB26.TabIndex = 15
        Me.LB26.Text = "26"
        '
        'Car26
        '
        Me.Car26.Location = New System.Drawing.Point(188, 162)
        Me.Car26.MaxLength = 40
        Me.Car26.Name = "Car26"
        Me.Car26.Size = New System.Drawing.Size(160, 20)
        Me.Car26.TabIndex = 17
        '
        'LBCar27
        '
        Me.LBCar27.AutoEllipsis = True
        Me.LBCar27.Location = New System.Drawing.Point(32, 188)
        Me.LBCar27.Name = "LBCar27"
        Me.LBCar27.Size = New System.Drawing.Size(150, 20)
        Me.LBCar27.TabIndex = 19
        Me.LBCar27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBCar26
        '
        Me.LBCar26.AutoEllipsis = True
        Me.LBCar26.Location = New System.Drawing.Point(32, 162)
        Me.LBCar26.Name = "LBCar26"
        Me.LBCar26.Size = New System.Drawing.Size(150, 20)
        Me.LBCar26.TabIndex = 16
        Me.LBCar26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LB27
        '
        Me.LB27.AutoSize = True
        Me.LB27.Location = New System.Drawing.Point(12, 192)
        Me.LB27.Name = "LB27"
        Me.LB27.Size = New System.Drawing.Size(19, 13)
        Me.LB27.TabIndex = 18
        Me.LB27.Text = "27"
        '
        'Car27
        '
        Me.Car27.Location = New System.Drawing.Point(188, 188)
        Me.Car27.MaxLength = 40
        Me.Car27.Name = "Car27"
        Me.Car27.Size = New System.Drawing.Size(160, 20)
        Me.Car27.TabIndex = 20
        '
        'TBOperacional
        '
        Me.TBOperacional.Controls.Add(Me.GBTempos)
        Me.TBOperacional.Controls.Add(Me.GBGarantia)
        Me.TBOperacional.Controls.Add(Me.GBManutenção)
        Me.TBOperacional.Controls.Add(Me.GBFMD)
        Me.TBOperacional.Location = New System.Drawing.Point(4, 22)
        Me.TBOperacional.Name = "TBOperacional"
        Me.TBOperacional.Size = New System.Drawing.Size(748, 380)
        Me.TBOperacional.TabIndex = 2
        Me.TBOperacional.Text = "Dados Operacionais"
        Me.TBOperacional.UseVisualStyleBackColor = True
        '
        'GBTempos
        '
        Me.GBTempos.Controls.Add(Me.CBTF)
        Me.GBTempos.Controls.Add(Me.CBTRQ)
        Me.GBTempos.Location = New System.Drawing.Point(12, 12)
        Me.GBTempos.Name = "GBTempos"
        Me.GBTempos.Size = New System.Drawing.Size(210, 100)
        Me.GBTempos.TabIndex = 0
        Me.GBTempos.TabStop = False
        Me.GBTempos.Text = "Tempos"
        '
        'CBTF
        '
        Me.CBTF.AutoSize = True
        Me.CBTF.Location = New System.Drawing.Point(12, 56)
        Me.CBTF.Name = "CBTF"
        Me.CBTF.Size = New System.Drawing.Size(165, 17)
        Me.CBTF.TabIndex = 1
        Me.CBTF.Text = "TF - Independente Hierarquia"
        Me.CBTF.UseVisualStyleBackColor = True
        '
        'CBTRQ
        '
        Me.CBTRQ.AutoSize = True
        Me.CBTRQ.Location = New System.Drawing.Point(12, 32)
        Me.CBTRQ.Name = "CBTRQ"
        Me.CBTRQ.Size = New System.Drawing.Size(175, 17)
        Me.CBTRQ.TabIndex = 0
        Me.CBTRQ.Text = "TRQ - Independente Hierarquia"
        Me.CBTRQ.UseVisualStyleBackColor = True
        '
        'GBGarantia
        '
        Me.GBGarantia.Controls.Add(Me.FornecedorGarantia)
        Me.GBGarantia.Controls.Add(Me.CodFornecedorGarantia)
        Me.GBGarantia.Controls.Add(Me.RegGarantia)
        Me.GBGarantia.Controls.Add(Me.LBRegGarantia)
        Me.GBGarantia.Controls.Add(Me.ObsGarantia)
        Me.GBGarantia.Controls.Add(Me.CBGarantia)
        Me.GBGarantia.Controls.Add(Me.DataGarantia)
        Me.GBGarantia.Controls.Add(Me.LBDataGarantia)
        Me.GBGarantia.Location = New System.Drawing.Point(12, 160)
        Me.GBGarantia.Name = "GBGarantia"
        Me.GBGarantia.Size = New System.Drawing.Size(354, 210)
        Me.GBGarantia.TabIndex = 2
        Me.GBGarantia.TabStop = False
        Me.GBGarantia.Text = "Garantia"
        '
        'FornecedorGarantia
        '
        Me.FornecedorGarantia.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.FornecedorGarantia.Location = New System.Drawing.Point(12, 65)
        Me.FornecedorGarantia.Name = "FornecedorGarantia"
        Me.FornecedorGarantia.Size = New System.Drawing.Size(90, 23)
        Me.FornecedorGarantia.TabIndex = 5
        Me.FornecedorGarantia.Text = "Fornecedor"
        Me.FornecedorGarantia.UseVisualStyleBackColor = True
        '
        'CodFornecedorGarantia
        '
        Me.CodFornecedorGarantia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFornecedorGarantia.Location = New System.Drawing.Point(108, 67)
        Me.CodFornecedorGarantia.MaxLength = 10
        Me.CodFornecedorGarantia.Name = "CodFornecedorGarantia"
        Me.CodFornecedorGarantia.Size = New System.Drawing.Size(226, 20)
        Me.CodFornecedorGarantia.TabIndex = 6
        '
        'RegGarantia
        '
        Me.RegGarantia.Location = New System.Drawing.Point(244, 32)
        Me.RegGarantia.MaxLength = 11
        Me.RegGarantia.Name = "RegGarantia"
        Me.RegGarantia.Size = New System.Drawing.Size(90, 20)
        Me.RegGarantia.TabIndex = 4
        Me.RegGarantia.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBRegGarantia
        '
        Me.LBRegGarantia.AutoSize = True
        Me.LBRegGarantia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRegGarantia.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBRegGarantia.Location = New System.Drawing.Point(241, 16)
        Me.LBRegGarantia.Name = "LBRegGarantia"
        Me.LBRegGarantia.Size = New System.Drawing.Size(54, 13)
        Me.LBRegGarantia.TabIndex = 3
        Me.LBRegGarantia.Text = "Registo:"
        Me.LBRegGarantia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ObsGarantia
        '
        Me.ObsGarantia.Location = New System.Drawing.Point(12, 102)
        Me.ObsGarantia.MaxLength = 200
        Me.ObsGarantia.Multiline = True
        Me.ObsGarantia.Name = "ObsGarantia"
        Me.ObsGarantia.Size = New System.Drawing.Size(322, 90)
        Me.ObsGarantia.TabIndex = 7
        '
        'CBGarantia
        '
        Me.CBGarantia.AutoSize = True
        Me.CBGarantia.Location = New System.Drawing.Point(12, 34)
        Me.CBGarantia.Name = "CBGarantia"
        Me.CBGarantia.Size = New System.Drawing.Size(66, 17)
        Me.CBGarantia.TabIndex = 0
        Me.CBGarantia.Text = "Garantia"
        Me.CBGarantia.UseVisualStyleBackColor = True
        '
        'DataGarantia
        '
        Me.DataGarantia.DateValue = ""
        Me.DataGarantia.Location = New System.Drawing.Point(108, 32)
        Me.DataGarantia.Name = "DataGarantia"
        Me.DataGarantia.ReadOnlyDate = False
        Me.DataGarantia.Size = New System.Drawing.Size(85, 20)
        Me.DataGarantia.TabIndex = 2
        '
        'LBDataGarantia
        '
        Me.LBDataGarantia.AutoSize = True
        Me.LBDataGarantia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataGarantia.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBDataGarantia.Location = New System.Drawing.Point(105, 16)
        Me.LBDataGarantia.Name = "LBDataGarantia"
        Me.LBDataGarantia.Size = New System.Drawing.Size(38, 13)
        Me.LBDataGarantia.TabIndex = 1
        Me.LBDataGarantia.Text = "Data:"
        Me.LBDataGarantia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GBManutenção
        '
        Me.GBManutenção.Controls.Add(Me.ObsManutenção)
        Me.GBManutenção.Controls.Add(Me.DataValidadeContrato)
        Me.GBManutenção.Controls.Add(Me.LBDataValidadeContrato)
        Me.GBManutenção.Controls.Add(Me.FornecedorManutenção)
        Me.GBManutenção.Controls.Add(Me.CodFornecedorManutenção)
        Me.GBManutenção.Controls.Add(Me.CBContrato)
        Me.GBManutenção.Controls.Add(Me.DataContrato)
        Me.GBManutenção.Controls.Add(Me.LBDataContrato)
        Me.GBManutenção.Location = New System.Drawing.Point(380, 160)
        Me.GBManutenção.Name = "GBManutenção"
        Me.GBManutenção.Size = New System.Drawing.Size(354, 210)
        Me.GBManutenção.TabIndex = 3
        Me.GBManutenção.TabStop = False
        Me.GBManutenção.Text = "Contrato Manutenção"
        '
        'ObsManutenção
        '
        Me.ObsManutenção.Location = New System.Drawing.Point(12, 102)
        Me.ObsManutenção.MaxLength = 200
        Me.ObsManutenção.Multiline = True
        Me.ObsManutenção.Name = "ObsManutenção"
        Me.ObsManutenção.Size = New System.Drawing.Size(327, 90)
        Me.ObsManutenção.TabIndex = 7
        '
        'DataValidadeContrato
        '
        Me.DataValidadeContrato.DateValue = ""
        Me.DataValidadeContrato.Location = New System.Drawing.Point(254, 32)
        Me.DataValidadeContrato.Name = "DataValidadeContrato"
        Me.DataValidadeContrato.ReadOnlyDate = False
        Me.DataValidadeContrato.Size = New System.Drawing.Size(85, 20)
        Me.DataValidadeContrato.TabIndex = 4
        '
        'LBDataValidadeContrato
        '
        Me.LBDataValidadeContrato.AutoSize = True
        Me.LBDataValidadeContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataValidadeContrato.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBDataValidadeContrato.Location = New System.Drawing.Point(251, 16)
        Me.LBDataValidadeContrato.Name = "LBDataValidadeContrato"
        Me.LBDataValidadeContrato.Size = New System.Drawing.Size(69, 13)
        Me.LBDataValidadeContrato.TabIndex = 3
        Me.LBDataValidadeContrato.Text = "Válido Até:"
        Me.LBDataValidadeContrato.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FornecedorManutenção
        '
        Me.FornecedorManutenção.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.FornecedorManutenção.Location = New System.Drawing.Point(12, 65)
        Me.FornecedorManutenção.Name = "FornecedorManutenção"
        Me.FornecedorManutenção.Size = New System.Drawing.Size(90, 23)
        Me.FornecedorManutenção.TabIndex = 5
        Me.FornecedorManutenção.Text = "Fornecedor"
        Me.FornecedorManutenção.UseVisualStyleBackColor = True
        '
        'CodFornecedorManutenção
        '
        Me.CodFornecedorManutenção.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFornecedorManutenção.Location = New System.Drawing.Point(108, 67)
        Me.CodFornecedorManutenção.MaxLength = 10
        Me.CodFornecedorManutenção.Name = "CodFornecedorManutenção"
        Me.CodFornecedorManutenção.Size = New System.Drawing.Size(231, 20)
        Me.CodFornecedorManutenção.TabIndex = 6
        '
        'CBContrato
        '
        Me.CBContrato.AutoSize = True
        Me.CBContrato.Location = New System.Drawing.Point(12, 34)
        Me.CBContrato.Name = "CBContrato"
        Me.CBContrato.Size = New System.Drawing.Size(66, 17)
        Me.CBContrato.TabIndex = 0
        Me.CBContrato.Text = "Contrato"
        Me.CBContrato.UseVisualStyleBackColor = True
        '
        'DataContrato
        '
        Me.DataContrato.DateValue = ""
        Me.DataContrato.Location = New System.Drawing.Point(108, 32)
        Me.DataContrato.Name = "DataContrato"
        Me.DataContrato.ReadOnlyDate = False
        Me.DataContrato.Size = New System.Drawing.Size(85, 20)
        Me.DataContrato.TabIndex = 2
        '
        'LBDataContrato
        '
        Me.LBDataContrato.AutoSize = True
        Me.LBDataContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataContrato.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBDataContrato.Location = New System.Drawing.Point(105, 16)
        Me.LBDataContrato.Name = "LBDataContrato"
        Me.LBDataContrato.Size = New System.Drawing.Size(38, 13)
        Me.LBDataContrato.TabIndex = 1
        Me.LBDataContrato.Text = "Data:"
        Me.LBDataContrato.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GBFMD
        '
        Me.GBFMD.Controls.Add(Me.ObjContador)
        Me.GBFMD.Controls.Add(Me.CodObjContador)
        Me.GBFMD.Controls.Add(Me.RegParcial)
        Me.GBFMD.Controls.Add(Me.UltRegisto)
        Me.GBFMD.Controls.Add(Me.Reiniciar)
        Me.GBFMD.Controls.Add(Me.LBRegParcial)
        Me.GBFMD.Controls.Add(Me.CBCalcRegistos)
        Me.GBFMD.Controls.Add(Me.Unidade)
        Me.GBFMD.Controls.Add(Me.FMD)
        Me.GBFMD.Controls.Add(Me.LBUnidade)
        Me.GBFMD.Controls.Add(Me.LBFMD)
        Me.GBFMD.Controls.Add(Me.LBUltRegisto)
        Me.GBFMD.Controls.Add(Me.DataUltRegisto)
        Me.GBFMD.Controls.Add(Me.LBDataUltRegisto)
        Me.GBFMD.Location = New System.Drawing.Point(236, 12)
        Me.GBFMD.Name = "GBFMD"
        Me.GBFMD.Size = New System.Drawing.Size(498, 135)
        Me.GBFMD.TabIndex = 1
        Me.GBFMD.TabStop = False
        Me.GBFMD.Text = "Funcionamento Médio Diário"
        '
        'ObjContador
        '
        Me.ObjContador.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ObjContador.Location = New System.Drawing.Point(12, 93)
        Me.ObjContador.Name = "ObjContador"
        Me.ObjContador.Size = New System.Drawing.Size(100, 23)
        Me.ObjContador.TabIndex = 12
        Me.ObjContador.Text = "Obj. Contador"
        Me.ObjContador.UseVisualStyleBackColor = True
        '
        'CodObjContador
        '
        Me.CodObjContador.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjContador.Location = New System.Drawing.Point(118, 95)
        Me.CodObjContador.MaxLength = 30
        Me.CodObjContador.Name = "CodObjContador"
        Me.CodObjContador.Size = New System.Drawing.Size(365, 20)
        Me.CodObjContador.TabIndex = 13
        '
        'RegParcial
        '
        Me.RegParcial.Location = New System.Drawing.Point(351, 36)
        Me.RegParcial.Name = "RegParcial"
        Me.RegParcial.Size = New System.Drawing.Size(92, 20)
        Me.RegParcial.TabIndex = 10
        Me.RegParcial.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'UltRegisto
        '
        Me.UltRegisto.Location = New System.Drawing.Point(245, 36)
        Me.UltRegisto.Name = "UltRegisto"
        Me.UltRegisto.Size = New System.Drawing.Size(92, 20)
        Me.UltRegisto.TabIndex = 8
        Me.UltRegisto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Reiniciar
        '
        Me.Reiniciar.Image = CType(resources.GetObject("Reiniciar.Image"), System.Drawing.Image)
        Me.Reiniciar.Location = New System.Drawing.Point(453, 34)
        Me.Reiniciar.Name = "Reiniciar"
        Me.Reiniciar.Size = New System.Drawing.Size(30, 23)
        Me.Reiniciar.TabIndex = 11
        Me.Reiniciar.UseVisualStyleBackColor = True
        '
        'LBRegParcial
        '
        Me.LBRegParcial.AutoSize = True
        Me.LBRegParcial.Location = New System.Drawing.Point(348, 20)
        Me.LBRegParcial.Name = "LBRegParcial"
        Me.LBRegParcial.Size = New System.Drawing.Size(68, 13)
        Me.LBRegParcial.TabIndex = 9
        Me.LBRegParcial.Text = "Reg. Parcial:"
        Me.LBRegParcial.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBCalcRegistos
        '
        Me.CBCalcRegistos.AutoSize = True
        Me.CBCalcRegistos.Location = New System.Drawing.Point(12, 64)
        Me.CBCalcRegistos.Name = "CBCalcRegistos"
        Me.CBCalcRegistos.Size = New System.Drawing.Size(127, 17)
        Me.CBCalcRegistos.TabIndex = 4
        Me.CBCalcRegistos.Text = "Calcular Por Registos"
        Me.CBCalcRegistos.UseVisualStyleBackColor = True
        '
        'Unidade
        '
        Me.Unidade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Unidade.FormattingEnabled = True
        Me.Unidade.Location = New System.Drawing.Point(90, 36)
        Me.Unidade.MaxDropDownItems = 9
        Me.Unidade.MaxLength = 10
        Me.Unidade.Name = "Unidade"
        Me.Unidade.Size = New System.Drawing.Size(50, 21)
        Me.Unidade.Sorted = True
        Me.Unidade.TabIndex = 3
        '
        'FMD
        '
        Me.FMD.Location = New System.Drawing.Point(12, 36)
        Me.FMD.MaxLength = 11
        Me.FMD.Name = "FMD"
        Me.FMD.Size = New System.Drawing.Size(70, 20)
        Me.FMD.TabIndex = 1
        Me.FMD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBUnidade
        '
        Me.LBUnidade.AutoSize = True
        Me.LBUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBUnidade.ForeColor = System.Drawing.Color.Brown
        Me.LBUnidade.Location = New System.Drawing.Point(87, 19)
        Me.LBUnidade.Name = "LBUnidade"
        Me.LBUnidade.Size = New System.Drawing.Size(58, 13)
        Me.LBUnidade.TabIndex = 2
        Me.LBUnidade.Text = "Unidade:"
        Me.LBUnidade.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBFMD
        '
        Me.LBFMD.AutoSize = True
        Me.LBFMD.Location = New System.Drawing.Point(9, 20)
        Me.LBFMD.Name = "LBFMD"
        Me.LBFMD.Size = New System.Drawing.Size(33, 13)
        Me.LBFMD.TabIndex = 0
        Me.LBFMD.Text = "FMD:"
        Me.LBFMD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBUltRegisto
        '
        Me.LBUltRegisto.AutoSize = True
        Me.LBUltRegisto.Location = New System.Drawing.Point(242, 19)
        Me.LBUltRegisto.Name = "LBUltRegisto"
        Me.LBUltRegisto.Size = New System.Drawing.Size(65, 13)
        Me.LBUltRegisto.TabIndex = 7
        Me.LBUltRegisto.Text = "Último Reg.:"
        Me.LBUltRegisto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DataUltRegisto
        '
        Me.DataUltRegisto.DateValue = ""
        Me.DataUltRegisto.Location = New System.Drawing.Point(150, 36)
        Me.DataUltRegisto.Name = "DataUltRegisto"
        Me.DataUltRegisto.ReadOnlyDate = True
        Me.DataUltRegisto.Size = New System.Drawing.Size(85, 20)
        Me.DataUltRegisto.TabIndex = 6
        '
        'LBDataUltRegisto
        '
        Me.LBDataUltRegisto.AutoSize = True
        Me.LBDataUltRegisto.Location = New System.Drawing.Point(147, 19)
        Me.LBDataUltRegisto.Name = "LBDataUltRegisto"
        Me.LBDataUltRegisto.Size = New System.Drawing.Size(33, 13)
        Me.LBDataUltRegisto.TabIndex = 5
        Me.LBDataUltRegisto.Text = "Data:"
        Me.LBDataUltRegisto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TBInfoComplementares
        '
        Me.TBInfoComplementares.Controls.Add(Me.GBOutrasInf)
        Me.TBInfoComplementares.Controls.Add(Me.GBCodigo)
        Me.TBInfoComplementares.Location = New System.Drawing.Point(4, 22)
        Me.TBInfoComplementares.Name = "TBInfoComplementares"
        Me.TBInfoComplementares.Size = New System.Drawing.Size(748, 380)
        Me.TBInfoComplementares.TabIndex = 3
        Me.TBInfoComplementares.Text = "Info. Complementares"
        Me.TBInfoComplementares.UseVisualStyleBackColor = True
        '
        'GBOutrasInf
        '
        Me.GBOutrasInf.Controls.Add(Me.LBViaVerde)
        Me.GBOutrasInf.Controls.Add(Me.LBCartãoFrota)
        Me.GBOutrasInf.Controls.Add(Me.ViaVerde)
        Me.GBOutrasInf.Controls.Add(Me.CartãoFrota)
        Me.GBOutrasInf.Controls.Add(Me.CodFamilia)
        Me.GBOutrasInf.Controls.Add(Me.Família)
        Me.GBOutrasInf.Controls.Add(Me.Combustivel)
        Me.GBOutrasInf.Controls.Add(Me.CodCombustivel)
        Me.GBOutrasInf.Location = New System.Drawing.Point(12, 244)
        Me.GBOutrasInf.Name = "GBOutrasInf"
        Me.GBOutrasInf.Size = New System.Drawing.Size(714, 118)
        Me.GBOutrasInf.TabIndex = 1
        Me.GBOutrasInf.TabStop = False
        Me.GBOutrasInf.Text = "Outras Informações"
        '
        'LBViaVerde
        '
        Me.LBViaVerde.AutoSize = True
        Me.LBViaVerde.Location = New System.Drawing.Point(467, 57)
        Me.LBViaVerde.Name = "LBViaVerde"
        Me.LBViaVerde.Size = New System.Drawing.Size(56, 13)
        Me.LBViaVerde.TabIndex = 6
        Me.LBViaVerde.Text = "Via Verde:"
        '
        'LBCartãoFrota
        '
        Me.LBCartãoFrota.AutoSize = True
        Me.LBCartãoFrota.Location = New System.Drawing.Point(467, 16)
        Me.LBCartãoFrota.Name = "LBCartãoFrota"
        Me.LBCartãoFrota.Size = New System.Drawing.Size(68, 13)
        Me.LBCartãoFrota.TabIndex = 4
        Me.LBCartãoFrota.Text = "Cartão Frota:"
        '
        'ViaVerde
        '
        Me.ViaVerde.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.ViaVerde.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ViaVerde.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ViaVerde.Location = New System.Drawing.Point(470, 73)
        Me.ViaVerde.MaxLength = 20
        Me.ViaVerde.Name = "ViaVerde"
        Me.ViaVerde.Size = New System.Drawing.Size(220, 20)
        Me.ViaVerde.TabIndex = 7
        '
        'CartãoFrota
        '
        Me.CartãoFrota.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CartãoFrota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CartãoFrota.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CartãoFrota.Location = New System.Drawing.Point(470, 32)
        Me.CartãoFrota.MaxLength = 20
        Me.CartãoFrota.Name = "CartãoFrota"
        Me.CartãoFrota.Size = New System.Drawing.Size(220, 20)
        Me.CartãoFrota.TabIndex = 5
        '
        'CodFamilia
        '
        Me.CodFamilia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFamilia.Location = New System.Drawing.Point(108, 32)
        Me.CodFamilia.MaxLength = 15
        Me.CodFamilia.Name = "CodFamilia"
        Me.CodFamilia.Size = New System.Drawing.Size(340, 20)
        Me.CodFamilia.TabIndex = 1
        '
        'Família
        '
        Me.Família.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Família.Location = New System.Drawing.Point(12, 30)
        Me.Família.Name = "Família"
        Me.Família.Size = New System.Drawing.Size(90, 23)
        Me.Família.TabIndex = 0
        Me.Família.Text = "Família"
        Me.Família.UseVisualStyleBackColor = True
        '
        'Combustivel
        '
        Me.Combustivel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Combustivel.Location = New System.Drawing.Point(12, 70)
        Me.Combustivel.Name = "Combustivel"
        Me.Combustivel.Size = New System.Drawing.Size(90, 23)
        Me.Combustivel.TabIndex = 2
        Me.Combustivel.Text = "Combustível"
        Me.Combustivel.UseVisualStyleBackColor = True
        '
        'CodCombustivel
        '
        Me.CodCombustivel.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCombustivel.Location = New System.Drawing.Point(108, 72)
        Me.CodCombustivel.MaxLength = 40
        Me.CodCombustivel.Name = "CodCombustivel"
        Me.CodCombustivel.Size = New System.Drawing.Size(340, 20)
        Me.CodCombustivel.TabIndex = 3
        '
        'GBCodigo
        '
        Me.GBCodigo.Controls.Add(Me.CBHistUtilizacao)
        Me.GBCodigo.Controls.Add(Me.LBCriticidade)
        Me.GBCodigo.Controls.Add(Me.CBCriticidade)
        Me.GBCodigo.Controls.Add(Me.DataEstadoObjecto)
        Me.GBCodigo.Controls.Add(Me.CBEstadoObjecto)
        Me.GBCodigo.Controls.Add(Me.LBDataEstadoObjecto)
        Me.GBCodigo.Controls.Add(Me.LBIdentificação)
        Me.GBCodigo.Controls.Add(Me.CodObjecto01)
        Me.GBCodigo.Controls.Add(Me.CodObjecto05)
        Me.GBCodigo.Controls.Add(Me.CodObjecto04)
        Me.GBCodigo.Controls.Add(Me.CodObjecto02)
        Me.GBCodigo.Controls.Add(Me.Cod05)
        Me.GBCodigo.Controls.Add(Me.Cod04)
        Me.GBCodigo.Controls.Add(Me.Cod02)
        Me.GBCodigo.Controls.Add(Me.Cod01)
        Me.GBCodigo.Controls.Add(Me.ShapeContainer1)
        Me.GBCodigo.Location = New System.Drawing.Point(12, 12)
        Me.GBCodigo.Name = "GBCodigo"
        Me.GBCodigo.Size = New System.Drawing.Size(714, 220)
        Me.GBCodigo.TabIndex = 0
        Me.GBCodigo.TabStop = False
        Me.GBCodigo.Text = "Codificação"
        '
        'CBHistUtilizacao
        '
        Me.CBHistUtilizacao.AutoSize = True
        Me.CBHistUtilizacao.Location = New System.Drawing.Point(344, 158)
        Me.CBHistUtilizacao.Name = "CBHistUtilizacao"
        Me.CBHistUtilizacao.Size = New System.Drawing.Size(224, 17)
        Me.CBHistUtilizacao.TabIndex = 15
        Me.CBHistUtilizacao.Text = "Guardar alterações no Histórico Utilização"
        Me.CBHistUtilizacao.UseVisualStyleBackColor = True
        '
        'LBCriticidade
        '
        Me.LBCriticidade.AutoSize = True
        Me.LBCriticidade.Location = New System.Drawing.Point(341, 36)
        Me.LBCriticidade.Name = "LBCriticidade"
        Me.LBCriticidade.Size = New System.Drawing.Size(59, 13)
        Me.LBCriticidade.TabIndex = 10
        Me.LBCriticidade.Text = "Criticidade:"
        '
        'CBCriticidade
        '
        Me.CBCriticidade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBCriticidade.FormattingEnabled = True
        Me.CBCriticidade.Location = New System.Drawing.Point(344, 52)
        Me.CBCriticidade.Name = "CBCriticidade"
        Me.CBCriticidade.Size = New System.Drawing.Size(169, 21)
        Me.CBCriticidade.TabIndex = 11
        '
        'DataEstadoObjecto
        '
        Me.DataEstadoObjecto.DateValue = ""
        Me.DataEstadoObjecto.Location = New System.Drawing.Point(428, 122)
        Me.DataEstadoObjecto.Name = "DataEstadoObjecto"
        Me.DataEstadoObjecto.ReadOnlyDate = False
        Me.DataEstadoObjecto.Size = New System.Drawing.Size(85, 20)
        Me.DataEstadoObjecto.TabIndex = 14
        '
        'CBEstadoObjecto
        '
        Me.CBEstadoObjecto.AutoSize = True
        Me.CBEstadoObjecto.Location = New System.Drawing.Point(344, 123)
        Me.CBEstadoObjecto.Name = "CBEstadoObjecto"
        Me.CBEstadoObjecto.Size = New System.Drawing.Size(64, 17)
        Me.CBEstadoObjecto.TabIndex = 12
        Me.CBEstadoObjecto.Text = "Inactivo"
        Me.CBEstadoObjecto.UseVisualStyleBackColor = True
        '
        'LBDataEstadoObjecto
        '
        Me.LBDataEstadoObjecto.AutoSize = True
        Me.LBDataEstadoObjecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataEstadoObjecto.ForeColor = System.Drawing.Color.Brown
        Me.LBDataEstadoObjecto.Location = New System.Drawing.Point(425, 106)
        Me.LBDataEstadoObjecto.Name = "LBDataEstadoObjecto"
        Me.LBDataEstadoObjecto.Size = New System.Drawing.Size(47, 13)
        Me.LBDataEstadoObjecto.TabIndex = 13
        Me.LBDataEstadoObjecto.Text = "Desde:"
        Me.LBDataEstadoObjecto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBIdentificação
        '
        Me.LBIdentificação.AutoSize = True
        Me.LBIdentificação.Location = New System.Drawing.Point(12, 20)
        Me.LBIdentificação.Name = "LBIdentificação"
        Me.LBIdentificação.Size = New System.Drawing.Size(71, 13)
        Me.LBIdentificação.TabIndex = 1
        Me.LBIdentificação.Text = "Identificação:"
        '
        'CodObjecto01
        '
        Me.CodObjecto01.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto01.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodObjecto01.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CodObjecto01.Location = New System.Drawing.Point(164, 52)
        Me.CodObjecto01.MaxLength = 20
        Me.CodObjecto01.Name = "CodObjecto01"
        Me.CodObjecto01.Size = New System.Drawing.Size(140, 20)
        Me.CodObjecto01.TabIndex = 3
        '
        'CodObjecto05
        '
        Me.CodObjecto05.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto05.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodObjecto05.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CodObjecto05.Location = New System.Drawing.Point(163, 157)
        Me.CodObjecto05.MaxLength = 30
        Me.CodObjecto05.Name = "CodObjecto05"
        Me.CodObjecto05.Size = New System.Drawing.Size(140, 20)
        Me.CodObjecto05.TabIndex = 9
        '
        'CodObjecto04
        '
        Me.CodObjecto04.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto04.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodObjecto04.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CodObjecto04.Location = New System.Drawing.Point(163, 122)
        Me.CodObjecto04.MaxLength = 30
        Me.CodObjecto04.Name = "CodObjecto04"
        Me.CodObjecto04.Size = New System.Drawing.Size(140, 20)
        Me.CodObjecto04.TabIndex = 7
        '
        'CodObjecto02
        '
        Me.CodObjecto02.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto02.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodObjecto02.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CodObjecto02.Location = New System.Drawing.Point(164, 87)
        Me.CodObjecto02.MaxLength = 30
        Me.CodObjecto02.Name = "CodObjecto02"
        Me.CodObjecto02.Size = New System.Drawing.Size(140, 20)
        Me.CodObjecto02.TabIndex = 5
        '
        'Cod05
        '
        Me.Cod05.AutoSize = True
        Me.Cod05.Location = New System.Drawing.Point(12, 157)
        Me.Cod05.Name = "Cod05"
        Me.Cod05.Size = New System.Drawing.Size(123, 17)
        Me.Cod05.TabIndex = 8
        Me.Cod05.TabStop = True
        Me.Cod05.Text = "Cód. Utilizador N.º 2:"
        Me.Cod05.UseVisualStyleBackColor = True
        '
        'Cod04
        '
        Me.Cod04.AutoSize = True
        Me.Cod04.Location = New System.Drawing.Point(12, 122)
        Me.Cod04.Name = "Cod04"
        Me.Cod04.Size = New System.Drawing.Size(123, 17)
        Me.Cod04.TabIndex = 6
        Me.Cod04.TabStop = True
        Me.Cod04.Text = "Cód. Utilizador N.º 1:"
        Me.Cod04.UseVisualStyleBackColor = True
        '
        'Cod02
        '
        Me.Cod02.AutoSize = True
        Me.Cod02.Location = New System.Drawing.Point(12, 87)
        Me.Cod02.Name = "Cod02"
        Me.Cod02.Size = New System.Drawing.Size(73, 17)
        Me.Cod02.TabIndex = 4
        Me.Cod02.TabStop = True
        Me.Cod02.Text = "Matrícula:"
        Me.Cod02.UseVisualStyleBackColor = True
        '
        'Cod01
        '
        Me.Cod01.AutoSize = True
        Me.Cod01.Location = New System.Drawing.Point(12, 52)
        Me.Cod01.Name = "Cod01"
        Me.Cod01.Size = New System.Drawing.Size(70, 17)
        Me.Cod01.TabIndex = 2
        Me.Cod01.TabStop = True
        Me.Cod01.Text = "Estrutura:"
        Me.Cod01.UseVisualStyleBackColor = True
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(3, 16)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.Line2})
        Me.ShapeContainer1.Size = New System.Drawing.Size(708, 201)
        Me.ShapeContainer1.TabIndex = 0
        Me.ShapeContainer1.TabStop = False
        '
        'Line2
        '
        Me.Line2.BorderColor = System.Drawing.Color.CadetBlue
        Me.Line2.Name = "LineShape1"
        Me.Line2.X1 = 8
        Me.Line2.X2 = 308
        Me.Line2.Y1 = 20
        Me.Line2.Y2 = 20
        '
        'TBObservações
        '
        Me.TBObservações.Controls.Add(Me.Observações)
        Me.TBObservações.Location = New System.Drawing.Point(4, 22)
        Me.TBObservações.Name = "TBObservações"
        Me.TBObservações.Size = New System.Drawing.Size(748, 380)
        Me.TBObservações.TabIndex = 4
        Me.TBObservações.Text = "Observações"
        Me.TBObservações.UseVisualStyleBackColor = True
        '
        'Observações
        '
        Me.Observações.AcceptsReturn = True
        Me.Observações.AcceptsTab = True
        Me.Observações.Location = New System.Drawing.Point(12, 18)
        Me.Observações.Multiline = True
        Me.Observações.Name = "Observações"
        Me.Observações.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Observações.Size = New System.Drawing.Size(720, 344)
        Me.Observações.TabIndex = 0
        '
        'CodTipoObjecto
        '
        Me.CodTipoObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoObjecto.Location = New System.Drawing.Point(10, 32)
        Me.CodTipoObjecto.MaxLength = 5
        Me.CodTipoObjecto.Name = "CodTipoObjecto"
        Me.CodTipoObjecto.Size = New System.Drawing.Size(50, 20)
        Me.CodTipoObjecto.TabIndex = 1
        '
        'TipoObjecto
        '
        Me.TipoObjecto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.TipoObjecto.Location = New System.Drawing.Point(130, 30)
        Me.TipoObjecto.Name = "TipoObjecto"
        Me.TipoObjecto.Size = New System.Drawing.Size(30, 23)
        Me.TipoObjecto.TabIndex = 4
        Me.TipoObjecto.Text = "..."
        Me.TipoObjecto.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(691, 524)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 20
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(10, 524)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 13
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(610, 524)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 19
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(529, 524)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 18
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(72, 524)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 15
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(41, 524)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 14
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(168, 524)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 16
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(199, 524)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 17
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'LBDscTipoObjecto
        '
        Me.LBDscTipoObjecto.AutoSize = True
        Me.LBDscTipoObjecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscTipoObjecto.ForeColor = System.Drawing.Color.Brown
        Me.LBDscTipoObjecto.Location = New System.Drawing.Point(167, 16)
        Me.LBDscTipoObjecto.Name = "LBDscTipoObjecto"
        Me.LBDscTipoObjecto.Size = New System.Drawing.Size(84, 13)
        Me.LBDscTipoObjecto.TabIndex = 5
        Me.LBDscTipoObjecto.Text = "Tipo Objecto:"
        '
        'DscTipoObjecto
        '
        Me.DscTipoObjecto.BackColor = System.Drawing.SystemColors.Window
        Me.DscTipoObjecto.Location = New System.Drawing.Point(170, 32)
        Me.DscTipoObjecto.Name = "DscTipoObjecto"
        Me.DscTipoObjecto.Size = New System.Drawing.Size(440, 20)
        Me.DscTipoObjecto.TabIndex = 6
        Me.DscTipoObjecto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CodEstrutura
        '
        Me.CodEstrutura.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEstrutura.Location = New System.Drawing.Point(74, 32)
        Me.CodEstrutura.MaxLength = 4
        Me.CodEstrutura.Name = "CodEstrutura"
        Me.CodEstrutura.Size = New System.Drawing.Size(50, 20)
        Me.CodEstrutura.TabIndex = 3
        '
        'LBEstrutura
        '
        Me.LBEstrutura.AutoSize = True
        Me.LBEstrutura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBEstrutura.ForeColor = System.Drawing.Color.Brown
        Me.LBEstrutura.Location = New System.Drawing.Point(7, 16)
        Me.LBEstrutura.Name = "LBEstrutura"
        Me.LBEstrutura.Size = New System.Drawing.Size(62, 13)
        Me.LBEstrutura.TabIndex = 0
        Me.LBEstrutura.Text = "Estrutura:"
        '
        'LBIndisponibilidade
        '
        Me.LBIndisponibilidade.BackColor = System.Drawing.Color.Transparent
        Me.LBIndisponibilidade.ForeColor = System.Drawing.Color.White
        Me.LBIndisponibilidade.Location = New System.Drawing.Point(642, 32)
        Me.LBIndisponibilidade.Name = "LBIndisponibilidade"
        Me.LBIndisponibilidade.Size = New System.Drawing.Size(120, 20)
        Me.LBIndisponibilidade.TabIndex = 7
        Me.LBIndisponibilidade.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LB1
        '
        Me.LB1.AutoSize = True
        Me.LB1.Location = New System.Drawing.Point(62, 36)
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(10, 13)
        Me.LB1.TabIndex = 2
        Me.LB1.Text = "-"
        '
        'RegViatura
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(784, 558)
        Me.Controls.Add(Me.LBIndisponibilidade)
        Me.Controls.Add(Me.LB1)
        Me.Controls.Add(Me.LBDscTipoObjecto)
        Me.Controls.Add(Me.TB1)
        Me.Controls.Add(Me.LBDscObjecto)
        Me.Controls.Add(Me.DscObjecto)
        Me.Controls.Add(Me.LBCodObjecto)
        Me.Controls.Add(Me.DscTipoObjecto)
        Me.Controls.Add(Me.CodObjecto)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.CodEstrutura)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.LBEstrutura)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.CodTipoObjecto)
        Me.Controls.Add(Me.TipoObjecto)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegViatura"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Viatura"
        Me.TB1.ResumeLayout(False)
        Me.TBIdentificação.ResumeLayout(False)
        Me.GBIdentificação.ResumeLayout(False)
        Me.GBIdentificação.PerformLayout()
        Me.CMImagem.ResumeLayout(False)
        Me.GBFornecedor.ResumeLayout(False)
        Me.GBFornecedor.PerformLayout()
        Me.CMEntidade.ResumeLayout(False)
        CType(Me.Imagem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TBCaracteristicas.ResumeLayout(False)
        Me.TBCaract.ResumeLayout(False)
        Me.TBCaract01.ResumeLayout(False)
        Me.GBCaract01.ResumeLayout(False)
        Me.GBCaract01.PerformLayout()
        Me.TBCaract02.ResumeLayout(False)
        Me.GBCaract02.ResumeLayout(False)
        Me.GBCaract02.PerformLayout()
        Me.TBOperacional.ResumeLayout(False)
        Me.GBTempos.ResumeLayout(False)
        Me.GBTempos.PerformLayout()
        Me.GBGarantia.ResumeLayout(False)
        Me.GBGarantia.PerformLayout()
        Me.GBManutenção.ResumeLayout(False)
        Me.GBManutenção.PerformLayout()
        Me.GBFMD.ResumeLayout(False)
        Me.GBFMD.PerformLayout()
        Me.TBInfoComplementares.ResumeLayout(False)
        Me.GBOutrasInf.ResumeLayout(False)
        Me.GBOutrasInf.PerformLayout()
        Me.GBCodigo.ResumeLayout(False)
        Me.GBCodigo.PerformLayout()
        Me.TBObservações.ResumeLayout(False)
        Me.TBObservações.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
