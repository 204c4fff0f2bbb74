Partial Class CamposPersonalizados
    Inherits System.Windows.Forms.Form

    Friend WithEvents SCConfGerais As SplitContainer
    Friend WithEvents OK As Button
    Friend WithEvents Cancelar As Button
    Friend WithEvents TBLConfGerais As TableLayoutPanel
    Friend WithEvents LBMWWParque As Label
    Friend WithEvents LBMWWEncomendas As Label
    Friend WithEvents LBMWWPedMan As Label
    Friend WithEvents LBMWWTrabalhos As Label
    Friend WithEvents LBTitulo As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents TBLTrabalhos As TableLayoutPanel
    Friend WithEvents TBLParque As TableLayoutPanel
    Friend WithEvents TBLPedidosMan As TableLayoutPanel
    Friend WithEvents TBLEncomendas As TableLayoutPanel
    Friend WithEvents TBLTrabalhosCamposObg As TableLayoutPanel
    Friend WithEvents LBMWWReqCmp As Label
    Friend WithEvents LBMWWWEB As Label
    Friend WithEvents TBLReqCmp As TableLayoutPanel
    Friend WithEvents TBLMWWWEBTrabalhos As TableLayoutPanel
    Friend WithEvents LBCamposPersonalizados As Label
    Friend WithEvents PBCamposPersonalizados As PictureBox
    Friend WithEvents TBLParqueCodObjetos As TableLayoutPanel
    Friend WithEvents LBCodObjecto As Label
    Friend WithEvents CodObj1 As TextBox
    Friend WithEvents CodObj2 As TextBox
    Friend WithEvents LBCodObj1 As Label
    Friend WithEvents LBCodObj2 As Label
    Friend WithEvents TBLParqueCriticidadeObj As TableLayoutPanel
    Friend WithEvents LBCriticidadeObjeto As Label
    Friend WithEvents TBCriticidadeObj As TextBox
    Friend WithEvents ReporCriticidadeObj As Button
    Friend WithEvents LBCriticidadeObj As ListBox
    Friend WithEvents TBLParqueCalibracaoObj As TableLayoutPanel
    Friend WithEvents LBCalibracaoObjeto As Label
    Friend WithEvents LBCalibracaoObj As ListBox
    Friend WithEvents ReporCalibracaoObj As Button
    Friend WithEvents TBCalibracaoObj As TextBox
    Friend WithEvents TBLTrabalhosCodOT As TableLayoutPanel
    Friend WithEvents CodOT1 As TextBox
    Friend WithEvents CodOT2 As TextBox
    Friend WithEvents LBCodOT1 As Label
    Friend WithEvents LBCodOT2 As Label
    Friend WithEvents LBCodOT As Label
    Friend WithEvents CBAgrOT2 As CheckBox
    Friend WithEvents CBAgrOT1 As CheckBox
    Friend WithEvents CBCodOT1 As CheckBox
    Friend WithEvents CBCodOT2 As CheckBox
    Friend WithEvents LBOTCampoObg As Label
    Friend WithEvents LBOTCampoObgDestino As Label
    Friend WithEvents CBOTCampoObg As ComboBox
    Friend WithEvents CBOTRegMaoObra As CheckBox
    Friend WithEvents CBOTTarefas As CheckBox
    Friend WithEvents CBOTCausa As CheckBox
    Friend WithEvents CBOTSintoma As CheckBox

    'NOTA: o procedimento seguinte é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.SCConfGerais = New System.Windows.Forms.SplitContainer()
        Me.TBLConfGerais = New System.Windows.Forms.TableLayoutPanel()
        Me.LBMWWWEBMateriais = New System.Windows.Forms.Label()
        Me.LBMWW = New System.Windows.Forms.Label()
        Me.LBMWWWEBPedMan = New System.Windows.Forms.Label()
        Me.LBMWWWEBRegHH = New System.Windows.Forms.Label()
        Me.LBMWWWEBTrabalhos = New System.Windows.Forms.Label()
        Me.LBMWWParque = New System.Windows.Forms.Label()
        Me.LBMWWEncomendas = New System.Windows.Forms.Label()
        Me.LBMWWPedMan = New System.Windows.Forms.Label()
        Me.LBMWWTrabalhos = New System.Windows.Forms.Label()
        Me.LBMWWReqCmp = New System.Windows.Forms.Label()
        Me.LBMWWWEB = New System.Windows.Forms.Label()
        Me.LBCamposPersonalizados = New System.Windows.Forms.Label()
        Me.PBCamposPersonalizados = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TBLMWWWEBMateriais = New System.Windows.Forms.TableLayoutPanel()
        Me.CBMWWWEBMateriaisReqSaida = New System.Windows.Forms.CheckBox()
        Me.TBLMWWWEBPedMan = New System.Windows.Forms.TableLayoutPanel()
        Me.LBMWWWEBPedManCausa = New System.Windows.Forms.Label()
        Me.LBMWWWEBPedManSintoma = New System.Windows.Forms.Label()
        Me.LBMWWWEBPedManOrgao = New System.Windows.Forms.Label()
        Me.LBMWWWEBPedManRegisto = New System.Windows.Forms.Label()
        Me.LBMWWWEBPedManInterventor = New System.Windows.Forms.Label()
        Me.LBMWWWEBPedManSistema = New System.Windows.Forms.Label()
        Me.LBMWWWEBPedManObjecto = New System.Windows.Forms.Label()
        Me.LBMWWWEBPedManSolicitante = New System.Windows.Forms.Label()
        Me.LBMWWWEBPedManDescricao = New System.Windows.Forms.Label()
        Me.LBMWWWEBPedManOrcamento = New System.Windows.Forms.Label()
        Me.LBMWWWEBPedManGrauUrgencia = New System.Windows.Forms.Label()
        Me.CBMWWWEBPedManFMEA = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBPedManCausaObg = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBPedManSintomaObg = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBPedManOrgaoObg = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBPedManInterventorObg = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBPedManDescricaoObg = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBPedManCod02Vis = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBPedManCod01Vis = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBPedManDocumentosVis = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBPedManCausaVis = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBPedManSintomaVis = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBPedManOrgaoVis = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBPedManRegistoVis = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBPedManInterventorVis = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBPedManSistemaVis = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBPedManObjectoVis = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBPedManSolicitanteVis = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBPedManDescricaoVis = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBPedManOrcamentoVis = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBPedManGrauUrgenciaVis = New System.Windows.Forms.CheckBox()
        Me.LBMWWWEBPedManCod02 = New System.Windows.Forms.Label()
        Me.LBMWWWEBPedManCod01 = New System.Windows.Forms.Label()
        Me.LBMWWWEBPedManDocumentos = New System.Windows.Forms.Label()
        Me.TBLMWWWEBRegHH = New System.Windows.Forms.TableLayoutPanel()
        Me.CBMWWWEBRegHH = New System.Windows.Forms.CheckBox()
        Me.TBLMWWWEBTrabalhos = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLMWWWEBTrabalhosEstados = New System.Windows.Forms.TableLayoutPanel()
        Me.LBMWWWEBOTEstadosResultado = New System.Windows.Forms.Label()
        Me.CBMWWWEBEstadoAprovarObg = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBEstadoAprovarVis = New System.Windows.Forms.CheckBox()
        Me.LBMWWWEBEstadoAprovarAss = New System.Windows.Forms.Label()
        Me.CBMWWWEBEstadoAprovar = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBEstadoExecutarObg = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBEstadoExecutarVis = New System.Windows.Forms.CheckBox()
        Me.LBMWWWEBEstadoExecutarAss = New System.Windows.Forms.Label()
        Me.CBMWWWEBEstadoExecutar = New System.Windows.Forms.CheckBox()
        Me.LBMWWWEBOTEstados = New System.Windows.Forms.Label()
        Me.TBLMWWWEBTrabalhosOpcoes = New System.Windows.Forms.TableLayoutPanel()
        Me.CBMWWWEBOTCod02Vis = New System.Windows.Forms.CheckBox()
        Me.LBMWWWEBOTCod02 = New System.Windows.Forms.Label()
        Me.CBMWWWEBOTCod01Vis = New System.Windows.Forms.CheckBox()
        Me.LBMWWWEBOTCod01 = New System.Windows.Forms.Label()
        Me.CBMWWWEBOTGrauUrgenciaVis = New System.Windows.Forms.CheckBox()
        Me.LBMWWWEBOTGrauUrgencia = New System.Windows.Forms.Label()
        Me.LBMWWWEBOT = New System.Windows.Forms.Label()
        Me.CBMWWWEBOTOutrosVis = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBOTArtigosVis = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBOTMaoObraVis = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBOTRealizadoVis = New System.Windows.Forms.CheckBox()
        Me.LBMWWWEBOTOutros = New System.Windows.Forms.Label()
        Me.LBMWWWEBOTArtigos = New System.Windows.Forms.Label()
        Me.LBMWWWEBOTMaoObra = New System.Windows.Forms.Label()
        Me.LBMWWWEBOTRealizado = New System.Windows.Forms.Label()
        Me.CBMWWWEBOTPedManObg = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBOTCausaVis = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBOTSintomaVis = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBOTOrgaoVis = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBOTPedManVis = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBOTPlaneadoVis = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBOTObjectoVis = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBOTSistemaVis = New System.Windows.Forms.CheckBox()
        Me.CBMWWWEBOTDocumentosVis = New System.Windows.Forms.CheckBox()
        Me.LBMWWWEBOTCausa = New System.Windows.Forms.Label()
        Me.LBMWWWEBOTSintoma = New System.Windows.Forms.Label()
        Me.LBMWWWEBOTOrgao = New System.Windows.Forms.Label()
        Me.LBMWWWEBOTPedMan = New System.Windows.Forms.Label()
        Me.LBMWWWEBOTPlaneado = New System.Windows.Forms.Label()
        Me.LBMWWWEBOTObjecto = New System.Windows.Forms.Label()
        Me.LBMWWWEBOTSistema = New System.Windows.Forms.Label()
        Me.LBMWWWEBOTDocumentos = New System.Windows.Forms.Label()
        Me.CBMWWWEBOTResponsavelVis = New System.Windows.Forms.CheckBox()
        Me.LBMWWWEBOTResponsavel = New System.Windows.Forms.Label()
        Me.CBMWWWEBOTVerTarefas = New System.Windows.Forms.CheckBox()
        Me.TBLReqCmp = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLReqCmpCamposObg = New System.Windows.Forms.TableLayoutPanel()
        Me.CBPedidosCmpObservacoes = New System.Windows.Forms.CheckBox()
        Me.LBPedidosCmpObg = New System.Windows.Forms.Label()
        Me.TBLEncomendas = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLEncomendasCodEnc = New System.Windows.Forms.TableLayoutPanel()
        Me.CBVlrEnc2 = New System.Windows.Forms.CheckBox()
        Me.CBVlrEnc1 = New System.Windows.Forms.CheckBox()
        Me.CBCodEnc1 = New System.Windows.Forms.CheckBox()
        Me.CBCodEnc2 = New System.Windows.Forms.CheckBox()
        Me.CodEnc1 = New System.Windows.Forms.TextBox()
        Me.CodEnc2 = New System.Windows.Forms.TextBox()
        Me.LBCodEnc1 = New System.Windows.Forms.Label()
        Me.LBCodEnc2 = New System.Windows.Forms.Label()
        Me.LBCodEnc = New System.Windows.Forms.Label()
        Me.TBLPedidosMan = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLPedidosManCodPTS = New System.Windows.Forms.TableLayoutPanel()
        Me.CBCodPedMan01AgrVlrSel = New System.Windows.Forms.CheckBox()
        Me.CBCodPedMan02AgrVlrSel = New System.Windows.Forms.CheckBox()
        Me.CBCodPedMan02AgrVlr = New System.Windows.Forms.CheckBox()
        Me.CBCodPedMan01AgrVlr = New System.Windows.Forms.CheckBox()
        Me.CBCodPedMan01Obg = New System.Windows.Forms.CheckBox()
        Me.CBCodPedMan02Obg = New System.Windows.Forms.CheckBox()
        Me.CodPedMan01 = New System.Windows.Forms.TextBox()
        Me.CodPedMan02 = New System.Windows.Forms.TextBox()
        Me.LBCodPedMan01 = New System.Windows.Forms.Label()
        Me.LBCodPedMan02 = New System.Windows.Forms.Label()
        Me.LBCodPTS = New System.Windows.Forms.Label()
        Me.TBLPedidosManCamposObg = New System.Windows.Forms.TableLayoutPanel()
        Me.CBPedManSolictObrigatorio = New System.Windows.Forms.CheckBox()
        Me.CBPedManCampoObg = New System.Windows.Forms.ComboBox()
        Me.LBPedManCampoObgDestino = New System.Windows.Forms.Label()
        Me.LBPedManCampoObg = New System.Windows.Forms.Label()
        Me.TBLPedidosManGrauUrgencia = New System.Windows.Forms.TableLayoutPanel()
        Me.LBGrauUrgenciaPedMan = New System.Windows.Forms.ListBox()
        Me.ReporGrauUrgenciaPedMan = New System.Windows.Forms.Button()
        Me.TBGrauUrgenciaPedMan = New System.Windows.Forms.TextBox()
        Me.LBPedManGrauUrgencia = New System.Windows.Forms.Label()
        Me.TBLTrabalhos = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLTrabalhosGrauUrgencia = New System.Windows.Forms.TableLayoutPanel()
        Me.LBGrauUrgenciaOT = New System.Windows.Forms.ListBox()
        Me.ReporGrauUrgenciaOT = New System.Windows.Forms.Button()
        Me.TBGrauUrgenciaOT = New System.Windows.Forms.TextBox()
        Me.LBOTGrauUrgencia = New System.Windows.Forms.Label()
        Me.TBLTrabalhosCamposObg = New System.Windows.Forms.TableLayoutPanel()
        Me.CBOTRepro = New System.Windows.Forms.CheckBox()
        Me.CBOTOrgao = New System.Windows.Forms.CheckBox()
        Me.CBOTResponsavelObg = New System.Windows.Forms.CheckBox()
        Me.CBOTEspecialidadeObg = New System.Windows.Forms.CheckBox()
        Me.LBOTCampoObg = New System.Windows.Forms.Label()
        Me.LBOTCampoObgDestino = New System.Windows.Forms.Label()
        Me.CBOTCampoObg = New System.Windows.Forms.ComboBox()
        Me.CBOTRegMaoObra = New System.Windows.Forms.CheckBox()
        Me.CBOTTarefas = New System.Windows.Forms.CheckBox()
        Me.CBOTCausa = New System.Windows.Forms.CheckBox()
        Me.CBOTSintoma = New System.Windows.Forms.CheckBox()
        Me.TBLTrabalhosCodOT = New System.Windows.Forms.TableLayoutPanel()
        Me.CodOT1 = New System.Windows.Forms.TextBox()
        Me.CodOT2 = New System.Windows.Forms.TextBox()
        Me.LBCodOT1 = New System.Windows.Forms.Label()
        Me.LBCodOT2 = New System.Windows.Forms.Label()
        Me.LBCodOT = New System.Windows.Forms.Label()
        Me.CBAgrOT2 = New System.Windows.Forms.CheckBox()
        Me.CBAgrOT1 = New System.Windows.Forms.CheckBox()
        Me.CBCodOT1 = New System.Windows.Forms.CheckBox()
        Me.CBCodOT2 = New System.Windows.Forms.CheckBox()
        Me.TBLParque = New System.Windows.Forms.TableLayoutPanel()
        Me.TBLParqueCodObjetos = New System.Windows.Forms.TableLayoutPanel()
        Me.LBCodObjecto = New System.Windows.Forms.Label()
        Me.CodObj1 = New System.Windows.Forms.TextBox()
        Me.CodObj2 = New System.Windows.Forms.TextBox()
        Me.LBCodObj1 = New System.Windows.Forms.Label()
        Me.LBCodObj2 = New System.Windows.Forms.Label()
        Me.TBLParqueCriticidadeObj = New System.Windows.Forms.TableLayoutPanel()
        Me.LBCriticidadeObjeto = New System.Windows.Forms.Label()
        Me.TBCriticidadeObj = New System.Windows.Forms.TextBox()
        Me.ReporCriticidadeObj = New System.Windows.Forms.Button()
        Me.LBCriticidadeObj = New System.Windows.Forms.ListBox()
        Me.TBLParqueCalibracaoObj = New System.Windows.Forms.TableLayoutPanel()
        Me.LBCalibracaoObjeto = New System.Windows.Forms.Label()
        Me.LBCalibracaoObj = New System.Windows.Forms.ListBox()
        Me.ReporCalibracaoObj = New System.Windows.Forms.Button()
        Me.TBCalibracaoObj = New System.Windows.Forms.TextBox()
        Me.LBTitulo = New System.Windows.Forms.Label()
        CType(Me.SCConfGerais, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCConfGerais.Panel1.SuspendLayout()
        Me.SCConfGerais.Panel2.SuspendLayout()
        Me.SCConfGerais.SuspendLayout()
        Me.TBLConfGerais.SuspendLayout()
        CType(Me.PBCamposPersonalizados, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TBLMWWWEBMateriais.SuspendLayout()
        Me.TBLMWWWEBPedMan.SuspendLayout()
        Me.TBLMWWWEBRegHH.SuspendLayout()
        Me.TBLMWWWEBTrabalhos.SuspendLayout()
        Me.TBLMWWWEBTrabalhosEstados.SuspendLayout()
        Me.TBLMWWWEBTrabalhosOpcoes.SuspendLayout()
        Me.TBLReqCmp.SuspendLayout()
        Me.TBLReqCmpCamposObg.SuspendLayout()
        Me.TBLEncomendas.SuspendLayout()
        Me.TBLEncomendasCodEnc.SuspendLayout()
        Me.TBLPedidosMan.SuspendLayout()
        Me.TBLPedidosManCodPTS.SuspendLayout()
        Me.TBLPedidosManCamposObg.SuspendLayout()
        Me.TBLPedidosManGrauUrgencia.SuspendLayout()
        Me.TBLTrabalhos.SuspendLayout()
        Me.TBLTrabalhosGrauUrgencia.SuspendLayout()
        Me.TBLTrabalhosCamposObg.SuspendLayout()
        Me.TBLTrabalhosCodOT.SuspendLayout()
        Me.TBLParque.SuspendLayout()
        Me.TBLParqueCodObjetos.SuspendLayout()
        Me.TBLParqueCriticidadeObj.SuspendLayout()
        Me.TBLParqueCalibracaoObj.SuspendLayout()
        Me.SuspendLayout()
        '
        'OK
        '
        Me.OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(740, 532)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(80, 23)
        Me.OK.TabIndex = 1
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancelar.Location = New System.Drawing.Point(826, 532)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(80, 23)
        Me.Cancelar.TabIndex = 2
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'SCConfGerais
        '
        Me.SCConfGerais.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        Me.TBLConfGerais.Controls.Add(Me.LBMWWWEBMateriais, 0, 11)
        Me.TBLConfGerais.Controls.Add(Me.LBMWW, 0, 1)
        Me.TBLConfGerais.Controls.Add(Me.LBMWWWEBPedMan, 0, 10)
        Me.TBLConfGerais.Controls.Add(Me.LBMWWWEBRegHH, 0, 9)
        Me.TBLConfGerais.Controls.Add(Me.LBMWWWEBTrabalhos, 0, 8)
        Me.TBLConfGerais.Controls.Add(Me.LBMWWParque, 0, 2)
        Me.TBLConfGerais.Controls.Add(Me.LBMWWEncomendas, 0, 5)
        Me.TBLConfGerais.Controls.Add(Me.LBMWWPedMan, 0, 4)
        Me.TBLConfGerais.Controls.Add(Me.LBMWWTrabalhos, 0, 3)
        Me.TBLConfGerais.Controls.Add(Me.LBMWWReqCmp, 0, 6)
        Me.TBLConfGerais.Controls.Add(Me.LBMWWWEB, 0, 7)
        Me.TBLConfGerais.Controls.Add(Me.LBCamposPersonalizados, 1, 0)
        Me.TBLConfGerais.Controls.Add(Me.PBCamposPersonalizados, 0, 0)
        Me.TBLConfGerais.AutoScroll = True
        Me.TBLConfGerais.ColumnCount = 2
        Me.TBLConfGerais.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TBLConfGerais.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLConfGerais.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBLConfGerais.Location = New System.Drawing.Point(0, 0)
        Me.TBLConfGerais.Name = "TBLConfGerais"
        Me.TBLConfGerais.Size = New System.Drawing.Size(261, 526)
        Me.TBLConfGerais.TabIndex = 0
        Me.TBLConfGerais.RowCount = 13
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
        Me.TBLConfGerais.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLConfGerais.RowStyles.Add(New System.Windows.Forms.RowStyle())
        '
        'LBMWWWEBMateriais
        '
        Me.LBMWWWEBMateriais.Location = New System.Drawing.Point(3, 450)
        Me.LBMWWWEBMateriais.Name = "LBMWWWEBMateriais"
        Me.LBMWWWEBMateriais.Size = New System.Drawing.Size(255, 40)
        Me.LBMWWWEBMateriais.TabIndex = 0
        Me.LBMWWWEBMateriais.Text = "Materiais"
        Me.LBMWWWEBMateriais.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBMWWWEBMateriais.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBMateriais.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.LBMWWWEBMateriais.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TBLConfGerais.SetColumnSpan(Me.LBMWWWEBMateriais, 2)
        '
        'LBMWW
        '
        Me.LBMWW.Location = New System.Drawing.Point(3, 50)
        Me.LBMWW.Name = "LBMWW"
        Me.LBMWW.Size = New System.Drawing.Size(255, 40)
        Me.LBMWW.TabIndex = 1
        Me.LBMWW.Text = "Desktop"
        Me.LBMWW.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBMWW.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWW.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.LBMWW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TBLConfGerais.SetColumnSpan(Me.LBMWW, 2)
        '
        'LBMWWWEBPedMan
        '
        Me.LBMWWWEBPedMan.Location = New System.Drawing.Point(3, 410)
        Me.LBMWWWEBPedMan.Name = "LBMWWWEBPedMan"
        Me.LBMWWWEBPedMan.Size = New System.Drawing.Size(255, 40)
        Me.LBMWWWEBPedMan.TabIndex = 2
        Me.LBMWWWEBPedMan.Text = "Pedidos de Manutenção"
        Me.LBMWWWEBPedMan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBMWWWEBPedMan.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBPedMan.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.LBMWWWEBPedMan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TBLConfGerais.SetColumnSpan(Me.LBMWWWEBPedMan, 2)
        '
        'LBMWWWEBRegHH
        '
        Me.LBMWWWEBRegHH.Location = New System.Drawing.Point(3, 370)
        Me.LBMWWWEBRegHH.Name = "LBMWWWEBRegHH"
        Me.LBMWWWEBRegHH.Size = New System.Drawing.Size(255, 40)
        Me.LBMWWWEBRegHH.TabIndex = 3
        Me.LBMWWWEBRegHH.Text = "Registo de Mão de Obra"
        Me.LBMWWWEBRegHH.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBMWWWEBRegHH.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBRegHH.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.LBMWWWEBRegHH.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TBLConfGerais.SetColumnSpan(Me.LBMWWWEBRegHH, 2)
        '
        'LBMWWWEBTrabalhos
        '
        Me.LBMWWWEBTrabalhos.Location = New System.Drawing.Point(3, 330)
        Me.LBMWWWEBTrabalhos.Name = "LBMWWWEBTrabalhos"
        Me.LBMWWWEBTrabalhos.Size = New System.Drawing.Size(255, 40)
        Me.LBMWWWEBTrabalhos.TabIndex = 4
        Me.LBMWWWEBTrabalhos.Text = "Ordens de Trabalho"
        Me.LBMWWWEBTrabalhos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBMWWWEBTrabalhos.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBTrabalhos.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.LBMWWWEBTrabalhos.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TBLConfGerais.SetColumnSpan(Me.LBMWWWEBTrabalhos, 2)
        '
        'LBMWWParque
        '
        Me.LBMWWParque.Location = New System.Drawing.Point(3, 90)
        Me.LBMWWParque.Name = "LBMWWParque"
        Me.LBMWWParque.Size = New System.Drawing.Size(255, 40)
        Me.LBMWWParque.TabIndex = 5
        Me.LBMWWParque.Text = "Parque"
        Me.LBMWWParque.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBMWWParque.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWParque.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.LBMWWParque.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TBLConfGerais.SetColumnSpan(Me.LBMWWParque, 2)
        '
        'LBMWWEncomendas
        '
        Me.LBMWWEncomendas.Location = New System.Drawing.Point(3, 210)
        Me.LBMWWEncomendas.Name = "LBMWWEncomendas"
        Me.LBMWWEncomendas.Size = New System.Drawing.Size(255, 40)
        Me.LBMWWEncomendas.TabIndex = 6
        Me.LBMWWEncomendas.Text = "Encomendas"
        Me.LBMWWEncomendas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBMWWEncomendas.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWEncomendas.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.LBMWWEncomendas.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TBLConfGerais.SetColumnSpan(Me.LBMWWEncomendas, 2)
        '
        'LBMWWPedMan
        '
        Me.LBMWWPedMan.Location = New System.Drawing.Point(3, 170)
        Me.LBMWWPedMan.Name = "LBMWWPedMan"
        Me.LBMWWPedMan.Size = New System.Drawing.Size(255, 40)
        Me.LBMWWPedMan.TabIndex = 7
        Me.LBMWWPedMan.Text = "Pedidos de Manutenção"
        Me.LBMWWPedMan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBMWWPedMan.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWPedMan.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.LBMWWPedMan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TBLConfGerais.SetColumnSpan(Me.LBMWWPedMan, 2)
        '
        'LBMWWTrabalhos
        '
        Me.LBMWWTrabalhos.Location = New System.Drawing.Point(3, 130)
        Me.LBMWWTrabalhos.Name = "LBMWWTrabalhos"
        Me.LBMWWTrabalhos.Size = New System.Drawing.Size(255, 40)
        Me.LBMWWTrabalhos.TabIndex = 8
        Me.LBMWWTrabalhos.Text = "Trabalhos"
        Me.LBMWWTrabalhos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBMWWTrabalhos.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWTrabalhos.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.LBMWWTrabalhos.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TBLConfGerais.SetColumnSpan(Me.LBMWWTrabalhos, 2)
        '
        'LBMWWReqCmp
        '
        Me.LBMWWReqCmp.Location = New System.Drawing.Point(3, 250)
        Me.LBMWWReqCmp.Name = "LBMWWReqCmp"
        Me.LBMWWReqCmp.Size = New System.Drawing.Size(255, 40)
        Me.LBMWWReqCmp.TabIndex = 9
        Me.LBMWWReqCmp.Text = "Pedidos de Compra"
        Me.LBMWWReqCmp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBMWWReqCmp.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWReqCmp.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.LBMWWReqCmp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TBLConfGerais.SetColumnSpan(Me.LBMWWReqCmp, 2)
        '
        'LBMWWWEB
        '
        Me.LBMWWWEB.Location = New System.Drawing.Point(3, 290)
        Me.LBMWWWEB.Name = "LBMWWWEB"
        Me.LBMWWWEB.Size = New System.Drawing.Size(255, 40)
        Me.LBMWWWEB.TabIndex = 10
        Me.LBMWWWEB.Text = "WEB"
        Me.LBMWWWEB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBMWWWEB.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEB.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.LBMWWWEB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TBLConfGerais.SetColumnSpan(Me.LBMWWWEB, 2)
        '
        'LBCamposPersonalizados
        '
        Me.LBCamposPersonalizados.Location = New System.Drawing.Point(53, 0)
        Me.LBCamposPersonalizados.Name = "LBCamposPersonalizados"
        Me.LBCamposPersonalizados.Size = New System.Drawing.Size(205, 50)
        Me.LBCamposPersonalizados.TabIndex = 11
        Me.LBCamposPersonalizados.Text = "Campos Personalizados"
        Me.LBCamposPersonalizados.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBCamposPersonalizados.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCamposPersonalizados.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PBCamposPersonalizados
        '
        Me.PBCamposPersonalizados.Location = New System.Drawing.Point(3, 3)
        Me.PBCamposPersonalizados.Name = "PBCamposPersonalizados"
        Me.PBCamposPersonalizados.Size = New System.Drawing.Size(44, 44)
        Me.PBCamposPersonalizados.TabIndex = 12
        Me.PBCamposPersonalizados.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PBCamposPersonalizados.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TBLMWWWEBMateriais)
        Me.Panel1.Controls.Add(Me.TBLMWWWEBPedMan)
        Me.Panel1.Controls.Add(Me.TBLMWWWEBRegHH)
        Me.Panel1.Controls.Add(Me.TBLMWWWEBTrabalhos)
        Me.Panel1.Controls.Add(Me.TBLReqCmp)
        Me.Panel1.Controls.Add(Me.TBLEncomendas)
        Me.Panel1.Controls.Add(Me.TBLPedidosMan)
        Me.Panel1.Controls.Add(Me.TBLTrabalhos)
        Me.Panel1.Controls.Add(Me.TBLParque)
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 50)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(652, 476)
        Me.Panel1.TabIndex = 1
        '
        'TBLMWWWEBMateriais
        '
        Me.TBLMWWWEBMateriais.Controls.Add(Me.CBMWWWEBMateriaisReqSaida, 0, 0)
        Me.TBLMWWWEBMateriais.AutoSize = True
        Me.TBLMWWWEBMateriais.ColumnCount = 3
        Me.TBLMWWWEBMateriais.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 260.0!))
        Me.TBLMWWWEBMateriais.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
        Me.TBLMWWWEBMateriais.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 190.0!))
        Me.TBLMWWWEBMateriais.Location = New System.Drawing.Point(0, 0)
        Me.TBLMWWWEBMateriais.Name = "TBLMWWWEBMateriais"
        Me.TBLMWWWEBMateriais.Size = New System.Drawing.Size(635, 40)
        Me.TBLMWWWEBMateriais.TabIndex = 0
        Me.TBLMWWWEBMateriais.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLMWWWEBMateriais.RowCount = 2
        Me.TBLMWWWEBMateriais.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBMateriais.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLMWWWEBMateriais.Visible = False
        '
        'CBMWWWEBMateriaisReqSaida
        '
        Me.CBMWWWEBMateriaisReqSaida.AutoSize = True
        Me.CBMWWWEBMateriaisReqSaida.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBMateriaisReqSaida.Name = "CBMWWWEBMateriaisReqSaida"
        Me.CBMWWWEBMateriaisReqSaida.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBMateriaisReqSaida.TabIndex = 0
        Me.CBMWWWEBMateriaisReqSaida.Text = "Requisições de saída de materiais"
        Me.CBMWWWEBMateriaisReqSaida.UseVisualStyleBackColor = True
        Me.CBMWWWEBMateriaisReqSaida.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBMateriaisReqSaida.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBMateriaisReqSaida.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.TBLMWWWEBMateriais.SetColumnSpan(Me.CBMWWWEBMateriaisReqSaida, 3)
        '
        'TBLMWWWEBPedMan
        '
        Me.TBLMWWWEBPedMan.Controls.Add(Me.LBMWWWEBPedManCausa, 0, 11)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.LBMWWWEBPedManSintoma, 0, 10)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.LBMWWWEBPedManOrgao, 0, 9)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.LBMWWWEBPedManRegisto, 0, 8)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.LBMWWWEBPedManInterventor, 0, 7)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.LBMWWWEBPedManSistema, 0, 6)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.LBMWWWEBPedManObjecto, 0, 5)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.LBMWWWEBPedManSolicitante, 0, 4)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.LBMWWWEBPedManDescricao, 0, 3)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.LBMWWWEBPedManOrcamento, 0, 2)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.LBMWWWEBPedManGrauUrgencia, 0, 1)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.CBMWWWEBPedManFMEA, 0, 0)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.CBMWWWEBPedManCausaObg, 2, 11)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.CBMWWWEBPedManSintomaObg, 2, 10)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.CBMWWWEBPedManOrgaoObg, 2, 9)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.CBMWWWEBPedManInterventorObg, 2, 7)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.CBMWWWEBPedManDescricaoObg, 2, 3)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.CBMWWWEBPedManCod02Vis, 1, 14)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.CBMWWWEBPedManCod01Vis, 1, 13)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.CBMWWWEBPedManDocumentosVis, 1, 12)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.CBMWWWEBPedManCausaVis, 1, 11)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.CBMWWWEBPedManSintomaVis, 1, 10)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.CBMWWWEBPedManOrgaoVis, 1, 9)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.CBMWWWEBPedManRegistoVis, 1, 8)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.CBMWWWEBPedManInterventorVis, 1, 7)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.CBMWWWEBPedManSistemaVis, 1, 6)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.CBMWWWEBPedManObjectoVis, 1, 5)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.CBMWWWEBPedManSolicitanteVis, 1, 4)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.CBMWWWEBPedManDescricaoVis, 1, 3)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.CBMWWWEBPedManOrcamentoVis, 1, 2)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.CBMWWWEBPedManGrauUrgenciaVis, 1, 1)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.LBMWWWEBPedManCod02, 0, 14)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.LBMWWWEBPedManCod01, 0, 13)
        Me.TBLMWWWEBPedMan.Controls.Add(Me.LBMWWWEBPedManDocumentos, 0, 12)
        Me.TBLMWWWEBPedMan.AutoSize = True
        Me.TBLMWWWEBPedMan.ColumnCount = 3
        Me.TBLMWWWEBPedMan.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 260.0!))
        Me.TBLMWWWEBPedMan.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
        Me.TBLMWWWEBPedMan.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 190.0!))
        Me.TBLMWWWEBPedMan.Location = New System.Drawing.Point(0, 0)
        Me.TBLMWWWEBPedMan.Name = "TBLMWWWEBPedMan"
        Me.TBLMWWWEBPedMan.Size = New System.Drawing.Size(635, 600)
        Me.TBLMWWWEBPedMan.TabIndex = 1
        Me.TBLMWWWEBPedMan.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLMWWWEBPedMan.RowCount = 16
        Me.TBLMWWWEBPedMan.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBPedMan.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBPedMan.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBPedMan.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBPedMan.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBPedMan.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBPedMan.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBPedMan.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBPedMan.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBPedMan.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBPedMan.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBPedMan.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBPedMan.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBPedMan.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBPedMan.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBPedMan.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLMWWWEBPedMan.Visible = False
        '
        'LBMWWWEBPedManCausa
        '
        Me.LBMWWWEBPedManCausa.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBPedManCausa.Name = "LBMWWWEBPedManCausa"
        Me.LBMWWWEBPedManCausa.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBPedManCausa.TabIndex = 0
        Me.LBMWWWEBPedManCausa.Text = "Causa"
        Me.LBMWWWEBPedManCausa.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBPedManCausa.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBPedManCausa.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBPedManCausa.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBPedManCausa.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBMWWWEBPedManSintoma
        '
        Me.LBMWWWEBPedManSintoma.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBPedManSintoma.Name = "LBMWWWEBPedManSintoma"
        Me.LBMWWWEBPedManSintoma.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBPedManSintoma.TabIndex = 1
        Me.LBMWWWEBPedManSintoma.Text = "Sintoma"
        Me.LBMWWWEBPedManSintoma.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBPedManSintoma.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBPedManSintoma.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBPedManSintoma.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBPedManSintoma.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBMWWWEBPedManOrgao
        '
        Me.LBMWWWEBPedManOrgao.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBPedManOrgao.Name = "LBMWWWEBPedManOrgao"
        Me.LBMWWWEBPedManOrgao.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBPedManOrgao.TabIndex = 2
        Me.LBMWWWEBPedManOrgao.Text = "Órgão"
        Me.LBMWWWEBPedManOrgao.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBPedManOrgao.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBPedManOrgao.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBPedManOrgao.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBPedManOrgao.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBMWWWEBPedManRegisto
        '
        Me.LBMWWWEBPedManRegisto.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBPedManRegisto.Name = "LBMWWWEBPedManRegisto"
        Me.LBMWWWEBPedManRegisto.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBPedManRegisto.TabIndex = 3
        Me.LBMWWWEBPedManRegisto.Text = "Registo"
        Me.LBMWWWEBPedManRegisto.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBPedManRegisto.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBPedManRegisto.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBPedManRegisto.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBPedManRegisto.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBMWWWEBPedManInterventor
        '
        Me.LBMWWWEBPedManInterventor.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBPedManInterventor.Name = "LBMWWWEBPedManInterventor"
        Me.LBMWWWEBPedManInterventor.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBPedManInterventor.TabIndex = 4
        Me.LBMWWWEBPedManInterventor.Text = "Interventor"
        Me.LBMWWWEBPedManInterventor.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBPedManInterventor.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBPedManInterventor.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBPedManInterventor.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBPedManInterventor.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBMWWWEBPedManSistema
        '
        Me.LBMWWWEBPedManSistema.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBPedManSistema.Name = "LBMWWWEBPedManSistema"
        Me.LBMWWWEBPedManSistema.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBPedManSistema.TabIndex = 5
        Me.LBMWWWEBPedManSistema.Text = "Sistema"
        Me.LBMWWWEBPedManSistema.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBPedManSistema.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBPedManSistema.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBPedManSistema.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBPedManSistema.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBMWWWEBPedManObjecto
        '
        Me.LBMWWWEBPedManObjecto.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBPedManObjecto.Name = "LBMWWWEBPedManObjecto"
        Me.LBMWWWEBPedManObjecto.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBPedManObjecto.TabIndex = 6
        Me.LBMWWWEBPedManObjecto.Text = "Objecto"
        Me.LBMWWWEBPedManObjecto.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBPedManObjecto.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBPedManObjecto.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBPedManObjecto.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBPedManObjecto.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBMWWWEBPedManSolicitante
        '
        Me.LBMWWWEBPedManSolicitante.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBPedManSolicitante.Name = "LBMWWWEBPedManSolicitante"
        Me.LBMWWWEBPedManSolicitante.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBPedManSolicitante.TabIndex = 7
        Me.LBMWWWEBPedManSolicitante.Text = "Especialidade / Workflow"
        Me.LBMWWWEBPedManSolicitante.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBPedManSolicitante.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBPedManSolicitante.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBPedManSolicitante.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBPedManSolicitante.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBMWWWEBPedManDescricao
        '
        Me.LBMWWWEBPedManDescricao.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBPedManDescricao.Name = "LBMWWWEBPedManDescricao"
        Me.LBMWWWEBPedManDescricao.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBPedManDescricao.TabIndex = 8
        Me.LBMWWWEBPedManDescricao.Text = "Descrição"
        Me.LBMWWWEBPedManDescricao.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBPedManDescricao.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBPedManDescricao.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBPedManDescricao.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBPedManDescricao.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBMWWWEBPedManOrcamento
        '
        Me.LBMWWWEBPedManOrcamento.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBPedManOrcamento.Name = "LBMWWWEBPedManOrcamento"
        Me.LBMWWWEBPedManOrcamento.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBPedManOrcamento.TabIndex = 9
        Me.LBMWWWEBPedManOrcamento.Text = "Orçamento"
        Me.LBMWWWEBPedManOrcamento.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBPedManOrcamento.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBPedManOrcamento.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBPedManOrcamento.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBPedManOrcamento.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBMWWWEBPedManGrauUrgencia
        '
        Me.LBMWWWEBPedManGrauUrgencia.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBPedManGrauUrgencia.Name = "LBMWWWEBPedManGrauUrgencia"
        Me.LBMWWWEBPedManGrauUrgencia.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBPedManGrauUrgencia.TabIndex = 10
        Me.LBMWWWEBPedManGrauUrgencia.Text = "Grau de Urgência"
        Me.LBMWWWEBPedManGrauUrgencia.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBPedManGrauUrgencia.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBPedManGrauUrgencia.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBPedManGrauUrgencia.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBPedManGrauUrgencia.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CBMWWWEBPedManFMEA
        '
        Me.CBMWWWEBPedManFMEA.AutoSize = True
        Me.CBMWWWEBPedManFMEA.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBPedManFMEA.Name = "CBMWWWEBPedManFMEA"
        Me.CBMWWWEBPedManFMEA.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBPedManFMEA.TabIndex = 11
        Me.CBMWWWEBPedManFMEA.Text = "FMEA nos Pedidos"
        Me.CBMWWWEBPedManFMEA.UseVisualStyleBackColor = True
        Me.CBMWWWEBPedManFMEA.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBPedManFMEA.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBPedManFMEA.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.TBLMWWWEBPedMan.SetColumnSpan(Me.CBMWWWEBPedManFMEA, 3)
        '
        'CBMWWWEBPedManCausaObg
        '
        Me.CBMWWWEBPedManCausaObg.AutoSize = True
        Me.CBMWWWEBPedManCausaObg.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBPedManCausaObg.Name = "CBMWWWEBPedManCausaObg"
        Me.CBMWWWEBPedManCausaObg.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBPedManCausaObg.TabIndex = 12
        Me.CBMWWWEBPedManCausaObg.Text = "Obrigatório"
        Me.CBMWWWEBPedManCausaObg.UseVisualStyleBackColor = True
        Me.CBMWWWEBPedManCausaObg.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBPedManCausaObg.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBPedManCausaObg.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBPedManSintomaObg
        '
        Me.CBMWWWEBPedManSintomaObg.AutoSize = True
        Me.CBMWWWEBPedManSintomaObg.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBPedManSintomaObg.Name = "CBMWWWEBPedManSintomaObg"
        Me.CBMWWWEBPedManSintomaObg.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBPedManSintomaObg.TabIndex = 13
        Me.CBMWWWEBPedManSintomaObg.Text = "Obrigatório"
        Me.CBMWWWEBPedManSintomaObg.UseVisualStyleBackColor = True
        Me.CBMWWWEBPedManSintomaObg.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBPedManSintomaObg.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBPedManSintomaObg.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBPedManOrgaoObg
        '
        Me.CBMWWWEBPedManOrgaoObg.AutoSize = True
        Me.CBMWWWEBPedManOrgaoObg.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBPedManOrgaoObg.Name = "CBMWWWEBPedManOrgaoObg"
        Me.CBMWWWEBPedManOrgaoObg.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBPedManOrgaoObg.TabIndex = 14
        Me.CBMWWWEBPedManOrgaoObg.Text = "Obrigatório"
        Me.CBMWWWEBPedManOrgaoObg.UseVisualStyleBackColor = True
        Me.CBMWWWEBPedManOrgaoObg.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBPedManOrgaoObg.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBPedManOrgaoObg.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBPedManInterventorObg
        '
        Me.CBMWWWEBPedManInterventorObg.AutoSize = True
        Me.CBMWWWEBPedManInterventorObg.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBPedManInterventorObg.Name = "CBMWWWEBPedManInterventorObg"
        Me.CBMWWWEBPedManInterventorObg.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBPedManInterventorObg.TabIndex = 15
        Me.CBMWWWEBPedManInterventorObg.Text = "Obrigatório"
        Me.CBMWWWEBPedManInterventorObg.UseVisualStyleBackColor = True
        Me.CBMWWWEBPedManInterventorObg.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBPedManInterventorObg.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBPedManInterventorObg.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBPedManDescricaoObg
        '
        Me.CBMWWWEBPedManDescricaoObg.AutoSize = True
        Me.CBMWWWEBPedManDescricaoObg.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBPedManDescricaoObg.Name = "CBMWWWEBPedManDescricaoObg"
        Me.CBMWWWEBPedManDescricaoObg.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBPedManDescricaoObg.TabIndex = 16
        Me.CBMWWWEBPedManDescricaoObg.Text = "Obrigatório"
        Me.CBMWWWEBPedManDescricaoObg.UseVisualStyleBackColor = True
        Me.CBMWWWEBPedManDescricaoObg.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBPedManDescricaoObg.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBPedManDescricaoObg.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBPedManCod02Vis
        '
        Me.CBMWWWEBPedManCod02Vis.AutoSize = True
        Me.CBMWWWEBPedManCod02Vis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBPedManCod02Vis.Name = "CBMWWWEBPedManCod02Vis"
        Me.CBMWWWEBPedManCod02Vis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBPedManCod02Vis.TabIndex = 17
        Me.CBMWWWEBPedManCod02Vis.Text = "Visível"
        Me.CBMWWWEBPedManCod02Vis.UseVisualStyleBackColor = True
        Me.CBMWWWEBPedManCod02Vis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBPedManCod02Vis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBPedManCod02Vis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBPedManCod01Vis
        '
        Me.CBMWWWEBPedManCod01Vis.AutoSize = True
        Me.CBMWWWEBPedManCod01Vis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBPedManCod01Vis.Name = "CBMWWWEBPedManCod01Vis"
        Me.CBMWWWEBPedManCod01Vis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBPedManCod01Vis.TabIndex = 18
        Me.CBMWWWEBPedManCod01Vis.Text = "Visível"
        Me.CBMWWWEBPedManCod01Vis.UseVisualStyleBackColor = True
        Me.CBMWWWEBPedManCod01Vis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBPedManCod01Vis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBPedManCod01Vis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBPedManDocumentosVis
        '
        Me.CBMWWWEBPedManDocumentosVis.AutoSize = True
        Me.CBMWWWEBPedManDocumentosVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBPedManDocumentosVis.Name = "CBMWWWEBPedManDocumentosVis"
        Me.CBMWWWEBPedManDocumentosVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBPedManDocumentosVis.TabIndex = 19
        Me.CBMWWWEBPedManDocumentosVis.Text = "Visível"
        Me.CBMWWWEBPedManDocumentosVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBPedManDocumentosVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBPedManDocumentosVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBPedManDocumentosVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBPedManCausaVis
        '
        Me.CBMWWWEBPedManCausaVis.AutoSize = True
        Me.CBMWWWEBPedManCausaVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBPedManCausaVis.Name = "CBMWWWEBPedManCausaVis"
        Me.CBMWWWEBPedManCausaVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBPedManCausaVis.TabIndex = 20
        Me.CBMWWWEBPedManCausaVis.Text = "Visível"
        Me.CBMWWWEBPedManCausaVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBPedManCausaVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBPedManCausaVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBPedManCausaVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBPedManSintomaVis
        '
        Me.CBMWWWEBPedManSintomaVis.AutoSize = True
        Me.CBMWWWEBPedManSintomaVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBPedManSintomaVis.Name = "CBMWWWEBPedManSintomaVis"
        Me.CBMWWWEBPedManSintomaVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBPedManSintomaVis.TabIndex = 21
        Me.CBMWWWEBPedManSintomaVis.Text = "Visível"
        Me.CBMWWWEBPedManSintomaVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBPedManSintomaVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBPedManSintomaVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBPedManSintomaVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBPedManOrgaoVis
        '
        Me.CBMWWWEBPedManOrgaoVis.AutoSize = True
        Me.CBMWWWEBPedManOrgaoVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBPedManOrgaoVis.Name = "CBMWWWEBPedManOrgaoVis"
        Me.CBMWWWEBPedManOrgaoVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBPedManOrgaoVis.TabIndex = 22
        Me.CBMWWWEBPedManOrgaoVis.Text = "Visível"
        Me.CBMWWWEBPedManOrgaoVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBPedManOrgaoVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBPedManOrgaoVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBPedManOrgaoVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBPedManRegistoVis
        '
        Me.CBMWWWEBPedManRegistoVis.AutoSize = True
        Me.CBMWWWEBPedManRegistoVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBPedManRegistoVis.Name = "CBMWWWEBPedManRegistoVis"
        Me.CBMWWWEBPedManRegistoVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBPedManRegistoVis.TabIndex = 23
        Me.CBMWWWEBPedManRegistoVis.Text = "Visível"
        Me.CBMWWWEBPedManRegistoVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBPedManRegistoVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBPedManRegistoVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBPedManRegistoVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBPedManInterventorVis
        '
        Me.CBMWWWEBPedManInterventorVis.AutoSize = True
        Me.CBMWWWEBPedManInterventorVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBPedManInterventorVis.Name = "CBMWWWEBPedManInterventorVis"
        Me.CBMWWWEBPedManInterventorVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBPedManInterventorVis.TabIndex = 24
        Me.CBMWWWEBPedManInterventorVis.Text = "Visível"
        Me.CBMWWWEBPedManInterventorVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBPedManInterventorVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBPedManInterventorVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBPedManInterventorVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBPedManSistemaVis
        '
        Me.CBMWWWEBPedManSistemaVis.AutoSize = True
        Me.CBMWWWEBPedManSistemaVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBPedManSistemaVis.Name = "CBMWWWEBPedManSistemaVis"
        Me.CBMWWWEBPedManSistemaVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBPedManSistemaVis.TabIndex = 25
        Me.CBMWWWEBPedManSistemaVis.Text = "Visível"
        Me.CBMWWWEBPedManSistemaVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBPedManSistemaVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBPedManSistemaVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBPedManSistemaVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBPedManObjectoVis
        '
        Me.CBMWWWEBPedManObjectoVis.AutoSize = True
        Me.CBMWWWEBPedManObjectoVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBPedManObjectoVis.Name = "CBMWWWEBPedManObjectoVis"
        Me.CBMWWWEBPedManObjectoVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBPedManObjectoVis.TabIndex = 26
        Me.CBMWWWEBPedManObjectoVis.Text = "Visível"
        Me.CBMWWWEBPedManObjectoVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBPedManObjectoVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBPedManObjectoVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBPedManObjectoVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBPedManSolicitanteVis
        '
        Me.CBMWWWEBPedManSolicitanteVis.AutoSize = True
        Me.CBMWWWEBPedManSolicitanteVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBPedManSolicitanteVis.Name = "CBMWWWEBPedManSolicitanteVis"
        Me.CBMWWWEBPedManSolicitanteVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBPedManSolicitanteVis.TabIndex = 27
        Me.CBMWWWEBPedManSolicitanteVis.Text = "Visível"
        Me.CBMWWWEBPedManSolicitanteVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBPedManSolicitanteVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBPedManSolicitanteVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBPedManSolicitanteVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBPedManDescricaoVis
        '
        Me.CBMWWWEBPedManDescricaoVis.AutoSize = True
        Me.CBMWWWEBPedManDescricaoVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBPedManDescricaoVis.Name = "CBMWWWEBPedManDescricaoVis"
        Me.CBMWWWEBPedManDescricaoVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBPedManDescricaoVis.TabIndex = 28
        Me.CBMWWWEBPedManDescricaoVis.Text = "Visível"
        Me.CBMWWWEBPedManDescricaoVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBPedManDescricaoVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBPedManDescricaoVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBPedManDescricaoVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBPedManOrcamentoVis
        '
        Me.CBMWWWEBPedManOrcamentoVis.AutoSize = True
        Me.CBMWWWEBPedManOrcamentoVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBPedManOrcamentoVis.Name = "CBMWWWEBPedManOrcamentoVis"
        Me.CBMWWWEBPedManOrcamentoVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBPedManOrcamentoVis.TabIndex = 29
        Me.CBMWWWEBPedManOrcamentoVis.Text = "Visível"
        Me.CBMWWWEBPedManOrcamentoVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBPedManOrcamentoVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBPedManOrcamentoVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBPedManOrcamentoVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBPedManGrauUrgenciaVis
        '
        Me.CBMWWWEBPedManGrauUrgenciaVis.AutoSize = True
        Me.CBMWWWEBPedManGrauUrgenciaVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBPedManGrauUrgenciaVis.Name = "CBMWWWEBPedManGrauUrgenciaVis"
        Me.CBMWWWEBPedManGrauUrgenciaVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBPedManGrauUrgenciaVis.TabIndex = 30
        Me.CBMWWWEBPedManGrauUrgenciaVis.Text = "Visível"
        Me.CBMWWWEBPedManGrauUrgenciaVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBPedManGrauUrgenciaVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBPedManGrauUrgenciaVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBPedManGrauUrgenciaVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'LBMWWWEBPedManCod02
        '
        Me.LBMWWWEBPedManCod02.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBPedManCod02.Name = "LBMWWWEBPedManCod02"
        Me.LBMWWWEBPedManCod02.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBPedManCod02.TabIndex = 31
        Me.LBMWWWEBPedManCod02.Text = "Código 02"
        Me.LBMWWWEBPedManCod02.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBPedManCod02.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBPedManCod02.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBPedManCod02.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBPedManCod02.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBMWWWEBPedManCod01
        '
        Me.LBMWWWEBPedManCod01.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBPedManCod01.Name = "LBMWWWEBPedManCod01"
        Me.LBMWWWEBPedManCod01.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBPedManCod01.TabIndex = 32
        Me.LBMWWWEBPedManCod01.Text = "Código 01"
        Me.LBMWWWEBPedManCod01.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBPedManCod01.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBPedManCod01.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBPedManCod01.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBPedManCod01.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBMWWWEBPedManDocumentos
        '
        Me.LBMWWWEBPedManDocumentos.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBPedManDocumentos.Name = "LBMWWWEBPedManDocumentos"
        Me.LBMWWWEBPedManDocumentos.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBPedManDocumentos.TabIndex = 33
        Me.LBMWWWEBPedManDocumentos.Text = "Documentos"
        Me.LBMWWWEBPedManDocumentos.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBPedManDocumentos.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBPedManDocumentos.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBPedManDocumentos.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBPedManDocumentos.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLMWWWEBRegHH
        '
        Me.TBLMWWWEBRegHH.Controls.Add(Me.CBMWWWEBRegHH, 0, 0)
        Me.TBLMWWWEBRegHH.AutoSize = True
        Me.TBLMWWWEBRegHH.ColumnCount = 3
        Me.TBLMWWWEBRegHH.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 260.0!))
        Me.TBLMWWWEBRegHH.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
        Me.TBLMWWWEBRegHH.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 190.0!))
        Me.TBLMWWWEBRegHH.Location = New System.Drawing.Point(0, 0)
        Me.TBLMWWWEBRegHH.Name = "TBLMWWWEBRegHH"
        Me.TBLMWWWEBRegHH.Size = New System.Drawing.Size(635, 40)
        Me.TBLMWWWEBRegHH.TabIndex = 2
        Me.TBLMWWWEBRegHH.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLMWWWEBRegHH.RowCount = 2
        Me.TBLMWWWEBRegHH.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBRegHH.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLMWWWEBRegHH.Visible = False
        '
        'CBMWWWEBRegHH
        '
        Me.CBMWWWEBRegHH.AutoSize = True
        Me.CBMWWWEBRegHH.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBRegHH.Name = "CBMWWWEBRegHH"
        Me.CBMWWWEBRegHH.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBRegHH.TabIndex = 0
        Me.CBMWWWEBRegHH.Text = "Registo de Horas"
        Me.CBMWWWEBRegHH.UseVisualStyleBackColor = True
        Me.CBMWWWEBRegHH.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBRegHH.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBRegHH.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.TBLMWWWEBRegHH.SetColumnSpan(Me.CBMWWWEBRegHH, 3)
        '
        'TBLMWWWEBTrabalhos
        '
        Me.TBLMWWWEBTrabalhos.Controls.Add(Me.TBLMWWWEBTrabalhosEstados, 0, 0)
        Me.TBLMWWWEBTrabalhos.Controls.Add(Me.TBLMWWWEBTrabalhosOpcoes, 0, 1)
        Me.TBLMWWWEBTrabalhos.AutoSize = True
        Me.TBLMWWWEBTrabalhos.ColumnCount = 1
        Me.TBLMWWWEBTrabalhos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLMWWWEBTrabalhos.Location = New System.Drawing.Point(0, 0)
        Me.TBLMWWWEBTrabalhos.Name = "TBLMWWWEBTrabalhos"
        Me.TBLMWWWEBTrabalhos.Size = New System.Drawing.Size(635, 100)
        Me.TBLMWWWEBTrabalhos.TabIndex = 3
        Me.TBLMWWWEBTrabalhos.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLMWWWEBTrabalhos.RowCount = 3
        Me.TBLMWWWEBTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLMWWWEBTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLMWWWEBTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLMWWWEBTrabalhos.Visible = False
        '
        'TBLMWWWEBTrabalhosEstados
        '
        Me.TBLMWWWEBTrabalhosEstados.Controls.Add(Me.LBMWWWEBOTEstadosResultado, 0, 3)
        Me.TBLMWWWEBTrabalhosEstados.Controls.Add(Me.CBMWWWEBEstadoAprovarObg, 3, 2)
        Me.TBLMWWWEBTrabalhosEstados.Controls.Add(Me.CBMWWWEBEstadoAprovarVis, 2, 2)
        Me.TBLMWWWEBTrabalhosEstados.Controls.Add(Me.LBMWWWEBEstadoAprovarAss, 1, 2)
        Me.TBLMWWWEBTrabalhosEstados.Controls.Add(Me.CBMWWWEBEstadoAprovar, 0, 2)
        Me.TBLMWWWEBTrabalhosEstados.Controls.Add(Me.CBMWWWEBEstadoExecutarObg, 3, 1)
        Me.TBLMWWWEBTrabalhosEstados.Controls.Add(Me.CBMWWWEBEstadoExecutarVis, 2, 1)
        Me.TBLMWWWEBTrabalhosEstados.Controls.Add(Me.LBMWWWEBEstadoExecutarAss, 1, 1)
        Me.TBLMWWWEBTrabalhosEstados.Controls.Add(Me.CBMWWWEBEstadoExecutar, 0, 1)
        Me.TBLMWWWEBTrabalhosEstados.Controls.Add(Me.LBMWWWEBOTEstados, 0, 0)
        Me.TBLMWWWEBTrabalhosEstados.AutoSize = True
        Me.TBLMWWWEBTrabalhosEstados.ColumnCount = 4
        Me.TBLMWWWEBTrabalhosEstados.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TBLMWWWEBTrabalhosEstados.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TBLMWWWEBTrabalhosEstados.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TBLMWWWEBTrabalhosEstados.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 170.0!))
        Me.TBLMWWWEBTrabalhosEstados.Location = New System.Drawing.Point(3, 3)
        Me.TBLMWWWEBTrabalhosEstados.Name = "TBLMWWWEBTrabalhosEstados"
        Me.TBLMWWWEBTrabalhosEstados.Size = New System.Drawing.Size(629, 160)
        Me.TBLMWWWEBTrabalhosEstados.TabIndex = 0
        Me.TBLMWWWEBTrabalhosEstados.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLMWWWEBTrabalhosEstados.RowCount = 4
        Me.TBLMWWWEBTrabalhosEstados.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBTrabalhosEstados.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBTrabalhosEstados.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBTrabalhosEstados.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        '
        'LBMWWWEBOTEstadosResultado
        '
        Me.LBMWWWEBOTEstadosResultado.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBOTEstadosResultado.Name = "LBMWWWEBOTEstadosResultado"
        Me.LBMWWWEBOTEstadosResultado.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBOTEstadosResultado.TabIndex = 0
        Me.LBMWWWEBOTEstadosResultado.Text = "Em Execução - Terminada"
        Me.LBMWWWEBOTEstadosResultado.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBOTEstadosResultado.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBOTEstadosResultado.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBOTEstadosResultado.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBOTEstadosResultado.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.TBLMWWWEBTrabalhosEstados.SetColumnSpan(Me.LBMWWWEBOTEstadosResultado, 4)
        '
        'CBMWWWEBEstadoAprovarObg
        '
        Me.CBMWWWEBEstadoAprovarObg.AutoSize = True
        Me.CBMWWWEBEstadoAprovarObg.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBEstadoAprovarObg.Name = "CBMWWWEBEstadoAprovarObg"
        Me.CBMWWWEBEstadoAprovarObg.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBEstadoAprovarObg.TabIndex = 1
        Me.CBMWWWEBEstadoAprovarObg.Text = "Obrigatório"
        Me.CBMWWWEBEstadoAprovarObg.UseVisualStyleBackColor = True
        Me.CBMWWWEBEstadoAprovarObg.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBEstadoAprovarObg.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBEstadoAprovarObg.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBEstadoAprovarVis
        '
        Me.CBMWWWEBEstadoAprovarVis.AutoSize = True
        Me.CBMWWWEBEstadoAprovarVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBEstadoAprovarVis.Name = "CBMWWWEBEstadoAprovarVis"
        Me.CBMWWWEBEstadoAprovarVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBEstadoAprovarVis.TabIndex = 2
        Me.CBMWWWEBEstadoAprovarVis.Text = "Visível"
        Me.CBMWWWEBEstadoAprovarVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBEstadoAprovarVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBEstadoAprovarVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBEstadoAprovarVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'LBMWWWEBEstadoAprovarAss
        '
        Me.LBMWWWEBEstadoAprovarAss.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBEstadoAprovarAss.Name = "LBMWWWEBEstadoAprovarAss"
        Me.LBMWWWEBEstadoAprovarAss.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBEstadoAprovarAss.TabIndex = 3
        Me.LBMWWWEBEstadoAprovarAss.Text = "Assinatura"
        Me.LBMWWWEBEstadoAprovarAss.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBEstadoAprovarAss.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBEstadoAprovarAss.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBEstadoAprovarAss.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBEstadoAprovarAss.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CBMWWWEBEstadoAprovar
        '
        Me.CBMWWWEBEstadoAprovar.AutoSize = True
        Me.CBMWWWEBEstadoAprovar.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBEstadoAprovar.Name = "CBMWWWEBEstadoAprovar"
        Me.CBMWWWEBEstadoAprovar.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBEstadoAprovar.TabIndex = 4
        Me.CBMWWWEBEstadoAprovar.Text = "Aprovar"
        Me.CBMWWWEBEstadoAprovar.UseVisualStyleBackColor = True
        Me.CBMWWWEBEstadoAprovar.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBEstadoAprovar.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBEstadoAprovar.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBEstadoExecutarObg
        '
        Me.CBMWWWEBEstadoExecutarObg.AutoSize = True
        Me.CBMWWWEBEstadoExecutarObg.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBEstadoExecutarObg.Name = "CBMWWWEBEstadoExecutarObg"
        Me.CBMWWWEBEstadoExecutarObg.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBEstadoExecutarObg.TabIndex = 5
        Me.CBMWWWEBEstadoExecutarObg.Text = "Obrigatório"
        Me.CBMWWWEBEstadoExecutarObg.UseVisualStyleBackColor = True
        Me.CBMWWWEBEstadoExecutarObg.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBEstadoExecutarObg.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBEstadoExecutarObg.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBEstadoExecutarVis
        '
        Me.CBMWWWEBEstadoExecutarVis.AutoSize = True
        Me.CBMWWWEBEstadoExecutarVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBEstadoExecutarVis.Name = "CBMWWWEBEstadoExecutarVis"
        Me.CBMWWWEBEstadoExecutarVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBEstadoExecutarVis.TabIndex = 6
        Me.CBMWWWEBEstadoExecutarVis.Text = "Visível"
        Me.CBMWWWEBEstadoExecutarVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBEstadoExecutarVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBEstadoExecutarVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBEstadoExecutarVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'LBMWWWEBEstadoExecutarAss
        '
        Me.LBMWWWEBEstadoExecutarAss.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBEstadoExecutarAss.Name = "LBMWWWEBEstadoExecutarAss"
        Me.LBMWWWEBEstadoExecutarAss.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBEstadoExecutarAss.TabIndex = 7
        Me.LBMWWWEBEstadoExecutarAss.Text = "Assinatura"
        Me.LBMWWWEBEstadoExecutarAss.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBEstadoExecutarAss.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBEstadoExecutarAss.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBEstadoExecutarAss.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBEstadoExecutarAss.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CBMWWWEBEstadoExecutar
        '
        Me.CBMWWWEBEstadoExecutar.AutoSize = True
        Me.CBMWWWEBEstadoExecutar.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBEstadoExecutar.Name = "CBMWWWEBEstadoExecutar"
        Me.CBMWWWEBEstadoExecutar.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBEstadoExecutar.TabIndex = 8
        Me.CBMWWWEBEstadoExecutar.Text = "Executar"
        Me.CBMWWWEBEstadoExecutar.UseVisualStyleBackColor = True
        Me.CBMWWWEBEstadoExecutar.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBEstadoExecutar.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBEstadoExecutar.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'LBMWWWEBOTEstados
        '
        Me.LBMWWWEBOTEstados.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBOTEstados.Name = "LBMWWWEBOTEstados"
        Me.LBMWWWEBOTEstados.Size = New System.Drawing.Size(623, 40)
        Me.LBMWWWEBOTEstados.TabIndex = 9
        Me.LBMWWWEBOTEstados.Text = "Estados da OT"
        Me.LBMWWWEBOTEstados.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBOTEstados.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBOTEstados.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBOTEstados.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBOTEstados.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.TBLMWWWEBTrabalhosEstados.SetColumnSpan(Me.LBMWWWEBOTEstados, 4)
        '
        'TBLMWWWEBTrabalhosOpcoes
        '
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.CBMWWWEBOTCod02Vis, 1, 16)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.LBMWWWEBOTCod02, 0, 16)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.CBMWWWEBOTCod01Vis, 1, 15)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.LBMWWWEBOTCod01, 0, 15)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.CBMWWWEBOTGrauUrgenciaVis, 1, 17)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.LBMWWWEBOTGrauUrgencia, 0, 17)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.LBMWWWEBOT, 0, 0)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.CBMWWWEBOTOutrosVis, 1, 14)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.CBMWWWEBOTArtigosVis, 1, 13)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.CBMWWWEBOTMaoObraVis, 1, 12)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.CBMWWWEBOTRealizadoVis, 1, 11)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.LBMWWWEBOTOutros, 0, 14)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.LBMWWWEBOTArtigos, 0, 13)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.LBMWWWEBOTMaoObra, 0, 12)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.LBMWWWEBOTRealizado, 0, 11)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.CBMWWWEBOTPedManObg, 2, 7)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.CBMWWWEBOTCausaVis, 1, 10)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.CBMWWWEBOTSintomaVis, 1, 9)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.CBMWWWEBOTOrgaoVis, 1, 8)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.CBMWWWEBOTPedManVis, 1, 7)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.CBMWWWEBOTPlaneadoVis, 1, 6)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.CBMWWWEBOTObjectoVis, 1, 5)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.CBMWWWEBOTSistemaVis, 1, 4)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.CBMWWWEBOTDocumentosVis, 1, 3)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.LBMWWWEBOTCausa, 0, 10)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.LBMWWWEBOTSintoma, 0, 9)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.LBMWWWEBOTOrgao, 0, 8)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.LBMWWWEBOTPedMan, 0, 7)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.LBMWWWEBOTPlaneado, 0, 6)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.LBMWWWEBOTObjecto, 0, 5)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.LBMWWWEBOTSistema, 0, 4)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.LBMWWWEBOTDocumentos, 0, 3)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.CBMWWWEBOTResponsavelVis, 1, 2)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.LBMWWWEBOTResponsavel, 0, 2)
        Me.TBLMWWWEBTrabalhosOpcoes.Controls.Add(Me.CBMWWWEBOTVerTarefas, 0, 1)
        Me.TBLMWWWEBTrabalhosOpcoes.AutoSize = True
        Me.TBLMWWWEBTrabalhosOpcoes.ColumnCount = 3
        Me.TBLMWWWEBTrabalhosOpcoes.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 260.0!))
        Me.TBLMWWWEBTrabalhosOpcoes.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
        Me.TBLMWWWEBTrabalhosOpcoes.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 190.0!))
        Me.TBLMWWWEBTrabalhosOpcoes.Location = New System.Drawing.Point(3, 3)
        Me.TBLMWWWEBTrabalhosOpcoes.Name = "TBLMWWWEBTrabalhosOpcoes"
        Me.TBLMWWWEBTrabalhosOpcoes.Size = New System.Drawing.Size(629, 720)
        Me.TBLMWWWEBTrabalhosOpcoes.TabIndex = 1
        Me.TBLMWWWEBTrabalhosOpcoes.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLMWWWEBTrabalhosOpcoes.RowCount = 18
        Me.TBLMWWWEBTrabalhosOpcoes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBTrabalhosOpcoes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBTrabalhosOpcoes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBTrabalhosOpcoes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBTrabalhosOpcoes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBTrabalhosOpcoes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBTrabalhosOpcoes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBTrabalhosOpcoes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBTrabalhosOpcoes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBTrabalhosOpcoes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBTrabalhosOpcoes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBTrabalhosOpcoes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBTrabalhosOpcoes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBTrabalhosOpcoes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBTrabalhosOpcoes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBTrabalhosOpcoes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBTrabalhosOpcoes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMWWWEBTrabalhosOpcoes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        '
        'CBMWWWEBOTCod02Vis
        '
        Me.CBMWWWEBOTCod02Vis.AutoSize = True
        Me.CBMWWWEBOTCod02Vis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBOTCod02Vis.Name = "CBMWWWEBOTCod02Vis"
        Me.CBMWWWEBOTCod02Vis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBOTCod02Vis.TabIndex = 0
        Me.CBMWWWEBOTCod02Vis.Text = "Visível"
        Me.CBMWWWEBOTCod02Vis.UseVisualStyleBackColor = True
        Me.CBMWWWEBOTCod02Vis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBOTCod02Vis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBOTCod02Vis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'LBMWWWEBOTCod02
        '
        Me.LBMWWWEBOTCod02.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBOTCod02.Name = "LBMWWWEBOTCod02"
        Me.LBMWWWEBOTCod02.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBOTCod02.TabIndex = 1
        Me.LBMWWWEBOTCod02.Text = "Código 02"
        Me.LBMWWWEBOTCod02.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBOTCod02.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBOTCod02.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBOTCod02.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBOTCod02.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CBMWWWEBOTCod01Vis
        '
        Me.CBMWWWEBOTCod01Vis.AutoSize = True
        Me.CBMWWWEBOTCod01Vis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBOTCod01Vis.Name = "CBMWWWEBOTCod01Vis"
        Me.CBMWWWEBOTCod01Vis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBOTCod01Vis.TabIndex = 2
        Me.CBMWWWEBOTCod01Vis.Text = "Visível"
        Me.CBMWWWEBOTCod01Vis.UseVisualStyleBackColor = True
        Me.CBMWWWEBOTCod01Vis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBOTCod01Vis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBOTCod01Vis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'LBMWWWEBOTCod01
        '
        Me.LBMWWWEBOTCod01.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBOTCod01.Name = "LBMWWWEBOTCod01"
        Me.LBMWWWEBOTCod01.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBOTCod01.TabIndex = 3
        Me.LBMWWWEBOTCod01.Text = "Código 01"
        Me.LBMWWWEBOTCod01.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBOTCod01.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBOTCod01.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBOTCod01.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBOTCod01.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CBMWWWEBOTGrauUrgenciaVis
        '
        Me.CBMWWWEBOTGrauUrgenciaVis.AutoSize = True
        Me.CBMWWWEBOTGrauUrgenciaVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBOTGrauUrgenciaVis.Name = "CBMWWWEBOTGrauUrgenciaVis"
        Me.CBMWWWEBOTGrauUrgenciaVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBOTGrauUrgenciaVis.TabIndex = 4
        Me.CBMWWWEBOTGrauUrgenciaVis.Text = "Visível"
        Me.CBMWWWEBOTGrauUrgenciaVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBOTGrauUrgenciaVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBOTGrauUrgenciaVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBOTGrauUrgenciaVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'LBMWWWEBOTGrauUrgencia
        '
        Me.LBMWWWEBOTGrauUrgencia.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBOTGrauUrgencia.Name = "LBMWWWEBOTGrauUrgencia"
        Me.LBMWWWEBOTGrauUrgencia.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBOTGrauUrgencia.TabIndex = 5
        Me.LBMWWWEBOTGrauUrgencia.Text = "Grau de Urgência"
        Me.LBMWWWEBOTGrauUrgencia.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBOTGrauUrgencia.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBOTGrauUrgencia.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBOTGrauUrgencia.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBOTGrauUrgencia.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBMWWWEBOT
        '
        Me.LBMWWWEBOT.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBOT.Name = "LBMWWWEBOT"
        Me.LBMWWWEBOT.Size = New System.Drawing.Size(623, 40)
        Me.LBMWWWEBOT.TabIndex = 6
        Me.LBMWWWEBOT.Text = "Ordem de Trabalho"
        Me.LBMWWWEBOT.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBOT.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBOT.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBOT.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBOT.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.TBLMWWWEBTrabalhosOpcoes.SetColumnSpan(Me.LBMWWWEBOT, 3)
        '
        'CBMWWWEBOTOutrosVis
        '
        Me.CBMWWWEBOTOutrosVis.AutoSize = True
        Me.CBMWWWEBOTOutrosVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBOTOutrosVis.Name = "CBMWWWEBOTOutrosVis"
        Me.CBMWWWEBOTOutrosVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBOTOutrosVis.TabIndex = 7
        Me.CBMWWWEBOTOutrosVis.Text = "Visível"
        Me.CBMWWWEBOTOutrosVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBOTOutrosVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBOTOutrosVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBOTOutrosVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBOTArtigosVis
        '
        Me.CBMWWWEBOTArtigosVis.AutoSize = True
        Me.CBMWWWEBOTArtigosVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBOTArtigosVis.Name = "CBMWWWEBOTArtigosVis"
        Me.CBMWWWEBOTArtigosVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBOTArtigosVis.TabIndex = 8
        Me.CBMWWWEBOTArtigosVis.Text = "Visível"
        Me.CBMWWWEBOTArtigosVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBOTArtigosVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBOTArtigosVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBOTArtigosVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBOTMaoObraVis
        '
        Me.CBMWWWEBOTMaoObraVis.AutoSize = True
        Me.CBMWWWEBOTMaoObraVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBOTMaoObraVis.Name = "CBMWWWEBOTMaoObraVis"
        Me.CBMWWWEBOTMaoObraVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBOTMaoObraVis.TabIndex = 9
        Me.CBMWWWEBOTMaoObraVis.Text = "Visível"
        Me.CBMWWWEBOTMaoObraVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBOTMaoObraVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBOTMaoObraVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBOTMaoObraVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBOTRealizadoVis
        '
        Me.CBMWWWEBOTRealizadoVis.AutoSize = True
        Me.CBMWWWEBOTRealizadoVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBOTRealizadoVis.Name = "CBMWWWEBOTRealizadoVis"
        Me.CBMWWWEBOTRealizadoVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBOTRealizadoVis.TabIndex = 10
        Me.CBMWWWEBOTRealizadoVis.Text = "Visível"
        Me.CBMWWWEBOTRealizadoVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBOTRealizadoVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBOTRealizadoVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBOTRealizadoVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'LBMWWWEBOTOutros
        '
        Me.LBMWWWEBOTOutros.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBOTOutros.Name = "LBMWWWEBOTOutros"
        Me.LBMWWWEBOTOutros.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBOTOutros.TabIndex = 11
        Me.LBMWWWEBOTOutros.Text = "Outros"
        Me.LBMWWWEBOTOutros.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBOTOutros.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBOTOutros.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBOTOutros.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBOTOutros.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBMWWWEBOTArtigos
        '
        Me.LBMWWWEBOTArtigos.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBOTArtigos.Name = "LBMWWWEBOTArtigos"
        Me.LBMWWWEBOTArtigos.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBOTArtigos.TabIndex = 12
        Me.LBMWWWEBOTArtigos.Text = "Materiais"
        Me.LBMWWWEBOTArtigos.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBOTArtigos.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBOTArtigos.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBOTArtigos.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBOTArtigos.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBMWWWEBOTMaoObra
        '
        Me.LBMWWWEBOTMaoObra.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBOTMaoObra.Name = "LBMWWWEBOTMaoObra"
        Me.LBMWWWEBOTMaoObra.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBOTMaoObra.TabIndex = 13
        Me.LBMWWWEBOTMaoObra.Text = "Mão de Obra"
        Me.LBMWWWEBOTMaoObra.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBOTMaoObra.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBOTMaoObra.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBOTMaoObra.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBOTMaoObra.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBMWWWEBOTRealizado
        '
        Me.LBMWWWEBOTRealizado.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBOTRealizado.Name = "LBMWWWEBOTRealizado"
        Me.LBMWWWEBOTRealizado.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBOTRealizado.TabIndex = 14
        Me.LBMWWWEBOTRealizado.Text = "Realizado"
        Me.LBMWWWEBOTRealizado.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBOTRealizado.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBOTRealizado.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBOTRealizado.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBOTRealizado.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CBMWWWEBOTPedManObg
        '
        Me.CBMWWWEBOTPedManObg.AutoSize = True
        Me.CBMWWWEBOTPedManObg.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBOTPedManObg.Name = "CBMWWWEBOTPedManObg"
        Me.CBMWWWEBOTPedManObg.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBOTPedManObg.TabIndex = 15
        Me.CBMWWWEBOTPedManObg.Text = "Obrigatório"
        Me.CBMWWWEBOTPedManObg.UseVisualStyleBackColor = True
        Me.CBMWWWEBOTPedManObg.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBOTPedManObg.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBOTPedManObg.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBOTCausaVis
        '
        Me.CBMWWWEBOTCausaVis.AutoSize = True
        Me.CBMWWWEBOTCausaVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBOTCausaVis.Name = "CBMWWWEBOTCausaVis"
        Me.CBMWWWEBOTCausaVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBOTCausaVis.TabIndex = 16
        Me.CBMWWWEBOTCausaVis.Text = "Visível"
        Me.CBMWWWEBOTCausaVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBOTCausaVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBOTCausaVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBOTCausaVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBOTSintomaVis
        '
        Me.CBMWWWEBOTSintomaVis.AutoSize = True
        Me.CBMWWWEBOTSintomaVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBOTSintomaVis.Name = "CBMWWWEBOTSintomaVis"
        Me.CBMWWWEBOTSintomaVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBOTSintomaVis.TabIndex = 17
        Me.CBMWWWEBOTSintomaVis.Text = "Visível"
        Me.CBMWWWEBOTSintomaVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBOTSintomaVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBOTSintomaVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBOTSintomaVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBOTOrgaoVis
        '
        Me.CBMWWWEBOTOrgaoVis.AutoSize = True
        Me.CBMWWWEBOTOrgaoVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBOTOrgaoVis.Name = "CBMWWWEBOTOrgaoVis"
        Me.CBMWWWEBOTOrgaoVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBOTOrgaoVis.TabIndex = 18
        Me.CBMWWWEBOTOrgaoVis.Text = "Visível"
        Me.CBMWWWEBOTOrgaoVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBOTOrgaoVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBOTOrgaoVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBOTOrgaoVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBOTPedManVis
        '
        Me.CBMWWWEBOTPedManVis.AutoSize = True
        Me.CBMWWWEBOTPedManVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBOTPedManVis.Name = "CBMWWWEBOTPedManVis"
        Me.CBMWWWEBOTPedManVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBOTPedManVis.TabIndex = 19
        Me.CBMWWWEBOTPedManVis.Text = "Visível"
        Me.CBMWWWEBOTPedManVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBOTPedManVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBOTPedManVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBOTPedManVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBOTPlaneadoVis
        '
        Me.CBMWWWEBOTPlaneadoVis.AutoSize = True
        Me.CBMWWWEBOTPlaneadoVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBOTPlaneadoVis.Name = "CBMWWWEBOTPlaneadoVis"
        Me.CBMWWWEBOTPlaneadoVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBOTPlaneadoVis.TabIndex = 20
        Me.CBMWWWEBOTPlaneadoVis.Text = "Visível"
        Me.CBMWWWEBOTPlaneadoVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBOTPlaneadoVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBOTPlaneadoVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBOTPlaneadoVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBOTObjectoVis
        '
        Me.CBMWWWEBOTObjectoVis.AutoSize = True
        Me.CBMWWWEBOTObjectoVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBOTObjectoVis.Name = "CBMWWWEBOTObjectoVis"
        Me.CBMWWWEBOTObjectoVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBOTObjectoVis.TabIndex = 21
        Me.CBMWWWEBOTObjectoVis.Text = "Visível"
        Me.CBMWWWEBOTObjectoVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBOTObjectoVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBOTObjectoVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBOTObjectoVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBOTSistemaVis
        '
        Me.CBMWWWEBOTSistemaVis.AutoSize = True
        Me.CBMWWWEBOTSistemaVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBOTSistemaVis.Name = "CBMWWWEBOTSistemaVis"
        Me.CBMWWWEBOTSistemaVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBOTSistemaVis.TabIndex = 22
        Me.CBMWWWEBOTSistemaVis.Text = "Visível"
        Me.CBMWWWEBOTSistemaVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBOTSistemaVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBOTSistemaVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBOTSistemaVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBMWWWEBOTDocumentosVis
        '
        Me.CBMWWWEBOTDocumentosVis.AutoSize = True
        Me.CBMWWWEBOTDocumentosVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBOTDocumentosVis.Name = "CBMWWWEBOTDocumentosVis"
        Me.CBMWWWEBOTDocumentosVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBOTDocumentosVis.TabIndex = 23
        Me.CBMWWWEBOTDocumentosVis.Text = "Visível"
        Me.CBMWWWEBOTDocumentosVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBOTDocumentosVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBOTDocumentosVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBOTDocumentosVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'LBMWWWEBOTCausa
        '
        Me.LBMWWWEBOTCausa.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBOTCausa.Name = "LBMWWWEBOTCausa"
        Me.LBMWWWEBOTCausa.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBOTCausa.TabIndex = 24
        Me.LBMWWWEBOTCausa.Text = "Causa"
        Me.LBMWWWEBOTCausa.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBOTCausa.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBOTCausa.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBOTCausa.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBOTCausa.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBMWWWEBOTSintoma
        '
        Me.LBMWWWEBOTSintoma.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBOTSintoma.Name = "LBMWWWEBOTSintoma"
        Me.LBMWWWEBOTSintoma.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBOTSintoma.TabIndex = 25
        Me.LBMWWWEBOTSintoma.Text = "Sintoma"
        Me.LBMWWWEBOTSintoma.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBOTSintoma.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBOTSintoma.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBOTSintoma.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBOTSintoma.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBMWWWEBOTOrgao
        '
        Me.LBMWWWEBOTOrgao.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBOTOrgao.Name = "LBMWWWEBOTOrgao"
        Me.LBMWWWEBOTOrgao.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBOTOrgao.TabIndex = 26
        Me.LBMWWWEBOTOrgao.Text = "Órgão"
        Me.LBMWWWEBOTOrgao.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBOTOrgao.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBOTOrgao.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBOTOrgao.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBOTOrgao.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBMWWWEBOTPedMan
        '
        Me.LBMWWWEBOTPedMan.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBOTPedMan.Name = "LBMWWWEBOTPedMan"
        Me.LBMWWWEBOTPedMan.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBOTPedMan.TabIndex = 27
        Me.LBMWWWEBOTPedMan.Text = "Pedidos de Manutenção"
        Me.LBMWWWEBOTPedMan.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBOTPedMan.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBOTPedMan.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBOTPedMan.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBOTPedMan.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBMWWWEBOTPlaneado
        '
        Me.LBMWWWEBOTPlaneado.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBOTPlaneado.Name = "LBMWWWEBOTPlaneado"
        Me.LBMWWWEBOTPlaneado.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBOTPlaneado.TabIndex = 28
        Me.LBMWWWEBOTPlaneado.Text = "Planeado"
        Me.LBMWWWEBOTPlaneado.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBOTPlaneado.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBOTPlaneado.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBOTPlaneado.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBOTPlaneado.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBMWWWEBOTObjecto
        '
        Me.LBMWWWEBOTObjecto.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBOTObjecto.Name = "LBMWWWEBOTObjecto"
        Me.LBMWWWEBOTObjecto.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBOTObjecto.TabIndex = 29
        Me.LBMWWWEBOTObjecto.Text = "Objecto"
        Me.LBMWWWEBOTObjecto.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBOTObjecto.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBOTObjecto.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBOTObjecto.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBOTObjecto.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBMWWWEBOTSistema
        '
        Me.LBMWWWEBOTSistema.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBOTSistema.Name = "LBMWWWEBOTSistema"
        Me.LBMWWWEBOTSistema.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBOTSistema.TabIndex = 30
        Me.LBMWWWEBOTSistema.Text = "Sistema"
        Me.LBMWWWEBOTSistema.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBOTSistema.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBOTSistema.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBOTSistema.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBOTSistema.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBMWWWEBOTDocumentos
        '
        Me.LBMWWWEBOTDocumentos.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBOTDocumentos.Name = "LBMWWWEBOTDocumentos"
        Me.LBMWWWEBOTDocumentos.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBOTDocumentos.TabIndex = 31
        Me.LBMWWWEBOTDocumentos.Text = "Documentos"
        Me.LBMWWWEBOTDocumentos.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBOTDocumentos.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBOTDocumentos.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBOTDocumentos.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBOTDocumentos.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CBMWWWEBOTResponsavelVis
        '
        Me.CBMWWWEBOTResponsavelVis.AutoSize = True
        Me.CBMWWWEBOTResponsavelVis.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBOTResponsavelVis.Name = "CBMWWWEBOTResponsavelVis"
        Me.CBMWWWEBOTResponsavelVis.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBOTResponsavelVis.TabIndex = 32
        Me.CBMWWWEBOTResponsavelVis.Text = "Visível"
        Me.CBMWWWEBOTResponsavelVis.UseVisualStyleBackColor = True
        Me.CBMWWWEBOTResponsavelVis.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBOTResponsavelVis.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBOTResponsavelVis.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'LBMWWWEBOTResponsavel
        '
        Me.LBMWWWEBOTResponsavel.Location = New System.Drawing.Point(3, 0)
        Me.LBMWWWEBOTResponsavel.Name = "LBMWWWEBOTResponsavel"
        Me.LBMWWWEBOTResponsavel.Size = New System.Drawing.Size(150, 40)
        Me.LBMWWWEBOTResponsavel.TabIndex = 33
        Me.LBMWWWEBOTResponsavel.Text = "Responsável"
        Me.LBMWWWEBOTResponsavel.BackColor = System.Drawing.Color.White
        Me.LBMWWWEBOTResponsavel.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBMWWWEBOTResponsavel.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMWWWEBOTResponsavel.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBMWWWEBOTResponsavel.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CBMWWWEBOTVerTarefas
        '
        Me.CBMWWWEBOTVerTarefas.AutoSize = True
        Me.CBMWWWEBOTVerTarefas.Location = New System.Drawing.Point(10, 10)
        Me.CBMWWWEBOTVerTarefas.Name = "CBMWWWEBOTVerTarefas"
        Me.CBMWWWEBOTVerTarefas.Size = New System.Drawing.Size(200, 25)
        Me.CBMWWWEBOTVerTarefas.TabIndex = 34
        Me.CBMWWWEBOTVerTarefas.Text = "Ver tarefas"
        Me.CBMWWWEBOTVerTarefas.UseVisualStyleBackColor = True
        Me.CBMWWWEBOTVerTarefas.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMWWWEBOTVerTarefas.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMWWWEBOTVerTarefas.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.TBLMWWWEBTrabalhosOpcoes.SetColumnSpan(Me.CBMWWWEBOTVerTarefas, 3)
        '
        'TBLReqCmp
        '
        Me.TBLReqCmp.Controls.Add(Me.TBLReqCmpCamposObg, 0, 0)
        Me.TBLReqCmp.AutoSize = True
        Me.TBLReqCmp.ColumnCount = 1
        Me.TBLReqCmp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLReqCmp.Location = New System.Drawing.Point(0, 0)
        Me.TBLReqCmp.Name = "TBLReqCmp"
        Me.TBLReqCmp.Size = New System.Drawing.Size(635, 100)
        Me.TBLReqCmp.TabIndex = 4
        Me.TBLReqCmp.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLReqCmp.RowCount = 2
        Me.TBLReqCmp.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLReqCmp.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLReqCmp.Visible = False
        '
        'TBLReqCmpCamposObg
        '
        Me.TBLReqCmpCamposObg.Controls.Add(Me.CBPedidosCmpObservacoes, 0, 1)
        Me.TBLReqCmpCamposObg.Controls.Add(Me.LBPedidosCmpObg, 0, 0)
        Me.TBLReqCmpCamposObg.AutoSize = True
        Me.TBLReqCmpCamposObg.ColumnCount = 1
        Me.TBLReqCmpCamposObg.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 630.0!))
        Me.TBLReqCmpCamposObg.Location = New System.Drawing.Point(3, 3)
        Me.TBLReqCmpCamposObg.Name = "TBLReqCmpCamposObg"
        Me.TBLReqCmpCamposObg.Size = New System.Drawing.Size(629, 80)
        Me.TBLReqCmpCamposObg.TabIndex = 0
        Me.TBLReqCmpCamposObg.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLReqCmpCamposObg.RowCount = 2
        Me.TBLReqCmpCamposObg.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLReqCmpCamposObg.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        '
        'CBPedidosCmpObservacoes
        '
        Me.CBPedidosCmpObservacoes.AutoSize = True
        Me.CBPedidosCmpObservacoes.Location = New System.Drawing.Point(10, 10)
        Me.CBPedidosCmpObservacoes.Name = "CBPedidosCmpObservacoes"
        Me.CBPedidosCmpObservacoes.Size = New System.Drawing.Size(200, 25)
        Me.CBPedidosCmpObservacoes.TabIndex = 0
        Me.CBPedidosCmpObservacoes.Text = "Observações - Outros"
        Me.CBPedidosCmpObservacoes.UseVisualStyleBackColor = True
        Me.CBPedidosCmpObservacoes.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBPedidosCmpObservacoes.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBPedidosCmpObservacoes.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'LBPedidosCmpObg
        '
        Me.LBPedidosCmpObg.Location = New System.Drawing.Point(3, 0)
        Me.LBPedidosCmpObg.Name = "LBPedidosCmpObg"
        Me.LBPedidosCmpObg.Size = New System.Drawing.Size(623, 40)
        Me.LBPedidosCmpObg.TabIndex = 1
        Me.LBPedidosCmpObg.Text = "Campos obrigatórios"
        Me.LBPedidosCmpObg.BackColor = System.Drawing.Color.White
        Me.LBPedidosCmpObg.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBPedidosCmpObg.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPedidosCmpObg.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBPedidosCmpObg.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.TBLReqCmpCamposObg.SetColumnSpan(Me.LBPedidosCmpObg, 1)
        '
        'TBLEncomendas
        '
        Me.TBLEncomendas.Controls.Add(Me.TBLEncomendasCodEnc, 0, 0)
        Me.TBLEncomendas.AutoSize = True
        Me.TBLEncomendas.ColumnCount = 1
        Me.TBLEncomendas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLEncomendas.Location = New System.Drawing.Point(0, 0)
        Me.TBLEncomendas.Name = "TBLEncomendas"
        Me.TBLEncomendas.Size = New System.Drawing.Size(635, 100)
        Me.TBLEncomendas.TabIndex = 5
        Me.TBLEncomendas.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLEncomendas.RowCount = 2
        Me.TBLEncomendas.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLEncomendas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLEncomendas.Visible = False
        '
        'TBLEncomendasCodEnc
        '
        Me.TBLEncomendasCodEnc.Controls.Add(Me.CBVlrEnc2, 3, 2)
        Me.TBLEncomendasCodEnc.Controls.Add(Me.CBVlrEnc1, 3, 1)
        Me.TBLEncomendasCodEnc.Controls.Add(Me.CBCodEnc1, 2, 1)
        Me.TBLEncomendasCodEnc.Controls.Add(Me.CBCodEnc2, 2, 2)
        Me.TBLEncomendasCodEnc.Controls.Add(Me.CodEnc1, 1, 1)
        Me.TBLEncomendasCodEnc.Controls.Add(Me.CodEnc2, 1, 2)
        Me.TBLEncomendasCodEnc.Controls.Add(Me.LBCodEnc1, 0, 1)
        Me.TBLEncomendasCodEnc.Controls.Add(Me.LBCodEnc2, 0, 2)
        Me.TBLEncomendasCodEnc.Controls.Add(Me.LBCodEnc, 0, 0)
        Me.TBLEncomendasCodEnc.AutoSize = True
        Me.TBLEncomendasCodEnc.ColumnCount = 4
        Me.TBLEncomendasCodEnc.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TBLEncomendasCodEnc.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TBLEncomendasCodEnc.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TBLEncomendasCodEnc.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 190.0!))
        Me.TBLEncomendasCodEnc.Location = New System.Drawing.Point(3, 3)
        Me.TBLEncomendasCodEnc.Name = "TBLEncomendasCodEnc"
        Me.TBLEncomendasCodEnc.Size = New System.Drawing.Size(629, 120)
        Me.TBLEncomendasCodEnc.TabIndex = 0
        Me.TBLEncomendasCodEnc.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLEncomendasCodEnc.RowCount = 3
        Me.TBLEncomendasCodEnc.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLEncomendasCodEnc.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLEncomendasCodEnc.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        '
        'CBVlrEnc2
        '
        Me.CBVlrEnc2.AutoSize = True
        Me.CBVlrEnc2.Location = New System.Drawing.Point(10, 10)
        Me.CBVlrEnc2.Name = "CBVlrEnc2"
        Me.CBVlrEnc2.Size = New System.Drawing.Size(200, 25)
        Me.CBVlrEnc2.TabIndex = 0
        Me.CBVlrEnc2.Text = "Agrupar Valores"
        Me.CBVlrEnc2.UseVisualStyleBackColor = True
        Me.CBVlrEnc2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBVlrEnc2.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBVlrEnc2.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBVlrEnc1
        '
        Me.CBVlrEnc1.AutoSize = True
        Me.CBVlrEnc1.Location = New System.Drawing.Point(10, 10)
        Me.CBVlrEnc1.Name = "CBVlrEnc1"
        Me.CBVlrEnc1.Size = New System.Drawing.Size(200, 25)
        Me.CBVlrEnc1.TabIndex = 1
        Me.CBVlrEnc1.Text = "Agrupar Valores"
        Me.CBVlrEnc1.UseVisualStyleBackColor = True
        Me.CBVlrEnc1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBVlrEnc1.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBVlrEnc1.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBCodEnc1
        '
        Me.CBCodEnc1.AutoSize = True
        Me.CBCodEnc1.Location = New System.Drawing.Point(10, 10)
        Me.CBCodEnc1.Name = "CBCodEnc1"
        Me.CBCodEnc1.Size = New System.Drawing.Size(200, 25)
        Me.CBCodEnc1.TabIndex = 2
        Me.CBCodEnc1.Text = "Obrigatório"
        Me.CBCodEnc1.UseVisualStyleBackColor = True
        Me.CBCodEnc1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBCodEnc1.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBCodEnc1.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBCodEnc2
        '
        Me.CBCodEnc2.AutoSize = True
        Me.CBCodEnc2.Location = New System.Drawing.Point(10, 10)
        Me.CBCodEnc2.Name = "CBCodEnc2"
        Me.CBCodEnc2.Size = New System.Drawing.Size(200, 25)
        Me.CBCodEnc2.TabIndex = 3
        Me.CBCodEnc2.Text = "Obrigatório"
        Me.CBCodEnc2.UseVisualStyleBackColor = True
        Me.CBCodEnc2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBCodEnc2.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBCodEnc2.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CodEnc1
        '
        Me.CodEnc1.Location = New System.Drawing.Point(15, 8)
        Me.CodEnc1.Name = "CodEnc1"
        Me.CodEnc1.Size = New System.Drawing.Size(150, 25)
        Me.CodEnc1.TabIndex = 4
        Me.CodEnc1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodEnc1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodEnc1.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        '
        'CodEnc2
        '
        Me.CodEnc2.Location = New System.Drawing.Point(15, 8)
        Me.CodEnc2.Name = "CodEnc2"
        Me.CodEnc2.Size = New System.Drawing.Size(150, 25)
        Me.CodEnc2.TabIndex = 5
        Me.CodEnc2.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodEnc2.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodEnc2.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        '
        'LBCodEnc1
        '
        Me.LBCodEnc1.Location = New System.Drawing.Point(3, 0)
        Me.LBCodEnc1.Name = "LBCodEnc1"
        Me.LBCodEnc1.Size = New System.Drawing.Size(150, 40)
        Me.LBCodEnc1.TabIndex = 6
        Me.LBCodEnc1.Text = "Código 01"
        Me.LBCodEnc1.BackColor = System.Drawing.Color.White
        Me.LBCodEnc1.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCodEnc1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodEnc1.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBCodEnc1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBCodEnc2
        '
        Me.LBCodEnc2.Location = New System.Drawing.Point(3, 0)
        Me.LBCodEnc2.Name = "LBCodEnc2"
        Me.LBCodEnc2.Size = New System.Drawing.Size(150, 40)
        Me.LBCodEnc2.TabIndex = 7
        Me.LBCodEnc2.Text = "Código 02"
        Me.LBCodEnc2.BackColor = System.Drawing.Color.White
        Me.LBCodEnc2.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCodEnc2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodEnc2.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBCodEnc2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBCodEnc
        '
        Me.LBCodEnc.Location = New System.Drawing.Point(3, 0)
        Me.LBCodEnc.Name = "LBCodEnc"
        Me.LBCodEnc.Size = New System.Drawing.Size(623, 40)
        Me.LBCodEnc.TabIndex = 8
        Me.LBCodEnc.Text = "Códigos da Encomenda"
        Me.LBCodEnc.BackColor = System.Drawing.Color.White
        Me.LBCodEnc.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCodEnc.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodEnc.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBCodEnc.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.TBLEncomendasCodEnc.SetColumnSpan(Me.LBCodEnc, 4)
        '
        'TBLPedidosMan
        '
        Me.TBLPedidosMan.Controls.Add(Me.TBLPedidosManCodPTS, 0, 0)
        Me.TBLPedidosMan.Controls.Add(Me.TBLPedidosManCamposObg, 0, 1)
        Me.TBLPedidosMan.Controls.Add(Me.TBLPedidosManGrauUrgencia, 0, 2)
        Me.TBLPedidosMan.AutoSize = True
        Me.TBLPedidosMan.ColumnCount = 1
        Me.TBLPedidosMan.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLPedidosMan.Location = New System.Drawing.Point(0, 0)
        Me.TBLPedidosMan.Name = "TBLPedidosMan"
        Me.TBLPedidosMan.Size = New System.Drawing.Size(635, 100)
        Me.TBLPedidosMan.TabIndex = 6
        Me.TBLPedidosMan.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLPedidosMan.RowCount = 4
        Me.TBLPedidosMan.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLPedidosMan.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLPedidosMan.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLPedidosMan.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLPedidosMan.Visible = False
        '
        'TBLPedidosManCodPTS
        '
        Me.TBLPedidosManCodPTS.Controls.Add(Me.CBCodPedMan01AgrVlrSel, 2, 2)
        Me.TBLPedidosManCodPTS.Controls.Add(Me.CBCodPedMan02AgrVlrSel, 2, 4)
        Me.TBLPedidosManCodPTS.Controls.Add(Me.CBCodPedMan02AgrVlr, 3, 3)
        Me.TBLPedidosManCodPTS.Controls.Add(Me.CBCodPedMan01AgrVlr, 3, 1)
        Me.TBLPedidosManCodPTS.Controls.Add(Me.CBCodPedMan01Obg, 2, 1)
        Me.TBLPedidosManCodPTS.Controls.Add(Me.CBCodPedMan02Obg, 2, 3)
        Me.TBLPedidosManCodPTS.Controls.Add(Me.CodPedMan01, 1, 1)
        Me.TBLPedidosManCodPTS.Controls.Add(Me.CodPedMan02, 1, 3)
        Me.TBLPedidosManCodPTS.Controls.Add(Me.LBCodPedMan01, 0, 1)
        Me.TBLPedidosManCodPTS.Controls.Add(Me.LBCodPedMan02, 0, 3)
        Me.TBLPedidosManCodPTS.Controls.Add(Me.LBCodPTS, 0, 0)
        Me.TBLPedidosManCodPTS.AutoSize = True
        Me.TBLPedidosManCodPTS.ColumnCount = 4
        Me.TBLPedidosManCodPTS.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TBLPedidosManCodPTS.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TBLPedidosManCodPTS.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TBLPedidosManCodPTS.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 190.0!))
        Me.TBLPedidosManCodPTS.Location = New System.Drawing.Point(3, 3)
        Me.TBLPedidosManCodPTS.Name = "TBLPedidosManCodPTS"
        Me.TBLPedidosManCodPTS.Size = New System.Drawing.Size(629, 200)
        Me.TBLPedidosManCodPTS.TabIndex = 0
        Me.TBLPedidosManCodPTS.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLPedidosManCodPTS.RowCount = 5
        Me.TBLPedidosManCodPTS.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPedidosManCodPTS.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPedidosManCodPTS.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPedidosManCodPTS.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPedidosManCodPTS.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        '
        'CBCodPedMan01AgrVlrSel
        '
        Me.CBCodPedMan01AgrVlrSel.AutoSize = True
        Me.CBCodPedMan01AgrVlrSel.Location = New System.Drawing.Point(10, 10)
        Me.CBCodPedMan01AgrVlrSel.Name = "CBCodPedMan01AgrVlrSel"
        Me.CBCodPedMan01AgrVlrSel.Size = New System.Drawing.Size(200, 25)
        Me.CBCodPedMan01AgrVlrSel.TabIndex = 0
        Me.CBCodPedMan01AgrVlrSel.Text = "Agrupar Valores - Selecção"
        Me.CBCodPedMan01AgrVlrSel.UseVisualStyleBackColor = True
        Me.CBCodPedMan01AgrVlrSel.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBCodPedMan01AgrVlrSel.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBCodPedMan01AgrVlrSel.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.TBLPedidosManCodPTS.SetColumnSpan(Me.CBCodPedMan01AgrVlrSel, 2)
        '
        'CBCodPedMan02AgrVlrSel
        '
        Me.CBCodPedMan02AgrVlrSel.AutoSize = True
        Me.CBCodPedMan02AgrVlrSel.Location = New System.Drawing.Point(10, 10)
        Me.CBCodPedMan02AgrVlrSel.Name = "CBCodPedMan02AgrVlrSel"
        Me.CBCodPedMan02AgrVlrSel.Size = New System.Drawing.Size(200, 25)
        Me.CBCodPedMan02AgrVlrSel.TabIndex = 1
        Me.CBCodPedMan02AgrVlrSel.Text = "Agrupar Valores - Selecção"
        Me.CBCodPedMan02AgrVlrSel.UseVisualStyleBackColor = True
        Me.CBCodPedMan02AgrVlrSel.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBCodPedMan02AgrVlrSel.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBCodPedMan02AgrVlrSel.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.TBLPedidosManCodPTS.SetColumnSpan(Me.CBCodPedMan02AgrVlrSel, 2)
        '
        'CBCodPedMan02AgrVlr
        '
        Me.CBCodPedMan02AgrVlr.AutoSize = True
        Me.CBCodPedMan02AgrVlr.Location = New System.Drawing.Point(10, 10)
        Me.CBCodPedMan02AgrVlr.Name = "CBCodPedMan02AgrVlr"
        Me.CBCodPedMan02AgrVlr.Size = New System.Drawing.Size(200, 25)
        Me.CBCodPedMan02AgrVlr.TabIndex = 2
        Me.CBCodPedMan02AgrVlr.Text = "Agrupar Valores"
        Me.CBCodPedMan02AgrVlr.UseVisualStyleBackColor = True
        Me.CBCodPedMan02AgrVlr.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBCodPedMan02AgrVlr.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBCodPedMan02AgrVlr.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBCodPedMan01AgrVlr
        '
        Me.CBCodPedMan01AgrVlr.AutoSize = True
        Me.CBCodPedMan01AgrVlr.Location = New System.Drawing.Point(10, 10)
        Me.CBCodPedMan01AgrVlr.Name = "CBCodPedMan01AgrVlr"
        Me.CBCodPedMan01AgrVlr.Size = New System.Drawing.Size(200, 25)
        Me.CBCodPedMan01AgrVlr.TabIndex = 3
        Me.CBCodPedMan01AgrVlr.Text = "Agrupar Valores"
        Me.CBCodPedMan01AgrVlr.UseVisualStyleBackColor = True
        Me.CBCodPedMan01AgrVlr.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBCodPedMan01AgrVlr.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBCodPedMan01AgrVlr.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBCodPedMan01Obg
        '
        Me.CBCodPedMan01Obg.AutoSize = True
        Me.CBCodPedMan01Obg.Location = New System.Drawing.Point(10, 10)
        Me.CBCodPedMan01Obg.Name = "CBCodPedMan01Obg"
        Me.CBCodPedMan01Obg.Size = New System.Drawing.Size(200, 25)
        Me.CBCodPedMan01Obg.TabIndex = 4
        Me.CBCodPedMan01Obg.Text = "Obrigatório"
        Me.CBCodPedMan01Obg.UseVisualStyleBackColor = True
        Me.CBCodPedMan01Obg.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBCodPedMan01Obg.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBCodPedMan01Obg.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBCodPedMan02Obg
        '
        Me.CBCodPedMan02Obg.AutoSize = True
        Me.CBCodPedMan02Obg.Location = New System.Drawing.Point(10, 10)
        Me.CBCodPedMan02Obg.Name = "CBCodPedMan02Obg"
        Me.CBCodPedMan02Obg.Size = New System.Drawing.Size(200, 25)
        Me.CBCodPedMan02Obg.TabIndex = 5
        Me.CBCodPedMan02Obg.Text = "Obrigatório"
        Me.CBCodPedMan02Obg.UseVisualStyleBackColor = True
        Me.CBCodPedMan02Obg.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBCodPedMan02Obg.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBCodPedMan02Obg.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CodPedMan01
        '
        Me.CodPedMan01.Location = New System.Drawing.Point(15, 8)
        Me.CodPedMan01.Name = "CodPedMan01"
        Me.CodPedMan01.Size = New System.Drawing.Size(150, 25)
        Me.CodPedMan01.TabIndex = 6
        Me.CodPedMan01.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodPedMan01.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodPedMan01.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        '
        'CodPedMan02
        '
        Me.CodPedMan02.Location = New System.Drawing.Point(15, 8)
        Me.CodPedMan02.Name = "CodPedMan02"
        Me.CodPedMan02.Size = New System.Drawing.Size(150, 25)
        Me.CodPedMan02.TabIndex = 7
        Me.CodPedMan02.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodPedMan02.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodPedMan02.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        '
        'LBCodPedMan01
        '
        Me.LBCodPedMan01.Location = New System.Drawing.Point(3, 0)
        Me.LBCodPedMan01.Name = "LBCodPedMan01"
        Me.LBCodPedMan01.Size = New System.Drawing.Size(150, 40)
        Me.LBCodPedMan01.TabIndex = 8
        Me.LBCodPedMan01.Text = "Código 01"
        Me.LBCodPedMan01.BackColor = System.Drawing.Color.White
        Me.LBCodPedMan01.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCodPedMan01.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodPedMan01.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBCodPedMan01.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBCodPedMan02
        '
        Me.LBCodPedMan02.Location = New System.Drawing.Point(3, 0)
        Me.LBCodPedMan02.Name = "LBCodPedMan02"
        Me.LBCodPedMan02.Size = New System.Drawing.Size(150, 40)
        Me.LBCodPedMan02.TabIndex = 9
        Me.LBCodPedMan02.Text = "Código 02"
        Me.LBCodPedMan02.BackColor = System.Drawing.Color.White
        Me.LBCodPedMan02.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCodPedMan02.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodPedMan02.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBCodPedMan02.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBCodPTS
        '
        Me.LBCodPTS.Location = New System.Drawing.Point(3, 0)
        Me.LBCodPTS.Name = "LBCodPTS"
        Me.LBCodPTS.Size = New System.Drawing.Size(623, 40)
        Me.LBCodPTS.TabIndex = 10
        Me.LBCodPTS.Text = "Códigos dos Pedidos"
        Me.LBCodPTS.BackColor = System.Drawing.Color.White
        Me.LBCodPTS.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCodPTS.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodPTS.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBCodPTS.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.TBLPedidosManCodPTS.SetColumnSpan(Me.LBCodPTS, 4)
        '
        'TBLPedidosManCamposObg
        '
        Me.TBLPedidosManCamposObg.Controls.Add(Me.CBPedManSolictObrigatorio, 0, 2)
        Me.TBLPedidosManCamposObg.Controls.Add(Me.CBPedManCampoObg, 1, 1)
        Me.TBLPedidosManCamposObg.Controls.Add(Me.LBPedManCampoObgDestino, 0, 1)
        Me.TBLPedidosManCamposObg.Controls.Add(Me.LBPedManCampoObg, 0, 0)
        Me.TBLPedidosManCamposObg.AutoSize = True
        Me.TBLPedidosManCamposObg.ColumnCount = 3
        Me.TBLPedidosManCamposObg.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TBLPedidosManCamposObg.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TBLPedidosManCamposObg.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 300.0!))
        Me.TBLPedidosManCamposObg.Location = New System.Drawing.Point(3, 3)
        Me.TBLPedidosManCamposObg.Name = "TBLPedidosManCamposObg"
        Me.TBLPedidosManCamposObg.Size = New System.Drawing.Size(629, 120)
        Me.TBLPedidosManCamposObg.TabIndex = 1
        Me.TBLPedidosManCamposObg.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLPedidosManCamposObg.RowCount = 3
        Me.TBLPedidosManCamposObg.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPedidosManCamposObg.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPedidosManCamposObg.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        '
        'CBPedManSolictObrigatorio
        '
        Me.CBPedManSolictObrigatorio.AutoSize = True
        Me.CBPedManSolictObrigatorio.Location = New System.Drawing.Point(10, 10)
        Me.CBPedManSolictObrigatorio.Name = "CBPedManSolictObrigatorio"
        Me.CBPedManSolictObrigatorio.Size = New System.Drawing.Size(200, 25)
        Me.CBPedManSolictObrigatorio.TabIndex = 0
        Me.CBPedManSolictObrigatorio.Text = "Especialidade / Workflow"
        Me.CBPedManSolictObrigatorio.UseVisualStyleBackColor = True
        Me.CBPedManSolictObrigatorio.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBPedManSolictObrigatorio.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBPedManSolictObrigatorio.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.TBLPedidosManCamposObg.SetColumnSpan(Me.CBPedManSolictObrigatorio, 3)
        '
        'CBPedManCampoObg
        '
        Me.CBPedManCampoObg.FormattingEnabled = True
        Me.CBPedManCampoObg.Location = New System.Drawing.Point(15, 8)
        Me.CBPedManCampoObg.Name = "CBPedManCampoObg"
        Me.CBPedManCampoObg.Size = New System.Drawing.Size(170, 25)
        Me.CBPedManCampoObg.TabIndex = 1
        Me.CBPedManCampoObg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPedManCampoObg.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBPedManCampoObg.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBPedManCampoObg.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        '
        'LBPedManCampoObgDestino
        '
        Me.LBPedManCampoObgDestino.Location = New System.Drawing.Point(3, 0)
        Me.LBPedManCampoObgDestino.Name = "LBPedManCampoObgDestino"
        Me.LBPedManCampoObgDestino.Size = New System.Drawing.Size(150, 40)
        Me.LBPedManCampoObgDestino.TabIndex = 2
        Me.LBPedManCampoObgDestino.Text = "Destino"
        Me.LBPedManCampoObgDestino.BackColor = System.Drawing.Color.White
        Me.LBPedManCampoObgDestino.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBPedManCampoObgDestino.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPedManCampoObgDestino.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBPedManCampoObgDestino.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBPedManCampoObg
        '
        Me.LBPedManCampoObg.Location = New System.Drawing.Point(3, 0)
        Me.LBPedManCampoObg.Name = "LBPedManCampoObg"
        Me.LBPedManCampoObg.Size = New System.Drawing.Size(623, 40)
        Me.LBPedManCampoObg.TabIndex = 3
        Me.LBPedManCampoObg.Text = "Campos obrigatórios"
        Me.LBPedManCampoObg.BackColor = System.Drawing.Color.White
        Me.LBPedManCampoObg.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBPedManCampoObg.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPedManCampoObg.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBPedManCampoObg.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.TBLPedidosManCamposObg.SetColumnSpan(Me.LBPedManCampoObg, 3)
        '
        'TBLPedidosManGrauUrgencia
        '
        Me.TBLPedidosManGrauUrgencia.Controls.Add(Me.LBGrauUrgenciaPedMan, 0, 1)
        Me.TBLPedidosManGrauUrgencia.Controls.Add(Me.ReporGrauUrgenciaPedMan, 2, 1)
        Me.TBLPedidosManGrauUrgencia.Controls.Add(Me.TBGrauUrgenciaPedMan, 1, 1)
        Me.TBLPedidosManGrauUrgencia.Controls.Add(Me.LBPedManGrauUrgencia, 0, 0)
        Me.TBLPedidosManGrauUrgencia.AutoSize = True
        Me.TBLPedidosManGrauUrgencia.ColumnCount = 3
        Me.TBLPedidosManGrauUrgencia.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 230.0!))
        Me.TBLPedidosManGrauUrgencia.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TBLPedidosManGrauUrgencia.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.TBLPedidosManGrauUrgencia.Location = New System.Drawing.Point(3, 3)
        Me.TBLPedidosManGrauUrgencia.Name = "TBLPedidosManGrauUrgencia"
        Me.TBLPedidosManGrauUrgencia.Size = New System.Drawing.Size(629, 160)
        Me.TBLPedidosManGrauUrgencia.TabIndex = 2
        Me.TBLPedidosManGrauUrgencia.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLPedidosManGrauUrgencia.RowCount = 2
        Me.TBLPedidosManGrauUrgencia.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLPedidosManGrauUrgencia.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        '
        'LBGrauUrgenciaPedMan
        '
        Me.LBGrauUrgenciaPedMan.Location = New System.Drawing.Point(15, 8)
        Me.LBGrauUrgenciaPedMan.Name = "LBGrauUrgenciaPedMan"
        Me.LBGrauUrgenciaPedMan.Size = New System.Drawing.Size(200, 108)
        Me.LBGrauUrgenciaPedMan.TabIndex = 0
        Me.LBGrauUrgenciaPedMan.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBGrauUrgenciaPedMan.FormattingEnabled = True
        Me.LBGrauUrgenciaPedMan.ItemHeight = 17
        Me.LBGrauUrgenciaPedMan.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        '
        'ReporGrauUrgenciaPedMan
        '
        Me.ReporGrauUrgenciaPedMan.Location = New System.Drawing.Point(15, 8)
        Me.ReporGrauUrgenciaPedMan.Name = "ReporGrauUrgenciaPedMan"
        Me.ReporGrauUrgenciaPedMan.Size = New System.Drawing.Size(90, 25)
        Me.ReporGrauUrgenciaPedMan.TabIndex = 1
        Me.ReporGrauUrgenciaPedMan.Text = "Repor"
        Me.ReporGrauUrgenciaPedMan.UseVisualStyleBackColor = True
        Me.ReporGrauUrgenciaPedMan.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReporGrauUrgenciaPedMan.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        '
        'TBGrauUrgenciaPedMan
        '
        Me.TBGrauUrgenciaPedMan.Location = New System.Drawing.Point(15, 8)
        Me.TBGrauUrgenciaPedMan.Name = "TBGrauUrgenciaPedMan"
        Me.TBGrauUrgenciaPedMan.Size = New System.Drawing.Size(150, 25)
        Me.TBGrauUrgenciaPedMan.TabIndex = 2
        Me.TBGrauUrgenciaPedMan.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBGrauUrgenciaPedMan.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBGrauUrgenciaPedMan.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        '
        'LBPedManGrauUrgencia
        '
        Me.LBPedManGrauUrgencia.Location = New System.Drawing.Point(3, 0)
        Me.LBPedManGrauUrgencia.Name = "LBPedManGrauUrgencia"
        Me.LBPedManGrauUrgencia.Size = New System.Drawing.Size(623, 40)
        Me.LBPedManGrauUrgencia.TabIndex = 3
        Me.LBPedManGrauUrgencia.Text = "Grau de Urgência"
        Me.LBPedManGrauUrgencia.BackColor = System.Drawing.Color.White
        Me.LBPedManGrauUrgencia.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBPedManGrauUrgencia.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPedManGrauUrgencia.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBPedManGrauUrgencia.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.TBLPedidosManGrauUrgencia.SetColumnSpan(Me.LBPedManGrauUrgencia, 3)
        '
        'TBLTrabalhos
        '
        Me.TBLTrabalhos.Controls.Add(Me.TBLTrabalhosGrauUrgencia, 0, 2)
        Me.TBLTrabalhos.Controls.Add(Me.TBLTrabalhosCamposObg, 0, 1)
        Me.TBLTrabalhos.Controls.Add(Me.TBLTrabalhosCodOT, 0, 0)
        Me.TBLTrabalhos.AutoSize = True
        Me.TBLTrabalhos.ColumnCount = 1
        Me.TBLTrabalhos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLTrabalhos.Location = New System.Drawing.Point(0, 0)
        Me.TBLTrabalhos.Name = "TBLTrabalhos"
        Me.TBLTrabalhos.Size = New System.Drawing.Size(635, 100)
        Me.TBLTrabalhos.TabIndex = 7
        Me.TBLTrabalhos.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLTrabalhos.RowCount = 4
        Me.TBLTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLTrabalhos.Visible = False
        '
        'TBLTrabalhosGrauUrgencia
        '
        Me.TBLTrabalhosGrauUrgencia.Controls.Add(Me.LBGrauUrgenciaOT, 0, 1)
        Me.TBLTrabalhosGrauUrgencia.Controls.Add(Me.ReporGrauUrgenciaOT, 2, 1)
        Me.TBLTrabalhosGrauUrgencia.Controls.Add(Me.TBGrauUrgenciaOT, 1, 1)
        Me.TBLTrabalhosGrauUrgencia.Controls.Add(Me.LBOTGrauUrgencia, 0, 0)
        Me.TBLTrabalhosGrauUrgencia.AutoSize = True
        Me.TBLTrabalhosGrauUrgencia.ColumnCount = 3
        Me.TBLTrabalhosGrauUrgencia.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 230.0!))
        Me.TBLTrabalhosGrauUrgencia.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TBLTrabalhosGrauUrgencia.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.TBLTrabalhosGrauUrgencia.Location = New System.Drawing.Point(3, 3)
        Me.TBLTrabalhosGrauUrgencia.Name = "TBLTrabalhosGrauUrgencia"
        Me.TBLTrabalhosGrauUrgencia.Size = New System.Drawing.Size(629, 160)
        Me.TBLTrabalhosGrauUrgencia.TabIndex = 0
        Me.TBLTrabalhosGrauUrgencia.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLTrabalhosGrauUrgencia.RowCount = 2
        Me.TBLTrabalhosGrauUrgencia.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosGrauUrgencia.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        '
        'LBGrauUrgenciaOT
        '
        Me.LBGrauUrgenciaOT.Location = New System.Drawing.Point(15, 8)
        Me.LBGrauUrgenciaOT.Name = "LBGrauUrgenciaOT"
        Me.LBGrauUrgenciaOT.Size = New System.Drawing.Size(200, 108)
        Me.LBGrauUrgenciaOT.TabIndex = 0
        Me.LBGrauUrgenciaOT.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBGrauUrgenciaOT.FormattingEnabled = True
        Me.LBGrauUrgenciaOT.ItemHeight = 17
        Me.LBGrauUrgenciaOT.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        '
        'ReporGrauUrgenciaOT
        '
        Me.ReporGrauUrgenciaOT.Location = New System.Drawing.Point(15, 8)
        Me.ReporGrauUrgenciaOT.Name = "ReporGrauUrgenciaOT"
        Me.ReporGrauUrgenciaOT.Size = New System.Drawing.Size(90, 25)
        Me.ReporGrauUrgenciaOT.TabIndex = 1
        Me.ReporGrauUrgenciaOT.Text = "Repor"
        Me.ReporGrauUrgenciaOT.UseVisualStyleBackColor = True
        Me.ReporGrauUrgenciaOT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReporGrauUrgenciaOT.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        '
        'TBGrauUrgenciaOT
        '
        Me.TBGrauUrgenciaOT.Location = New System.Drawing.Point(15, 8)
        Me.TBGrauUrgenciaOT.Name = "TBGrauUrgenciaOT"
        Me.TBGrauUrgenciaOT.Size = New System.Drawing.Size(150, 25)
        Me.TBGrauUrgenciaOT.TabIndex = 2
        Me.TBGrauUrgenciaOT.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBGrauUrgenciaOT.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBGrauUrgenciaOT.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        '
        'LBOTGrauUrgencia
        '
        Me.LBOTGrauUrgencia.Location = New System.Drawing.Point(3, 0)
        Me.LBOTGrauUrgencia.Name = "LBOTGrauUrgencia"
        Me.LBOTGrauUrgencia.Size = New System.Drawing.Size(623, 40)
        Me.LBOTGrauUrgencia.TabIndex = 3
        Me.LBOTGrauUrgencia.Text = "Grau de Urgência"
        Me.LBOTGrauUrgencia.BackColor = System.Drawing.Color.White
        Me.LBOTGrauUrgencia.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBOTGrauUrgencia.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTGrauUrgencia.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBOTGrauUrgencia.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.TBLTrabalhosGrauUrgencia.SetColumnSpan(Me.LBOTGrauUrgencia, 3)
        '
        'TBLTrabalhosCamposObg
        '
        Me.TBLTrabalhosCamposObg.Controls.Add(Me.CBOTRepro, 0, 9)
        Me.TBLTrabalhosCamposObg.Controls.Add(Me.CBOTOrgao, 0, 4)
        Me.TBLTrabalhosCamposObg.Controls.Add(Me.CBOTResponsavelObg, 0, 3)
        Me.TBLTrabalhosCamposObg.Controls.Add(Me.CBOTEspecialidadeObg, 0, 2)
        Me.TBLTrabalhosCamposObg.Controls.Add(Me.LBOTCampoObg, 0, 0)
        Me.TBLTrabalhosCamposObg.Controls.Add(Me.LBOTCampoObgDestino, 0, 1)
        Me.TBLTrabalhosCamposObg.Controls.Add(Me.CBOTCampoObg, 1, 1)
        Me.TBLTrabalhosCamposObg.Controls.Add(Me.CBOTRegMaoObra, 0, 8)
        Me.TBLTrabalhosCamposObg.Controls.Add(Me.CBOTTarefas, 0, 7)
        Me.TBLTrabalhosCamposObg.Controls.Add(Me.CBOTCausa, 0, 6)
        Me.TBLTrabalhosCamposObg.Controls.Add(Me.CBOTSintoma, 0, 5)
        Me.TBLTrabalhosCamposObg.AutoSize = True
        Me.TBLTrabalhosCamposObg.ColumnCount = 3
        Me.TBLTrabalhosCamposObg.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TBLTrabalhosCamposObg.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TBLTrabalhosCamposObg.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 300.0!))
        Me.TBLTrabalhosCamposObg.Location = New System.Drawing.Point(3, 3)
        Me.TBLTrabalhosCamposObg.Name = "TBLTrabalhosCamposObg"
        Me.TBLTrabalhosCamposObg.Size = New System.Drawing.Size(629, 400)
        Me.TBLTrabalhosCamposObg.TabIndex = 1
        Me.TBLTrabalhosCamposObg.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLTrabalhosCamposObg.RowCount = 10
        Me.TBLTrabalhosCamposObg.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosCamposObg.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosCamposObg.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosCamposObg.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosCamposObg.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosCamposObg.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosCamposObg.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosCamposObg.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosCamposObg.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosCamposObg.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        '
        'CBOTRepro
        '
        Me.CBOTRepro.AutoSize = True
        Me.CBOTRepro.Location = New System.Drawing.Point(10, 10)
        Me.CBOTRepro.Name = "CBOTRepro"
        Me.CBOTRepro.Size = New System.Drawing.Size(200, 25)
        Me.CBOTRepro.TabIndex = 0
        Me.CBOTRepro.Text = "Motivo de reprogramação obrigatório"
        Me.CBOTRepro.UseVisualStyleBackColor = True
        Me.CBOTRepro.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBOTRepro.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBOTRepro.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.TBLTrabalhosCamposObg.SetColumnSpan(Me.CBOTRepro, 3)
        '
        'CBOTOrgao
        '
        Me.CBOTOrgao.AutoSize = True
        Me.CBOTOrgao.Location = New System.Drawing.Point(10, 10)
        Me.CBOTOrgao.Name = "CBOTOrgao"
        Me.CBOTOrgao.Size = New System.Drawing.Size(200, 25)
        Me.CBOTOrgao.TabIndex = 1
        Me.CBOTOrgao.Text = "Órgão"
        Me.CBOTOrgao.UseVisualStyleBackColor = True
        Me.CBOTOrgao.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBOTOrgao.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBOTOrgao.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.TBLTrabalhosCamposObg.SetColumnSpan(Me.CBOTOrgao, 2)
        '
        'CBOTResponsavelObg
        '
        Me.CBOTResponsavelObg.AutoSize = True
        Me.CBOTResponsavelObg.Location = New System.Drawing.Point(10, 10)
        Me.CBOTResponsavelObg.Name = "CBOTResponsavelObg"
        Me.CBOTResponsavelObg.Size = New System.Drawing.Size(200, 25)
        Me.CBOTResponsavelObg.TabIndex = 2
        Me.CBOTResponsavelObg.Text = "Responsável"
        Me.CBOTResponsavelObg.UseVisualStyleBackColor = True
        Me.CBOTResponsavelObg.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBOTResponsavelObg.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBOTResponsavelObg.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.TBLTrabalhosCamposObg.SetColumnSpan(Me.CBOTResponsavelObg, 2)
        '
        'CBOTEspecialidadeObg
        '
        Me.CBOTEspecialidadeObg.AutoSize = True
        Me.CBOTEspecialidadeObg.Location = New System.Drawing.Point(10, 10)
        Me.CBOTEspecialidadeObg.Name = "CBOTEspecialidadeObg"
        Me.CBOTEspecialidadeObg.Size = New System.Drawing.Size(200, 25)
        Me.CBOTEspecialidadeObg.TabIndex = 3
        Me.CBOTEspecialidadeObg.Text = "Especialidade"
        Me.CBOTEspecialidadeObg.UseVisualStyleBackColor = True
        Me.CBOTEspecialidadeObg.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBOTEspecialidadeObg.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBOTEspecialidadeObg.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.TBLTrabalhosCamposObg.SetColumnSpan(Me.CBOTEspecialidadeObg, 2)
        '
        'LBOTCampoObg
        '
        Me.LBOTCampoObg.Location = New System.Drawing.Point(3, 0)
        Me.LBOTCampoObg.Name = "LBOTCampoObg"
        Me.LBOTCampoObg.Size = New System.Drawing.Size(623, 40)
        Me.LBOTCampoObg.TabIndex = 4
        Me.LBOTCampoObg.Text = "Campos obrigatórios"
        Me.LBOTCampoObg.BackColor = System.Drawing.Color.White
        Me.LBOTCampoObg.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBOTCampoObg.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTCampoObg.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBOTCampoObg.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.TBLTrabalhosCamposObg.SetColumnSpan(Me.LBOTCampoObg, 3)
        '
        'LBOTCampoObgDestino
        '
        Me.LBOTCampoObgDestino.Location = New System.Drawing.Point(3, 0)
        Me.LBOTCampoObgDestino.Name = "LBOTCampoObgDestino"
        Me.LBOTCampoObgDestino.Size = New System.Drawing.Size(150, 40)
        Me.LBOTCampoObgDestino.TabIndex = 5
        Me.LBOTCampoObgDestino.Text = "Destino"
        Me.LBOTCampoObgDestino.BackColor = System.Drawing.Color.White
        Me.LBOTCampoObgDestino.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBOTCampoObgDestino.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOTCampoObgDestino.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBOTCampoObgDestino.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CBOTCampoObg
        '
        Me.CBOTCampoObg.FormattingEnabled = True
        Me.CBOTCampoObg.Location = New System.Drawing.Point(15, 8)
        Me.CBOTCampoObg.Name = "CBOTCampoObg"
        Me.CBOTCampoObg.Size = New System.Drawing.Size(170, 25)
        Me.CBOTCampoObg.TabIndex = 6
        Me.CBOTCampoObg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBOTCampoObg.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBOTCampoObg.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBOTCampoObg.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        '
        'CBOTRegMaoObra
        '
        Me.CBOTRegMaoObra.AutoSize = True
        Me.CBOTRegMaoObra.Location = New System.Drawing.Point(10, 10)
        Me.CBOTRegMaoObra.Name = "CBOTRegMaoObra"
        Me.CBOTRegMaoObra.Size = New System.Drawing.Size(200, 25)
        Me.CBOTRegMaoObra.TabIndex = 7
        Me.CBOTRegMaoObra.Text = "Registo de Mão de Obra"
        Me.CBOTRegMaoObra.UseVisualStyleBackColor = True
        Me.CBOTRegMaoObra.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBOTRegMaoObra.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBOTRegMaoObra.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.TBLTrabalhosCamposObg.SetColumnSpan(Me.CBOTRegMaoObra, 3)
        '
        'CBOTTarefas
        '
        Me.CBOTTarefas.AutoSize = True
        Me.CBOTTarefas.Location = New System.Drawing.Point(10, 10)
        Me.CBOTTarefas.Name = "CBOTTarefas"
        Me.CBOTTarefas.Size = New System.Drawing.Size(200, 25)
        Me.CBOTTarefas.TabIndex = 8
        Me.CBOTTarefas.Text = "Tarefas"
        Me.CBOTTarefas.UseVisualStyleBackColor = True
        Me.CBOTTarefas.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBOTTarefas.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBOTTarefas.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.TBLTrabalhosCamposObg.SetColumnSpan(Me.CBOTTarefas, 2)
        '
        'CBOTCausa
        '
        Me.CBOTCausa.AutoSize = True
        Me.CBOTCausa.Location = New System.Drawing.Point(10, 10)
        Me.CBOTCausa.Name = "CBOTCausa"
        Me.CBOTCausa.Size = New System.Drawing.Size(200, 25)
        Me.CBOTCausa.TabIndex = 9
        Me.CBOTCausa.Text = "Causa obrigatória na OT"
        Me.CBOTCausa.UseVisualStyleBackColor = True
        Me.CBOTCausa.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBOTCausa.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBOTCausa.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.TBLTrabalhosCamposObg.SetColumnSpan(Me.CBOTCausa, 3)
        '
        'CBOTSintoma
        '
        Me.CBOTSintoma.AutoSize = True
        Me.CBOTSintoma.Location = New System.Drawing.Point(10, 10)
        Me.CBOTSintoma.Name = "CBOTSintoma"
        Me.CBOTSintoma.Size = New System.Drawing.Size(200, 25)
        Me.CBOTSintoma.TabIndex = 10
        Me.CBOTSintoma.Text = "Sintoma obrigatório na OT"
        Me.CBOTSintoma.UseVisualStyleBackColor = True
        Me.CBOTSintoma.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBOTSintoma.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBOTSintoma.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.TBLTrabalhosCamposObg.SetColumnSpan(Me.CBOTSintoma, 3)
        '
        'TBLTrabalhosCodOT
        '
        Me.TBLTrabalhosCodOT.Controls.Add(Me.CodOT1, 1, 1)
        Me.TBLTrabalhosCodOT.Controls.Add(Me.CodOT2, 1, 2)
        Me.TBLTrabalhosCodOT.Controls.Add(Me.LBCodOT1, 0, 1)
        Me.TBLTrabalhosCodOT.Controls.Add(Me.LBCodOT2, 0, 2)
        Me.TBLTrabalhosCodOT.Controls.Add(Me.LBCodOT, 0, 0)
        Me.TBLTrabalhosCodOT.Controls.Add(Me.CBAgrOT2, 3, 2)
        Me.TBLTrabalhosCodOT.Controls.Add(Me.CBAgrOT1, 3, 1)
        Me.TBLTrabalhosCodOT.Controls.Add(Me.CBCodOT1, 2, 1)
        Me.TBLTrabalhosCodOT.Controls.Add(Me.CBCodOT2, 2, 2)
        Me.TBLTrabalhosCodOT.AutoSize = True
        Me.TBLTrabalhosCodOT.ColumnCount = 4
        Me.TBLTrabalhosCodOT.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TBLTrabalhosCodOT.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TBLTrabalhosCodOT.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TBLTrabalhosCodOT.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 190.0!))
        Me.TBLTrabalhosCodOT.Location = New System.Drawing.Point(3, 3)
        Me.TBLTrabalhosCodOT.Name = "TBLTrabalhosCodOT"
        Me.TBLTrabalhosCodOT.Size = New System.Drawing.Size(629, 120)
        Me.TBLTrabalhosCodOT.TabIndex = 2
        Me.TBLTrabalhosCodOT.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLTrabalhosCodOT.RowCount = 3
        Me.TBLTrabalhosCodOT.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosCodOT.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLTrabalhosCodOT.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        '
        'CodOT1
        '
        Me.CodOT1.Location = New System.Drawing.Point(15, 8)
        Me.CodOT1.Name = "CodOT1"
        Me.CodOT1.Size = New System.Drawing.Size(150, 25)
        Me.CodOT1.TabIndex = 0
        Me.CodOT1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodOT1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodOT1.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        '
        'CodOT2
        '
        Me.CodOT2.Location = New System.Drawing.Point(15, 8)
        Me.CodOT2.Name = "CodOT2"
        Me.CodOT2.Size = New System.Drawing.Size(150, 25)
        Me.CodOT2.TabIndex = 1
        Me.CodOT2.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodOT2.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodOT2.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        '
        'LBCodOT1
        '
        Me.LBCodOT1.Location = New System.Drawing.Point(3, 0)
        Me.LBCodOT1.Name = "LBCodOT1"
        Me.LBCodOT1.Size = New System.Drawing.Size(150, 40)
        Me.LBCodOT1.TabIndex = 2
        Me.LBCodOT1.Text = "Código 01"
        Me.LBCodOT1.BackColor = System.Drawing.Color.White
        Me.LBCodOT1.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCodOT1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodOT1.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBCodOT1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBCodOT2
        '
        Me.LBCodOT2.Location = New System.Drawing.Point(3, 0)
        Me.LBCodOT2.Name = "LBCodOT2"
        Me.LBCodOT2.Size = New System.Drawing.Size(150, 40)
        Me.LBCodOT2.TabIndex = 3
        Me.LBCodOT2.Text = "Código 02"
        Me.LBCodOT2.BackColor = System.Drawing.Color.White
        Me.LBCodOT2.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCodOT2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodOT2.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBCodOT2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBCodOT
        '
        Me.LBCodOT.Location = New System.Drawing.Point(3, 0)
        Me.LBCodOT.Name = "LBCodOT"
        Me.LBCodOT.Size = New System.Drawing.Size(623, 40)
        Me.LBCodOT.TabIndex = 4
        Me.LBCodOT.Text = "Código da OT"
        Me.LBCodOT.BackColor = System.Drawing.Color.White
        Me.LBCodOT.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCodOT.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodOT.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBCodOT.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.TBLTrabalhosCodOT.SetColumnSpan(Me.LBCodOT, 4)
        '
        'CBAgrOT2
        '
        Me.CBAgrOT2.AutoSize = True
        Me.CBAgrOT2.Location = New System.Drawing.Point(10, 10)
        Me.CBAgrOT2.Name = "CBAgrOT2"
        Me.CBAgrOT2.Size = New System.Drawing.Size(200, 25)
        Me.CBAgrOT2.TabIndex = 5
        Me.CBAgrOT2.Text = "Agrupar Valores"
        Me.CBAgrOT2.UseVisualStyleBackColor = True
        Me.CBAgrOT2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBAgrOT2.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBAgrOT2.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBAgrOT1
        '
        Me.CBAgrOT1.AutoSize = True
        Me.CBAgrOT1.Location = New System.Drawing.Point(10, 10)
        Me.CBAgrOT1.Name = "CBAgrOT1"
        Me.CBAgrOT1.Size = New System.Drawing.Size(200, 25)
        Me.CBAgrOT1.TabIndex = 6
        Me.CBAgrOT1.Text = "Agrupar Valores"
        Me.CBAgrOT1.UseVisualStyleBackColor = True
        Me.CBAgrOT1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBAgrOT1.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBAgrOT1.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBCodOT1
        '
        Me.CBCodOT1.AutoSize = True
        Me.CBCodOT1.Location = New System.Drawing.Point(10, 10)
        Me.CBCodOT1.Name = "CBCodOT1"
        Me.CBCodOT1.Size = New System.Drawing.Size(200, 25)
        Me.CBCodOT1.TabIndex = 7
        Me.CBCodOT1.Text = "Obrigatório"
        Me.CBCodOT1.UseVisualStyleBackColor = True
        Me.CBCodOT1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBCodOT1.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBCodOT1.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'CBCodOT2
        '
        Me.CBCodOT2.AutoSize = True
        Me.CBCodOT2.Location = New System.Drawing.Point(10, 10)
        Me.CBCodOT2.Name = "CBCodOT2"
        Me.CBCodOT2.Size = New System.Drawing.Size(200, 25)
        Me.CBCodOT2.TabIndex = 8
        Me.CBCodOT2.Text = "Obrigatório"
        Me.CBCodOT2.UseVisualStyleBackColor = True
        Me.CBCodOT2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBCodOT2.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBCodOT2.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        '
        'TBLParque
        '
        Me.TBLParque.Controls.Add(Me.TBLParqueCodObjetos, 0, 0)
        Me.TBLParque.Controls.Add(Me.TBLParqueCriticidadeObj, 0, 1)
        Me.TBLParque.Controls.Add(Me.TBLParqueCalibracaoObj, 0, 2)
        Me.TBLParque.AutoSize = True
        Me.TBLParque.ColumnCount = 1
        Me.TBLParque.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLParque.Location = New System.Drawing.Point(0, 0)
        Me.TBLParque.Name = "TBLParque"
        Me.TBLParque.Size = New System.Drawing.Size(635, 100)
        Me.TBLParque.TabIndex = 8
        Me.TBLParque.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLParque.RowCount = 4
        Me.TBLParque.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLParque.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLParque.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLParque.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLParque.Visible = False
        '
        'TBLParqueCodObjetos
        '
        Me.TBLParqueCodObjetos.Controls.Add(Me.LBCodObjecto, 0, 0)
        Me.TBLParqueCodObjetos.Controls.Add(Me.CodObj1, 1, 1)
        Me.TBLParqueCodObjetos.Controls.Add(Me.CodObj2, 1, 2)
        Me.TBLParqueCodObjetos.Controls.Add(Me.LBCodObj1, 0, 1)
        Me.TBLParqueCodObjetos.Controls.Add(Me.LBCodObj2, 0, 2)
        Me.TBLParqueCodObjetos.AutoSize = True
        Me.TBLParqueCodObjetos.ColumnCount = 2
        Me.TBLParqueCodObjetos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TBLParqueCodObjetos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TBLParqueCodObjetos.Location = New System.Drawing.Point(3, 3)
        Me.TBLParqueCodObjetos.Name = "TBLParqueCodObjetos"
        Me.TBLParqueCodObjetos.Size = New System.Drawing.Size(629, 120)
        Me.TBLParqueCodObjetos.TabIndex = 0
        Me.TBLParqueCodObjetos.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLParqueCodObjetos.RowCount = 3
        Me.TBLParqueCodObjetos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLParqueCodObjetos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLParqueCodObjetos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        '
        'LBCodObjecto
        '
        Me.LBCodObjecto.Location = New System.Drawing.Point(3, 0)
        Me.LBCodObjecto.Name = "LBCodObjecto"
        Me.LBCodObjecto.Size = New System.Drawing.Size(623, 40)
        Me.LBCodObjecto.TabIndex = 0
        Me.LBCodObjecto.Text = "Objecto por defeito"
        Me.LBCodObjecto.BackColor = System.Drawing.Color.White
        Me.LBCodObjecto.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCodObjecto.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodObjecto.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBCodObjecto.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.TBLParqueCodObjetos.SetColumnSpan(Me.LBCodObjecto, 2)
        '
        'CodObj1
        '
        Me.CodObj1.Location = New System.Drawing.Point(15, 8)
        Me.CodObj1.Name = "CodObj1"
        Me.CodObj1.Size = New System.Drawing.Size(150, 25)
        Me.CodObj1.TabIndex = 1
        Me.CodObj1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodObj1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodObj1.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        '
        'CodObj2
        '
        Me.CodObj2.Location = New System.Drawing.Point(15, 8)
        Me.CodObj2.Name = "CodObj2"
        Me.CodObj2.Size = New System.Drawing.Size(150, 25)
        Me.CodObj2.TabIndex = 2
        Me.CodObj2.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodObj2.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodObj2.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        '
        'LBCodObj1
        '
        Me.LBCodObj1.Location = New System.Drawing.Point(3, 0)
        Me.LBCodObj1.Name = "LBCodObj1"
        Me.LBCodObj1.Size = New System.Drawing.Size(150, 40)
        Me.LBCodObj1.TabIndex = 3
        Me.LBCodObj1.Text = "Código 01"
        Me.LBCodObj1.BackColor = System.Drawing.Color.White
        Me.LBCodObj1.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCodObj1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodObj1.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBCodObj1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBCodObj2
        '
        Me.LBCodObj2.Location = New System.Drawing.Point(3, 0)
        Me.LBCodObj2.Name = "LBCodObj2"
        Me.LBCodObj2.Size = New System.Drawing.Size(150, 40)
        Me.LBCodObj2.TabIndex = 4
        Me.LBCodObj2.Text = "Código 02"
        Me.LBCodObj2.BackColor = System.Drawing.Color.White
        Me.LBCodObj2.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCodObj2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodObj2.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBCodObj2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLParqueCriticidadeObj
        '
        Me.TBLParqueCriticidadeObj.Controls.Add(Me.LBCriticidadeObjeto, 0, 0)
        Me.TBLParqueCriticidadeObj.Controls.Add(Me.TBCriticidadeObj, 1, 1)
        Me.TBLParqueCriticidadeObj.Controls.Add(Me.ReporCriticidadeObj, 2, 1)
        Me.TBLParqueCriticidadeObj.Controls.Add(Me.LBCriticidadeObj, 0, 1)
        Me.TBLParqueCriticidadeObj.AutoSize = True
        Me.TBLParqueCriticidadeObj.ColumnCount = 3
        Me.TBLParqueCriticidadeObj.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 230.0!))
        Me.TBLParqueCriticidadeObj.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TBLParqueCriticidadeObj.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.TBLParqueCriticidadeObj.Location = New System.Drawing.Point(3, 3)
        Me.TBLParqueCriticidadeObj.Name = "TBLParqueCriticidadeObj"
        Me.TBLParqueCriticidadeObj.Size = New System.Drawing.Size(629, 160)
        Me.TBLParqueCriticidadeObj.TabIndex = 1
        Me.TBLParqueCriticidadeObj.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLParqueCriticidadeObj.RowCount = 2
        Me.TBLParqueCriticidadeObj.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLParqueCriticidadeObj.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        '
        'LBCriticidadeObjeto
        '
        Me.LBCriticidadeObjeto.Location = New System.Drawing.Point(3, 0)
        Me.LBCriticidadeObjeto.Name = "LBCriticidadeObjeto"
        Me.LBCriticidadeObjeto.Size = New System.Drawing.Size(623, 40)
        Me.LBCriticidadeObjeto.TabIndex = 0
        Me.LBCriticidadeObjeto.Text = "Criticidade"
        Me.LBCriticidadeObjeto.BackColor = System.Drawing.Color.White
        Me.LBCriticidadeObjeto.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCriticidadeObjeto.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCriticidadeObjeto.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBCriticidadeObjeto.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.TBLParqueCriticidadeObj.SetColumnSpan(Me.LBCriticidadeObjeto, 3)
        '
        'TBCriticidadeObj
        '
        Me.TBCriticidadeObj.Location = New System.Drawing.Point(15, 8)
        Me.TBCriticidadeObj.Name = "TBCriticidadeObj"
        Me.TBCriticidadeObj.Size = New System.Drawing.Size(150, 25)
        Me.TBCriticidadeObj.TabIndex = 1
        Me.TBCriticidadeObj.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBCriticidadeObj.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBCriticidadeObj.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        '
        'ReporCriticidadeObj
        '
        Me.ReporCriticidadeObj.Location = New System.Drawing.Point(15, 8)
        Me.ReporCriticidadeObj.Name = "ReporCriticidadeObj"
        Me.ReporCriticidadeObj.Size = New System.Drawing.Size(90, 25)
        Me.ReporCriticidadeObj.TabIndex = 2
        Me.ReporCriticidadeObj.Text = "Repor"
        Me.ReporCriticidadeObj.UseVisualStyleBackColor = True
        Me.ReporCriticidadeObj.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReporCriticidadeObj.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        '
        'LBCriticidadeObj
        '
        Me.LBCriticidadeObj.Location = New System.Drawing.Point(15, 8)
        Me.LBCriticidadeObj.Name = "LBCriticidadeObj"
        Me.LBCriticidadeObj.Size = New System.Drawing.Size(200, 108)
        Me.LBCriticidadeObj.TabIndex = 3
        Me.LBCriticidadeObj.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCriticidadeObj.FormattingEnabled = True
        Me.LBCriticidadeObj.ItemHeight = 17
        Me.LBCriticidadeObj.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        '
        'TBLParqueCalibracaoObj
        '
        Me.TBLParqueCalibracaoObj.Controls.Add(Me.LBCalibracaoObjeto, 0, 0)
        Me.TBLParqueCalibracaoObj.Controls.Add(Me.LBCalibracaoObj, 0, 1)
        Me.TBLParqueCalibracaoObj.Controls.Add(Me.ReporCalibracaoObj, 2, 1)
        Me.TBLParqueCalibracaoObj.Controls.Add(Me.TBCalibracaoObj, 1, 1)
        Me.TBLParqueCalibracaoObj.AutoSize = True
        Me.TBLParqueCalibracaoObj.ColumnCount = 3
        Me.TBLParqueCalibracaoObj.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 230.0!))
        Me.TBLParqueCalibracaoObj.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TBLParqueCalibracaoObj.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.TBLParqueCalibracaoObj.Location = New System.Drawing.Point(3, 3)
        Me.TBLParqueCalibracaoObj.Name = "TBLParqueCalibracaoObj"
        Me.TBLParqueCalibracaoObj.Size = New System.Drawing.Size(629, 160)
        Me.TBLParqueCalibracaoObj.TabIndex = 2
        Me.TBLParqueCalibracaoObj.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLParqueCalibracaoObj.RowCount = 2
        Me.TBLParqueCalibracaoObj.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLParqueCalibracaoObj.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        '
        'LBCalibracaoObjeto
        '
        Me.LBCalibracaoObjeto.Location = New System.Drawing.Point(3, 0)
        Me.LBCalibracaoObjeto.Name = "LBCalibracaoObjeto"
        Me.LBCalibracaoObjeto.Size = New System.Drawing.Size(623, 40)
        Me.LBCalibracaoObjeto.TabIndex = 0
        Me.LBCalibracaoObjeto.Text = "Estado da Calibração"
        Me.LBCalibracaoObjeto.BackColor = System.Drawing.Color.White
        Me.LBCalibracaoObjeto.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCalibracaoObjeto.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCalibracaoObjeto.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBCalibracaoObjeto.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.TBLParqueCalibracaoObj.SetColumnSpan(Me.LBCalibracaoObjeto, 3)
        '
        'LBCalibracaoObj
        '
        Me.LBCalibracaoObj.Location = New System.Drawing.Point(15, 8)
        Me.LBCalibracaoObj.Name = "LBCalibracaoObj"
        Me.LBCalibracaoObj.Size = New System.Drawing.Size(200, 108)
        Me.LBCalibracaoObj.TabIndex = 1
        Me.LBCalibracaoObj.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCalibracaoObj.FormattingEnabled = True
        Me.LBCalibracaoObj.ItemHeight = 17
        Me.LBCalibracaoObj.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        '
        'ReporCalibracaoObj
        '
        Me.ReporCalibracaoObj.Location = New System.Drawing.Point(15, 8)
        Me.ReporCalibracaoObj.Name = "ReporCalibracaoObj"
        Me.ReporCalibracaoObj.Size = New System.Drawing.Size(90, 25)
        Me.ReporCalibracaoObj.TabIndex = 2
        Me.ReporCalibracaoObj.Text = "Repor"
        Me.ReporCalibracaoObj.UseVisualStyleBackColor = True
        Me.ReporCalibracaoObj.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReporCalibracaoObj.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        '
        'TBCalibracaoObj
        '
        Me.TBCalibracaoObj.Location = New System.Drawing.Point(15, 8)
        Me.TBCalibracaoObj.Name = "TBCalibracaoObj"
        Me.TBCalibracaoObj.Size = New System.Drawing.Size(150, 25)
        Me.TBCalibracaoObj.TabIndex = 3
        Me.TBCalibracaoObj.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBCalibracaoObj.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBCalibracaoObj.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        '
        'LBTitulo
        '
        Me.LBTitulo.BackColor = System.Drawing.Color.White
        Me.LBTitulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBTitulo.Font = New System.Drawing.Font("Segoe UI Semibold", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTitulo.Location = New System.Drawing.Point(0, 0)
        Me.LBTitulo.Name = "LBTitulo"
        Me.LBTitulo.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LBTitulo.Size = New System.Drawing.Size(652, 50)
        Me.LBTitulo.TabIndex = 0
        Me.LBTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LBTitulo.Text = "Parque"
        '
        'CamposPersonalizados
        '
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.SCConfGerais)
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(914, 561)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 400)
        Me.Name = "CamposPersonalizados"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Campos Personalizados"
        Me.TBLParqueCalibracaoObj.ResumeLayout(False)
        Me.TBLParqueCriticidadeObj.ResumeLayout(False)
        Me.TBLParqueCodObjetos.ResumeLayout(False)
        Me.TBLParque.ResumeLayout(False)
        Me.TBLTrabalhosCodOT.ResumeLayout(False)
        Me.TBLTrabalhosCamposObg.ResumeLayout(False)
        Me.TBLTrabalhosGrauUrgencia.ResumeLayout(False)
        Me.TBLTrabalhos.ResumeLayout(False)
        Me.TBLPedidosManGrauUrgencia.ResumeLayout(False)
        Me.TBLPedidosManCamposObg.ResumeLayout(False)
        Me.TBLPedidosManCodPTS.ResumeLayout(False)
        Me.TBLPedidosMan.ResumeLayout(False)
        Me.TBLEncomendasCodEnc.ResumeLayout(False)
        Me.TBLEncomendas.ResumeLayout(False)
        Me.TBLReqCmpCamposObg.ResumeLayout(False)
        Me.TBLReqCmp.ResumeLayout(False)
        Me.TBLMWWWEBTrabalhosOpcoes.ResumeLayout(False)
        Me.TBLMWWWEBTrabalhosEstados.ResumeLayout(False)
        Me.TBLMWWWEBTrabalhos.ResumeLayout(False)
        Me.TBLMWWWEBRegHH.ResumeLayout(False)
        Me.TBLMWWWEBPedMan.ResumeLayout(False)
        Me.TBLMWWWEBMateriais.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PBCamposPersonalizados, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TBLConfGerais.ResumeLayout(False)
        Me.SCConfGerais.Panel1.ResumeLayout(False)
        Me.SCConfGerais.Panel2.ResumeLayout(False)
        CType(Me.SCConfGerais, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCConfGerais.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
