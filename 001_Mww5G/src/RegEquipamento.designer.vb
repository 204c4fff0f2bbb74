Partial Class RegEquipamento
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento seguinte é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer. 
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegEquipamento))
        Me.SC1 = New System.Windows.Forms.SplitContainer()
        Me.PBImagem = New System.Windows.Forms.PictureBox()
        Me.LBDscObjecto = New System.Windows.Forms.Label()
        Me.DscObjecto = New System.Windows.Forms.TextBox()
        Me.LBCodObjecto = New System.Windows.Forms.Label()
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.PBObjecto = New System.Windows.Forms.PictureBox()
        Me.LBIndisponibilidade = New System.Windows.Forms.Label()
        Me.LB1 = New System.Windows.Forms.Label()
        Me.DscTipoObjecto = New System.Windows.Forms.Label()
        Me.LBDscTipoObjecto = New System.Windows.Forms.Label()
        Me.TipoObjecto = New System.Windows.Forms.Button()
        Me.CodTipoObjecto = New System.Windows.Forms.TextBox()
        Me.LBEstrutura = New System.Windows.Forms.Label()
        Me.CodEstrutura = New System.Windows.Forms.TextBox()
        Me.SC2 = New System.Windows.Forms.SplitContainer()
        Me.TBLModulos = New System.Windows.Forms.TableLayoutPanel()
        Me.LBFigura = New System.Windows.Forms.Label()
        Me.LBNotas = New System.Windows.Forms.Label()
        Me.LBInfoComplementares = New System.Windows.Forms.Label()
        Me.LBDadosOperacionais = New System.Windows.Forms.Label()
        Me.LBCaracteristicas = New System.Windows.Forms.Label()
        Me.LBIdentificacao = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TBLNotas = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLNotasLista = New System.Windows.Forms.TableLayoutPanel()
        Me.NotaVer = New System.Windows.Forms.Button()
        Me.ExcluirNota = New System.Windows.Forms.Button()
        Me.AbrirNota = New System.Windows.Forms.Button()
        Me.IncluirNota = New System.Windows.Forms.Button()
        Me.SCNotas = New System.Windows.Forms.SplitContainer()
        Me.LVNotas = New WindowsControl.ListViewMWW()
        Me.CMNotas = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMNotasIncluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMNotasAbrir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMNotasExcluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMNotasSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMNotasVer = New System.Windows.Forms.ToolStripMenuItem()
        Me.DscNota = New System.Windows.Forms.TextBox()
        Me.TBLInfoComplementares = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLInfoComplementaresViatura = New System.Windows.Forms.TableLayoutPanel()
        Me.ViaVerde = New System.Windows.Forms.TextBox()
        Me.LBViaVerde = New System.Windows.Forms.Label()
        Me.CartaoFrota = New System.Windows.Forms.TextBox()
        Me.LBCartaoFrota = New System.Windows.Forms.Label()
        Me.TBLInfoComplementaresCodificacao = New System.Windows.Forms.TableLayoutPanel()
        Me.CBHistUtilizacao = New System.Windows.Forms.CheckBox()
        Me.DataEstadoObjecto = New WindowsControl.DateControl()
        Me.CBEstadoObjecto = New System.Windows.Forms.CheckBox()
        Me.LBDataEstadoObjecto = New System.Windows.Forms.Label()
        Me.CBCriticidade = New System.Windows.Forms.ComboBox()
        Me.LBCriticidade = New System.Windows.Forms.Label()
        Me.RBCod05 = New System.Windows.Forms.RadioButton()
        Me.RBCod04 = New System.Windows.Forms.RadioButton()
        Me.RBCod03 = New System.Windows.Forms.RadioButton()
        Me.CodObjecto05 = New System.Windows.Forms.TextBox()
        Me.CodObjecto04 = New System.Windows.Forms.TextBox()
        Me.CodObjecto03 = New System.Windows.Forms.TextBox()
        Me.CodObjecto02 = New System.Windows.Forms.TextBox()
        Me.RBCod02 = New System.Windows.Forms.RadioButton()
        Me.CodObjecto01 = New System.Windows.Forms.TextBox()
        Me.LBCodIdentificacao = New System.Windows.Forms.Label()
        Me.CBFerramenta = New System.Windows.Forms.CheckBox()
        Me.CBDMM = New System.Windows.Forms.CheckBox()
        Me.CBViatura = New System.Windows.Forms.CheckBox()
        Me.CBParque = New System.Windows.Forms.CheckBox()
        Me.LBTipo = New System.Windows.Forms.Label()
        Me.LBCodigo = New System.Windows.Forms.Label()
        Me.RBCod01 = New System.Windows.Forms.RadioButton()
        Me.TBLInfoComplementaresInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.CodCombustivel = New System.Windows.Forms.TextBox()
        Me.Combustivel = New System.Windows.Forms.Button()
        Me.CodFamilia = New System.Windows.Forms.TextBox()
        Me.Familia = New System.Windows.Forms.Button()
        Me.LBOutrasInf = New System.Windows.Forms.Label()
        Me.TBLInfoComplementaresCalibra = New System.Windows.Forms.TableLayoutPanel()
        Me.CBEstadoCalibracao = New System.Windows.Forms.ComboBox()
        Me.LBEstadoCalibracao = New System.Windows.Forms.Label()
        Me.TBLDadosOperacionais = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLDadosOperacionaisManutencao = New System.Windows.Forms.TableLayoutPanel()
        Me.DataValidadeContrato = New WindowsControl.DateControl()
        Me.ObsManutencao = New System.Windows.Forms.TextBox()
        Me.CodFornecedorManutencao = New System.Windows.Forms.TextBox()
        Me.FornecedorManutencao = New System.Windows.Forms.Button()
        Me.LBDataValidadeContrato = New System.Windows.Forms.Label()
        Me.LBDataContrato = New System.Windows.Forms.Label()
        Me.DataContrato = New WindowsControl.DateControl()
        Me.CBContrato = New System.Windows.Forms.CheckBox()
        Me.LBManutencao = New System.Windows.Forms.Label()
        Me.TBLDadosOperacionaisTempos = New System.Windows.Forms.TableLayoutPanel()
        Me.CBTF = New System.Windows.Forms.CheckBox()
        Me.GBTempos = New System.Windows.Forms.Label()
        Me.CBTRQ = New System.Windows.Forms.CheckBox()
        Me.TBLDadosOperacionaisFMD = New System.Windows.Forms.TableLayoutPanel()
        Me.CodObjContador = New System.Windows.Forms.TextBox()
        Me.ObjContador = New System.Windows.Forms.Button()
        Me.CBCalcRegistos = New System.Windows.Forms.CheckBox()
        Me.Reiniciar = New System.Windows.Forms.Button()
        Me.RegParcial = New System.Windows.Forms.Label()
        Me.UltRegisto = New System.Windows.Forms.Label()
        Me.DataUltRegisto = New System.Windows.Forms.Label()
        Me.LBRegParcial = New System.Windows.Forms.Label()
        Me.LBUltRegisto = New System.Windows.Forms.Label()
        Me.LBDataUltRegisto = New System.Windows.Forms.Label()
        Me.LBUnidade = New System.Windows.Forms.Label()
        Me.FMD = New System.Windows.Forms.TextBox()
        Me.LBFMD = New System.Windows.Forms.Label()
        Me.GBFMD = New System.Windows.Forms.Label()
        Me.CBUnidade = New System.Windows.Forms.ComboBox()
        Me.TBLDadosOperacionaisGarantia = New System.Windows.Forms.TableLayoutPanel()
        Me.ObsGarantia = New System.Windows.Forms.TextBox()
        Me.CodFornecedorGarantia = New System.Windows.Forms.TextBox()
        Me.FornecedorGarantia = New System.Windows.Forms.Button()
        Me.RegGarantia = New System.Windows.Forms.TextBox()
        Me.LBRegGarantia = New System.Windows.Forms.Label()
        Me.LBDataGarantia = New System.Windows.Forms.Label()
        Me.DataGarantia = New WindowsControl.DateControl()
        Me.CBGarantia = New System.Windows.Forms.CheckBox()
        Me.LBGarantia = New System.Windows.Forms.Label()
        Me.TBLCaracteristicas = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLCaracteristicas01 = New System.Windows.Forms.TableLayoutPanel()
        Me.Car40 = New System.Windows.Forms.TextBox()
        Me.LBCar40 = New System.Windows.Forms.Label()
        Me.LB40 = New System.Windows.Forms.Label()
        Me.Car39 = New System.Windows.Forms.TextBox()
        Me.LBCar39 = New System.Windows.Forms.Label()
        Me.LB39 = New System.Windows.Forms.Label()
        Me.Car38 = New System.Windows.Forms.TextBox()
        Me.LBCar38 = New System.Windows.Forms.Label()
        Me.LB38 = New System.Windows.Forms.Label()
        Me.Car37 = New System.Windows.Forms.TextBox()
        Me.LBCar37 = New System.Windows.Forms.Label()
        Me.LB37 = New System.Windows.Forms.Label()
        Me.Car36 = New System.Windows.Forms.TextBox()
        Me.LBCar36 = New System.Windows.Forms.Label()
        Me.LB36 = New System.Windows.Forms.Label()
        Me.Car35 = New System.Windows.Forms.TextBox()
        Me.LBCar35 = New System.Windows.Forms.Label()
        Me.LB35 = New System.Windows.Forms.Label()
        Me.Car34 = New System.Windows.Forms.TextBox()
        Me.LBCar34 = New System.Windows.Forms.Label()
        Me.LB34 = New System.Windows.Forms.Label()
        Me.Car33 = New System.Windows.Forms.TextBox()
        Me.LBCar33 = New System.Windows.Forms.Label()
        Me.LB33 = New System.Windows.Forms.Label()
        Me.Car32 = New System.Windows.Forms.TextBox()
        Me.LBCar32 = New System.Windows.Forms.Label()
        Me.LB32 = New System.Windows.Forms.Label()
        Me.Car31 = New System.Windows.Forms.TextBox()
        Me.LBCar31 = New System.Windows.Forms.Label()
        Me.LB31 = New System.Windows.Forms.Label()
        Me.Car30 = New System.Windows.Forms.TextBox()
        Me.LBCar30 = New System.Windows.Forms.Label()
        Me.LB30 = New System.Windows.Forms.Label()
        Me.Car29 = New System.Windows.Forms.TextBox()
        Me.LBCar29 = New System.Windows.Forms.Label()
        Me.LB29 = New System.Windows.Forms.Label()
        Me.Car28 = New System.Windows.Forms.TextBox()
        Me.LBCar28 = New System.Windows.Forms.Label()
        Me.LB28 = New System.Windows.Forms.Label()
        Me.Car27 = New System.Windows.Forms.TextBox()
        Me.LBCar27 = New System.Windows.Forms.Label()
        Me.LB27 = New System.Windows.Forms.Label()
        Me.Car26 = New System.Windows.Forms.TextBox()
        Me.LBCar26 = New System.Windows.Forms.Label()
        Me.LB26 = New System.Windows.Forms.Label()
        Me.Car25 = New System.Windows.Forms.TextBox()
        Me.LBCar25 = New System.Windows.Forms.Label()
        Me.LB25 = New System.Windows.Forms.Label()
        Me.Car24 = New System.Windows.Forms.TextBox()
        Me.LBCar24 = New System.Windows.Forms.Label()
        Me.LB24 = New System.Windows.Forms.Label()
        Me.Car23 = New System.Windows.Forms.TextBox()
        Me.LBCar23 = New System.Windows.Forms.Label()
        Me.LB23 = New System.Windows.Forms.Label()
        Me.Car22 = New System.Windows.Forms.TextBox()
        Me.LBCar22 = New System.Windows.Forms.Label()
        Me.LB22 = New System.Windows.Forms.Label()
        Me.Car21 = New System.Windows.Forms.TextBox()
        Me.LBCar21 = New System.Windows.Forms.Label()
        Me.LB21 = New System.Windows.Forms.Label()
        Me.Car20 = New System.Windows.Forms.TextBox()
        Me.LBCar20 = New System.Windows.Forms.Label()
        Me.LB20 = New System.Windows.Forms.Label()
        Me.Car19 = New System.Windows.Forms.TextBox()
        Me.LBCar19 = New System.Windows.Forms.Label()
        Me.LB19 = New System.Windows.Forms.Label()
        Me.Car18 = New System.Windows.Forms.TextBox()
        Me.LBCar18 = New System.Windows.Forms.Label()
        Me.LB18 = New System.Windows.Forms.Label()
        Me.Car17 = New System.Windows.Forms.TextBox()
        Me.LBCar17 = New System.Windows.Forms.Label()
        Me.LB17 = New System.Windows.Forms.Label()
        Me.Car16 = New System.Windows.Forms.TextBox()
        Me.LBCar16 = New System.Windows.Forms.Label()
        Me.LB16 = New System.Windows.Forms.Label()
        Me.Car15 = New System.Windows.Forms.TextBox()
        Me.LBCar15 = New System.Windows.Forms.Label()
        Me.LB15 = New System.Windows.Forms.Label()
        Me.Car14 = New System.Windows.Forms.TextBox()
        Me.LBCar14 = New System.Windows.Forms.Label()
        Me.LB14 = New System.Windows.Forms.Label()
        Me.Car13 = New System.Windows.Forms.TextBox()
        Me.LBCar13 = New System.Windows.Forms.Label()
        Me.LB13 = New System.Windows.Forms.Label()
        Me.Car12 = New System.Windows.Forms.TextBox()
        Me.LBCar12 = New System.Windows.Forms.Label()
        Me.LB12 = New System.Windows.Forms.Label()
        Me.Car11 = New System.Windows.Forms.TextBox()
        Me.LBCar11 = New System.Windows.Forms.Label()
        Me.LB11 = New System.Windows.Forms.Label()
        Me.Car10 = New System.Windows.Forms.TextBox()
        Me.LBCar10 = New System.Windows.Forms.Label()
        Me.LB10 = New System.Windows.Forms.Label()
        Me.Car09 = New System.Windows.Forms.TextBox()
        Me.LBCar09 = New System.Windows.Forms.Label()
        Me.LB09 = New System.Windows.Forms.Label()
        Me.Car08 = New System.Windows.Forms.TextBox()
        Me.LBCar08 = New System.Windows.Forms.Label()
        Me.LB08 = New System.Windows.Forms.Label()
        Me.Car07 = New System.Windows.Forms.TextBox()
        Me.LBCar07 = New System.Windows.Forms.Label()
        Me.LB07 = New System.Windows.Forms.Label()
        Me.Car06 = New System.Windows.Forms.TextBox()
        Me.LBCar06 = New System.Windows.Forms.Label()
        Me.LB06 = New System.Windows.Forms.Label()
        Me.Car05 = New System.Windows.Forms.TextBox()
        Me.LBCar05 = New System.Windows.Forms.Label()
        Me.LB05 = New System.Windows.Forms.Label()
        Me.Car04 = New System.Windows.Forms.TextBox()
        Me.LBCar04 = New System.Windows.Forms.Label()
        Me.LB04 = New System.Windows.Forms.Label()
        Me.Car03 = New System.Windows.Forms.TextBox()
        Me.LBCar03 = New System.Windows.Forms.Label()
        Me.LB03 = New System.Windows.Forms.Label()
        Me.Car02 = New System.Windows.Forms.TextBox()
        Me.LBCar02 = New System.Windows.Forms.Label()
        Me.LB02 = New System.Windows.Forms.Label()
        Me.Car01 = New System.Windows.Forms.TextBox()
        Me.LBCar01 = New System.Windows.Forms.Label()
        Me.LB01 = New System.Windows.Forms.Label()
        Me.TBLFigura = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLFiguraImagem = New System.Windows.Forms.TableLayoutPanel()
        Me.Imagem = New System.Windows.Forms.PictureBox()
        Me.CMImagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMImagemVer = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMImagemSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMImagemIncluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMImagemExcluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.TBLFiguraFicheiros = New System.Windows.Forms.TableLayoutPanel()
        Me.SelFicheiro = New System.Windows.Forms.Button()
        Me.Ficheiro = New System.Windows.Forms.TextBox()
        Me.LBTBLFicheiro = New System.Windows.Forms.Label()
        Me.SelFigura = New System.Windows.Forms.Button()
        Me.Figura = New System.Windows.Forms.TextBox()
        Me.LBTBLFigura = New System.Windows.Forms.Label()
        Me.TBLIdentificacao = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLIdentificacaoLocalizacao = New System.Windows.Forms.TableLayoutPanel()
        Me.LBDataResponsavel = New System.Windows.Forms.Label()
        Me.CodResponsavel = New System.Windows.Forms.TextBox()
        Me.Responsavel = New System.Windows.Forms.Button()
        Me.CodLocal = New System.Windows.Forms.TextBox()
        Me.Local = New System.Windows.Forms.Button()
        Me.CodCenCusto = New System.Windows.Forms.TextBox()
        Me.CenCusto = New WindowsControl.UserButtons.SplitButton()
        Me.CMEntidade = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMEntidadeCenCusto = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMEntidadeCliente = New System.Windows.Forms.ToolStripMenuItem()
        Me.CodSistema = New System.Windows.Forms.TextBox()
        Me.Sistema = New System.Windows.Forms.Button()
        Me.CodPai = New System.Windows.Forms.TextBox()
        Me.Pai = New System.Windows.Forms.Button()
        Me.DataResponsavel = New WindowsControl.DateControl()
        Me.HoraResponsavel = New WindowsControl.TimeControl()
        Me.TBLIdentificacaoFornecedor = New System.Windows.Forms.TableLayoutPanel()
        Me.LBFornecedor = New System.Windows.Forms.Label()
        Me.LBValorActual = New System.Windows.Forms.Label()
        Me.ValorActual = New System.Windows.Forms.Label()
        Me.AnosVida = New System.Windows.Forms.TextBox()
        Me.ValorCompra = New System.Windows.Forms.TextBox()
        Me.RegCompra = New System.Windows.Forms.TextBox()
        Me.DataCompra = New WindowsControl.DateControl()
        Me.LBDataCompra = New System.Windows.Forms.Label()
        Me.LBValorCompra = New System.Windows.Forms.Label()
        Me.LBRegCompra = New System.Windows.Forms.Label()
        Me.LBAnosVida = New System.Windows.Forms.Label()
        Me.CodFornecedor = New System.Windows.Forms.TextBox()
        Me.Fornecedor = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.SC1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SC1.Panel1.SuspendLayout()
        Me.SC1.Panel2.SuspendLayout()
        Me.SC1.SuspendLayout()
        CType(Me.PBImagem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBObjecto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SC2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SC2.Panel1.SuspendLayout()
        Me.SC2.Panel2.SuspendLayout()
        Me.SC2.SuspendLayout()
        Me.TBLModulos.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TBLNotas.SuspendLayout()
        Me.TBLNotasLista.SuspendLayout()
        CType(Me.SCNotas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCNotas.Panel1.SuspendLayout()
        Me.SCNotas.Panel2.SuspendLayout()
        Me.SCNotas.SuspendLayout()
        Me.CMNotas.SuspendLayout()
        Me.TBLInfoComplementares.SuspendLayout()
        Me.TBLInfoComplementaresViatura.SuspendLayout()
        Me.TBLInfoComplementaresCodificacao.SuspendLayout()
        Me.TBLInfoComplementaresInfo.SuspendLayout()
        Me.TBLInfoComplementaresCalibra.SuspendLayout()
        Me.TBLDadosOperacionais.SuspendLayout()
        Me.TBLDadosOperacionaisManutencao.SuspendLayout()
        Me.TBLDadosOperacionaisTempos.SuspendLayout()
        Me.TBLDadosOperacionaisFMD.SuspendLayout()
        Me.TBLDadosOperacionaisGarantia.SuspendLayout()
        Me.TBLCaracteristicas.SuspendLayout()
        Me.TBLCaracteristicas01.SuspendLayout()
        Me.TBLFigura.SuspendLayout()
        Me.TBLFiguraImagem.SuspendLayout()
        CType(Me.Imagem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CMImagem.SuspendLayout()
        Me.TBLFiguraFicheiros.SuspendLayout()
        Me.TBLIdentificacao.SuspendLayout()
        Me.TBLIdentificacaoLocalizacao.SuspendLayout()
        Me.CMEntidade.SuspendLayout()
        Me.TBLIdentificacaoFornecedor.SuspendLayout()
        Me.SuspendLayout()
        '
        'SC1
        '
        Me.SC1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SC1.BackColor = System.Drawing.SystemColors.Control
        Me.SC1.IsSplitterFixed = True
        Me.SC1.Location = New System.Drawing.Point(0, 0)
        Me.SC1.Name = "SC1"
        Me.SC1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SC1.Panel1
        '
        Me.SC1.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SC1.Panel1.Controls.Add(Me.PBImagem)
        Me.SC1.Panel1.Controls.Add(Me.LBDscObjecto)
        Me.SC1.Panel1.Controls.Add(Me.DscObjecto)
        Me.SC1.Panel1.Controls.Add(Me.LBCodObjecto)
        Me.SC1.Panel1.Controls.Add(Me.CodObjecto)
        Me.SC1.Panel1.Controls.Add(Me.PBObjecto)
        Me.SC1.Panel1.Controls.Add(Me.LBIndisponibilidade)
        Me.SC1.Panel1.Controls.Add(Me.LB1)
        Me.SC1.Panel1.Controls.Add(Me.DscTipoObjecto)
        Me.SC1.Panel1.Controls.Add(Me.LBDscTipoObjecto)
        Me.SC1.Panel1.Controls.Add(Me.TipoObjecto)
        Me.SC1.Panel1.Controls.Add(Me.CodTipoObjecto)
        Me.SC1.Panel1.Controls.Add(Me.LBEstrutura)
        Me.SC1.Panel1.Controls.Add(Me.CodEstrutura)
        '
        'SC1.Panel2
        '
        Me.SC1.Panel2.Controls.Add(Me.SC2)
        Me.SC1.Size = New System.Drawing.Size(918, 552)
        Me.SC1.SplitterDistance = 120
        Me.SC1.SplitterWidth = 1
        Me.SC1.TabIndex = 0
        '
        'PBImagem
        '
        Me.PBImagem.BackColor = System.Drawing.SystemColors.Control
        Me.PBImagem.BackgroundImage = CType(resources.GetObject("PBImagem.BackgroundImage"), System.Drawing.Image)
        Me.PBImagem.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PBImagem.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBImagem.InitialImage = Nothing
        Me.PBImagem.Location = New System.Drawing.Point(778, 25)
        Me.PBImagem.Name = "PBImagem"
        Me.PBImagem.Size = New System.Drawing.Size(124, 82)
        Me.PBImagem.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBImagem.TabIndex = 23
        Me.PBImagem.TabStop = False
        '
        'LBDscObjecto
        '
        Me.LBDscObjecto.AutoSize = True
        Me.LBDscObjecto.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBDscObjecto.ForeColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(34, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.LBDscObjecto.Location = New System.Drawing.Point(167, 62)
        Me.LBDscObjecto.Name = "LBDscObjecto"
        Me.LBDscObjecto.Size = New System.Drawing.Size(71, 17)
        Me.LBDscObjecto.TabIndex = 10
        Me.LBDscObjecto.Text = "Descrição:"
        '
        'DscObjecto
        '
        Me.DscObjecto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DscObjecto.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DscObjecto.ForeColor = System.Drawing.Color.RoyalBlue
        Me.DscObjecto.Location = New System.Drawing.Point(170, 82)
        Me.DscObjecto.MaxLength = 150
        Me.DscObjecto.Name = "DscObjecto"
        Me.DscObjecto.Size = New System.Drawing.Size(592, 25)
        Me.DscObjecto.TabIndex = 11
        '
        'LBCodObjecto
        '
        Me.LBCodObjecto.AutoSize = True
        Me.LBCodObjecto.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBCodObjecto.ForeColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(34, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.LBCodObjecto.Location = New System.Drawing.Point(7, 62)
        Me.LBCodObjecto.Name = "LBCodObjecto"
        Me.LBCodObjecto.Size = New System.Drawing.Size(56, 17)
        Me.LBCodObjecto.TabIndex = 8
        Me.LBCodObjecto.Text = "Código:"
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodObjecto.ForeColor = System.Drawing.Color.RoyalBlue
        Me.CodObjecto.Location = New System.Drawing.Point(10, 82)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(148, 25)
        Me.CodObjecto.TabIndex = 9
        '
        'PBObjecto
        '
        Me.PBObjecto.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBObjecto.Location = New System.Drawing.Point(730, 25)
        Me.PBObjecto.Name = "PBObjecto"
        Me.PBObjecto.Size = New System.Drawing.Size(32, 32)
        Me.PBObjecto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PBObjecto.TabIndex = 22
        Me.PBObjecto.TabStop = False
        '
        'LBIndisponibilidade
        '
        Me.LBIndisponibilidade.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBIndisponibilidade.AutoEllipsis = True
        Me.LBIndisponibilidade.BackColor = System.Drawing.Color.Transparent
        Me.LBIndisponibilidade.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBIndisponibilidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBIndisponibilidade.Location = New System.Drawing.Point(542, 25)
        Me.LBIndisponibilidade.MaximumSize = New System.Drawing.Size(200, 32)
        Me.LBIndisponibilidade.Name = "LBIndisponibilidade"
        Me.LBIndisponibilidade.Size = New System.Drawing.Size(180, 32)
        Me.LBIndisponibilidade.TabIndex = 7
        Me.LBIndisponibilidade.Text = "DISPONÍVEL"
        Me.LBIndisponibilidade.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LB1
        '
        Me.LB1.AutoSize = True
        Me.LB1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB1.Location = New System.Drawing.Point(62, 36)
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(12, 15)
        Me.LB1.TabIndex = 2
        Me.LB1.Text = "-"
        '
        'DscTipoObjecto
        '
        Me.DscTipoObjecto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DscTipoObjecto.BackColor = System.Drawing.SystemColors.Window
        Me.DscTipoObjecto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DscTipoObjecto.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DscTipoObjecto.Location = New System.Drawing.Point(170, 32)
        Me.DscTipoObjecto.Name = "DscTipoObjecto"
        Me.DscTipoObjecto.Size = New System.Drawing.Size(360, 25)
        Me.DscTipoObjecto.TabIndex = 6
        Me.DscTipoObjecto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBDscTipoObjecto
        '
        Me.LBDscTipoObjecto.AutoSize = True
        Me.LBDscTipoObjecto.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBDscTipoObjecto.ForeColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(34, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.LBDscTipoObjecto.Location = New System.Drawing.Point(167, 12)
        Me.LBDscTipoObjecto.Name = "LBDscTipoObjecto"
        Me.LBDscTipoObjecto.Size = New System.Drawing.Size(92, 17)
        Me.LBDscTipoObjecto.TabIndex = 5
        Me.LBDscTipoObjecto.Text = "Tipo Objecto:"
        '
        'TipoObjecto
        '
        Me.TipoObjecto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.TipoObjecto.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TipoObjecto.Location = New System.Drawing.Point(130, 32)
        Me.TipoObjecto.Name = "TipoObjecto"
        Me.TipoObjecto.Size = New System.Drawing.Size(30, 25)
        Me.TipoObjecto.TabIndex = 4
        Me.TipoObjecto.Text = "..."
        Me.TipoObjecto.UseVisualStyleBackColor = True
        '
        'CodTipoObjecto
        '
        Me.CodTipoObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoObjecto.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodTipoObjecto.Location = New System.Drawing.Point(10, 32)
        Me.CodTipoObjecto.MaxLength = 5
        Me.CodTipoObjecto.Name = "CodTipoObjecto"
        Me.CodTipoObjecto.Size = New System.Drawing.Size(50, 25)
        Me.CodTipoObjecto.TabIndex = 1
        '
        'LBEstrutura
        '
        Me.LBEstrutura.AutoSize = True
        Me.LBEstrutura.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBEstrutura.ForeColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(34, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.LBEstrutura.Location = New System.Drawing.Point(7, 12)
        Me.LBEstrutura.Name = "LBEstrutura"
        Me.LBEstrutura.Size = New System.Drawing.Size(68, 17)
        Me.LBEstrutura.TabIndex = 0
        Me.LBEstrutura.Text = "Estrutura:"
        '
        'CodEstrutura
        '
        Me.CodEstrutura.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEstrutura.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodEstrutura.Location = New System.Drawing.Point(74, 32)
        Me.CodEstrutura.MaxLength = 4
        Me.CodEstrutura.Name = "CodEstrutura"
        Me.CodEstrutura.Size = New System.Drawing.Size(50, 25)
        Me.CodEstrutura.TabIndex = 3
        '
        'SC2
        '
        Me.SC2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SC2.BackColor = System.Drawing.SystemColors.Control
        Me.SC2.IsSplitterFixed = True
        Me.SC2.Location = New System.Drawing.Point(0, 0)
        Me.SC2.MaximumSize = New System.Drawing.Size(916, 430)
        Me.SC2.Name = "SC2"
        '
        'SC2.Panel1
        '
        Me.SC2.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SC2.Panel1.Controls.Add(Me.TBLModulos)
        '
        'SC2.Panel2
        '
        Me.SC2.Panel2.Controls.Add(Me.Panel1)
        Me.SC2.Size = New System.Drawing.Size(916, 430)
        Me.SC2.SplitterDistance = 230
        Me.SC2.SplitterWidth = 1
        Me.SC2.TabIndex = 0
        '
        'TBLModulos
        '
        Me.TBLModulos.BackColor = System.Drawing.SystemColors.Control
        Me.TBLModulos.ColumnCount = 1
        Me.TBLModulos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLModulos.Controls.Add(Me.LBFigura, 0, 1)
        Me.TBLModulos.Controls.Add(Me.LBNotas, 0, 5)
        Me.TBLModulos.Controls.Add(Me.LBInfoComplementares, 0, 4)
        Me.TBLModulos.Controls.Add(Me.LBDadosOperacionais, 0, 3)
        Me.TBLModulos.Controls.Add(Me.LBCaracteristicas, 0, 2)
        Me.TBLModulos.Controls.Add(Me.LBIdentificacao, 0, 0)
        Me.TBLModulos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBLModulos.Location = New System.Drawing.Point(0, 0)
        Me.TBLModulos.Name = "TBLModulos"
        Me.TBLModulos.RowCount = 7
        Me.TBLModulos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLModulos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLModulos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLModulos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLModulos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLModulos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLModulos.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLModulos.Size = New System.Drawing.Size(230, 430)
        Me.TBLModulos.TabIndex = 0
        '
        'LBFigura
        '
        Me.LBFigura.AutoSize = True
        Me.LBFigura.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBFigura.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBFigura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBFigura.Location = New System.Drawing.Point(3, 40)
        Me.LBFigura.Name = "LBFigura"
        Me.LBFigura.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBFigura.Size = New System.Drawing.Size(224, 40)
        Me.LBFigura.TabIndex = 5
        Me.LBFigura.Text = "Figura"
        Me.LBFigura.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBNotas
        '
        Me.LBNotas.AutoSize = True
        Me.LBNotas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBNotas.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBNotas.Location = New System.Drawing.Point(3, 200)
        Me.LBNotas.Name = "LBNotas"
        Me.LBNotas.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBNotas.Size = New System.Drawing.Size(224, 40)
        Me.LBNotas.TabIndex = 4
        Me.LBNotas.Text = "Notas"
        Me.LBNotas.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBInfoComplementares
        '
        Me.LBInfoComplementares.AutoSize = True
        Me.LBInfoComplementares.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBInfoComplementares.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBInfoComplementares.Location = New System.Drawing.Point(3, 160)
        Me.LBInfoComplementares.Name = "LBInfoComplementares"
        Me.LBInfoComplementares.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBInfoComplementares.Size = New System.Drawing.Size(224, 40)
        Me.LBInfoComplementares.TabIndex = 3
        Me.LBInfoComplementares.Text = "Info. Complementares"
        Me.LBInfoComplementares.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBDadosOperacionais
        '
        Me.LBDadosOperacionais.AutoSize = True
        Me.LBDadosOperacionais.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBDadosOperacionais.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDadosOperacionais.Location = New System.Drawing.Point(3, 120)
        Me.LBDadosOperacionais.Name = "LBDadosOperacionais"
        Me.LBDadosOperacionais.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBDadosOperacionais.Size = New System.Drawing.Size(224, 40)
        Me.LBDadosOperacionais.TabIndex = 2
        Me.LBDadosOperacionais.Text = "Dados Operacionais"
        Me.LBDadosOperacionais.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBCaracteristicas
        '
        Me.LBCaracteristicas.AutoSize = True
        Me.LBCaracteristicas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBCaracteristicas.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCaracteristicas.Location = New System.Drawing.Point(3, 80)
        Me.LBCaracteristicas.Name = "LBCaracteristicas"
        Me.LBCaracteristicas.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBCaracteristicas.Size = New System.Drawing.Size(224, 40)
        Me.LBCaracteristicas.TabIndex = 1
        Me.LBCaracteristicas.Text = "Características"
        Me.LBCaracteristicas.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBIdentificacao
        '
        Me.LBIdentificacao.AutoSize = True
        Me.LBIdentificacao.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBIdentificacao.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBIdentificacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBIdentificacao.Location = New System.Drawing.Point(3, 0)
        Me.LBIdentificacao.Name = "LBIdentificacao"
        Me.LBIdentificacao.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBIdentificacao.Size = New System.Drawing.Size(224, 40)
        Me.LBIdentificacao.TabIndex = 0
        Me.LBIdentificacao.Text = "Identificação"
        Me.LBIdentificacao.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.TBLNotas)
        Me.Panel1.Controls.Add(Me.TBLInfoComplementares)
        Me.Panel1.Controls.Add(Me.TBLDadosOperacionais)
        Me.Panel1.Controls.Add(Me.TBLCaracteristicas)
        Me.Panel1.Controls.Add(Me.TBLFigura)
        Me.Panel1.Controls.Add(Me.TBLIdentificacao)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(685, 430)
        Me.Panel1.TabIndex = 0
        '
        'TBLNotas
        '
        Me.TBLNotas.AutoSize = True
        Me.TBLNotas.BackColor = System.Drawing.Color.White
        Me.TBLNotas.ColumnCount = 1
        Me.TBLNotas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLNotas.Controls.Add(Me.TBLNotasLista, 0, 0)
        Me.TBLNotas.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLNotas.Location = New System.Drawing.Point(0, 4428)
        Me.TBLNotas.Name = "TBLNotas"
        Me.TBLNotas.RowCount = 1
        Me.TBLNotas.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLNotas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLNotas.Size = New System.Drawing.Size(668, 426)
        Me.TBLNotas.TabIndex = 5
        '
        'TBLNotasLista
        '
        Me.TBLNotasLista.AutoSize = True
        Me.TBLNotasLista.ColumnCount = 5
        Me.TBLNotasLista.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.TBLNotasLista.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.TBLNotasLista.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.TBLNotasLista.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBLNotasLista.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.TBLNotasLista.Controls.Add(Me.NotaVer, 4, 1)
        Me.TBLNotasLista.Controls.Add(Me.ExcluirNota, 2, 1)
        Me.TBLNotasLista.Controls.Add(Me.AbrirNota, 1, 1)
        Me.TBLNotasLista.Controls.Add(Me.IncluirNota, 0, 1)
        Me.TBLNotasLista.Controls.Add(Me.SCNotas, 0, 0)
        Me.TBLNotasLista.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLNotasLista.Location = New System.Drawing.Point(3, 3)
        Me.TBLNotasLista.Name = "TBLNotasLista"
        Me.TBLNotasLista.RowCount = 2
        Me.TBLNotasLista.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 380.0!))
        Me.TBLNotasLista.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLNotasLista.Size = New System.Drawing.Size(662, 420)
        Me.TBLNotasLista.TabIndex = 0
        '
        'NotaVer
        '
        Me.NotaVer.Location = New System.Drawing.Point(626, 388)
        Me.NotaVer.Margin = New System.Windows.Forms.Padding(8, 8, 3, 3)
        Me.NotaVer.Name = "NotaVer"
        Me.NotaVer.Size = New System.Drawing.Size(30, 23)
        Me.NotaVer.TabIndex = 4
        Me.NotaVer.UseVisualStyleBackColor = True
        '
        'ExcluirNota
        '
        Me.ExcluirNota.Image = CType(resources.GetObject("ExcluirNota.Image"), System.Drawing.Image)
        Me.ExcluirNota.Location = New System.Drawing.Point(96, 388)
        Me.ExcluirNota.Margin = New System.Windows.Forms.Padding(8, 8, 3, 3)
        Me.ExcluirNota.Name = "ExcluirNota"
        Me.ExcluirNota.Size = New System.Drawing.Size(30, 23)
        Me.ExcluirNota.TabIndex = 3
        Me.ExcluirNota.UseVisualStyleBackColor = True
        '
        'AbrirNota
        '
        Me.AbrirNota.Image = CType(resources.GetObject("AbrirNota.Image"), System.Drawing.Image)
        Me.AbrirNota.Location = New System.Drawing.Point(52, 388)
        Me.AbrirNota.Margin = New System.Windows.Forms.Padding(8, 8, 3, 3)
        Me.AbrirNota.Name = "AbrirNota"
        Me.AbrirNota.Size = New System.Drawing.Size(30, 23)
        Me.AbrirNota.TabIndex = 2
        Me.AbrirNota.UseVisualStyleBackColor = True
        '
        'IncluirNota
        '
        Me.IncluirNota.Image = CType(resources.GetObject("IncluirNota.Image"), System.Drawing.Image)
        Me.IncluirNota.Location = New System.Drawing.Point(8, 388)
        Me.IncluirNota.Margin = New System.Windows.Forms.Padding(8, 8, 3, 3)
        Me.IncluirNota.Name = "IncluirNota"
        Me.IncluirNota.Size = New System.Drawing.Size(30, 23)
        Me.IncluirNota.TabIndex = 1
        Me.IncluirNota.UseVisualStyleBackColor = True
        '
        'SCNotas
        '
        Me.SCNotas.BackColor = System.Drawing.Color.White
        Me.TBLNotasLista.SetColumnSpan(Me.SCNotas, 5)
        Me.SCNotas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SCNotas.Location = New System.Drawing.Point(3, 3)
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
        Me.SCNotas.Size = New System.Drawing.Size(656, 374)
        Me.SCNotas.SplitterDistance = 167
        Me.SCNotas.TabIndex = 0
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
        Me.LVNotas.Size = New System.Drawing.Size(656, 167)
        Me.LVNotas.TabIndex = 0
        Me.LVNotas.UseCompatibleStateImageBehavior = False
        Me.LVNotas.View = System.Windows.Forms.View.Details
        '
        'CMNotas
        '
        Me.CMNotas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMNotasIncluir, Me.CMNotasAbrir, Me.CMNotasExcluir, Me.CMNotasSep1, Me.CMNotasVer})
        Me.CMNotas.Name = "ContextMenuStrip1"
        Me.CMNotas.Size = New System.Drawing.Size(145, 98)
        '
        'CMNotasIncluir
        '
        Me.CMNotasIncluir.Image = CType(resources.GetObject("CMNotasIncluir.Image"), System.Drawing.Image)
        Me.CMNotasIncluir.Name = "CMNotasIncluir"
        Me.CMNotasIncluir.Size = New System.Drawing.Size(144, 22)
        Me.CMNotasIncluir.Text = "Novo"
        '
        'CMNotasAbrir
        '
        Me.CMNotasAbrir.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMNotasAbrir.Image = CType(resources.GetObject("CMNotasAbrir.Image"), System.Drawing.Image)
        Me.CMNotasAbrir.Name = "CMNotasAbrir"
        Me.CMNotasAbrir.Size = New System.Drawing.Size(144, 22)
        Me.CMNotasAbrir.Text = "Abrir"
        '
        'CMNotasExcluir
        '
        Me.CMNotasExcluir.Image = CType(resources.GetObject("CMNotasExcluir.Image"), System.Drawing.Image)
        Me.CMNotasExcluir.Name = "CMNotasExcluir"
        Me.CMNotasExcluir.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.CMNotasExcluir.Size = New System.Drawing.Size(144, 22)
        Me.CMNotasExcluir.Text = "Excluir"
        '
        'CMNotasSep1
        '
        Me.CMNotasSep1.Name = "CMNotasSep1"
        Me.CMNotasSep1.Size = New System.Drawing.Size(141, 6)
        '
        'CMNotasVer
        '
        Me.CMNotasVer.Name = "CMNotasVer"
        Me.CMNotasVer.Size = New System.Drawing.Size(144, 22)
        Me.CMNotasVer.Text = "Mostrar Nota"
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
        Me.DscNota.Size = New System.Drawing.Size(656, 203)
        Me.DscNota.TabIndex = 0
        '
        'TBLInfoComplementares
        '
        Me.TBLInfoComplementares.AutoSize = True
        Me.TBLInfoComplementares.BackColor = System.Drawing.Color.White
        Me.TBLInfoComplementares.ColumnCount = 1
        Me.TBLInfoComplementares.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLInfoComplementares.Controls.Add(Me.TBLInfoComplementaresViatura, 0, 3)
        Me.TBLInfoComplementares.Controls.Add(Me.TBLInfoComplementaresCodificacao, 0, 0)
        Me.TBLInfoComplementares.Controls.Add(Me.TBLInfoComplementaresInfo, 0, 1)
        Me.TBLInfoComplementares.Controls.Add(Me.TBLInfoComplementaresCalibra, 0, 2)
        Me.TBLInfoComplementares.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLInfoComplementares.Location = New System.Drawing.Point(0, 3478)
        Me.TBLInfoComplementares.Name = "TBLInfoComplementares"
        Me.TBLInfoComplementares.RowCount = 4
        Me.TBLInfoComplementares.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLInfoComplementares.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLInfoComplementares.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLInfoComplementares.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLInfoComplementares.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLInfoComplementares.Size = New System.Drawing.Size(668, 950)
        Me.TBLInfoComplementares.TabIndex = 4
        '
        'TBLInfoComplementaresViatura
        '
        Me.TBLInfoComplementaresViatura.AutoSize = True
        Me.TBLInfoComplementaresViatura.ColumnCount = 1
        Me.TBLInfoComplementaresViatura.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLInfoComplementaresViatura.Controls.Add(Me.ViaVerde, 0, 3)
        Me.TBLInfoComplementaresViatura.Controls.Add(Me.LBViaVerde, 0, 2)
        Me.TBLInfoComplementaresViatura.Controls.Add(Me.CartaoFrota, 0, 1)
        Me.TBLInfoComplementaresViatura.Controls.Add(Me.LBCartaoFrota, 0, 0)
        Me.TBLInfoComplementaresViatura.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLInfoComplementaresViatura.Location = New System.Drawing.Point(3, 819)
        Me.TBLInfoComplementaresViatura.Name = "TBLInfoComplementaresViatura"
        Me.TBLInfoComplementaresViatura.RowCount = 4
        Me.TBLInfoComplementaresViatura.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TBLInfoComplementaresViatura.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLInfoComplementaresViatura.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TBLInfoComplementaresViatura.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLInfoComplementaresViatura.Size = New System.Drawing.Size(662, 128)
        Me.TBLInfoComplementaresViatura.TabIndex = 0
        '
        'ViaVerde
        '
        Me.ViaVerde.Dock = System.Windows.Forms.DockStyle.Top
        Me.ViaVerde.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ViaVerde.Location = New System.Drawing.Point(15, 96)
        Me.ViaVerde.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.ViaVerde.MaximumSize = New System.Drawing.Size(240, 25)
        Me.ViaVerde.MaxLength = 20
        Me.ViaVerde.Name = "ViaVerde"
        Me.ViaVerde.Size = New System.Drawing.Size(240, 25)
        Me.ViaVerde.TabIndex = 3
        '
        'LBViaVerde
        '
        Me.LBViaVerde.BackColor = System.Drawing.Color.White
        Me.LBViaVerde.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBViaVerde.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBViaVerde.Location = New System.Drawing.Point(3, 64)
        Me.LBViaVerde.Name = "LBViaVerde"
        Me.LBViaVerde.Padding = New System.Windows.Forms.Padding(10, 0, 0, 2)
        Me.LBViaVerde.Size = New System.Drawing.Size(656, 24)
        Me.LBViaVerde.TabIndex = 2
        Me.LBViaVerde.Text = "Via Verde"
        Me.LBViaVerde.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CartaoFrota
        '
        Me.CartaoFrota.Dock = System.Windows.Forms.DockStyle.Top
        Me.CartaoFrota.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CartaoFrota.Location = New System.Drawing.Point(15, 32)
        Me.CartaoFrota.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.CartaoFrota.MaximumSize = New System.Drawing.Size(240, 25)
        Me.CartaoFrota.MaxLength = 20
        Me.CartaoFrota.Name = "CartaoFrota"
        Me.CartaoFrota.Size = New System.Drawing.Size(240, 25)
        Me.CartaoFrota.TabIndex = 1
        '
        'LBCartaoFrota
        '
        Me.LBCartaoFrota.BackColor = System.Drawing.Color.White
        Me.LBCartaoFrota.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCartaoFrota.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCartaoFrota.Location = New System.Drawing.Point(3, 0)
        Me.LBCartaoFrota.Name = "LBCartaoFrota"
        Me.LBCartaoFrota.Padding = New System.Windows.Forms.Padding(10, 0, 0, 2)
        Me.LBCartaoFrota.Size = New System.Drawing.Size(656, 24)
        Me.LBCartaoFrota.TabIndex = 0
        Me.LBCartaoFrota.Text = "Cartão Frota"
        Me.LBCartaoFrota.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLInfoComplementaresCodificacao
        '
        Me.TBLInfoComplementaresCodificacao.AutoSize = True
        Me.TBLInfoComplementaresCodificacao.ColumnCount = 2
        Me.TBLInfoComplementaresCodificacao.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 220.0!))
        Me.TBLInfoComplementaresCodificacao.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 350.0!))
        Me.TBLInfoComplementaresCodificacao.Controls.Add(Me.CBHistUtilizacao, 0, 16)
        Me.TBLInfoComplementaresCodificacao.Controls.Add(Me.DataEstadoObjecto, 1, 15)
        Me.TBLInfoComplementaresCodificacao.Controls.Add(Me.CBEstadoObjecto, 0, 15)
        Me.TBLInfoComplementaresCodificacao.Controls.Add(Me.LBDataEstadoObjecto, 1, 14)
        Me.TBLInfoComplementaresCodificacao.Controls.Add(Me.CBCriticidade, 0, 13)
        Me.TBLInfoComplementaresCodificacao.Controls.Add(Me.LBCriticidade, 0, 12)
        Me.TBLInfoComplementaresCodificacao.Controls.Add(Me.RBCod05, 0, 11)
        Me.TBLInfoComplementaresCodificacao.Controls.Add(Me.RBCod04, 0, 10)
        Me.TBLInfoComplementaresCodificacao.Controls.Add(Me.RBCod03, 0, 9)
        Me.TBLInfoComplementaresCodificacao.Controls.Add(Me.CodObjecto05, 1, 11)
        Me.TBLInfoComplementaresCodificacao.Controls.Add(Me.CodObjecto04, 1, 10)
        Me.TBLInfoComplementaresCodificacao.Controls.Add(Me.CodObjecto03, 1, 9)
        Me.TBLInfoComplementaresCodificacao.Controls.Add(Me.CodObjecto02, 1, 8)
        Me.TBLInfoComplementaresCodificacao.Controls.Add(Me.RBCod02, 0, 8)
        Me.TBLInfoComplementaresCodificacao.Controls.Add(Me.CodObjecto01, 1, 7)
        Me.TBLInfoComplementaresCodificacao.Controls.Add(Me.LBCodIdentificacao, 0, 6)
        Me.TBLInfoComplementaresCodificacao.Controls.Add(Me.CBFerramenta, 0, 5)
        Me.TBLInfoComplementaresCodificacao.Controls.Add(Me.CBDMM, 0, 4)
        Me.TBLInfoComplementaresCodificacao.Controls.Add(Me.CBViatura, 0, 3)
        Me.TBLInfoComplementaresCodificacao.Controls.Add(Me.CBParque, 0, 2)
        Me.TBLInfoComplementaresCodificacao.Controls.Add(Me.LBTipo, 0, 1)
        Me.TBLInfoComplementaresCodificacao.Controls.Add(Me.LBCodigo, 0, 0)
        Me.TBLInfoComplementaresCodificacao.Controls.Add(Me.RBCod01, 0, 7)
        Me.TBLInfoComplementaresCodificacao.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLInfoComplementaresCodificacao.Location = New System.Drawing.Point(3, 3)
        Me.TBLInfoComplementaresCodificacao.Name = "TBLInfoComplementaresCodificacao"
        Me.TBLInfoComplementaresCodificacao.RowCount = 17
        Me.TBLInfoComplementaresCodificacao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLInfoComplementaresCodificacao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLInfoComplementaresCodificacao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TBLInfoComplementaresCodificacao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TBLInfoComplementaresCodificacao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TBLInfoComplementaresCodificacao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TBLInfoComplementaresCodificacao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLInfoComplementaresCodificacao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLInfoComplementaresCodificacao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLInfoComplementaresCodificacao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLInfoComplementaresCodificacao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLInfoComplementaresCodificacao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLInfoComplementaresCodificacao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TBLInfoComplementaresCodificacao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLInfoComplementaresCodificacao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TBLInfoComplementaresCodificacao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLInfoComplementaresCodificacao.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLInfoComplementaresCodificacao.Size = New System.Drawing.Size(662, 614)
        Me.TBLInfoComplementaresCodificacao.TabIndex = 0
        '
        'CBHistUtilizacao
        '
        Me.CBHistUtilizacao.AutoSize = True
        Me.TBLInfoComplementaresCodificacao.SetColumnSpan(Me.CBHistUtilizacao, 2)
        Me.CBHistUtilizacao.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBHistUtilizacao.Location = New System.Drawing.Point(10, 584)
        Me.CBHistUtilizacao.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBHistUtilizacao.Name = "CBHistUtilizacao"
        Me.CBHistUtilizacao.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBHistUtilizacao.Size = New System.Drawing.Size(329, 25)
        Me.CBHistUtilizacao.TabIndex = 22
        Me.CBHistUtilizacao.Text = "Guardar alterações no Histórico Utilização"
        Me.CBHistUtilizacao.UseVisualStyleBackColor = True
        '
        'DataEstadoObjecto
        '
        Me.DataEstadoObjecto.DateValue = ""
        Me.DataEstadoObjecto.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.DataEstadoObjecto.Location = New System.Drawing.Point(235, 542)
        Me.DataEstadoObjecto.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.DataEstadoObjecto.Name = "DataEstadoObjecto"
        Me.DataEstadoObjecto.ReadOnlyDate = False
        Me.DataEstadoObjecto.Size = New System.Drawing.Size(95, 26)
        Me.DataEstadoObjecto.TabIndex = 21
        '
        'CBEstadoObjecto
        '
        Me.CBEstadoObjecto.AutoSize = True
        Me.CBEstadoObjecto.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBEstadoObjecto.Location = New System.Drawing.Point(10, 544)
        Me.CBEstadoObjecto.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBEstadoObjecto.Name = "CBEstadoObjecto"
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
    End Sub
End Class
