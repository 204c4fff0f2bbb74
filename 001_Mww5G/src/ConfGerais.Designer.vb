Partial Class ConfGerais
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConfGerais))
        Me.SCConfGerais = New System.Windows.Forms.SplitContainer()
        Me.TBLConfGerais = New System.Windows.Forms.TableLayoutPanel()
        Me.PBConfGerais = New System.Windows.Forms.PictureBox()
        Me.LBConfGerais = New System.Windows.Forms.Label()
        Me.LBReqCmp = New System.Windows.Forms.Label()
        Me.LBCustos = New System.Windows.Forms.Label()
        Me.LBEncomendas = New System.Windows.Forms.Label()
        Me.LBReqMat = New System.Windows.Forms.Label()
        Me.LBMateriais = New System.Windows.Forms.Label()
        Me.LBPedMan = New System.Windows.Forms.Label()
        Me.LBTrabalhos = New System.Windows.Forms.Label()
        Me.LBParque = New System.Windows.Forms.Label()
        Me.LBLicenciamento = New System.Windows.Forms.Label()
        Me.LBGeral = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TBLCustos = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLCustosMoedaGlobal = New System.Windows.Forms.TableLayoutPanel()
        Me.TXIVA = New System.Windows.Forms.TextBox()
        Me.LBTXIVA = New System.Windows.Forms.Label()
        Me.CBCusto = New System.Windows.Forms.CheckBox()
        Me.Moeda = New System.Windows.Forms.Label()
        Me.LBMoeda = New System.Windows.Forms.Label()
        Me.TBLCustosOutros = New System.Windows.Forms.TableLayoutPanel()
        Me.CBRegONumSeq = New System.Windows.Forms.CheckBox()
        Me.LBRegOFormato = New System.Windows.Forms.Label()
        Me.NSeqRegO = New System.Windows.Forms.NumericUpDown()
        Me.CBRegONumAuto = New System.Windows.Forms.CheckBox()
        Me.LBRegODigitos = New System.Windows.Forms.Label()
        Me.LBRegOutros = New System.Windows.Forms.Label()
        Me.TBLCustosRubricas = New System.Windows.Forms.TableLayoutPanel()
        Me.CodRubArtigos = New System.Windows.Forms.TextBox()
        Me.CodRubOutros = New System.Windows.Forms.TextBox()
        Me.CodRubHH = New System.Windows.Forms.TextBox()
        Me.CodRubAbastecimentos = New System.Windows.Forms.TextBox()
        Me.RubOutros = New System.Windows.Forms.Button()
        Me.RubHH = New System.Windows.Forms.Button()
        Me.RubArtigos = New System.Windows.Forms.Button()
        Me.RubAbastecimentos = New System.Windows.Forms.Button()
        Me.LBRubricas = New System.Windows.Forms.Label()
        Me.TBLReqCmp = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLReqCmp02 = New System.Windows.Forms.TableLayoutPanel()
        Me.LBPedidosCmpDias = New System.Windows.Forms.Label()
        Me.PedidosCmpDiasConclusao = New System.Windows.Forms.TextBox()
        Me.CBPedidosCmpConcluir = New System.Windows.Forms.CheckBox()
        Me.TBLReqCmp01 = New System.Windows.Forms.TableLayoutPanel()
        Me.CBPedidosCmpAprovar = New System.Windows.Forms.CheckBox()
        Me.TBLEncomendas = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLEncomendas01 = New System.Windows.Forms.TableLayoutPanel()
        Me.CBEncomendaLocalEntrega = New System.Windows.Forms.CheckBox()
        Me.CBEncomendaCustos = New System.Windows.Forms.CheckBox()
        Me.CBEncomendaPreparacao = New System.Windows.Forms.CheckBox()
        Me.TBLReqMat = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLReqMat03 = New System.Windows.Forms.TableLayoutPanel()
        Me.CBPedidosMatArmazem = New System.Windows.Forms.CheckBox()
        Me.TBLReqMat02 = New System.Windows.Forms.TableLayoutPanel()
        Me.LBPedidosMatDias = New System.Windows.Forms.Label()
        Me.PedidosMatDiasConclusao = New System.Windows.Forms.TextBox()
        Me.CBPedidosMatConcluir = New System.Windows.Forms.CheckBox()
        Me.TBLReqMat01 = New System.Windows.Forms.TableLayoutPanel()
        Me.CBPedidosMatAprovar = New System.Windows.Forms.CheckBox()
        Me.TBLMateriais = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLMateriaisAnaliseABC = New System.Windows.Forms.TableLayoutPanel()
        Me.ClasseArtigoC = New System.Windows.Forms.TextBox()
        Me.ClasseArtigoB = New System.Windows.Forms.TextBox()
        Me.ClasseArtigoA = New System.Windows.Forms.TextBox()
        Me.LBAnaliseABCArtigoClasse = New System.Windows.Forms.Label()
        Me.LBClasseArtigoB = New System.Windows.Forms.Label()
        Me.LBClasseArtigoC = New System.Windows.Forms.Label()
        Me.LBClasseArtigoA = New System.Windows.Forms.Label()
        Me.LBAnaliseABCArtigo = New System.Windows.Forms.Label()
        Me.TBLMateriaisCodArtigo = New System.Windows.Forms.TableLayoutPanel()
        Me.CBRecodificarArtigo = New System.Windows.Forms.CheckBox()
        Me.CBPontosArtigo = New System.Windows.Forms.CheckBox()
        Me.LBFormatoCodArtigo = New System.Windows.Forms.Label()
        Me.NSeqCodArtigo = New System.Windows.Forms.NumericUpDown()
        Me.NSubFamilia = New System.Windows.Forms.NumericUpDown()
        Me.NFamilia = New System.Windows.Forms.NumericUpDown()
        Me.NClasse = New System.Windows.Forms.NumericUpDown()
        Me.LBDigitos = New System.Windows.Forms.Label()
        Me.LBFamilia = New System.Windows.Forms.Label()
        Me.LBSeqArtigo = New System.Windows.Forms.Label()
        Me.LBSubFamilia = New System.Windows.Forms.Label()
        Me.LBClasse = New System.Windows.Forms.Label()
        Me.LBCodArtigo = New System.Windows.Forms.Label()
        Me.TBLMateriaisGesStosk = New System.Windows.Forms.TableLayoutPanel()
        Me.CBMateriaisCustoMestreArtigos = New System.Windows.Forms.CheckBox()
        Me.CBMateriaisCustoArtigo = New System.Windows.Forms.CheckBox()
        Me.LBGesStosk = New System.Windows.Forms.Label()
        Me.TBLMateriaisEntradas = New System.Windows.Forms.TableLayoutPanel()
        Me.CodRubEntradas = New System.Windows.Forms.TextBox()
        Me.RubEntradas = New System.Windows.Forms.Button()
        Me.LBArmzEntradas = New System.Windows.Forms.Label()
        Me.TBLMateriaisSaidas = New System.Windows.Forms.TableLayoutPanel()
        Me.CodDocCustoSaidas = New System.Windows.Forms.TextBox()
        Me.CodRubSaidas = New System.Windows.Forms.TextBox()
        Me.RubSaidas = New System.Windows.Forms.Button()
        Me.DocCustoSaidas = New WindowsControl.UserButtons.SplitButton()
        Me.CMDocCustoSaidas = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMDocCustoSaidasUm = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMDocCustoSaidasUltimo = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMDocCustoSaidasNenhum = New System.Windows.Forms.ToolStripMenuItem()
        Me.LBArmzSaidas = New System.Windows.Forms.Label()
        Me.TBLPedidosMan = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLPedidosMan06 = New System.Windows.Forms.TableLayoutPanel()
        Me.LBPedidosManNormalH = New System.Windows.Forms.Label()
        Me.LBPedidosManUrgenciaH = New System.Windows.Forms.Label()
        Me.LBPedidosManEmergenciaH = New System.Windows.Forms.Label()
        Me.Normal = New System.Windows.Forms.TextBox()
        Me.Urgencia = New System.Windows.Forms.TextBox()
        Me.Emergencia = New System.Windows.Forms.TextBox()
        Me.LBPedidosManUrgencia = New System.Windows.Forms.Label()
        Me.LBPedidosManNormal = New System.Windows.Forms.Label()
        Me.LBPedidosManEmergencia = New System.Windows.Forms.Label()
        Me.LBPedidosManTemposAtendimento = New System.Windows.Forms.Label()
        Me.TBLPedidosMan01 = New System.Windows.Forms.TableLayoutPanel()
        Me.CBPedidosManDataActual = New System.Windows.Forms.CheckBox()
        Me.CBPedidosManDataAlterada = New System.Windows.Forms.CheckBox()
        Me.TBLPedidosMan02 = New System.Windows.Forms.TableLayoutPanel()
        Me.CBPedidosManAprovar = New System.Windows.Forms.ComboBox()
        Me.LBPedidosAprovar = New System.Windows.Forms.Label()
        Me.TBLPedidosMan03 = New System.Windows.Forms.TableLayoutPanel()
        Me.CBPedidosManVerificarOT = New System.Windows.Forms.CheckBox()
        Me.CBPedidosManInfoOT = New System.Windows.Forms.CheckBox()
        Me.CBPedidosManSemOT = New System.Windows.Forms.CheckBox()
        Me.TBLPedidosMan04 = New System.Windows.Forms.TableLayoutPanel()
        Me.LBPedidosManDias = New System.Windows.Forms.Label()
        Me.PedidosManDiasConclusao = New System.Windows.Forms.TextBox()
        Me.CBPedidosManConcluir = New System.Windows.Forms.CheckBox()
        Me.TBLPedidosMan05 = New System.Windows.Forms.TableLayoutPanel()
        Me.CBPedidosManObjNivel = New System.Windows.Forms.CheckBox()
        Me.RTBPedidosManTitulo = New System.Windows.Forms.RichTextBox()
        Me.CMPedidosManTitulo = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMPedidosManTituloCodObjeto = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPedidosManTituloSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMPedidosManTituloDscObjeto = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPedidosManTituloSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMPedidosManTituloOrgao = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPedidosManTituloSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMPedidosManTituloCausa = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPedidosManTituloSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMPedidosManTituloSintoma = New System.Windows.Forms.ToolStripMenuItem()
        Me.CBPedidosManTitulo = New System.Windows.Forms.CheckBox()
        Me.CBPedidosManObrigaConcluir = New System.Windows.Forms.CheckBox()
        Me.CBPedidosManGrauSatisf = New System.Windows.Forms.CheckBox()
        Me.TBLTrabalhos = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLTrabalhosOTEncerrar = New System.Windows.Forms.TableLayoutPanel()
        Me.LBOTEncerrarDias = New System.Windows.Forms.Label()
        Me.OTEncerrarDias = New System.Windows.Forms.TextBox()
        Me.CBOTEncerrar = New System.Windows.Forms.CheckBox()
        Me.LBOTEncerrar = New System.Windows.Forms.Label()
        Me.TBLTrabalhosAlarmeLaranja = New System.Windows.Forms.TableLayoutPanel()
        Me.LBOTAlarmeNaoSistematicasUNLaranja = New System.Windows.Forms.Label()
        Me.CBOTAlarmeSistematicasUNLaranja = New System.Windows.Forms.ComboBox()
        Me.OTAlarmeNaoSistematicasLaranja = New System.Windows.Forms.TextBox()
        Me.OTAlarmeSistematicasLaranja = New System.Windows.Forms.TextBox()
        Me.LBOTAlarmeNaoSistematicasLaranja = New System.Windows.Forms.Label()
        Me.LBOTAlarmeSistematicasLaranja = New System.Windows.Forms.Label()
        Me.LBOTAlarmeTrabalhosLaranja = New System.Windows.Forms.Label()
        Me.TBLTrabalhosOT = New System.Windows.Forms.TableLayoutPanel()
        Me.CBOTRegProgramado = New System.Windows.Forms.CheckBox()
        Me.CBOTBloquearCodOT = New System.Windows.Forms.CheckBox()
        Me.CBOTPrefixo = New System.Windows.Forms.CheckBox()
        Me.TBLTrabalhosAlarmeAmarelo = New System.Windows.Forms.TableLayoutPanel()
        Me.LBOTAlarmeNaoSistematicasUNAmarelo = New System.Windows.Forms.Label()
        Me.CBOTAlarmeSistematicasUNAmarelo = New System.Windows.Forms.ComboBox()
        Me.OTAlarmeNaoSistematicasAmarelo = New System.Windows.Forms.TextBox()
        Me.OTAlarmeSistematicasAmarelo = New System.Windows.Forms.TextBox()
        Me.LBOTAlarmeNaoSistematicasAmarelo = New System.Windows.Forms.Label()
        Me.LBOTAlarmeSistematicasAmarelo = New System.Windows.Forms.Label()
        Me.LBOTAlarmeTrabalhosAmarelo = New System.Windows.Forms.Label()
        Me.TBLTrabalhosOTDatas = New System.Windows.Forms.TableLayoutPanel()
        Me.CBOTDataEmissao = New System.Windows.Forms.CheckBox()
        Me.CBOTDataEncerramento = New System.Windows.Forms.CheckBox()
        Me.CBDataEmissao = New System.Windows.Forms.ComboBox()
        Me.CBDataReg = New System.Windows.Forms.ComboBox()
        Me.LBDataEmissao = New System.Windows.Forms.Label()
        Me.LBDataReg = New System.Windows.Forms.Label()
        Me.LBDataOT = New System.Windows.Forms.Label()
        Me.TBLTrabalhosTemposExec = New System.Windows.Forms.TableLayoutPanel()
        Me.LBOTNormalH = New System.Windows.Forms.Label()
        Me.LBOTUrgenteH = New System.Windows.Forms.Label()
        Me.LBOTPrioritarioH = New System.Windows.Forms.Label()
        Me.LBOTCriticoH = New System.Windows.Forms.Label()
        Me.OTNormal = New System.Windows.Forms.TextBox()
        Me.OTUrgente = New System.Windows.Forms.TextBox()
        Me.OTPrioritario = New System.Windows.Forms.TextBox()
        Me.OTCritico = New System.Windows.Forms.TextBox()
        Me.LBOTPrioritario = New System.Windows.Forms.Label()
        Me.LBOTNormal = New System.Windows.Forms.Label()
        Me.LBOTUrgente = New System.Windows.Forms.Label()
        Me.LBOTCritico = New System.Windows.Forms.Label()
        Me.LBTemposExec = New System.Windows.Forms.Label()
        Me.TBLTrabalhosOTTerminar = New System.Windows.Forms.TableLayoutPanel()
        Me.CBOTRegFunc = New System.Windows.Forms.CheckBox()
        Me.CBOTRegFuncSug = New System.Windows.Forms.CheckBox()
        Me.LBTerminarOT = New System.Windows.Forms.Label()
        Me.CBOTFuncSist = New System.Windows.Forms.CheckBox()
        Me.TBLTrabalhosTitulo = New System.Windows.Forms.TableLayoutPanel()
        Me.RTBOTTitulo = New System.Windows.Forms.RichTextBox()
        Me.CMOTTitulo = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMOTTituloTipoTrabalho = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMOTTituloSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMOTTituloCodObjeto = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMOTTituloSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMOTTituloDscObjeto = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMOTTituloSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMOTTituloUser01 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMOTTituloSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMOTTituloUser02 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMOTTituloSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMOTTituloOrgao = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMOTTituloSep6 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMOTTituloCausa = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMOTTituloSep7 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMOTTituloSintoma = New System.Windows.Forms.ToolStripMenuItem()
        Me.LBTituloOT = New System.Windows.Forms.Label()
        Me.CBOTTitulo = New System.Windows.Forms.CheckBox()
        Me.TBLParque = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLParqueHorarios = New System.Windows.Forms.TableLayoutPanel()
        Me.HoraFimAlmoco = New WindowsControl.TimeControl()
        Me.HoraInicioAlmoco = New WindowsControl.TimeControl()
        Me.HoraFim = New WindowsControl.TimeControl()
        Me.HoraInicio = New WindowsControl.TimeControl()
        Me.CodHorTrab = New System.Windows.Forms.TextBox()
        Me.LBPriAlmoco = New System.Windows.Forms.Label()
        Me.LBPriTrabalho = New System.Windows.Forms.Label()
        Me.HorTrab = New System.Windows.Forms.Button()
        Me.TBLParqueRAMO = New System.Windows.Forms.TableLayoutPanel()
        Me.CBRegPonto = New System.Windows.Forms.CheckBox()
        Me.CBRegAutoHH = New System.Windows.Forms.CheckBox()
        Me.LBRamo = New System.Windows.Forms.Label()
        Me.TBLParqueAnaliseABC = New System.Windows.Forms.TableLayoutPanel()
        Me.ClasseObjC = New System.Windows.Forms.TextBox()
        Me.ClasseObjB = New System.Windows.Forms.TextBox()
        Me.ClasseObjA = New System.Windows.Forms.TextBox()
        Me.LBParqueAnaliseABCClasse = New System.Windows.Forms.Label()
        Me.LBParqueAnaliseABCClasseB = New System.Windows.Forms.Label()
        Me.LBParqueAnaliseABCClasseC = New System.Windows.Forms.Label()
        Me.LBParqueAnaliseABCClasseA = New System.Windows.Forms.Label()
        Me.LBParqueAnaliseABC = New System.Windows.Forms.Label()
        Me.TBLLicenciamento = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLLicenciamentoRegisto = New System.Windows.Forms.TableLayoutPanel()
        Me.Registo = New System.Windows.Forms.Label()
        Me.Licenciamento = New System.Windows.Forms.Button()
        Me.LBRegisto = New System.Windows.Forms.Label()
        Me.TBLLicenciamentoEmpresa = New System.Windows.Forms.TableLayoutPanel()
        Me.Observacoes = New System.Windows.Forms.TextBox()
        Me.LBObservacoes = New System.Windows.Forms.Label()
        Me.Cidade = New System.Windows.Forms.TextBox()
        Me.Pais = New System.Windows.Forms.TextBox()
        Me.LBCidade = New System.Windows.Forms.Label()
        Me.LBPais = New System.Windows.Forms.Label()
        Me.PaginaWeb = New System.Windows.Forms.TextBox()
        Me.CodPostal = New System.Windows.Forms.TextBox()
        Me.Localidade = New System.Windows.Forms.TextBox()
        Me.LBPaginaWeb = New System.Windows.Forms.Label()
        Me.LBCodPostal = New System.Windows.Forms.Label()
        Me.Mail = New System.Windows.Forms.TextBox()
        Me.LBMail = New System.Windows.Forms.Label()
        Me.Fax = New System.Windows.Forms.TextBox()
        Me.Telefone = New System.Windows.Forms.TextBox()
        Me.Morada = New System.Windows.Forms.TextBox()
        Me.LBFax = New System.Windows.Forms.Label()
        Me.LBTelefone = New System.Windows.Forms.Label()
        Me.LBMorada = New System.Windows.Forms.Label()
        Me.NIF = New System.Windows.Forms.TextBox()
        Me.NomComercial = New System.Windows.Forms.TextBox()
        Me.LBNIF = New System.Windows.Forms.Label()
        Me.LBNomComercial = New System.Windows.Forms.Label()
        Me.LBEmpresa = New System.Windows.Forms.Label()
        Me.TBLGeral = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLGeralTempoInatividade = New System.Windows.Forms.TableLayoutPanel()
        Me.LBMinutos = New System.Windows.Forms.Label()
        Me.MinTempoInatividade = New System.Windows.Forms.TextBox()
        Me.CBTempoInatividade = New System.Windows.Forms.CheckBox()
        Me.LBTempoInatividade = New System.Windows.Forms.Label()
        Me.TBLGeralFicheiros = New System.Windows.Forms.TableLayoutPanel()
        Me.CBLocImagens = New System.Windows.Forms.CheckBox()
        Me.SelImagens = New System.Windows.Forms.Button()
        Me.LocImagens = New System.Windows.Forms.TextBox()
        Me.LBImagens = New System.Windows.Forms.Label()
        Me.LBDocumentos = New System.Windows.Forms.Label()
        Me.CBLocDocumentos = New System.Windows.Forms.CheckBox()
        Me.SelDocumentos = New System.Windows.Forms.Button()
        Me.LocDocumentos = New System.Windows.Forms.TextBox()
        Me.LBFicheiros = New System.Windows.Forms.Label()
        Me.TBLGeralActualizacoes = New System.Windows.Forms.TableLayoutPanel()
        Me.CBUltVersao = New System.Windows.Forms.CheckBox()
        Me.SelFichPrograma = New System.Windows.Forms.Button()
        Me.LocFichPrograma = New System.Windows.Forms.TextBox()
        Me.LBAtualizacoes = New System.Windows.Forms.Label()
        Me.TBLGeralActiveDirectory = New System.Windows.Forms.TableLayoutPanel()
        Me.Dominio = New System.Windows.Forms.TextBox()
        Me.LBDominio = New System.Windows.Forms.Label()
        Me.CBBloquearUtilizador = New System.Windows.Forms.CheckBox()
        Me.LBActiveDirectory = New System.Windows.Forms.Label()
        Me.TBLGeralRegAlteracoes = New System.Windows.Forms.TableLayoutPanel()
        Me.CBRegAlteracoes = New System.Windows.Forms.CheckBox()
        Me.CBMotAlteracoes = New System.Windows.Forms.CheckBox()
        Me.LBRegAlteracoes = New System.Windows.Forms.Label()
        Me.LBTitulo = New System.Windows.Forms.Label()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.SCConfGerais, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCConfGerais.Panel1.SuspendLayout()
        Me.SCConfGerais.Panel2.SuspendLayout()
        Me.SCConfGerais.SuspendLayout()
        Me.TBLConfGerais.SuspendLayout()
        CType(Me.PBConfGerais, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TBLCustos.SuspendLayout()
        Me.TBLCustosMoedaGlobal.SuspendLayout()
        Me.TBLCustosOutros.SuspendLayout()
        CType(Me.NSeqRegO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TBLCustosRubricas.SuspendLayout()
        Me.TBLReqCmp.SuspendLayout()
        Me.TBLReqCmp02.SuspendLayout()
        Me.TBLReqCmp01.SuspendLayout()
        Me.TBLEncomendas.SuspendLayout()
        Me.TBLEncomendas01.SuspendLayout()
        Me.TBLReqMat.SuspendLayout()
        Me.TBLReqMat03.SuspendLayout()
        Me.TBLReqMat02.SuspendLayout()
        Me.TBLReqMat01.SuspendLayout()
        Me.TBLMateriais.SuspendLayout()
        Me.TBLMateriaisAnaliseABC.SuspendLayout()
        Me.TBLMateriaisCodArtigo.SuspendLayout()
        CType(Me.NSeqCodArtigo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NSubFamilia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NFamilia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NClasse, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TBLMateriaisGesStosk.SuspendLayout()
        Me.TBLMateriaisEntradas.SuspendLayout()
        Me.TBLMateriaisSaidas.SuspendLayout()
        Me.CMDocCustoSaidas.SuspendLayout()
        Me.TBLPedidosMan.SuspendLayout()
        Me.TBLPedidosMan06.SuspendLayout()
        Me.TBLPedidosMan01.SuspendLayout()
        Me.TBLPedidosMan02.SuspendLayout()
        Me.TBLPedidosMan03.SuspendLayout()
        Me.TBLPedidosMan04.SuspendLayout()
        Me.TBLPedidosMan05.SuspendLayout()
        Me.CMPedidosManTitulo.SuspendLayout()
        Me.TBLTrabalhos.SuspendLayout()
        Me.TBLTrabalhosOTEncerrar.SuspendLayout()
        Me.TBLTrabalhosAlarmeLaranja.SuspendLayout()
        Me.TBLTrabalhosOT.SuspendLayout()
        Me.TBLTrabalhosAlarmeAmarelo.SuspendLayout()
        Me.TBLTrabalhosOTDatas.SuspendLayout()
        Me.TBLTrabalhosTemposExec.SuspendLayout()
        Me.TBLTrabalhosOTTerminar.SuspendLayout()
        Me.TBLTrabalhosTitulo.SuspendLayout()
        Me.CMOTTitulo.SuspendLayout()
        Me.TBLParque.SuspendLayout()
        Me.TBLParqueHorarios.SuspendLayout()
        Me.TBLParqueRAMO.SuspendLayout()
        Me.TBLParqueAnaliseABC.SuspendLayout()
        Me.TBLLicenciamento.SuspendLayout()
        Me.TBLLicenciamentoRegisto.SuspendLayout()
        Me.TBLLicenciamentoEmpresa.SuspendLayout()
        Me.TBLGeral.SuspendLayout()
        Me.TBLGeralTempoInatividade.SuspendLayout()
        Me.TBLGeralFicheiros.SuspendLayout()
        Me.TBLGeralActualizacoes.SuspendLayout()
        Me.TBLGeralActiveDirectory.SuspendLayout()
        Me.TBLGeralRegAlteracoes.SuspendLayout()
        Me.SuspendLayout()
        '
        'SCConfGerais
        '
        Me.SCConfGerais.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SCConfGerais.BackColor = System.Drawing.SystemColors.Control
        Me.SCConfGerais.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SCConfGerais.IsSplitterFixed = True
        Me.SCConfGerais.Location = New System.Drawing.Point(0, 0)
        Me.SCConfGerais.Name = "SCConfGerais"
        '
        'SCConfGerais.Panel1
        '
        Me.SCConfGerais.Panel1.Controls.Add(Me.TBLConfGerais)
        '
        'SCConfGerais.Panel2
        '
        Me.SCConfGerais.Panel2.Controls.Add(Me.Panel1)
        Me.SCConfGerais.Panel2.Controls.Add(Me.LBTitulo)
        Me.SCConfGerais.Size = New System.Drawing.Size(914, 526)
        Me.SCConfGerais.SplitterDistance = 261
        Me.SCConfGerais.SplitterWidth = 1
        Me.SCConfGerais.TabIndex = 0
        Me.SCConfGerais.TabStop = False
        '
        'TBLConfGerais
        '
        Me.TBLConfGerais.AutoScroll = True
        Me.TBLConfGerais.ColumnCount = 2
        Me.TBLConfGerais.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TBLConfGerais.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLConfGerais.Controls.Add(Me.PBConfGerais, 0, 0)
        Me.TBLConfGerais.Controls.Add(Me.LBConfGerais, 1, 0)
        Me.TBLConfGerais.Controls.Add(Me.LBReqCmp, 0, 9)
        Me.TBLConfGerais.Controls.Add(Me.LBCustos, 0, 10)
        Me.TBLConfGerais.Controls.Add(Me.LBEncomendas, 0, 8)
        Me.TBLConfGerais.Controls.Add(Me.LBReqMat, 0, 7)
        Me.TBLConfGerais.Controls.Add(Me.LBMateriais, 0, 6)
        Me.TBLConfGerais.Controls.Add(Me.LBPedMan, 0, 5)
        Me.TBLConfGerais.Controls.Add(Me.LBTrabalhos, 0, 4)
        Me.TBLConfGerais.Controls.Add(Me.LBParque, 0, 3)
        Me.TBLConfGerais.Controls.Add(Me.LBLicenciamento, 0, 2)
        Me.TBLConfGerais.Controls.Add(Me.LBGeral, 0, 1)
        Me.TBLConfGerais.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBLConfGerais.Location = New System.Drawing.Point(0, 0)
        Me.TBLConfGerais.Name = "TBLConfGerais"
        Me.TBLConfGerais.RowCount = 12
        Me.TBLConfGerais.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TBLConfGerais.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLConfGerais.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLConfGerais.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLConfGerais.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLConfGerais.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLConfGerais.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLConfGerais.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLConfGerais.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLConfGerais.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLConfGerais.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLConfGerais.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLConfGerais.Size = New System.Drawing.Size(261, 526)
        Me.TBLConfGerais.TabIndex = 0
        '
        'PBConfGerais
        '
        Me.PBConfGerais.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBConfGerais.Image = CType(resources.GetObject("PBConfGerais.Image"), System.Drawing.Image)
        Me.PBConfGerais.Location = New System.Drawing.Point(3, 3)
        Me.PBConfGerais.Name = "PBConfGerais"
        Me.PBConfGerais.Size = New System.Drawing.Size(44, 44)
        Me.PBConfGerais.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PBConfGerais.TabIndex = 14
        Me.PBConfGerais.TabStop = False
        '
        'LBConfGerais
        '
        Me.LBConfGerais.AutoSize = True
        Me.LBConfGerais.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBConfGerais.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBConfGerais.Location = New System.Drawing.Point(53, 0)
        Me.LBConfGerais.Name = "LBConfGerais"
        Me.LBConfGerais.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.LBConfGerais.Size = New System.Drawing.Size(205, 50)
        Me.LBConfGerais.TabIndex = 10
        Me.LBConfGerais.Text = "Configurações Gerais"
        Me.LBConfGerais.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBReqCmp
        '
        Me.LBReqCmp.AutoSize = True
        Me.TBLConfGerais.SetColumnSpan(Me.LBReqCmp, 2)
        Me.LBReqCmp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBReqCmp.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBReqCmp.Location = New System.Drawing.Point(3, 370)
        Me.LBReqCmp.Name = "LBReqCmp"
        Me.LBReqCmp.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBReqCmp.Size = New System.Drawing.Size(255, 40)
        Me.LBReqCmp.TabIndex = 8
        Me.LBReqCmp.Text = "Pedidos Compra"
        Me.LBReqCmp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBCustos
        '
        Me.LBCustos.AutoSize = True
        Me.TBLConfGerais.SetColumnSpan(Me.LBCustos, 2)
        Me.LBCustos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBCustos.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustos.Location = New System.Drawing.Point(3, 410)
        Me.LBCustos.Name = "LBCustos"
        Me.LBCustos.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBCustos.Size = New System.Drawing.Size(255, 40)
        Me.LBCustos.TabIndex = 9
        Me.LBCustos.Text = "Custos"
        Me.LBCustos.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBEncomendas
        '
        Me.LBEncomendas.AutoSize = True
        Me.TBLConfGerais.SetColumnSpan(Me.LBEncomendas, 2)
        Me.LBEncomendas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBEncomendas.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBEncomendas.Location = New System.Drawing.Point(3, 330)
        Me.LBEncomendas.Name = "LBEncomendas"
        Me.LBEncomendas.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBEncomendas.Size = New System.Drawing.Size(255, 40)
        Me.LBEncomendas.TabIndex = 7
        Me.LBEncomendas.Text = "Encomendas"
        Me.LBEncomendas.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBReqMat
        '
        Me.LBReqMat.AutoSize = True
        Me.TBLConfGerais.SetColumnSpan(Me.LBReqMat, 2)
        Me.LBReqMat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBReqMat.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBReqMat.Location = New System.Drawing.Point(3, 290)
        Me.LBReqMat.Name = "LBReqMat"
        Me.LBReqMat.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBReqMat.Size = New System.Drawing.Size(255, 40)
        Me.LBReqMat.TabIndex = 6
        Me.LBReqMat.Text = "Pedidos Materiais"
        Me.LBReqMat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBMateriais
        '
        Me.LBMateriais.AutoSize = True
        Me.TBLConfGerais.SetColumnSpan(Me.LBMateriais, 2)
        Me.LBMateriais.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBMateriais.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMateriais.Location = New System.Drawing.Point(3, 250)
        Me.LBMateriais.Name = "LBMateriais"
        Me.LBMateriais.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBMateriais.Size = New System.Drawing.Size(255, 40)
        Me.LBMateriais.TabIndex = 5
        Me.LBMateriais.Text = "Materiais"
        Me.LBMateriais.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBPedMan
        '
        Me.LBPedMan.AutoSize = True
        Me.TBLConfGerais.SetColumnSpan(Me.LBPedMan, 2)
        Me.LBPedMan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBPedMan.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPedMan.Location = New System.Drawing.Point(3, 210)
        Me.LBPedMan.Name = "LBPedMan"
        Me.LBPedMan.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBPedMan.Size = New System.Drawing.Size(255, 40)
        Me.LBPedMan.TabIndex = 4
        Me.LBPedMan.Text = "Pedidos Manutenção"
        Me.LBPedMan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBTrabalhos
        '
        Me.LBTrabalhos.AutoSize = True
        Me.TBLConfGerais.SetColumnSpan(Me.LBTrabalhos, 2)
        Me.LBTrabalhos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBTrabalhos.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTrabalhos.Location = New System.Drawing.Point(3, 170)
        Me.LBTrabalhos.Name = "LBTrabalhos"
        Me.LBTrabalhos.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBTrabalhos.Size = New System.Drawing.Size(255, 40)
        Me.LBTrabalhos.TabIndex = 3
        Me.LBTrabalhos.Text = "Trabalhos"
        Me.LBTrabalhos.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBParque
        '
        Me.LBParque.AutoSize = True
        Me.TBLConfGerais.SetColumnSpan(Me.LBParque, 2)
        Me.LBParque.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBParque.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBParque.Location = New System.Drawing.Point(3, 130)
        Me.LBParque.Name = "LBParque"
        Me.LBParque.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBParque.Size = New System.Drawing.Size(255, 40)
        Me.LBParque.TabIndex = 2
        Me.LBParque.Text = "Parque"
        Me.LBParque.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBLicenciamento
        '
        Me.LBLicenciamento.AutoSize = True
        Me.TBLConfGerais.SetColumnSpan(Me.LBLicenciamento, 2)
        Me.LBLicenciamento.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBLicenciamento.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLicenciamento.Location = New System.Drawing.Point(3, 90)
        Me.LBLicenciamento.Name = "LBLicenciamento"
        Me.LBLicenciamento.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBLicenciamento.Size = New System.Drawing.Size(255, 40)
        Me.LBLicenciamento.TabIndex = 1
        Me.LBLicenciamento.Text = "Licenciamento"
        Me.LBLicenciamento.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBGeral
        '
        Me.LBGeral.AutoSize = True
        Me.TBLConfGerais.SetColumnSpan(Me.LBGeral, 2)
        Me.LBGeral.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBGeral.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBGeral.Location = New System.Drawing.Point(3, 50)
        Me.LBGeral.Name = "LBGeral"
        Me.LBGeral.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBGeral.Size = New System.Drawing.Size(255, 40)
        Me.LBGeral.TabIndex = 0
        Me.LBGeral.Text = "Geral"
        Me.LBGeral.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.TBLCustos)
        Me.Panel1.Controls.Add(Me.TBLReqCmp)
        Me.Panel1.Controls.Add(Me.TBLEncomendas)
        Me.Panel1.Controls.Add(Me.TBLReqMat)
        Me.Panel1.Controls.Add(Me.TBLMateriais)
        Me.Panel1.Controls.Add(Me.TBLPedidosMan)
        Me.Panel1.Controls.Add(Me.TBLTrabalhos)
        Me.Panel1.Controls.Add(Me.TBLParque)
        Me.Panel1.Controls.Add(Me.TBLLicenciamento)
        Me.Panel1.Controls.Add(Me.TBLGeral)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 50)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(652, 476)
        Me.Panel1.TabIndex = 1
        '
        'TBLCustos
        '
        Me.TBLCustos.AutoSize = True
        Me.TBLCustos.ColumnCount = 1
        Me.TBLCustos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLCustos.Controls.Add(Me.TBLCustosMoedaGlobal, 0, 0)
        Me.TBLCustos.Controls.Add(Me.TBLCustosOutros, 0, 1)
        Me.TBLCustos.Controls.Add(Me.TBLCustosRubricas, 0, 2)
        Me.TBLCustos.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLCustos.Location = New System.Drawing.Point(0, 4790)
        Me.TBLCustos.Name = "TBLCustos"
        Me.TBLCustos.RowCount = 3
        Me.TBLCustos.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLCustos.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLCustos.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLCustos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLCustos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLCustos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLCustos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLCustos.Size = New System.Drawing.Size(635, 458)
        Me.TBLCustos.TabIndex = 0
        '
        'TBLCustosMoedaGlobal
        '
        Me.TBLCustosMoedaGlobal.AutoSize = True
        Me.TBLCustosMoedaGlobal.ColumnCount = 2
        Me.TBLCustosMoedaGlobal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TBLCustosMoedaGlobal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TBLCustosMoedaGlobal.Controls.Add(Me.TXIVA, 1, 1)
        Me.TBLCustosMoedaGlobal.Controls.Add(Me.LBTXIVA, 0, 1)
        Me.TBLCustosMoedaGlobal.Controls.Add(Me.CBCusto, 0, 2)
        Me.TBLCustosMoedaGlobal.Controls.Add(Me.Moeda, 1, 0)
        Me.TBLCustosMoedaGlobal.Controls.Add(Me.LBMoeda, 0, 0)
        Me.TBLCustosMoedaGlobal.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLCustosMoedaGlobal.Location = New System.Drawing.Point(3, 3)
        Me.TBLCustosMoedaGlobal.Name = "TBLCustosMoedaGlobal"
        Me.TBLCustosMoedaGlobal.RowCount = 3
        Me.TBLCustosMoedaGlobal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCustosMoedaGlobal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCustosMoedaGlobal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCustosMoedaGlobal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLCustosMoedaGlobal.Size = New System.Drawing.Size(629, 120)
        Me.TBLCustosMoedaGlobal.TabIndex = 0
        '
        'TXIVA
        '
        Me.TXIVA.Dock = System.Windows.Forms.DockStyle.Top
        Me.TXIVA.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.TXIVA.Location = New System.Drawing.Point(165, 48)
        Me.TXIVA.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.TXIVA.MaximumSize = New System.Drawing.Size(55, 25)
        Me.TXIVA.MaxLength = 5
        Me.TXIVA.Name = "TXIVA"
        Me.TXIVA.Size = New System.Drawing.Size(55, 25)
        Me.TXIVA.TabIndex = 4
        Me.TXIVA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBTXIVA
        '
        Me.LBTXIVA.BackColor = System.Drawing.Color.White
        Me.LBTXIVA.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBTXIVA.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTXIVA.Location = New System.Drawing.Point(3, 40)
        Me.LBTXIVA.Name = "LBTXIVA"
        Me.LBTXIVA.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBTXIVA.Size = New System.Drawing.Size(144, 40)
        Me.LBTXIVA.TabIndex = 3
        Me.LBTXIVA.Text = "TX. IVA (%)"
        Me.LBTXIVA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBCusto
        '
        Me.CBCusto.AutoSize = True
        Me.TBLCustosMoedaGlobal.SetColumnSpan(Me.CBCusto, 2)
        Me.CBCusto.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBCusto.Location = New System.Drawing.Point(10, 90)
        Me.CBCusto.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBCusto.Name = "CBCusto"
        Me.CBCusto.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBCusto.Size = New System.Drawing.Size(256, 25)
        Me.CBCusto.TabIndex = 2
        Me.CBCusto.Text = "Gerar Custos para cada Registo"
        Me.CBCusto.UseVisualStyleBackColor = True
        '
        'Moeda
        '
        Me.Moeda.BackColor = System.Drawing.Color.White
        Me.Moeda.Dock = System.Windows.Forms.DockStyle.Top
        Me.Moeda.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Moeda.Location = New System.Drawing.Point(153, 0)
        Me.Moeda.Name = "Moeda"
        Me.Moeda.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.Moeda.Size = New System.Drawing.Size(473, 40)
        Me.Moeda.TabIndex = 1
        Me.Moeda.Text = "EUR"
        Me.Moeda.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBMoeda
        '
        Me.LBMoeda.BackColor = System.Drawing.Color.White
        Me.LBMoeda.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMoeda.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMoeda.Location = New System.Drawing.Point(3, 0)
        Me.LBMoeda.Name = "LBMoeda"
        Me.LBMoeda.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMoeda.Size = New System.Drawing.Size(144, 40)
        Me.LBMoeda.TabIndex = 0
        Me.LBMoeda.Text = "Moeda"
        Me.LBMoeda.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLCustosOutros
        '
        Me.TBLCustosOutros.AutoSize = True
        Me.TBLCustosOutros.ColumnCount = 3
        Me.TBLCustosOutros.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 300.0!))
        Me.TBLCustosOutros.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TBLCustosOutros.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TBLCustosOutros.Controls.Add(Me.CBRegONumSeq, 0, 2)
        Me.TBLCustosOutros.Controls.Add(Me.LBRegOFormato, 2, 1)
        Me.TBLCustosOutros.Controls.Add(Me.NSeqRegO, 1, 1)
        Me.TBLCustosOutros.Controls.Add(Me.CBRegONumAuto, 0, 1)
        Me.TBLCustosOutros.Controls.Add(Me.LBRegODigitos, 1, 0)
        Me.TBLCustosOutros.Controls.Add(Me.LBRegOutros, 0, 0)
        Me.TBLCustosOutros.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLCustosOutros.Location = New System.Drawing.Point(3, 129)
        Me.TBLCustosOutros.Name = "TBLCustosOutros"
        Me.TBLCustosOutros.RowCount = 3
        Me.TBLCustosOutros.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCustosOutros.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCustosOutros.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCustosOutros.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLCustosOutros.Size = New System.Drawing.Size(629, 120)
        Me.TBLCustosOutros.TabIndex = 1
        '
        'CBRegONumSeq
        '
        Me.CBRegONumSeq.AutoSize = True
        Me.TBLCustosOutros.SetColumnSpan(Me.CBRegONumSeq, 3)
        Me.CBRegONumSeq.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBRegONumSeq.Location = New System.Drawing.Point(10, 90)
        Me.CBRegONumSeq.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBRegONumSeq.Name = "CBRegONumSeq"
        Me.CBRegONumSeq.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBRegONumSeq.Size = New System.Drawing.Size(446, 25)
        Me.CBRegONumSeq.TabIndex = 5
        Me.CBRegONumSeq.Text = "Numeração sequencial Item não contida Documento Custo"
        Me.CBRegONumSeq.UseVisualStyleBackColor = True
        '
        'LBRegOFormato
        '
        Me.LBRegOFormato.BackColor = System.Drawing.Color.White
        Me.LBRegOFormato.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBRegOFormato.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRegOFormato.ForeColor = System.Drawing.Color.RoyalBlue
        Me.LBRegOFormato.Location = New System.Drawing.Point(423, 40)
        Me.LBRegOFormato.Name = "LBRegOFormato"
        Me.LBRegOFormato.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBRegOFormato.Size = New System.Drawing.Size(203, 40)
        Me.LBRegOFormato.TabIndex = 4
        Me.LBRegOFormato.Text = "3"
        Me.LBRegOFormato.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'NSeqRegO
        '
        Me.NSeqRegO.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.NSeqRegO.Location = New System.Drawing.Point(335, 48)
        Me.NSeqRegO.Margin = New System.Windows.Forms.Padding(35, 8, 10, 3)
        Me.NSeqRegO.Maximum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.NSeqRegO.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NSeqRegO.Name = "NSeqRegO"
        Me.NSeqRegO.Size = New System.Drawing.Size(36, 25)
        Me.NSeqRegO.TabIndex = 3
        Me.NSeqRegO.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NSeqRegO.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'CBRegONumAuto
        '
        Me.CBRegONumAuto.AutoSize = True
        Me.CBRegONumAuto.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBRegONumAuto.Location = New System.Drawing.Point(10, 50)
        Me.CBRegONumAuto.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBRegONumAuto.Name = "CBRegONumAuto"
        Me.CBRegONumAuto.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBRegONumAuto.Size = New System.Drawing.Size(236, 25)
        Me.CBRegONumAuto.TabIndex = 2
        Me.CBRegONumAuto.Text = "Numeração automática Item"
        Me.CBRegONumAuto.UseVisualStyleBackColor = True
        '
        'LBRegODigitos
        '
        Me.LBRegODigitos.BackColor = System.Drawing.Color.White
        Me.LBRegODigitos.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBRegODigitos.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRegODigitos.Location = New System.Drawing.Point(303, 0)
        Me.LBRegODigitos.Name = "LBRegODigitos"
        Me.LBRegODigitos.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBRegODigitos.Size = New System.Drawing.Size(114, 40)
        Me.LBRegODigitos.TabIndex = 1
        Me.LBRegODigitos.Text = "N.º Digitos"
        Me.LBRegODigitos.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBRegOutros
        '
        Me.LBRegOutros.BackColor = System.Drawing.Color.White
        Me.LBRegOutros.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBRegOutros.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRegOutros.Location = New System.Drawing.Point(3, 0)
        Me.LBRegOutros.Name = "LBRegOutros"
        Me.LBRegOutros.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBRegOutros.Size = New System.Drawing.Size(294, 40)
        Me.LBRegOutros.TabIndex = 0
        Me.LBRegOutros.Text = "Registo Outros"
        Me.LBRegOutros.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLCustosRubricas
        '
        Me.TBLCustosRubricas.AutoSize = True
        Me.TBLCustosRubricas.ColumnCount = 2
        Me.TBLCustosRubricas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TBLCustosRubricas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 400.0!))
        Me.TBLCustosRubricas.Controls.Add(Me.CodRubArtigos, 1, 2)
        Me.TBLCustosRubricas.Controls.Add(Me.CodRubOutros, 1, 4)
        Me.TBLCustosRubricas.Controls.Add(Me.CodRubHH, 1, 3)
        Me.TBLCustosRubricas.Controls.Add(Me.CodRubAbastecimentos, 1, 1)
        Me.TBLCustosRubricas.Controls.Add(Me.RubOutros, 0, 4)
        Me.TBLCustosRubricas.Controls.Add(Me.RubHH, 0, 3)
        Me.TBLCustosRubricas.Controls.Add(Me.RubArtigos, 0, 2)
        Me.TBLCustosRubricas.Controls.Add(Me.RubAbastecimentos, 0, 1)
        Me.TBLCustosRubricas.Controls.Add(Me.LBRubricas, 0, 0)
        Me.TBLCustosRubricas.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLCustosRubricas.Location = New System.Drawing.Point(3, 255)
        Me.TBLCustosRubricas.Name = "TBLCustosRubricas"
        Me.TBLCustosRubricas.RowCount = 5
        Me.TBLCustosRubricas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCustosRubricas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCustosRubricas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCustosRubricas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCustosRubricas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLCustosRubricas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLCustosRubricas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLCustosRubricas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLCustosRubricas.Size = New System.Drawing.Size(629, 200)
        Me.TBLCustosRubricas.TabIndex = 2
        '
        'CodRubArtigos
        '
        Me.CodRubArtigos.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRubArtigos.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodRubArtigos.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodRubArtigos.Location = New System.Drawing.Point(165, 88)
        Me.CodRubArtigos.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.CodRubArtigos.MaximumSize = New System.Drawing.Size(454, 25)
        Me.CodRubArtigos.MaxLength = 20
        Me.CodRubArtigos.Name = "CodRubArtigos"
        Me.CodRubArtigos.Size = New System.Drawing.Size(454, 25)
        Me.CodRubArtigos.TabIndex = 4
        '
        'CodRubOutros
        '
        Me.CodRubOutros.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRubOutros.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodRubOutros.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodRubOutros.Location = New System.Drawing.Point(165, 168)
        Me.CodRubOutros.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.CodRubOutros.MaximumSize = New System.Drawing.Size(454, 25)
        Me.CodRubOutros.MaxLength = 20
        Me.CodRubOutros.Name = "CodRubOutros"
        Me.CodRubOutros.Size = New System.Drawing.Size(454, 25)
        Me.CodRubOutros.TabIndex = 8
        '
        'CodRubHH
        '
        Me.CodRubHH.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRubHH.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodRubHH.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodRubHH.Location = New System.Drawing.Point(165, 128)
        Me.CodRubHH.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.CodRubHH.MaximumSize = New System.Drawing.Size(454, 25)
        Me.CodRubHH.MaxLength = 20
        Me.CodRubHH.Name = "CodRubHH"
        Me.CodRubHH.Size = New System.Drawing.Size(454, 25)
        Me.CodRubHH.TabIndex = 6
        '
        'CodRubAbastecimentos
        '
        Me.CodRubAbastecimentos.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRubAbastecimentos.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodRubAbastecimentos.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodRubAbastecimentos.Location = New System.Drawing.Point(165, 48)
        Me.CodRubAbastecimentos.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.CodRubAbastecimentos.MaximumSize = New System.Drawing.Size(454, 25)
        Me.CodRubAbastecimentos.MaxLength = 20
        Me.CodRubAbastecimentos.Name = "CodRubAbastecimentos"
        Me.CodRubAbastecimentos.Size = New System.Drawing.Size(454, 25)
        Me.CodRubAbastecimentos.TabIndex = 2
        '
        'RubOutros
        '
        Me.RubOutros.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RubOutros.Location = New System.Drawing.Point(3, 166)
        Me.RubOutros.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.RubOutros.Name = "RubOutros"
        Me.RubOutros.Size = New System.Drawing.Size(140, 30)
        Me.RubOutros.TabIndex = 7
        Me.RubOutros.Text = "Outros"
        Me.RubOutros.UseVisualStyleBackColor = True
        '
        'RubHH
        '
        Me.RubHH.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RubHH.Location = New System.Drawing.Point(3, 126)
        Me.RubHH.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.RubHH.Name = "RubHH"
        Me.RubHH.Size = New System.Drawing.Size(140, 30)
        Me.RubHH.TabIndex = 5
        Me.RubHH.Text = "Mão de Obra"
        Me.RubHH.UseVisualStyleBackColor = True
        '
        'RubArtigos
        '
        Me.RubArtigos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RubArtigos.Location = New System.Drawing.Point(3, 86)
        Me.RubArtigos.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.RubArtigos.Name = "RubArtigos"
        Me.RubArtigos.Size = New System.Drawing.Size(140, 30)
        Me.RubArtigos.TabIndex = 3
        Me.RubArtigos.Text = "Artigos"
        Me.RubArtigos.UseVisualStyleBackColor = True
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
    End Sub

End Class
