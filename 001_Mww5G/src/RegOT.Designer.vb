Partial Class RegOT
    Inherits System.Windows.Forms.Form

    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents LBDataPedido As System.Windows.Forms.Label
    Friend WithEvents DataProgramado As WindowsControl.DateControl
    Friend WithEvents TBDocumentos As System.Windows.Forms.TabPage
    Friend WithEvents GBCustos As System.Windows.Forms.GroupBox
    Friend WithEvents GBMaoObra As System.Windows.Forms.GroupBox
    Friend WithEvents LVPMaoObra As WindowsControl.ListViewMWW
    Friend WithEvents CustoPMaoObra As System.Windows.Forms.Label
    Friend WithEvents MobHHP As System.Windows.Forms.Label
    Friend WithEvents CustoRMateriais As System.Windows.Forms.Label
    Friend WithEvents ExcluirRMateriais As System.Windows.Forms.Button
    Friend WithEvents IncluirRMateriais As System.Windows.Forms.Button
    Friend WithEvents AbrirRMateriais As System.Windows.Forms.Button
    Friend WithEvents LBCustoRMateriais As System.Windows.Forms.Label
    Friend WithEvents LVRMateriais As WindowsControl.ListViewMWW
    Friend WithEvents GBMateriais As System.Windows.Forms.GroupBox
    Friend WithEvents CustoPMateriais As System.Windows.Forms.Label
    Friend WithEvents LVPMateriais As WindowsControl.ListViewMWW
    Friend WithEvents ExcluirPMateriais As System.Windows.Forms.Button
    Friend WithEvents IncluirPMateriais As System.Windows.Forms.Button
    Friend WithEvents AbrirPMateriais As System.Windows.Forms.Button
    Friend WithEvents LBCustoPMateriais As System.Windows.Forms.Label
    Friend WithEvents CustoROutros As System.Windows.Forms.Label
    Friend WithEvents ExcluirROutros As System.Windows.Forms.Button
    Friend WithEvents IncluirROutros As System.Windows.Forms.Button
    Friend WithEvents AbrirROutros As System.Windows.Forms.Button
    Friend WithEvents LBCustoROutros As System.Windows.Forms.Label
    Friend WithEvents LVROutros As WindowsControl.ListViewMWW
    Friend WithEvents GBOutros As System.Windows.Forms.GroupBox
    Friend WithEvents CustoPOutros As System.Windows.Forms.Label
    Friend WithEvents LVPOutros As WindowsControl.ListViewMWW
    Friend WithEvents ExcluirPOutros As System.Windows.Forms.Button
    Friend WithEvents IncluirPOutros As System.Windows.Forms.Button
    Friend WithEvents AbrirPOutros As System.Windows.Forms.Button
    Friend WithEvents LBCustoPOutros As System.Windows.Forms.Label
    Friend WithEvents GBEntidade As System.Windows.Forms.GroupBox
    Friend WithEvents Responsavel As System.Windows.Forms.Button
    Friend WithEvents Especialidade As System.Windows.Forms.Button
    Public WithEvents CodEspecialidade As System.Windows.Forms.TextBox
    Friend WithEvents Externo As RadioButton
    Friend WithEvents Interno As RadioButton
    Friend WithEvents GBPeriodicidade As GroupBox

    'NOTA: o procedimento seguinte é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.CBCodTipoOT = New System.Windows.Forms.ComboBox()
        Me.LB1 = New System.Windows.Forms.Label()
        Me.CodOT = New System.Windows.Forms.TextBox()
        Me.LBCodOT = New System.Windows.Forms.Label()
        Me.TB1 = New System.Windows.Forms.TabControl()
        Me.TBOrigem = New System.Windows.Forms.TabPage()
        Me.GBPeriodicidade = New System.Windows.Forms.GroupBox()
        Me.RegistoFixo = New System.Windows.Forms.CheckBox()
        Me.DataFixa = New System.Windows.Forms.CheckBox()
        Me.ProximaFMP = New System.Windows.Forms.TextBox()
        Me.LBProximaFMP = New System.Windows.Forms.Label()
        Me.Registos = New System.Windows.Forms.TextBox()
        Me.LBRegistos = New System.Windows.Forms.Label()
        Me.UndCalendario = New System.Windows.Forms.ComboBox()
        Me.Calendario = New System.Windows.Forms.TextBox()
        Me.LBCalendario = New System.Windows.Forms.Label()
        Me.GBOrigem = New System.Windows.Forms.GroupBox()
        Me.CBBloquear = New System.Windows.Forms.CheckBox()
        Me.CodProjecto = New System.Windows.Forms.TextBox()
        Me.Contrato = New System.Windows.Forms.Button()
        Me.CodContrato = New System.Windows.Forms.TextBox()
        Me.Projecto = New System.Windows.Forms.Button()
        Me.LBUrgencia = New System.Windows.Forms.Label()
        Me.CBUrgencia = New System.Windows.Forms.ComboBox()
        Me.TBCodOT2 = New System.Windows.Forms.TextBox()
        Me.LBCodOT2 = New System.Windows.Forms.Label()
        Me.TBCodOT1 = New System.Windows.Forms.TextBox()
        Me.LBCodOT1 = New System.Windows.Forms.Label()
        Me.GBEntidade = New System.Windows.Forms.GroupBox()
        Me.Responsavel = New System.Windows.Forms.Button()
        Me.Especialidade = New System.Windows.Forms.Button()
        Me.CodEspecialidade = New System.Windows.Forms.TextBox()
        Me.Externo = New System.Windows.Forms.RadioButton()
        Me.Interno = New System.Windows.Forms.RadioButton()
        Me.LimparResponsavel = New System.Windows.Forms.Label()
        Me.CBResponsavel = New System.Windows.Forms.ComboBox()
        Me.CenCusto = New WindowsControl.UserButtons.SplitButton()
        Me.TDMPrevisto = New System.Windows.Forms.TextBox()
        Me.LBTDMPrevisto = New System.Windows.Forms.Label()
        Me.FMP = New System.Windows.Forms.Button()
        Me.CodFMP = New System.Windows.Forms.TextBox()
        Me.TipoTrabalho = New System.Windows.Forms.Button()
        Me.CodTipoTrabalho = New System.Windows.Forms.TextBox()
        Me.CodCenCusto = New System.Windows.Forms.TextBox()
        Me.Sistema = New System.Windows.Forms.Button()
        Me.CodSistema = New System.Windows.Forms.TextBox()
        Me.Objecto = New System.Windows.Forms.Button()
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.CBCodOT2 = New System.Windows.Forms.ComboBox()
        Me.CBCodOT1 = New System.Windows.Forms.ComboBox()
        Me.Rotaveis = New System.Windows.Forms.Button()
        Me.TBGestão = New System.Windows.Forms.TabPage()
        Me.GBTempos = New System.Windows.Forms.GroupBox()
        Me.LBPDIH = New System.Windows.Forms.Label()
        Me.LBTDEH = New System.Windows.Forms.Label()
        Me.LBPDI = New System.Windows.Forms.Label()
        Me.PDI = New System.Windows.Forms.TextBox()
        Me.LBTDE = New System.Windows.Forms.Label()
        Me.TDE = New System.Windows.Forms.TextBox()
        Me.LBTDRH = New System.Windows.Forms.Label()
        Me.TDR = New System.Windows.Forms.TextBox()
        Me.LBTDR = New System.Windows.Forms.Label()
        Me.LBTDMH = New System.Windows.Forms.Label()
        Me.TDM = New System.Windows.Forms.TextBox()
        Me.LBTDM = New System.Windows.Forms.Label()
        Me.Calcular = New System.Windows.Forms.Button()
        Me.LBRTDR = New System.Windows.Forms.Label()
        Me.LBRTDM = New System.Windows.Forms.Label()
        Me.Indisponibilidade = New System.Windows.Forms.Button()
        Me.GBTrabalho = New System.Windows.Forms.GroupBox()
        Me.HoraLimite = New WindowsControl.TimeControl()
        Me.HoraProgFim = New WindowsControl.TimeControl()
        Me.LBDataProgFim = New System.Windows.Forms.Label()
        Me.DataProgFim = New WindowsControl.DateControl()
        Me.HoraFim = New WindowsControl.TimeControl()
        Me.HoraInicio = New WindowsControl.TimeControl()
        Me.HoraProgramado = New WindowsControl.TimeControl()
        Me.HoraUltima = New WindowsControl.TimeControl()
        Me.HoraPedido = New WindowsControl.TimeControl()
        Me.LBDataLimite = New System.Windows.Forms.Label()
        Me.DataLimite = New WindowsControl.DateControl()
        Me.RegProgramado = New System.Windows.Forms.TextBox()
        Me.RegUltima = New System.Windows.Forms.TextBox()
        Me.LBDataFim = New System.Windows.Forms.Label()
        Me.LBDataInicio = New System.Windows.Forms.Label()
        Me.LBDataProgramado = New System.Windows.Forms.Label()
        Me.LBDataUltima = New System.Windows.Forms.Label()
        Me.LBRegisto = New System.Windows.Forms.Label()
        Me.LBData = New System.Windows.Forms.Label()
        Me.RegPedido = New System.Windows.Forms.TextBox()
        Me.DataPedido = New WindowsControl.DateControl()
        Me.DataFim = New WindowsControl.DateControl()
        Me.DataInicio = New WindowsControl.DateControl()
        Me.DataUltima = New WindowsControl.DateControl()
        Me.LBDataPedido = New System.Windows.Forms.Label()
        Me.DataProgramado = New WindowsControl.DateControl()
        Me.RegFimParcial = New System.Windows.Forms.TextBox()
        Me.Avancado = New System.Windows.Forms.Button()
        Me.OTUltima = New System.Windows.Forms.TextBox()
        Me.LBOTUltima = New System.Windows.Forms.Label()
        Me.RegFimTotal = New System.Windows.Forms.Label()
        Me.HoraEncerramento = New WindowsControl.TimeControl()
        Me.LBDataEncerramento = New System.Windows.Forms.Label()
        Me.DataEncerramento = New WindowsControl.DateControl()
        Me.HoraEmitida = New WindowsControl.TimeControl()
        Me.LBDataEmitida = New System.Windows.Forms.Label()
        Me.DataEmitida = New WindowsControl.DateControl()
        Me.LBRegFimTotal = New System.Windows.Forms.Label()
        Me.LBRegFimParcial = New System.Windows.Forms.Label()
        Me.LBDataTerminada = New System.Windows.Forms.Label()
        Me.HoraTerminada = New WindowsControl.TimeControl()
        Me.DataTerminada = New WindowsControl.DateControl()
        Me.TBPedidos = New System.Windows.Forms.TabPage()
        Me.GBPedidos = New System.Windows.Forms.GroupBox()
        Me.PedidosVer = New System.Windows.Forms.Button()
        Me.SCPedidos = New System.Windows.Forms.SplitContainer()
        Me.LVPedidos = New WindowsControl.ListViewMWW()
        Me.ObsPedidos = New System.Windows.Forms.TextBox()
        Me.LBPedExternos = New System.Windows.Forms.Label()
        Me.LBDscPedido = New System.Windows.Forms.Label()
        Me.LBNroPedido = New System.Windows.Forms.Label()
        Me.DscPedido = New System.Windows.Forms.Label()
        Me.NroPedido = New System.Windows.Forms.Label()
        Me.Pedido = New System.Windows.Forms.Button()
        Me.ExcluirPedido = New System.Windows.Forms.Button()
        Me.IncluirPedido = New System.Windows.Forms.Button()
        Me.AbrirPedido = New System.Windows.Forms.Button()
        Me.TBDiagnóstico = New System.Windows.Forms.TabPage()
        Me.GBDiagnóstico = New System.Windows.Forms.GroupBox()
        Me.CodOrgao = New WindowsControl.CoolTextBox()
        Me.GBCertificado = New System.Windows.Forms.GroupBox()
        Me.LBCertificado = New System.Windows.Forms.Label()
        Me.LBEstadoCalibr = New System.Windows.Forms.Label()
        Me.CBEstadoCalibr = New System.Windows.Forms.ComboBox()
        Me.DataCertificado = New WindowsControl.DateControl()
        Me.LBDataCertificado = New System.Windows.Forms.Label()
        Me.Certificado = New System.Windows.Forms.TextBox()
        Me.GBTrabPendente = New System.Windows.Forms.GroupBox()
        Me.TrabPendente = New System.Windows.Forms.Button()
        Me.CodTrabPendente = New System.Windows.Forms.TextBox()
        Me.Orgao = New System.Windows.Forms.Button()
        Me.Causa = New System.Windows.Forms.Button()
        Me.CodCausa = New System.Windows.Forms.TextBox()
        Me.Sintoma = New System.Windows.Forms.Button()
        Me.CodSintoma = New System.Windows.Forms.TextBox()
        Me.TBTarefas = New System.Windows.Forms.TabPage()
        Me.GBTarefas = New System.Windows.Forms.GroupBox()
        Me.LBRTarefas = New System.Windows.Forms.Label()
        Me.LBPTarefas = New System.Windows.Forms.Label()
        Me.TarefasR = New System.Windows.Forms.TextBox()
        Me.TarefasP = New System.Windows.Forms.TextBox()
        Me.Notas = New System.Windows.Forms.Button()
        Me.TBPreparacoes = New System.Windows.Forms.TabPage()
        Me.GBPreparacoes = New System.Windows.Forms.GroupBox()
        Me.PrepVer = New System.Windows.Forms.Button()
        Me.SCPreparacoes = New System.Windows.Forms.SplitContainer()
        Me.LVPreparacoes = New WindowsControl.ListViewMWW()
        Me.SCTarefas = New System.Windows.Forms.SplitContainer()
        Me.LBTrfPreparacoes = New System.Windows.Forms.Label()
        Me.TrfPreparacoes = New System.Windows.Forms.TextBox()
        Me.LBObsPreparacoes = New System.Windows.Forms.Label()
        Me.ObsPreparacoes = New System.Windows.Forms.TextBox()
        Me.IncluirPreparacao = New System.Windows.Forms.Button()
        Me.ExcluirPreparacao = New System.Windows.Forms.Button()
        Me.AbrirPreparacao = New System.Windows.Forms.Button()
        Me.PrepBaixo = New System.Windows.Forms.Button()
        Me.PrepCima = New System.Windows.Forms.Button()
        Me.CBTarefas = New System.Windows.Forms.CheckBox()
        Me.TBMaoObra = New System.Windows.Forms.TabPage()
        Me.GBMaoObra = New System.Windows.Forms.GroupBox()
        Me.LBRMaoObra = New System.Windows.Forms.Label()
        Me.LBPMaoObra = New System.Windows.Forms.Label()
        Me.CustoRMaoObra = New System.Windows.Forms.Label()
        Me.LVRMaoObra = New WindowsControl.ListViewMWW()
        Me.CustoPMaoObra = New System.Windows.Forms.Label()
        Me.MobHHP = New System.Windows.Forms.Label()
        Me.LVPMaoObra = New WindowsControl.ListViewMWW()
        Me.MobHHR = New System.Windows.Forms.Label()
        Me.LBMobHHR = New System.Windows.Forms.Label()
        Me.LBCustoRMaoObra = New System.Windows.Forms.Label()
        Me.LBMobHHP = New System.Windows.Forms.Label()
        Me.LBCustoPMaoObra = New System.Windows.Forms.Label()
        Me.ExcluirPMaoObra = New System.Windows.Forms.Button()
        Me.AbrirPMaoObra = New System.Windows.Forms.Button()
        Me.IncluirPMaoObra = New System.Windows.Forms.Button()
        Me.ExcluirRMaoObra = New System.Windows.Forms.Button()
        Me.IncluirRMaoObra = New System.Windows.Forms.Button()
        Me.AbrirRMaoObra = New System.Windows.Forms.Button()
        Me.TBMateriais = New System.Windows.Forms.TabPage()
        Me.GBMateriais = New System.Windows.Forms.GroupBox()
        Me.LBRMateriais = New System.Windows.Forms.Label()
        Me.LBPMateriais = New System.Windows.Forms.Label()
        Me.CustoRMateriais = New System.Windows.Forms.Label()
        Me.LBCustoRMateriais = New System.Windows.Forms.Label()
        Me.LVRMateriais = New WindowsControl.ListViewMWW()
        Me.CustoPMateriais = New System.Windows.Forms.Label()
        Me.LVPMateriais = New WindowsControl.ListViewMWW()
        Me.LBCustoPMateriais = New System.Windows.Forms.Label()
        Me.ExcluirRMateriais = New System.Windows.Forms.Button()
        Me.IncluirRMateriais = New System.Windows.Forms.Button()
        Me.AbrirRMateriais = New System.Windows.Forms.Button()
        Me.ExcluirPMateriais = New System.Windows.Forms.Button()
        Me.IncluirPMateriais = New System.Windows.Forms.Button()
        Me.AbrirPMateriais = New System.Windows.Forms.Button()
        Me.TBOutros = New System.Windows.Forms.TabPage()
        Me.GBOutros = New System.Windows.Forms.GroupBox()
        Me.LBROutros = New System.Windows.Forms.Label()
        Me.LBPOutros = New System.Windows.Forms.Label()
        Me.CustoROutros = New System.Windows.Forms.Label()
        Me.LBCustoROutros = New System.Windows.Forms.Label()
        Me.LVROutros = New WindowsControl.ListViewMWW()
        Me.CustoPOutros = New System.Windows.Forms.Label()
        Me.LVPOutros = New WindowsControl.ListViewMWW()
        Me.LBCustoPOutros = New System.Windows.Forms.Label()
        Me.ExcluirROutros = New System.Windows.Forms.Button()
        Me.IncluirROutros = New System.Windows.Forms.Button()
        Me.AbrirROutros = New System.Windows.Forms.Button()
        Me.ExcluirPOutros = New System.Windows.Forms.Button()
        Me.IncluirPOutros = New System.Windows.Forms.Button()
        Me.AbrirPOutros = New System.Windows.Forms.Button()
        Me.TBCustos = New System.Windows.Forms.TabPage()
        Me.GBCustos = New System.Windows.Forms.GroupBox()
        Me.PanelCustos = New System.Windows.Forms.Panel()
        Me.LBCPct = New System.Windows.Forms.Label()
        Me.CTotalPct = New System.Windows.Forms.Label()
        Me.CTotalDiferença = New System.Windows.Forms.Label()
        Me.LBCPrevisto = New System.Windows.Forms.Label()
        Me.CTotalRealizado = New System.Windows.Forms.Label()
        Me.CPctOutros = New System.Windows.Forms.Label()
        Me.CTotalPrevisto = New System.Windows.Forms.Label()
        Me.LBCRealizado = New System.Windows.Forms.Label()
        Me.LBCTotal = New System.Windows.Forms.Label()
        Me.CPctMateriais = New System.Windows.Forms.Label()
        Me.LBCDiferença = New System.Windows.Forms.Label()
        Me.CPctMaoObra = New System.Windows.Forms.Label()
        Me.LBCMaoObra = New System.Windows.Forms.Label()
        Me.CDOutros = New System.Windows.Forms.Label()
        Me.CPMaoObra = New System.Windows.Forms.Label()
        Me.CROutros = New System.Windows.Forms.Label()
        Me.CRMaoObra = New System.Windows.Forms.Label()
        Me.CPOutros = New System.Windows.Forms.Label()
        Me.CDMaoObra = New System.Windows.Forms.Label()
        Me.CDMateriais = New System.Windows.Forms.Label()
        Me.LBCMateriais = New System.Windows.Forms.Label()
        Me.CRMateriais = New System.Windows.Forms.Label()
        Me.LBCOutros = New System.Windows.Forms.Label()
        Me.CPMateriais = New System.Windows.Forms.Label()
        Me.ShapeContainer2 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.Factura = New System.Windows.Forms.Button()
        Me.TBLeituras = New System.Windows.Forms.TabPage()
        Me.GBLeituras = New System.Windows.Forms.GroupBox()
        Me.DataAlarme2 = New System.Windows.Forms.Label()
        Me.LBDataAlarme2 = New System.Windows.Forms.Label()
        Me.VlrAlarme2 = New System.Windows.Forms.Label()
        Me.LBPontosLeitura = New System.Windows.Forms.Label()
        Me.LBVlrAlarme2 = New System.Windows.Forms.Label()
        Me.LVPontosLeitura = New WindowsControl.ListViewMWW()
        Me.DataAlarme1 = New System.Windows.Forms.Label()
        Me.LBDataAlarme1 = New System.Windows.Forms.Label()
        Me.VlrAlarme1 = New System.Windows.Forms.Label()
        Me.LBVlrAlarme1 = New System.Windows.Forms.Label()
        Me.ExcluirPontoLeitura = New System.Windows.Forms.Button()
        Me.IncluirPontoLeitura = New System.Windows.Forms.Button()
        Me.AbrirPontoLeitura = New System.Windows.Forms.Button()
        Me.TBFerramentas = New System.Windows.Forms.TabPage()
        Me.GBFerramentas = New System.Windows.Forms.GroupBox()
        Me.LBRFerramentas = New System.Windows.Forms.Label()
        Me.LBPFerramentas = New System.Windows.Forms.Label()
        Me.LVRFerramentas = New WindowsControl.ListViewMWW()
        Me.LVPFerramentas = New WindowsControl.ListViewMWW()
        Me.ExcluirPFerramentas = New System.Windows.Forms.Button()
        Me.IncluirPFerramentas = New System.Windows.Forms.Button()
        Me.AbrirPFerramentas = New System.Windows.Forms.Button()
        Me.ExcluirRFerramentas = New System.Windows.Forms.Button()
        Me.IncluirRFerramentas = New System.Windows.Forms.Button()
        Me.AbrirRFerramentas = New System.Windows.Forms.Button()
        Me.TBDocumentos = New System.Windows.Forms.TabPage()
        Me.GBDocumentos = New System.Windows.Forms.GroupBox()
        Me.LBRDocumentos = New System.Windows.Forms.Label()
        Me.LBPDocumentos = New System.Windows.Forms.Label()
        Me.LVRDocumentos = New WindowsControl.ListViewMWW()
        Me.LVPDocumentos = New WindowsControl.ListViewMWW()
        Me.ExcluirRDocumento = New System.Windows.Forms.Button()
        Me.IncluirRDocumento = New System.Windows.Forms.Button()
        Me.AbrirRDocumento = New System.Windows.Forms.Button()
        Me.ExcluirPDocumento = New System.Windows.Forms.Button()
        Me.IncluirPDocumento = New System.Windows.Forms.Button()
        Me.AbrirPDocumento = New System.Windows.Forms.Button()
        Me.ImprimirRDocumento = New System.Windows.Forms.Button()
        Me.ImprimirPDocumento = New System.Windows.Forms.Button()
        Me.VerPDocumento = New System.Windows.Forms.Button()
        Me.TBNotas = New System.Windows.Forms.TabPage()
        Me.GBNotas = New System.Windows.Forms.GroupBox()
        Me.NotaVer = New System.Windows.Forms.Button()
        Me.ExcluirNota = New System.Windows.Forms.Button()
        Me.AbrirNota = New System.Windows.Forms.Button()
        Me.IncluirNota = New System.Windows.Forms.Button()
        Me.SCNotas = New System.Windows.Forms.SplitContainer()
        Me.LVNotas = New WindowsControl.ListViewMWW()
        Me.DscNota = New System.Windows.Forms.TextBox()
        Me.LBDescricaoOT = New System.Windows.Forms.Label()
        Me.DescricaoOT = New System.Windows.Forms.TextBox()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.EstadoOT = New System.Windows.Forms.Label()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.RNC = New System.Windows.Forms.Button()
        Me.Emitir = New System.Windows.Forms.Button()
        Me.CalcularCodOT = New System.Windows.Forms.Button()
        Me.Encerrar = New System.Windows.Forms.Button()
        Me.CMRegistos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMRegistosIncluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMRegistosAbrir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMRegistosExcluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMNotas = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMNotasIncluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMNotasAbrir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMNotasExcluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMNotasSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMNotasVer = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMDocumentos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirDoc = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirDoc = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirDoc = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1Doc = New System.Windows.Forms.ToolStripSeparator()
        Me.VerDoc = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep2Doc = New System.Windows.Forms.ToolStripSeparator()
        Me.ImprimirDoc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMEntidade = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CenCustoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClienteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPrev = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMPrevIncluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPrevAbrir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPrevExcluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMLeituras = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMLeiturasIncluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMLeiturasAbrir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMLeiturasExcluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPreparacoes = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMPreparacoesIncluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPreparacoesIncluirBiblio = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPreparacoesIncluirBiblioPrevia = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPreparacoesIncluirBiblioManut = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPreparacoesIncluirBiblioFinal = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPreparacoesIncluirTarefa = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPreparacoesIncluirFMEA = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPreparacoesAbrir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPreparacoesExcluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPreparacoesSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMPreparacoesCima = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPreparacoesBaixo = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPreparacoesSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMPreparacoesVer = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMIncluirPrep = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMIncluirPrepBiblio = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMIncluirPrepBiblioPrevia = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMIncluirPrepBiblioManut = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMIncluirPrepBiblioFinal = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMIncluirPrepTarefa = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMIncluirPrepFMEA = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPedidos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirPedidoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirPedidoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirPedidoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPedidosSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MostrarPedidoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ImageListPed = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListReg = New System.Windows.Forms.ImageList(Me.components)
        Me.RectangleShape1 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.RectangleShape2 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.ImageListTarefas = New System.Windows.Forms.ImageList(Me.components)
        Me.TB1.SuspendLayout()
        Me.TBOrigem.SuspendLayout()
        Me.GBPeriodicidade.SuspendLayout()
        Me.GBOrigem.SuspendLayout()
        Me.GBEntidade.SuspendLayout()
        Me.TBGestão.SuspendLayout()
        Me.GBTempos.SuspendLayout()
        Me.GBTrabalho.SuspendLayout()
        Me.TBPedidos.SuspendLayout()
        Me.GBPedidos.SuspendLayout()
        CType(Me.SCPedidos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCPedidos.Panel1.SuspendLayout()
        Me.SCPedidos.Panel2.SuspendLayout()
        Me.SCPedidos.SuspendLayout()
        Me.TBDiagnóstico.SuspendLayout()
        Me.GBDiagnóstico.SuspendLayout()
        Me.GBCertificado.SuspendLayout()
        Me.GBTrabPendente.SuspendLayout()
        Me.TBTarefas.SuspendLayout()
        Me.GBTarefas.SuspendLayout()
        Me.TBPreparacoes.SuspendLayout()
        Me.GBPreparacoes.SuspendLayout()
        CType(Me.SCPreparacoes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCPreparacoes.Panel1.SuspendLayout()
        Me.SCPreparacoes.Panel2.SuspendLayout()
        Me.SCPreparacoes.SuspendLayout()
        CType(Me.SCTarefas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCTarefas.Panel1.SuspendLayout()
        Me.SCTarefas.Panel2.SuspendLayout()
        Me.SCTarefas.SuspendLayout()
        Me.TBMaoObra.SuspendLayout()
        Me.GBMaoObra.SuspendLayout()
        Me.TBMateriais.SuspendLayout()
        Me.GBMateriais.SuspendLayout()
        Me.TBOutros.SuspendLayout()
        Me.GBOutros.SuspendLayout()
        Me.TBCustos.SuspendLayout()
        Me.GBCustos.SuspendLayout()
        Me.PanelCustos.SuspendLayout()
        Me.TBLeituras.SuspendLayout()
        Me.GBLeituras.SuspendLayout()
        Me.TBFerramentas.SuspendLayout()
        Me.GBFerramentas.SuspendLayout()
        Me.TBDocumentos.SuspendLayout()
        Me.GBDocumentos.SuspendLayout()
        Me.TBNotas.SuspendLayout()
        Me.GBNotas.SuspendLayout()
        CType(Me.SCNotas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCNotas.Panel1.SuspendLayout()
        Me.SCNotas.Panel2.SuspendLayout()
        Me.SCNotas.SuspendLayout()
        Me.CMRegistos.SuspendLayout()
        Me.CMNotas.SuspendLayout()
        Me.CMDocumentos.SuspendLayout()
        Me.CMEntidade.SuspendLayout()
        Me.CMPrev.SuspendLayout()
        Me.CMLeituras.SuspendLayout()
        Me.CMPreparacoes.SuspendLayout()
        Me.CMIncluirPrep.SuspendLayout()
        Me.CMPedidos.SuspendLayout()
        Me.SuspendLayout()
        '
        'CBCodTipoOT
        '
        Me.CBCodTipoOT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBCodTipoOT.FormattingEnabled = True
        Me.CBCodTipoOT.Location = New System.Drawing.Point(10, 32)
        Me.CBCodTipoOT.MaxLength = 5
        Me.CBCodTipoOT.Name = "CBCodTipoOT"
        Me.CBCodTipoOT.Size = New System.Drawing.Size(60, 21)
        Me.CBCodTipoOT.TabIndex = 1
        '
        'LB1
        '
        Me.LB1.AutoSize = True
        Me.LB1.Location = New System.Drawing.Point(72, 36)
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(10, 13)
        Me.LB1.TabIndex = 2
        Me.LB1.Text = "-"
        '
        'CodOT
        '
        Me.CodOT.BackColor = System.Drawing.Color.White
        Me.CodOT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodOT.ForeColor = System.Drawing.Color.MidnightBlue
        Me.CodOT.Location = New System.Drawing.Point(84, 33)
        Me.CodOT.MaxLength = 6
        Me.CodOT.Name = "CodOT"
        Me.CodOT.Size = New System.Drawing.Size(80, 20)
        Me.CodOT.TabIndex = 3
        '
        'LBCodOT
        '
        Me.LBCodOT.AutoSize = True
        Me.LBCodOT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodOT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBCodOT.Location = New System.Drawing.Point(7, 16)
        Me.LBCodOT.Name = "LBCodOT"
        Me.LBCodOT.Size = New System.Drawing.Size(43, 13)
        Me.LBCodOT.TabIndex = 0
        Me.LBCodOT.Text = "OT N.º:"
        '
        'TB1
        '
        Me.TB1.Controls.Add(Me.TBOrigem)
        Me.TB1.Controls.Add(Me.TBGestão)
        Me.TB1.Controls.Add(Me.TBPedidos)
        Me.TB1.Controls.Add(Me.TBDiagnóstico)
        Me.TB1.Controls.Add(Me.TBTarefas)
        Me.TB1.Controls.Add(Me.TBPreparacoes)
        Me.TB1.Controls.Add(Me.TBMaoObra)
        Me.TB1.Controls.Add(Me.TBMateriais)
        Me.TB1.Controls.Add(Me.TBOutros)
        Me.TB1.Controls.Add(Me.TBCustos)
        Me.TB1.Controls.Add(Me.TBLeituras)
        Me.TB1.Controls.Add(Me.TBFerramentas)
        Me.TB1.Controls.Add(Me.TBDocumentos)
        Me.TB1.Controls.Add(Me.TBNotas)
        Me.TB1.Location = New System.Drawing.Point(10, 74)
        Me.TB1.Name = "TB1"
        Me.TB1.SelectedIndex = 0
        Me.TB1.Size = New System.Drawing.Size(860, 490)
        Me.TB1.TabIndex = 8
        '
        'TBOrigem
        '
        Me.TBOrigem.Controls.Add(Me.GBPeriodicidade)
        Me.TBOrigem.Controls.Add(Me.GBOrigem)
        Me.TBOrigem.Location = New System.Drawing.Point(4, 22)
        Me.TBOrigem.Name = "TBOrigem"
        Me.TBOrigem.Padding = New System.Windows.Forms.Padding(3)
        Me.TBOrigem.Size = New System.Drawing.Size(852, 464)
        Me.TBOrigem.TabIndex = 0
        Me.TBOrigem.Text = "Origem"
        Me.TBOrigem.UseVisualStyleBackColor = True
        '
        'GBPeriodicidade
        '
        Me.GBPeriodicidade.Controls.Add(Me.RegistoFixo)
        Me.GBPeriodicidade.Controls.Add(Me.DataFixa)
        Me.GBPeriodicidade.Controls.Add(Me.ProximaFMP)
        Me.GBPeriodicidade.Controls.Add(Me.LBProximaFMP)
        Me.GBPeriodicidade.Controls.Add(Me.Registos)
        Me.GBPeriodicidade.Controls.Add(Me.LBRegistos)
        Me.GBPeriodicidade.Controls.Add(Me.UndCalendario)
        Me.GBPeriodicidade.Controls.Add(Me.Calendario)
        Me.GBPeriodicidade.Controls.Add(Me.LBCalendario)
        Me.GBPeriodicidade.Location = New System.Drawing.Point(10, 370)
        Me.GBPeriodicidade.Name = "GBPeriodicidade"
        Me.GBPeriodicidade.Size = New System.Drawing.Size(830, 80)
        Me.GBPeriodicidade.TabIndex = 1
        Me.GBPeriodicidade.TabStop = False
        Me.GBPeriodicidade.Text = "Periodicidade"
        '
        'RegistoFixo
        '
        Me.RegistoFixo.AutoSize = True
        Me.RegistoFixo.Location = New System.Drawing.Point(16, 45)
        Me.RegistoFixo.Name = "RegistoFixo"
        Me.RegistoFixo.Size = New System.Drawing.Size(84, 17)
        Me.RegistoFixo.TabIndex = 1
        Me.RegistoFixo.Text = "Registo Fixo"
        Me.RegistoFixo.UseVisualStyleBackColor = True
        '
        'DataFixa
        '
        Me.DataFixa.AutoSize = True
        Me.DataFixa.Location = New System.Drawing.Point(16, 25)
        Me.DataFixa.Name = "DataFixa"
        Me.DataFixa.Size = New System.Drawing.Size(71, 17)
        Me.DataFixa.TabIndex = 0
        Me.DataFixa.Text = "Data Fixa"
        Me.DataFixa.UseVisualStyleBackColor = True
        '
        'ProximaFMP
        '
        Me.ProximaFMP.BackColor = System.Drawing.Color.White
        Me.ProximaFMP.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.ProximaFMP.Location = New System.Drawing.Point(584, 37)
        Me.ProximaFMP.MaxLength = 10
        Me.ProximaFMP.Name = "ProximaFMP"
        Me.ProximaFMP.Size = New System.Drawing.Size(80, 20)
        Me.ProximaFMP.TabIndex = 9
        '
        'LBProximaFMP
        '
        Me.LBProximaFMP.AutoSize = True
        Me.LBProximaFMP.Location = New System.Drawing.Point(581, 21)
        Me.LBProximaFMP.Name = "LBProximaFMP"
        Me.LBProximaFMP.Size = New System.Drawing.Size(72, 13)
        Me.LBProximaFMP.TabIndex = 8
        Me.LBProximaFMP.Text = "Próxima FMP:"
        '
        'Registos
        '
        Me.Registos.BackColor = System.Drawing.Color.White
        Me.Registos.Location = New System.Drawing.Point(340, 37)
        Me.Registos.MaxLength = 12
        Me.Registos.Name = "Registos"
        Me.Registos.Size = New System.Drawing.Size(80, 20)
        Me.Registos.TabIndex = 6
        Me.Registos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBRegistos
        '
        Me.LBRegistos.AutoSize = True
        Me.LBRegistos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRegistos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBRegistos.Location = New System.Drawing.Point(337, 21)
        Me.LBRegistos.Name = "LBRegistos"
        Me.LBRegistos.Size = New System.Drawing.Size(51, 13)
        Me.LBRegistos.TabIndex = 5
        Me.LBRegistos.Text = "Registos:"
        '
        'UndCalendario
        '
        Me.UndCalendario.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.UndCalendario.FormattingEnabled = True
        Me.UndCalendario.Location = New System.Drawing.Point(224, 37)
        Me.UndCalendario.Name = "UndCalendario"
        Me.UndCalendario.Size = New System.Drawing.Size(100, 21)
        Me.UndCalendario.TabIndex = 4
        '
        'Calendario
        '
        Me.Calendario.BackColor = System.Drawing.Color.White
        Me.Calendario.Location = New System.Drawing.Point(138, 37)
        Me.Calendario.MaxLength = 5
        Me.Calendario.Name = "Calendario"
        Me.Calendario.Size = New System.Drawing.Size(70, 20)
        Me.Calendario.TabIndex = 3
        Me.Calendario.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBCalendario
        '
        Me.LBCalendario.AutoSize = True
        Me.LBCalendario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCalendario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBCalendario.Location = New System.Drawing.Point(135, 21)
        Me.LBCalendario.Name = "LBCalendario"
        Me.LBCalendario.Size = New System.Drawing.Size(60, 13)
        Me.LBCalendario.TabIndex = 2
        Me.LBCalendario.Text = "Calendário:"
        '
        'GBOrigem
        '
        Me.GBOrigem.Controls.Add(Me.CBBloquear)
        Me.GBOrigem.Controls.Add(Me.CodProjecto)
        Me.GBOrigem.Controls.Add(Me.Contrato)
        Me.GBOrigem.Controls.Add(Me.CodContrato)
        Me.GBOrigem.Controls.Add(Me.Projecto)
        Me.GBOrigem.Controls.Add(Me.LBUrgencia)
        Me.GBOrigem.Controls.Add(Me.CBUrgencia)
        Me.GBOrigem.Controls.Add(Me.TBCodOT2)
        Me.GBOrigem.Controls.Add(Me.LBCodOT2)
        Me.GBOrigem.Controls.Add(Me.TBCodOT1)
        Me.GBOrigem.Controls.Add(Me.LBCodOT1)
        Me.GBOrigem.Controls.Add(Me.GBEntidade)
        Me.GBOrigem.Controls.Add(Me.CenCusto)
        Me.GBOrigem.Controls.Add(Me.TDMPrevisto)
        Me.GBOrigem.Controls.Add(Me.LBTDMPrevisto)
        Me.GBOrigem.Controls.Add(Me.FMP)
        Me.GBOrigem.Controls.Add(Me.CodFMP)
        Me.GBOrigem.Controls.Add(Me.TipoTrabalho)
        Me.GBOrigem.Controls.Add(Me.CodTipoTrabalho)
        Me.GBOrigem.Controls.Add(Me.CodCenCusto)
        Me.GBOrigem.Controls.Add(Me.Sistema)
        Me.GBOrigem.Controls.Add(Me.CodSistema)
        Me.GBOrigem.Controls.Add(Me.Objecto)
        Me.GBOrigem.Controls.Add(Me.CodObjecto)
        Me.GBOrigem.Controls.Add(Me.CBCodOT2)
        Me.GBOrigem.Controls.Add(Me.CBCodOT1)
        Me.GBOrigem.Controls.Add(Me.Rotaveis)
        Me.GBOrigem.Location = New System.Drawing.Point(10, 10)
        Me.GBOrigem.Name = "GBOrigem"
        Me.GBOrigem.Size = New System.Drawing.Size(830, 350)
        Me.GBOrigem.TabIndex = 0
        Me.GBOrigem.TabStop = False
        '
        'CBBloquear
        '
        Me.CBBloquear.AutoSize = True
        Me.CBBloquear.Location = New System.Drawing.Point(109, 257)
        Me.CBBloquear.Name = "CBBloquear"
        Me.CBBloquear.Size = New System.Drawing.Size(171, 17)
        Me.CBBloquear.TabIndex = 16
        Me.CBBloquear.Text = "Bloquear Temporariamente OT"
        Me.CBBloquear.UseVisualStyleBackColor = True
        '
        'CodProjecto
        '
        Me.CodProjecto.BackColor = System.Drawing.Color.White
        Me.CodProjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodProjecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodProjecto.Location = New System.Drawing.Point(108, 137)
        Me.CodProjecto.MaxLength = 12
        Me.CodProjecto.Name = "CodProjecto"
        Me.CodProjecto.Size = New System.Drawing.Size(300, 20)
        Me.CodProjecto.TabIndex = 9
        '
        'Contrato
        '
        Me.Contrato.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Contrato.Location = New System.Drawing.Point(423, 65)
        Me.Contrato.Name = "Contrato"
        Me.Contrato.Size = New System.Drawing.Size(90, 23)
        Me.Contrato.TabIndex = 17
        Me.Contrato.Text = "Contrato"
        Me.Contrato.UseVisualStyleBackColor = True
        '
        'CodContrato
        '
        Me.CodContrato.BackColor = System.Drawing.Color.White
        Me.CodContrato.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodContrato.Location = New System.Drawing.Point(518, 67)
        Me.CodContrato.MaxLength = 10
        Me.CodContrato.Name = "CodContrato"
        Me.CodContrato.Size = New System.Drawing.Size(302, 20)
        Me.CodContrato.TabIndex = 18
        '
        'Projecto
        '
        Me.Projecto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Projecto.Location = New System.Drawing.Point(12, 135)
        Me.Projecto.Name = "Projecto"
        Me.Projecto.Size = New System.Drawing.Size(90, 23)
        Me.Projecto.TabIndex = 8
        Me.Projecto.Text = "Projecto"
        Me.Projecto.UseVisualStyleBackColor = True
        '
        'LBUrgencia
        '
        Me.LBUrgencia.AutoSize = True
        Me.LBUrgencia.Location = New System.Drawing.Point(667, 16)
        Me.LBUrgencia.Name = "LBUrgencia"
        Me.LBUrgencia.Size = New System.Drawing.Size(79, 13)
        Me.LBUrgencia.TabIndex = 2
        Me.LBUrgencia.Text = "Grau Urgência:"
        '
        'CBUrgencia
        '
        Me.CBUrgencia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBUrgencia.FormattingEnabled = True
        Me.CBUrgencia.Location = New System.Drawing.Point(670, 32)
        Me.CBUrgencia.Name = "CBUrgencia"
        Me.CBUrgencia.Size = New System.Drawing.Size(150, 21)
        Me.CBUrgencia.TabIndex = 3
        '
        'TBCodOT2
        '
        Me.TBCodOT2.BackColor = System.Drawing.Color.White
        Me.TBCodOT2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBCodOT2.Location = New System.Drawing.Point(633, 255)
        Me.TBCodOT2.MaxLength = 50
        Me.TBCodOT2.Name = "TBCodOT2"
        Me.TBCodOT2.Size = New System.Drawing.Size(180, 20)
        Me.TBCodOT2.TabIndex = 24
        '
        'LBCodOT2
        '
        Me.LBCodOT2.AutoSize = True
        Me.LBCodOT2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodOT2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBCodOT2.Location = New System.Drawing.Point(630, 239)
        Me.LBCodOT2.Name = "LBCodOT2"
        Me.LBCodOT2.Size = New System.Drawing.Size(93, 13)
        Me.LBCodOT2.TabIndex = 23
        Me.LBCodOT2.Text = "Cód. Utiliz. N.º 02:"
        '
        'TBCodOT1
        '
        Me.TBCodOT1.BackColor = System.Drawing.Color.White
        Me.TBCodOT1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBCodOT1.Location = New System.Drawing.Point(423, 255)
        Me.TBCodOT1.MaxLength = 50
        Me.TBCodOT1.Name = "TBCodOT1"
        Me.TBCodOT1.Size = New System.Drawing.Size(180, 20)
        Me.TBCodOT1.TabIndex = 21
        '
        'LBCodOT1
        '
        Me.LBCodOT1.AutoSize = True
        Me.LBCodOT1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodOT1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBCodOT1.Location = New System.Drawing.Point(420, 239)
        Me.LBCodOT1.Name = "LBCodOT1"
        Me.LBCodOT1.Size = New System.Drawing.Size(93, 13)
        Me.LBCodOT1.TabIndex = 20
        Me.LBCodOT1.Text = "Cód. Utiliz. N.º 01:"
        '
        'GBEntidade
        '
        Me.GBEntidade.Controls.Add(Me.Responsavel)
        Me.GBEntidade.Controls.Add(Me.Especialidade)
        Me.GBEntidade.Controls.Add(Me.CodEspecialidade)
        Me.GBEntidade.Controls.Add(Me.Externo)
        Me.GBEntidade.Controls.Add(Me.Interno)
        Me.GBEntidade.Controls.Add(Me.LimparResponsavel)
        Me.GBEntidade.Controls.Add(Me.CBResponsavel)
        Me.GBEntidade.Location = New System.Drawing.Point(423, 102)
        Me.GBEntidade.Name = "GBEntidade"
        Me.GBEntidade.Size = New System.Drawing.Size(397, 116)
        Me.GBEntidade.TabIndex = 19
        Me.GBEntidade.TabStop = False
        Me.GBEntidade.Text = "Entidade"
        '
        'Responsavel
        '
        Me.Responsavel.Location = New System.Drawing.Point(12, 75)
        Me.Responsavel.Name = "Responsavel"
        Me.Responsavel.Size = New System.Drawing.Size(90, 23)
        Me.Responsavel.TabIndex = 4
        Me.Responsavel.Text = "Responsável"
        Me.Responsavel.UseVisualStyleBackColor = True
        '
        'Especialidade
        '
        Me.Especialidade.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Especialidade.Location = New System.Drawing.Point(12, 40)
        Me.Especialidade.Name = "Especialidade"
        Me.Especialidade.Size = New System.Drawing.Size(90, 23)
        Me.Especialidade.TabIndex = 2
        Me.Especialidade.Text = "Função"
        Me.Especialidade.UseVisualStyleBackColor = True
        '
        'CodEspecialidade
        '
        Me.CodEspecialidade.BackColor = System.Drawing.Color.White
        Me.CodEspecialidade.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEspecialidade.Location = New System.Drawing.Point(108, 42)
        Me.CodEspecialidade.MaxLength = 20
        Me.CodEspecialidade.Name = "CodEspecialidade"
        Me.CodEspecialidade.Size = New System.Drawing.Size(270, 20)
        Me.CodEspecialidade.TabIndex = 3
        '
        'Externo
        '
        Me.Externo.AutoSize = True
        Me.Externo.Location = New System.Drawing.Point(196, 20)
        Me.Externo.Name = "Externo"
        Me.Externo.Size = New System.Drawing.Size(61, 17)
        Me.Externo.TabIndex = 1
        Me.Externo.TabStop = True
        Me.Externo.Text = "Externo"
        Me.Externo.UseVisualStyleBackColor = True
        '
        'Interno
        '
        Me.Interno.AutoSize = True
        Me.Interno.Location = New System.Drawing.Point(108, 20)
        Me.Interno.Name = "Interno"
        Me.Interno.Size = New System.Drawing.Size(58, 17)
        Me.Interno.TabIndex = 0
        Me.Interno.TabStop = True
        Me.Interno.Text = "Interno"
        Me.Interno.UseVisualStyleBackColor = True
        '
        'LimparResponsavel
        '
        Me.LimparResponsavel.AutoSize = True
        Me.LimparResponsavel.Location = New System.Drawing.Point(371, 80)
        Me.LimparResponsavel.Name = "LimparResponsavel"
        Me.LimparResponsavel.Size = New System.Drawing.Size(15, 13)
        Me.LimparResponsavel.TabIndex = 5
        Me.LimparResponsavel.Text = "X"
        Me.LimparResponsavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'CBResponsavel
        '
        Me.CBResponsavel.FormattingEnabled = True
        Me.CBResponsavel.Location = New System.Drawing.Point(108, 76)
        Me.CBResponsavel.Name = "CBResponsavel"
        Me.CBResponsavel.Size = New System.Drawing.Size(258, 21)
        Me.CBResponsavel.TabIndex = 6
        '
        'CenCusto
        '
        Me.CenCusto.AutoSize = True
        Me.CenCusto.ButtonColor = System.Drawing.SystemColors.ControlText
        Me.CenCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CenCusto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CenCusto.Location = New System.Drawing.Point(12, 100)
        Me.CenCusto.Name = "CenCusto"
        Me.CenCusto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CenCusto.ShowSplit = False
        Me.CenCusto.Size = New System.Drawing.Size(90, 23)
        Me.CenCusto.TabIndex = 6
        Me.CenCusto.Text = "C. Custo"
        Me.CenCusto.UseVisualStyleBackColor = True
        Me.CenCusto.ContextMenuStrip = Me.CMEntidade
        '
        'TDMPrevisto
        '
        Me.TDMPrevisto.BackColor = System.Drawing.Color.White
        Me.TDMPrevisto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TDMPrevisto.Location = New System.Drawing.Point(12, 255)
        Me.TDMPrevisto.MaxLength = 5
        Me.TDMPrevisto.Name = "TDMPrevisto"
        Me.TDMPrevisto.Size = New System.Drawing.Size(90, 20)
        Me.TDMPrevisto.TabIndex = 15
        Me.TDMPrevisto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBTDMPrevisto
        '
        Me.LBTDMPrevisto.AutoSize = True
        Me.LBTDMPrevisto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTDMPrevisto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBTDMPrevisto.Location = New System.Drawing.Point(9, 239)
        Me.LBTDMPrevisto.Name = "LBTDMPrevisto"
        Me.LBTDMPrevisto.Size = New System.Drawing.Size(79, 13)
        Me.LBTDMPrevisto.TabIndex = 14
        Me.LBTDMPrevisto.Text = "Prev. TDM (H):"
        '
        'FMP
        '
        Me.FMP.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.FMP.Location = New System.Drawing.Point(12, 170)
        Me.FMP.Name = "FMP"
        Me.FMP.Size = New System.Drawing.Size(90, 23)
        Me.FMP.TabIndex = 10
        Me.FMP.Text = "FMP"
        Me.FMP.UseVisualStyleBackColor = True
        '
        'CodFMP
        '
        Me.CodFMP.BackColor = System.Drawing.Color.White
        Me.CodFMP.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFMP.Location = New System.Drawing.Point(108, 172)
        Me.CodFMP.MaxLength = 10
        Me.CodFMP.Name = "CodFMP"
        Me.CodFMP.Size = New System.Drawing.Size(300, 20)
        Me.CodFMP.TabIndex = 11
        '
        'TipoTrabalho
        '
        Me.TipoTrabalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TipoTrabalho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TipoTrabalho.Location = New System.Drawing.Point(12, 205)
        Me.TipoTrabalho.Name = "TipoTrabalho"
        Me.TipoTrabalho.Size = New System.Drawing.Size(90, 23)
        Me.TipoTrabalho.TabIndex = 12
        Me.TipoTrabalho.Text = "Tipo Trab."
        Me.TipoTrabalho.UseVisualStyleBackColor = True
        '
        'CodTipoTrabalho
        '
        Me.CodTipoTrabalho.BackColor = System.Drawing.Color.White
        Me.CodTipoTrabalho.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoTrabalho.Location = New System.Drawing.Point(108, 207)
        Me.CodTipoTrabalho.MaxLength = 3
        Me.CodTipoTrabalho.Name = "CodTipoTrabalho"
        Me.CodTipoTrabalho.Size = New System.Drawing.Size(300, 20)
        Me.CodTipoTrabalho.TabIndex = 13
        '
        'CodCenCusto
        '
        Me.CodCenCusto.BackColor = System.Drawing.Color.White
        Me.CodCenCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCenCusto.Location = New System.Drawing.Point(108, 102)
        Me.CodCenCusto.MaxLength = 20
        Me.CodCenCusto.Name = "CodCenCusto"
        Me.CodCenCusto.Size = New System.Drawing.Size(300, 20)
        Me.CodCenCusto.TabIndex = 7
        '
        'Sistema
        '
        Me.Sistema.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Sistema.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Sistema.Location = New System.Drawing.Point(12, 65)
        Me.Sistema.Name = "Sistema"
        Me.Sistema.Size = New System.Drawing.Size(90, 23)
        Me.Sistema.TabIndex = 4
        Me.Sistema.Text = "Sistema"
        Me.Sistema.UseVisualStyleBackColor = True
        '
        'CodSistema
        '
        Me.CodSistema.BackColor = System.Drawing.Color.White
        Me.CodSistema.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodSistema.Location = New System.Drawing.Point(108, 67)
        Me.CodSistema.MaxLength = 50
        Me.CodSistema.Name = "CodSistema"
        Me.CodSistema.Size = New System.Drawing.Size(300, 20)
        Me.CodSistema.TabIndex = 5
        '
        'Objecto
        '
        Me.Objecto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Objecto.Location = New System.Drawing.Point(12, 30)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(90, 23)
        Me.Objecto.TabIndex = 0
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'CodObjecto
        '
        Me.CodObjecto.BackColor = System.Drawing.Color.White
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CodObjecto.Location = New System.Drawing.Point(108, 32)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(550, 20)
        Me.CodObjecto.TabIndex = 1
        '
        'CBCodOT2
        '
        Me.CBCodOT2.FormattingEnabled = True
        Me.CBCodOT2.Location = New System.Drawing.Point(633, 254)
        Me.CBCodOT2.Name = "CBCodOT2"
        Me.CBCodOT2.Size = New System.Drawing.Size(180, 21)
        Me.CBCodOT2.TabIndex = 25
        '
        'CBCodOT1
        '
        Me.CBCodOT1.FormattingEnabled = True
        Me.CBCodOT1.Location = New System.Drawing.Point(423, 254)
        Me.CBCodOT1.Name = "CBCodOT1"
        Me.CBCodOT1.Size = New System.Drawing.Size(180, 21)
        Me.CBCodOT1.TabIndex = 26
        '
        'Rotaveis
        '
        Me.Rotaveis.Location = New System.Drawing.Point(12, 295)
        Me.Rotaveis.Name = "Rotaveis"
        Me.Rotaveis.Size = New System.Drawing.Size(90, 23)
        Me.Rotaveis.TabIndex = 27
        Me.Rotaveis.Text = "Rotáveis"
        Me.Rotaveis.UseVisualStyleBackColor = True
        '
        'TBGestão
        '
        Me.TBGestão.Controls.Add(Me.GBTempos)
        Me.TBGestão.Controls.Add(Me.GBTrabalho)
        Me.TBGestão.Location = New System.Drawing.Point(4, 22)
        Me.TBGestão.Name = "TBGestão"
        Me.TBGestão.Padding = New System.Windows.Forms.Padding(3)
        Me.TBGestão.Size = New System.Drawing.Size(852, 464)
        Me.TBGestão.TabIndex = 1
        Me.TBGestão.Text = "Gestão"
        Me.TBGestão.UseVisualStyleBackColor = True
        '
        'GBTempos
        '
        Me.GBTempos.Controls.Add(Me.LBPDIH)
        Me.GBTempos.Controls.Add(Me.LBTDEH)
        Me.GBTempos.Controls.Add(Me.LBPDI)
        Me.GBTempos.Controls.Add(Me.PDI)
        Me.GBTempos.Controls.Add(Me.LBTDE)
        Me.GBTempos.Controls.Add(Me.TDE)
        Me.GBTempos.Controls.Add(Me.LBTDRH)
        Me.GBTempos.Controls.Add(Me.TDR)
        Me.GBTempos.Controls.Add(Me.LBTDR)
        Me.GBTempos.Controls.Add(Me.LBTDMH)
        Me.GBTempos.Controls.Add(Me.TDM)
        Me.GBTempos.Controls.Add(Me.LBTDM)
        Me.GBTempos.Controls.Add(Me.Calcular)
        Me.GBTempos.Controls.Add(Me.LBRTDR)
        Me.GBTempos.Controls.Add(Me.LBRTDM)
        Me.GBTempos.Controls.Add(Me.Indisponibilidade)
        Me.GBTempos.Location = New System.Drawing.Point(594, 10)
        Me.GBTempos.Name = "GBTempos"
        Me.GBTempos.Size = New System.Drawing.Size(248, 440)
        Me.GBTempos.TabIndex = 1
        Me.GBTempos.TabStop = False
        Me.GBTempos.Text = "Tempos"
        '
        'LBPDIH
        '
        Me.LBPDIH.AutoSize = True
        Me.LBPDIH.Location = New System.Drawing.Point(116, 83)
        Me.LBPDIH.Name = "LBPDIH"
        Me.LBPDIH.Size = New System.Drawing.Size(15, 13)
        Me.LBPDIH.TabIndex = 5
        Me.LBPDIH.Text = "H"
        '
        'LBTDEH
        '
        Me.LBTDEH.AutoSize = True
        Me.LBTDEH.Location = New System.Drawing.Point(116, 43)
        Me.LBTDEH.Name = "LBTDEH"
        Me.LBTDEH.Size = New System.Drawing.Size(15, 13)
        Me.LBTDEH.TabIndex = 2
        Me.LBTDEH.Text = "H"
        '
        'LBPDI
        '
        Me.LBPDI.AutoSize = True
        Me.LBPDI.Location = New System.Drawing.Point(29, 64)
        Me.LBPDI.Name = "LBPDI"
        Me.LBPDI.Size = New System.Drawing.Size(28, 13)
        Me.LBPDI.TabIndex = 3
        Me.LBPDI.Text = "PDI:"
        '
        'PDI
        '
        Me.PDI.BackColor = System.Drawing.Color.White
        Me.PDI.Location = New System.Drawing.Point(32, 80)
        Me.PDI.Name = "PDI"
        Me.PDI.Size = New System.Drawing.Size(80, 20)
        Me.PDI.TabIndex = 4
        Me.PDI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBTDE
        '
        Me.LBTDE.AutoSize = True
        Me.LBTDE.Location = New System.Drawing.Point(29, 24)
        Me.LBTDE.Name = "LBTDE"
        Me.LBTDE.Size = New System.Drawing.Size(32, 13)
        Me.LBTDE.TabIndex = 0
        Me.LBTDE.Text = "TDE:"
        '
        'TDE
        '
        Me.TDE.BackColor = System.Drawing.Color.White
        Me.TDE.Location = New System.Drawing.Point(32, 40)
        Me.TDE.Name = "TDE"
        Me.TDE.Size = New System.Drawing.Size(80, 20)
        Me.TDE.TabIndex = 1
        Me.TDE.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBTDRH
        '
        Me.LBTDRH.AutoSize = True
        Me.LBTDRH.Location = New System.Drawing.Point(116, 163)
        Me.LBTDRH.Name = "LBTDRH"
        Me.LBTDRH.Size = New System.Drawing.Size(15, 13)
        Me.LBTDRH.TabIndex = 11
        Me.LBTDRH.Text = "H"
        '
        'TDR
        '
        Me.TDR.BackColor = System.Drawing.Color.White
        Me.TDR.Location = New System.Drawing.Point(32, 160)
        Me.TDR.MaxLength = 7
        Me.TDR.Name = "TDR"
        Me.TDR.Size = New System.Drawing.Size(80, 20)
        Me.TDR.TabIndex = 10
        Me.TDR.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBTDR
        '
        Me.LBTDR.AutoSize = True
        Me.LBTDR.Location = New System.Drawing.Point(29, 144)
        Me.LBTDR.Name = "LBTDR"
        Me.LBTDR.Size = New System.Drawing.Size(33, 13)
        Me.LBTDR.TabIndex = 9
        Me.LBTDR.Text = "TDR:"
        '
        'LBTDMH
        '
        Me.LBTDMH.AutoSize = True
        Me.LBTDMH.Location = New System.Drawing.Point(116, 123)
        Me.LBTDMH.Name = "LBTDMH"
        Me.LBTDMH.Size = New System.Drawing.Size(15, 13)
        Me.LBTDMH.TabIndex = 8
        Me.LBTDMH.Text = "H"
        '
        'TDM
        '
        Me.TDM.BackColor = System.Drawing.Color.White
        Me.TDM.Location = New System.Drawing.Point(32, 120)
        Me.TDM.MaxLength = 7
        Me.TDM.Name = "TDM"
        Me.TDM.Size = New System.Drawing.Size(80, 20)
        Me.TDM.TabIndex = 7
        Me.TDM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBTDM
        '
        Me.LBTDM.AutoSize = True
        Me.LBTDM.Location = New System.Drawing.Point(29, 104)
        Me.LBTDM.Name = "LBTDM"
        Me.LBTDM.Size = New System.Drawing.Size(34, 13)
        Me.LBTDM.TabIndex = 6
        Me.LBTDM.Text = "TDM:"
        '
        'Calcular
        '
        Me.Calcular.Location = New System.Drawing.Point(32, 200)
        Me.Calcular.Name = "Calcular"
        Me.Calcular.Size = New System.Drawing.Size(99, 23)
        Me.Calcular.TabIndex = 12
        Me.Calcular.Text = "Calcular"
        Me.Calcular.UseVisualStyleBackColor = True
        '
        'LBRTDR
        '
        Me.LBRTDR.AutoSize = True
        Me.LBRTDR.Location = New System.Drawing.Point(134, 163)
        Me.LBRTDR.Name = "LBRTDR"
        Me.LBRTDR.Size = New System.Drawing.Size(0, 13)
        Me.LBRTDR.TabIndex = 13
        Me.LBRTDR.Text = ""
        '
        'LBRTDM
        '
        Me.LBRTDM.AutoSize = True
        Me.LBRTDM.Location = New System.Drawing.Point(134, 123)
        Me.LBRTDM.Name = "LBRTDM"
        Me.LBRTDM.Size = New System.Drawing.Size(0, 13)
        Me.LBRTDM.TabIndex = 14
        Me.LBRTDM.Text = ""
        '
        'Indisponibilidade
        '
        Me.Indisponibilidade.Location = New System.Drawing.Point(32, 235)
        Me.Indisponibilidade.Name = "Indisponibilidade"
        Me.Indisponibilidade.Size = New System.Drawing.Size(120, 23)
        Me.Indisponibilidade.TabIndex = 15
        Me.Indisponibilidade.Text = "Indisponibilidade"
        Me.Indisponibilidade.UseVisualStyleBackColor = True
        '
        'GBTrabalho
        '
        Me.GBTrabalho.Controls.Add(Me.HoraLimite)
        Me.GBTrabalho.Controls.Add(Me.HoraProgFim)
        Me.GBTrabalho.Controls.Add(Me.LBDataProgFim)
        Me.GBTrabalho.Controls.Add(Me.DataProgFim)
        Me.GBTrabalho.Controls.Add(Me.HoraFim)
        Me.GBTrabalho.Controls.Add(Me.HoraInicio)
        Me.GBTrabalho.Controls.Add(Me.HoraProgramado)
        Me.GBTrabalho.Controls.Add(Me.HoraUltima)
        Me.GBTrabalho.Controls.Add(Me.HoraPedido)
        Me.GBTrabalho.Controls.Add(Me.LBDataLimite)
        Me.GBTrabalho.Controls.Add(Me.DataLimite)
        Me.GBTrabalho.Controls.Add(Me.RegProgramado)
        Me.GBTrabalho.Controls.Add(Me.RegUltima)
        Me.GBTrabalho.Controls.Add(Me.LBDataFim)
        Me.GBTrabalho.Controls.Add(Me.LBDataInicio)
        Me.GBTrabalho.Controls.Add(Me.LBDataProgramado)
        Me.GBTrabalho.Controls.Add(Me.LBDataUltima)
        Me.GBTrabalho.Controls.Add(Me.LBRegisto)
        Me.GBTrabalho.Controls.Add(Me.LBData)
        Me.GBTrabalho.Controls.Add(Me.RegPedido)
        Me.GBTrabalho.Controls.Add(Me.DataPedido)
        Me.GBTrabalho.Controls.Add(Me.DataFim)
        Me.GBTrabalho.Controls.Add(Me.DataInicio)
        Me.GBTrabalho.Controls.Add(Me.DataUltima)
        Me.GBTrabalho.Controls.Add(Me.LBDataPedido)
        Me.GBTrabalho.Controls.Add(Me.DataProgramado)
        Me.GBTrabalho.Controls.Add(Me.RegFimParcial)
        Me.GBTrabalho.Controls.Add(Me.Avancado)
        Me.GBTrabalho.Controls.Add(Me.OTUltima)
        Me.GBTrabalho.Controls.Add(Me.LBOTUltima)
        Me.GBTrabalho.Controls.Add(Me.RegFimTotal)
        Me.GBTrabalho.Controls.Add(Me.HoraEncerramento)
        Me.GBTrabalho.Controls.Add(Me.LBDataEncerramento)
        Me.GBTrabalho.Controls.Add(Me.DataEncerramento)
        Me.GBTrabalho.Controls.Add(Me.HoraEmitida)
        Me.GBTrabalho.Controls.Add(Me.LBDataEmitida)
        Me.GBTrabalho.Controls.Add(Me.DataEmitida)
        Me.GBTrabalho.Controls.Add(Me.LBRegFimTotal)
        Me.GBTrabalho.Controls.Add(Me.LBRegFimParcial)
        Me.GBTrabalho.Controls.Add(Me.LBDataTerminada)
        Me.GBTrabalho.Controls.Add(Me.HoraTerminada)
        Me.GBTrabalho.Controls.Add(Me.DataTerminada)
        Me.GBTrabalho.Location = New System.Drawing.Point(10, 10)
        Me.GBTrabalho.Name = "GBTrabalho"
        Me.GBTrabalho.Size = New System.Drawing.Size(573, 440)
        Me.GBTrabalho.TabIndex = 0
        Me.GBTrabalho.TabStop = False
        Me.GBTrabalho.Text = "Trabalho"
        '
        'HoraLimite
        '
        Me.HoraLimite.BackColor = System.Drawing.Color.White
        Me.HoraLimite.Location = New System.Drawing.Point(471, 207)
        Me.HoraLimite.Name = "HoraLimite"
        Me.HoraLimite.Size = New System.Drawing.Size(36, 20)
        Me.HoraLimite.TabIndex = 26
        '
        'HoraProgFim
        '
        Me.HoraProgFim.BackColor = System.Drawing.Color.White
        Me.HoraProgFim.Location = New System.Drawing.Point(233, 137)
        Me.HoraProgFim.Name = "HoraProgFim"
        Me.HoraProgFim.Size = New System.Drawing.Size(36, 20)
        Me.HoraProgFim.TabIndex = 16
        '
        'LBDataProgFim
        '
        Me.LBDataProgFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataProgFim.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBDataProgFim.Location = New System.Drawing.Point(15, 137)
        Me.LBDataProgFim.Name = "LBDataProgFim"
        Me.LBDataProgFim.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBDataProgFim.Size = New System.Drawing.Size(110, 20)
        Me.LBDataProgFim.TabIndex = 14
        Me.LBDataProgFim.Text = "Prog. Fim:"
        Me.LBDataProgFim.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DataProgFim
        '
        Me.DataProgFim.DateValue = ""
        Me.DataProgFim.Location = New System.Drawing.Point(142, 137)
        Me.DataProgFim.Name = "DataProgFim"
        Me.DataProgFim.Size = New System.Drawing.Size(85, 20)
        Me.DataProgFim.TabIndex = 15
        '
        'HoraFim
        '
        Me.HoraFim.BackColor = System.Drawing.Color.White
        Me.HoraFim.Location = New System.Drawing.Point(233, 207)
        Me.HoraFim.Name = "HoraFim"
        Me.HoraFim.Size = New System.Drawing.Size(36, 20)
        Me.HoraFim.TabIndex = 22
        '
        'HoraInicio
        '
        Me.HoraInicio.BackColor = System.Drawing.Color.White
        Me.HoraInicio.Location = New System.Drawing.Point(233, 172)
        Me.HoraInicio.Name = "HoraInicio"
        Me.HoraInicio.Size = New System.Drawing.Size(36, 20)
        Me.HoraInicio.TabIndex = 19
        '
        'HoraProgramado
        '
        Me.HoraProgramado.BackColor = System.Drawing.Color.White
        Me.HoraProgramado.Location = New System.Drawing.Point(233, 102)
        Me.HoraProgramado.Name = "HoraProgramado"
        Me.HoraProgramado.Size = New System.Drawing.Size(36, 20)
        Me.HoraProgramado.TabIndex = 12
        '
        'HoraUltima
        '
        Me.HoraUltima.BackColor = System.Drawing.Color.White
        Me.HoraUltima.Location = New System.Drawing.Point(233, 67)
        Me.HoraUltima.Name = "HoraUltima"
        Me.HoraUltima.Size = New System.Drawing.Size(36, 20)
        Me.HoraUltima.TabIndex = 8
        '
        'HoraPedido
        '
        Me.HoraPedido.BackColor = System.Drawing.Color.White
        Me.HoraPedido.Location = New System.Drawing.Point(233, 32)
        Me.HoraPedido.Name = "HoraPedido"
        Me.HoraPedido.Size = New System.Drawing.Size(36, 20)
        Me.HoraPedido.TabIndex = 4
        '
        'LBDataLimite
        '
        Me.LBDataLimite.AutoSize = True
        Me.LBDataLimite.Location = New System.Drawing.Point(377, 191)
        Me.LBDataLimite.Name = "LBDataLimite"
        Me.LBDataLimite.Size = New System.Drawing.Size(63, 13)
        Me.LBDataLimite.TabIndex = 24
        Me.LBDataLimite.Text = "Data Limite:"
        '
        'DataLimite
        '
        Me.DataLimite.DateValue = ""
        Me.DataLimite.Location = New System.Drawing.Point(380, 207)
        Me.DataLimite.Name = "DataLimite"
        Me.DataLimite.Size = New System.Drawing.Size(85, 20)
        Me.DataLimite.TabIndex = 25
        '
        'RegProgramado
        '
        Me.RegProgramado.BackColor = System.Drawing.Color.White
        Me.RegProgramado.Location = New System.Drawing.Point(287, 102)
        Me.RegProgramado.Name = "RegProgramado"
        Me.RegProgramado.Size = New System.Drawing.Size(80, 20)
        Me.RegProgramado.TabIndex = 13
        Me.RegProgramado.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RegUltima
        '
        Me.RegUltima.BackColor = System.Drawing.Color.White
        Me.RegUltima.Location = New System.Drawing.Point(287, 68)
        Me.RegUltima.Name = "RegUltima"
        Me.RegUltima.Size = New System.Drawing.Size(80, 20)
        Me.RegUltima.TabIndex = 9
        Me.RegUltima.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBDataFim
        '
        Me.LBDataFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataFim.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBDataFim.Location = New System.Drawing.Point(15, 207)
        Me.LBDataFim.Name = "LBDataFim"
        Me.LBDataFim.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBDataFim.Size = New System.Drawing.Size(110, 20)
        Me.LBDataFim.TabIndex = 20
        Me.LBDataFim.Text = "Fim:"
        Me.LBDataFim.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBDataInicio
        '
        Me.LBDataInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataInicio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBDataInicio.Location = New System.Drawing.Point(15, 172)
        Me.LBDataInicio.Name = "LBDataInicio"
        Me.LBDataInicio.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBDataInicio.Size = New System.Drawing.Size(110, 20)
        Me.LBDataInicio.TabIndex = 17
        Me.LBDataInicio.Text = "Início:"
        Me.LBDataInicio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBDataProgramado
        '
        Me.LBDataProgramado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataProgramado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBDataProgramado.Location = New System.Drawing.Point(15, 102)
        Me.LBDataProgramado.Name = "LBDataProgramado"
        Me.LBDataProgramado.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBDataProgramado.Size = New System.Drawing.Size(110, 20)
        Me.LBDataProgramado.TabIndex = 10
        Me.LBDataProgramado.Text = "Prog. Início:"
        Me.LBDataProgramado.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBDataUltima
        '
        Me.LBDataUltima.Location = New System.Drawing.Point(15, 67)
        Me.LBDataUltima.Name = "LBDataUltima"
        Me.LBDataUltima.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBDataUltima.Size = New System.Drawing.Size(110, 20)
        Me.LBDataUltima.TabIndex = 6
        Me.LBDataUltima.Text = "Última:"
        Me.LBDataUltima.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBRegisto
        '
        Me.LBRegisto.AutoSize = True
        Me.LBRegisto.Location = New System.Drawing.Point(284, 16)
        Me.LBRegisto.Name = "LBRegisto"
        Me.LBRegisto.Size = New System.Drawing.Size(46, 13)
        Me.LBRegisto.TabIndex = 1
        Me.LBRegisto.Text = "Registo:"
        '
        'LBData
        '
        Me.LBData.AutoSize = True
        Me.LBData.Location = New System.Drawing.Point(139, 16)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(68, 13)
        Me.LBData.TabIndex = 0
        Me.LBData.Text = "Data e Hora:"
        '
        'RegPedido
        '
        Me.RegPedido.BackColor = System.Drawing.Color.White
        Me.RegPedido.Location = New System.Drawing.Point(287, 32)
        Me.RegPedido.Name = "RegPedido"
        Me.RegPedido.Size = New System.Drawing.Size(80, 20)
        Me.RegPedido.TabIndex = 5
        Me.RegPedido.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DataPedido
        '
        Me.DataPedido.DateValue = ""
        Me.DataPedido.Location = New System.Drawing.Point(142, 32)
        Me.DataPedido.Name = "DataPedido"
        Me.DataPedido.Size = New System.Drawing.Size(85, 20)
        Me.DataPedido.TabIndex = 3
        '
        'DataFim
        '
        Me.DataFim.DateValue = ""
        Me.DataFim.Location = New System.Drawing.Point(142, 207)
        Me.DataFim.Name = "DataFim"
        Me.DataFim.Size = New System.Drawing.Size(85, 20)
        Me.DataFim.TabIndex = 21
        '
        'DataInicio
        '
        Me.DataInicio.DateValue = ""
        Me.DataInicio.Location = New System.Drawing.Point(142, 172)
        Me.DataInicio.Name = "DataInicio"
        Me.DataInicio.Size = New System.Drawing.Size(85, 20)
        Me.DataInicio.TabIndex = 18
        '
        'DataUltima
        '
        Me.DataUltima.DateValue = ""
        Me.DataUltima.Location = New System.Drawing.Point(142, 67)
        Me.DataUltima.Name = "DataUltima"
        Me.DataUltima.Size = New System.Drawing.Size(85, 20)
        Me.DataUltima.TabIndex = 7
        '
        'LBDataPedido
        '
        Me.LBDataPedido.Location = New System.Drawing.Point(15, 32)
        Me.LBDataPedido.Name = "LBDataPedido"
        Me.LBDataPedido.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBDataPedido.Size = New System.Drawing.Size(110, 20)
        Me.LBDataPedido.TabIndex = 2
        Me.LBDataPedido.Text = "Pedido:"
        Me.LBDataPedido.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DataProgramado
        '
        Me.DataProgramado.DateValue = ""
        Me.DataProgramado.Location = New System.Drawing.Point(142, 102)
        Me.DataProgramado.Name = "DataProgramado"
        Me.DataProgramado.Size = New System.Drawing.Size(85, 20)
        Me.DataProgramado.TabIndex = 11
        '
        'RegFimParcial
        '
        Me.RegFimParcial.Location = New System.Drawing.Point(287, 207)
        Me.RegFimParcial.Name = "RegFimParcial"
        Me.RegFimParcial.Size = New System.Drawing.Size(80, 20)
        Me.RegFimParcial.TabIndex = 27
        Me.RegFimParcial.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Avancado
        '
        Me.Avancado.Location = New System.Drawing.Point(380, 101)
        Me.Avancado.Name = "Avancado"
        Me.Avancado.Size = New System.Drawing.Size(85, 23)
        Me.Avancado.TabIndex = 28
        Me.Avancado.Text = "Avançado"
        Me.Avancado.UseVisualStyleBackColor = True
        '
        'OTUltima
        '
        Me.OTUltima.Location = New System.Drawing.Point(380, 67)
        Me.OTUltima.Name = "OTUltima"
        Me.OTUltima.Size = New System.Drawing.Size(85, 20)
        Me.OTUltima.TabIndex = 29
        Me.OTUltima.BackColor = System.Drawing.Color.White
        Me.OTUltima.ReadOnly = True
        '
        'LBOTUltima
        '
        Me.LBOTUltima.AutoSize = True
        Me.LBOTUltima.Location = New System.Drawing.Point(377, 51)
        Me.LBOTUltima.Name = "LBOTUltima"
        Me.LBOTUltima.Size = New System.Drawing.Size(60, 13)
        Me.LBOTUltima.TabIndex = 30
        Me.LBOTUltima.Text = "Última OT:"
        '
        'RegFimTotal
        '
        Me.RegFimTotal.Location = New System.Drawing.Point(287, 249)
        Me.RegFimTotal.Name = "RegFimTotal"
        Me.RegFimTotal.Size = New System.Drawing.Size(80, 20)
        Me.RegFimTotal.TabIndex = 31
        Me.RegFimTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'HoraEncerramento
        '
        Me.HoraEncerramento.Location = New System.Drawing.Point(233, 363)
        Me.HoraEncerramento.Name = "HoraEncerramento"
        Me.HoraEncerramento.Size = New System.Drawing.Size(36, 20)
        Me.HoraEncerramento.TabIndex = 32
        Me.HoraEncerramento.BackColor = System.Drawing.Color.White
        '
        'LBDataEncerramento
        '
        Me.LBDataEncerramento.AutoSize = True
        Me.LBDataEncerramento.Location = New System.Drawing.Point(139, 347)
        Me.LBDataEncerramento.Name = "LBDataEncerramento"
        Me.LBDataEncerramento.Size = New System.Drawing.Size(110, 13)
        Me.LBDataEncerramento.TabIndex = 33
        Me.LBDataEncerramento.Text = "Encerramento:"
        '
        'DataEncerramento
        '
        Me.DataEncerramento.Location = New System.Drawing.Point(142, 363)
        Me.DataEncerramento.Name = "DataEncerramento"
        Me.DataEncerramento.Size = New System.Drawing.Size(85, 20)
        Me.DataEncerramento.TabIndex = 34
        Me.DataEncerramento.DateValue = ""
        '
        'HoraEmitida
        '
        Me.HoraEmitida.Location = New System.Drawing.Point(233, 277)
        Me.HoraEmitida.Name = "HoraEmitida"
        Me.HoraEmitida.Size = New System.Drawing.Size(36, 20)
        Me.HoraEmitida.TabIndex = 35
        Me.HoraEmitida.BackColor = System.Drawing.Color.White
        Me.HoraEmitida.ReadOnly = True
        '
        'LBDataEmitida
        '
        Me.LBDataEmitida.Location = New System.Drawing.Point(15, 277)
        Me.LBDataEmitida.Name = "LBDataEmitida"
        Me.LBDataEmitida.Size = New System.Drawing.Size(110, 20)
        Me.LBDataEmitida.TabIndex = 36
        Me.LBDataEmitida.Text = "Emissão:"
        Me.LBDataEmitida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataEmitida.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DataEmitida
        '
        Me.DataEmitida.Location = New System.Drawing.Point(142, 277)
        Me.DataEmitida.Name = "DataEmitida"
        Me.DataEmitida.Size = New System.Drawing.Size(85, 20)
        Me.DataEmitida.TabIndex = 37
        Me.DataEmitida.DateValue = ""
        Me.DataEmitida.ReadOnlyDate = True
        '
        'LBRegFimTotal
        '
        Me.LBRegFimTotal.AutoSize = True
        Me.LBRegFimTotal.Location = New System.Drawing.Point(284, 233)
        Me.LBRegFimTotal.Name = "LBRegFimTotal"
        Me.LBRegFimTotal.Size = New System.Drawing.Size(62, 13)
        Me.LBRegFimTotal.TabIndex = 38
        Me.LBRegFimTotal.Text = "Reg. Total:"
        '
        'LBRegFimParcial
        '
        Me.LBRegFimParcial.AutoSize = True
        Me.LBRegFimParcial.Location = New System.Drawing.Point(284, 191)
        Me.LBRegFimParcial.Name = "LBRegFimParcial"
        Me.LBRegFimParcial.Size = New System.Drawing.Size(70, 13)
        Me.LBRegFimParcial.TabIndex = 39
        Me.LBRegFimParcial.Text = "Reg. Parcial:"
        '
        'LBDataTerminada
        '
        Me.LBDataTerminada.Location = New System.Drawing.Point(15, 312)
        Me.LBDataTerminada.Name = "LBDataTerminada"
        Me.LBDataTerminada.Size = New System.Drawing.Size(110, 20)
        Me.LBDataTerminada.TabIndex = 40
        Me.LBDataTerminada.Text = "Terminada:"
        Me.LBDataTerminada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataTerminada.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'HoraTerminada
        '
        Me.HoraTerminada.Location = New System.Drawing.Point(233, 312)
        Me.HoraTerminada.Name = "HoraTerminada"
        Me.HoraTerminada.Size = New System.Drawing.Size(36, 20)
        Me.HoraTerminada.TabIndex = 41
        Me.HoraTerminada.BackColor = System.Drawing.Color.White
        Me.HoraTerminada.ReadOnly = True
        '
        'DataTerminada
        '
        Me.DataTerminada.Location = New System.Drawing.Point(142, 312)
        Me.DataTerminada.Name = "DataTerminada"
        Me.DataTerminada.Size = New System.Drawing.Size(85, 20)
        Me.DataTerminada.TabIndex = 42
        Me.DataTerminada.DateValue = ""
        Me.DataTerminada.ReadOnlyDate = True
        '
        'TBPedidos
        '
        Me.TBPedidos.Controls.Add(Me.GBPedidos)
        Me.TBPedidos.Location = New System.Drawing.Point(4, 22)
        Me.TBPedidos.Name = "TBPedidos"
        Me.TBPedidos.Size = New System.Drawing.Size(852, 464)
        Me.TBPedidos.TabIndex = 8
        Me.TBPedidos.Text = "Pedidos"
        Me.TBPedidos.UseVisualStyleBackColor = True
        '
        'GBPedidos
        '
        Me.GBPedidos.Controls.Add(Me.PedidosVer)
        Me.GBPedidos.Controls.Add(Me.SCPedidos)
        Me.GBPedidos.Controls.Add(Me.LBPedExternos)
        Me.GBPedidos.Controls.Add(Me.LBDscPedido)
        Me.GBPedidos.Controls.Add(Me.LBNroPedido)
        Me.GBPedidos.Controls.Add(Me.DscPedido)
        Me.GBPedidos.Controls.Add(Me.NroPedido)
        Me.GBPedidos.Controls.Add(Me.Pedido)
        Me.GBPedidos.Controls.Add(Me.ExcluirPedido)
        Me.GBPedidos.Controls.Add(Me.IncluirPedido)
        Me.GBPedidos.Controls.Add(Me.AbrirPedido)
        Me.GBPedidos.Location = New System.Drawing.Point(10, 10)
        Me.GBPedidos.Name = "GBPedidos"
        Me.GBPedidos.Size = New System.Drawing.Size(830, 440)
        Me.GBPedidos.TabIndex = 0
        Me.GBPedidos.TabStop = False
        '
        'PedidosVer
        '
        Me.PedidosVer.Location = New System.Drawing.Point(793, 400)
        Me.PedidosVer.Name = "PedidosVer"
        Me.PedidosVer.Size = New System.Drawing.Size(27, 23)
        Me.PedidosVer.TabIndex = 6
        Me.PedidosVer.UseVisualStyleBackColor = True
        '
        'SCPedidos
        '
        Me.SCPedidos.Location = New System.Drawing.Point(12, 80)
        Me.SCPedidos.Name = "SCPedidos"
        Me.SCPedidos.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SCPedidos.Panel1
        '
        Me.SCPedidos.Panel1.Controls.Add(Me.LVPedidos)
        '
        'SCPedidos.Panel2
        '
        Me.SCPedidos.Panel2.Controls.Add(Me.ObsPedidos)
        Me.SCPedidos.Size = New System.Drawing.Size(808, 312)
        Me.SCPedidos.SplitterDistance = 171
        Me.SCPedidos.TabIndex = 10
        '
        'LVPedidos
        '
        Me.LVPedidos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVPedidos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVPedidos.FullRowSelect = True
        Me.LVPedidos.HideSelection = False
        Me.LVPedidos.Location = New System.Drawing.Point(0, 0)
        Me.LVPedidos.MultiSelect = False
        Me.LVPedidos.Name = "LVPedidos"
        Me.LVPedidos.ShowItemToolTips = True
        Me.LVPedidos.Size = New System.Drawing.Size(808, 171)
        Me.LVPedidos.SmallImageList = Me.ImageListPed
        Me.LVPedidos.TabIndex = 0
        Me.LVPedidos.UseCompatibleStateImageBehavior = False
        Me.LVPedidos.View = System.Windows.Forms.View.Details
        Me.LVPedidos.ContextMenuStrip = Me.CMPedidos
        '
        'ObsPedidos
        '
        Me.ObsPedidos.BackColor = System.Drawing.Color.White
        Me.ObsPedidos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ObsPedidos.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ObsPedidos.Location = New System.Drawing.Point(0, 0)
        Me.ObsPedidos.Multiline = True
        Me.ObsPedidos.Name = "ObsPedidos"
        Me.ObsPedidos.Size = New System.Drawing.Size(808, 137)
        Me.ObsPedidos.TabIndex = 0
        Me.ObsPedidos.ReadOnly = True
        '
        'LBPedExternos
        '
        Me.LBPedExternos.AutoSize = True
        Me.LBPedExternos.Location = New System.Drawing.Point(9, 64)
        Me.LBPedExternos.Name = "LBPedExternos"
        Me.LBPedExternos.Size = New System.Drawing.Size(92, 13)
        Me.LBPedExternos.TabIndex = 5
        Me.LBPedExternos.Text = "Pedidos Externos:"
        '
        'LBDscPedido
        '
        Me.LBDscPedido.AutoSize = True
        Me.LBDscPedido.Location = New System.Drawing.Point(181, 16)
        Me.LBDscPedido.Name = "LBDscPedido"
        Me.LBDscPedido.Size = New System.Drawing.Size(58, 13)
        Me.LBDscPedido.TabIndex = 3
        Me.LBDscPedido.Text = "Descrição:"
        '
        'LBNroPedido
        '
        Me.LBNroPedido.AutoSize = True
        Me.LBNroPedido.Location = New System.Drawing.Point(105, 16)
        Me.LBNroPedido.Name = "LBNroPedido"
        Me.LBNroPedido.Size = New System.Drawing.Size(47, 13)
        Me.LBNroPedido.TabIndex = 1
        Me.LBNroPedido.Text = "Número:"
        '
        'DscPedido
        '
        Me.DscPedido.AutoEllipsis = True
        Me.DscPedido.Location = New System.Drawing.Point(184, 32)
        Me.DscPedido.Name = "DscPedido"
        Me.DscPedido.Size = New System.Drawing.Size(636, 20)
        Me.DscPedido.TabIndex = 4
        Me.DscPedido.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NroPedido
        '
        Me.NroPedido.Location = New System.Drawing.Point(108, 32)
        Me.NroPedido.Name = "NroPedido"
        Me.NroPedido.Size = New System.Drawing.Size(70, 20)
        Me.NroPedido.TabIndex = 2
        Me.NroPedido.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Pedido
        '
        Me.Pedido.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Pedido.Location = New System.Drawing.Point(12, 30)
        Me.Pedido.Name = "Pedido"
        Me.Pedido.Size = New System.Drawing.Size(90, 23)
        Me.Pedido.TabIndex = 0
        Me.Pedido.Text = "Pedido"
        Me.Pedido.UseVisualStyleBackColor = True
        '
        'ExcluirPedido
        '
        Me.ExcluirPedido.Location = New System.Drawing.Point(174, 400)
        Me.ExcluirPedido.Name = "ExcluirPedido"
        Me.ExcluirPedido.Size = New System.Drawing.Size(75, 23)
        Me.ExcluirPedido.TabIndex = 7
        Me.ExcluirPedido.Text = "Excluir"
        Me.ExcluirPedido.UseVisualStyleBackColor = True
        '
        'IncluirPedido
        '
        Me.IncluirPedido.Location = New System.Drawing.Point(12, 400)
        Me.IncluirPedido.Name = "IncluirPedido"
        Me.IncluirPedido.Size = New System.Drawing.Size(75, 23)
        Me.IncluirPedido.TabIndex = 8
        Me.IncluirPedido.Text = "Incluir"
        Me.IncluirPedido.UseVisualStyleBackColor = True
        '
        'AbrirPedido
        '
        Me.AbrirPedido.Location = New System.Drawing.Point(93, 400)
        Me.AbrirPedido.Name = "AbrirPedido"
        Me.AbrirPedido.Size = New System.Drawing.Size(75, 23)
        Me.AbrirPedido.TabIndex = 9
        Me.AbrirPedido.Text = "Abrir"
        Me.AbrirPedido.UseVisualStyleBackColor = True
        '
        'TBDiagnóstico
        '
        Me.TBDiagnóstico.Controls.Add(Me.GBDiagnóstico)
        Me.TBDiagnóstico.Location = New System.Drawing.Point(4, 22)
        Me.TBDiagnóstico.Name = "TBDiagnóstico"
        Me.TBDiagnóstico.Size = New System.Drawing.Size(852, 464)
        Me.TBDiagnóstico.TabIndex = 9
        Me.TBDiagnóstico.Text = "Diagnóstico"
        Me.TBDiagnóstico.UseVisualStyleBackColor = True
        '
        'GBDiagnóstico
        '
        Me.GBDiagnóstico.Controls.Add(Me.CodOrgao)
        Me.GBDiagnóstico.Controls.Add(Me.GBCertificado)
        Me.GBDiagnóstico.Controls.Add(Me.GBTrabPendente)
        Me.GBDiagnóstico.Controls.Add(Me.Orgao)
        Me.GBDiagnóstico.Controls.Add(Me.Causa)
        Me.GBDiagnóstico.Controls.Add(Me.CodCausa)
        Me.GBDiagnóstico.Controls.Add(Me.Sintoma)
        Me.GBDiagnóstico.Controls.Add(Me.CodSintoma)
        Me.GBDiagnóstico.Location = New System.Drawing.Point(10, 10)
        Me.GBDiagnóstico.Name = "GBDiagnóstico"
        Me.GBDiagnóstico.Size = New System.Drawing.Size(830, 440)
        Me.GBDiagnóstico.TabIndex = 0
        Me.GBDiagnóstico.TabStop = False
        '
        'CodOrgao
        '
        Me.CodOrgao.BackColor = System.Drawing.SystemColors.Window
        Me.CodOrgao.BorderColor = System.Drawing.Color.LightSteelBlue
        Me.CodOrgao.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodOrgao.Location = New System.Drawing.Point(108, 31)
        Me.CodOrgao.MaxLength = 50
        Me.CodOrgao.Name = "CodOrgao"
        Me.CodOrgao.Padding = New System.Windows.Forms.Padding(4)
        Me.CodOrgao.PopupWidth = 713
        Me.CodOrgao.SelectedItemBackColor = System.Drawing.SystemColors.Highlight
        Me.CodOrgao.SelectedItemForeColor = System.Drawing.SystemColors.HighlightText
        Me.CodOrgao.Size = New System.Drawing.Size(712, 21)
        Me.CodOrgao.TabIndex = 1
        '
        'GBCertificado
        '
        Me.GBCertificado.Controls.Add(Me.LBCertificado)
        Me.GBCertificado.Controls.Add(Me.LBEstadoCalibr)
        Me.GBCertificado.Controls.Add(Me.CBEstadoCalibr)
        Me.GBCertificado.Controls.Add(Me.DataCertificado)
        Me.GBCertificado.Controls.Add(Me.LBDataCertificado)
        Me.GBCertificado.Controls.Add(Me.Certificado)
        Me.GBCertificado.Location = New System.Drawing.Point(12, 224)
        Me.GBCertificado.Name = "GBCertificado"
        Me.GBCertificado.Size = New System.Drawing.Size(808, 80)
        Me.GBCertificado.TabIndex = 7
        Me.GBCertificado.TabStop = False
        '
        'LBCertificado
        '
        Me.LBCertificado.AutoSize = True
        Me.LBCertificado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCertificado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBCertificado.Location = New System.Drawing.Point(9, 24)
        Me.LBCertificado.Name = "LBCertificado"
        Me.LBCertificado.Size = New System.Drawing.Size(60, 13)
        Me.LBCertificado.TabIndex = 0
        Me.LBCertificado.Text = "Certificado:"
        Me.LBCertificado.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBEstadoCalibr
        '
        Me.LBEstadoCalibr.AutoSize = True
        Me.LBEstadoCalibr.Location = New System.Drawing.Point(429, 24)
        Me.LBEstadoCalibr.Name = "LBEstadoCalibr"
        Me.LBEstadoCalibr.Size = New System.Drawing.Size(96, 13)
        Me.LBEstadoCalibr.TabIndex = 4
        Me.LBEstadoCalibr.Text = "Estado Calibração:"
        Me.LBEstadoCalibr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBEstadoCalibr
        '
        Me.CBEstadoCalibr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBEstadoCalibr.FormattingEnabled = True
        Me.CBEstadoCalibr.Location = New System.Drawing.Point(432, 40)
        Me.CBEstadoCalibr.Name = "CBEstadoCalibr"
        Me.CBEstadoCalibr.Size = New System.Drawing.Size(200, 21)
        Me.CBEstadoCalibr.TabIndex = 5
        '
        'DataCertificado
        '
        Me.DataCertificado.DateValue = ""
        Me.DataCertificado.Location = New System.Drawing.Point(327, 40)
        Me.DataCertificado.Name = "DataCertificado"
        Me.DataCertificado.Size = New System.Drawing.Size(85, 20)
        Me.DataCertificado.TabIndex = 3
        '
        'LBDataCertificado
        '
        Me.LBDataCertificado.AutoSize = True
        Me.LBDataCertificado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataCertificado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBDataCertificado.Location = New System.Drawing.Point(324, 24)
        Me.LBDataCertificado.Name = "LBDataCertificado"
        Me.LBDataCertificado.Size = New System.Drawing.Size(33, 13)
        Me.LBDataCertificado.TabIndex = 2
        Me.LBDataCertificado.Text = "Data:"
        Me.LBDataCertificado.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Certificado
        '
        Me.Certificado.BackColor = System.Drawing.Color.White
        Me.Certificado.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Certificado.Location = New System.Drawing.Point(12, 40)
        Me.Certificado.MaxLength = 50
        Me.Certificado.Name = "Certificado"
        Me.Certificado.Size = New System.Drawing.Size(300, 20)
        Me.Certificado.TabIndex = 1
        '
        'GBTrabPendente
        '
        Me.GBTrabPendente.Controls.Add(Me.TrabPendente)
        Me.GBTrabPendente.Controls.Add(Me.CodTrabPendente)
        Me.GBTrabPendente.Location = New System.Drawing.Point(12, 135)
        Me.GBTrabPendente.Name = "GBTrabPendente"
        Me.GBTrabPendente.Size = New System.Drawing.Size(808, 80)
        Me.GBTrabPendente.TabIndex = 6
        Me.GBTrabPendente.TabStop = False
        Me.GBTrabPendente.Text = "Motivo Trabalho Pendente"
        '
        'TrabPendente
        '
        Me.TrabPendente.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.TrabPendente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TrabPendente.Location = New System.Drawing.Point(12, 40)
        Me.TrabPendente.Name = "TrabPendente"
        Me.TrabPendente.Size = New System.Drawing.Size(90, 23)
        Me.TrabPendente.TabIndex = 0
        Me.TrabPendente.Text = "Motivo"
        Me.TrabPendente.UseVisualStyleBackColor = True
        '
        'CodTrabPendente
        '
        Me.CodTrabPendente.BackColor = System.Drawing.Color.White
        Me.CodTrabPendente.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CodTrabPendente.Location = New System.Drawing.Point(108, 42)
        Me.CodTrabPendente.MaxLength = 100
        Me.CodTrabPendente.Name = "CodTrabPendente"
        Me.CodTrabPendente.Size = New System.Drawing.Size(690, 20)
        Me.CodTrabPendente.TabIndex = 1
        '
        'Orgao
        '
        Me.Orgao.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Orgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Orgao.Location = New System.Drawing.Point(12, 30)
        Me.Orgao.Name = "Orgao"
        Me.Orgao.Size = New System.Drawing.Size(90, 23)
        Me.Orgao.TabIndex = 0
        Me.Orgao.Text = "Órgão"
        Me.Orgao.UseVisualStyleBackColor = True
        '
        'Causa
        '
        Me.Causa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Causa.Location = New System.Drawing.Point(12, 100)
        Me.Causa.Name = "Causa"
        Me.Causa.Size = New System.Drawing.Size(90, 23)
        Me.Causa.TabIndex = 4
        Me.Causa.Text = "Causa"
        Me.Causa.UseVisualStyleBackColor = True
        '
        'CodCausa
        '
        Me.CodCausa.BackColor = System.Drawing.Color.White
        Me.CodCausa.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCausa.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CodCausa.Location = New System.Drawing.Point(108, 102)
        Me.CodCausa.MaxLength = 5
        Me.CodCausa.Name = "CodCausa"
        Me.CodCausa.Size = New System.Drawing.Size(712, 20)
        Me.CodCausa.TabIndex = 5
        '
        'Sintoma
        '
        Me.Sintoma.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Sintoma.Location = New System.Drawing.Point(12, 65)
        Me.Sintoma.Name = "Sintoma"
        Me.Sintoma.Size = New System.Drawing.Size(90, 23)
        Me.Sintoma.TabIndex = 2
        Me.Sintoma.Text = "Sintoma"
        Me.Sintoma.UseVisualStyleBackColor = True
        '
        'CodSintoma
        '
        Me.CodSintoma.BackColor = System.Drawing.Color.White
        Me.CodSintoma.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodSintoma.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CodSintoma.Location = New System.Drawing.Point(108, 67)
        Me.CodSintoma.MaxLength = 5
        Me.CodSintoma.Name = "CodSintoma"
        Me.CodSintoma.Size = New System.Drawing.Size(712, 20)
        Me.CodSintoma.TabIndex = 3
        '
        'TBTarefas
        '
        Me.TBTarefas.Controls.Add(Me.GBTarefas)
        Me.TBTarefas.Location = New System.Drawing.Point(4, 22)
        Me.TBTarefas.Name = "TBTarefas"
        Me.TBTarefas.Size = New System.Drawing.Size(852, 464)
        Me.TBTarefas.TabIndex = 2
        Me.TBTarefas.Text = "Tarefas"
        Me.TBTarefas.UseVisualStyleBackColor = True
        '
        'GBTarefas
        '
        Me.GBTarefas.Controls.Add(Me.LBRTarefas)
        Me.GBTarefas.Controls.Add(Me.LBPTarefas)
        Me.GBTarefas.Controls.Add(Me.TarefasR)
        Me.GBTarefas.Controls.Add(Me.TarefasP)
        Me.GBTarefas.Controls.Add(Me.Notas)
        Me.GBTarefas.Location = New System.Drawing.Point(10, 10)
        Me.GBTarefas.Name = "GBTarefas"
        Me.GBTarefas.Size = New System.Drawing.Size(830, 440)
        Me.GBTarefas.TabIndex = 0
        Me.GBTarefas.TabStop = False
        '
        'LBRTarefas
        '
        Me.LBRTarefas.AutoSize = True
        Me.LBRTarefas.Location = New System.Drawing.Point(13, 264)
        Me.LBRTarefas.Name = "LBRTarefas"
        Me.LBRTarefas.Size = New System.Drawing.Size(57, 13)
        Me.LBRTarefas.TabIndex = 2
        Me.LBRTarefas.Text = "Realizado:"
        '
        'LBPTarefas
        '
        Me.LBPTarefas.AutoSize = True
        Me.LBPTarefas.Location = New System.Drawing.Point(13, 16)
        Me.LBPTarefas.Name = "LBPTarefas"
        Me.LBPTarefas.Size = New System.Drawing.Size(55, 13)
        Me.LBPTarefas.TabIndex = 0
        Me.LBPTarefas.Text = "Planeado:"
        '
        'TarefasR
        '
        Me.TarefasR.AcceptsReturn = True
        Me.TarefasR.AcceptsTab = True
        Me.TarefasR.BackColor = System.Drawing.Color.White
        Me.TarefasR.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TarefasR.Location = New System.Drawing.Point(16, 280)
        Me.TarefasR.Multiline = True
        Me.TarefasR.Name = "TarefasR"
        Me.TarefasR.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TarefasR.Size = New System.Drawing.Size(800, 140)
        Me.TarefasR.TabIndex = 3
        '
        'TarefasP
        '
        Me.TarefasP.AcceptsReturn = True
        Me.TarefasP.AcceptsTab = True
        Me.TarefasP.BackColor = System.Drawing.Color.White
        Me.TarefasP.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TarefasP.Location = New System.Drawing.Point(16, 32)
        Me.TarefasP.Multiline = True
        Me.TarefasP.Name = "TarefasP"
        Me.TarefasP.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TarefasP.Size = New System.Drawing.Size(800, 216)
        Me.TarefasP.TabIndex = 1
        '
        'Notas
        '
        Me.Notas.Location = New System.Drawing.Point(741, 252)
        Me.Notas.Name = "Notas"
        Me.Notas.Size = New System.Drawing.Size(75, 23)
        Me.Notas.TabIndex = 4
        Me.Notas.Text = "Notas"
        Me.Notas.UseVisualStyleBackColor = True
        '
        'TBPreparacoes
        '
        Me.TBPreparacoes.Controls.Add(Me.GBPreparacoes)
        Me.TBPreparacoes.Location = New System.Drawing.Point(4, 22)
        Me.TBPreparacoes.Name = "TBPreparacoes"
        Me.TBPreparacoes.Size = New System.Drawing.Size(852, 464)
        Me.TBPreparacoes.TabIndex = 11
        Me.TBPreparacoes.Text = "Preparações"
        Me.TBPreparacoes.UseVisualStyleBackColor = True
        '
        'GBPreparacoes
        '
        Me.GBPreparacoes.Controls.Add(Me.PrepVer)
        Me.GBPreparacoes.Controls.Add(Me.SCPreparacoes)
        Me.GBPreparacoes.Controls.Add(Me.IncluirPreparacao)
        Me.GBPreparacoes.Controls.Add(Me.ExcluirPreparacao)
        Me.GBPreparacoes.Controls.Add(Me.AbrirPreparacao)
        Me.GBPreparacoes.Controls.Add(Me.PrepBaixo)
        Me.GBPreparacoes.Controls.Add(Me.PrepCima)
        Me.GBPreparacoes.Controls.Add(Me.CBTarefas)
        Me.GBPreparacoes.Location = New System.Drawing.Point(10, 10)
        Me.GBPreparacoes.Name = "GBPreparacoes"
        Me.GBPreparacoes.Size = New System.Drawing.Size(830, 440)
        Me.GBPreparacoes.TabIndex = 0
        Me.GBPreparacoes.TabStop = False
        '
        'PrepVer
        '
        Me.PrepVer.Location = New System.Drawing.Point(793, 400)
        Me.PrepVer.Name = "PrepVer"
        Me.PrepVer.Size = New System.Drawing.Size(27, 23)
        Me.PrepVer.TabIndex = 6
        Me.PrepVer.UseVisualStyleBackColor = True
        '
        'SCPreparacoes
        '
        Me.SCPreparacoes.Location = New System.Drawing.Point(12, 32)
        Me.SCPreparacoes.Name = "SCPreparacoes"
        Me.SCPreparacoes.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SCPreparacoes.Panel1
        '
        Me.SCPreparacoes.Panel1.Controls.Add(Me.LVPreparacoes)
        Me.SCPreparacoes.Panel1MinSize = 100
        '
        'SCPreparacoes.Panel2
        '
        Me.SCPreparacoes.Panel2.Controls.Add(Me.SCTarefas)
        Me.SCPreparacoes.Panel2MinSize = 100
        Me.SCPreparacoes.Size = New System.Drawing.Size(808, 360)
        Me.SCPreparacoes.SplitterDistance = 207
        Me.SCPreparacoes.TabIndex = 0
        '
        'LVPreparacoes
        '
        Me.LVPreparacoes.CheckBoxes = True
        Me.LVPreparacoes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVPreparacoes.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVPreparacoes.FullRowSelect = True
        Me.LVPreparacoes.HideSelection = False
        Me.LVPreparacoes.Location = New System.Drawing.Point(0, 0)
        Me.LVPreparacoes.MultiSelect = False
        Me.LVPreparacoes.Name = "LVPreparacoes"
        Me.LVPreparacoes.ShowItemToolTips = True
        Me.LVPreparacoes.Size = New System.Drawing.Size(808, 207)
        Me.LVPreparacoes.SmallImageList = Me.ImageListTarefas
        Me.LVPreparacoes.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.LVPreparacoes.TabIndex = 0
        Me.LVPreparacoes.UseCompatibleStateImageBehavior = False
        Me.LVPreparacoes.View = System.Windows.Forms.View.Details
        Me.LVPreparacoes.ContextMenuStrip = Me.CMPreparacoes
        '
        'SCTarefas
        '
        Me.SCTarefas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SCTarefas.Location = New System.Drawing.Point(0, 0)
        Me.SCTarefas.Name = "SCTarefas"
        '
        'SCTarefas.Panel1
        '
        Me.SCTarefas.Panel1.Controls.Add(Me.LBTrfPreparacoes)
        Me.SCTarefas.Panel1.Controls.Add(Me.TrfPreparacoes)
        Me.SCTarefas.Panel1MinSize = 125
        '
        'SCTarefas.Panel2
        '
        Me.SCTarefas.Panel2.Controls.Add(Me.LBObsPreparacoes)
        Me.SCTarefas.Panel2.Controls.Add(Me.ObsPreparacoes)
        Me.SCTarefas.Panel2MinSize = 125
        Me.SCTarefas.Size = New System.Drawing.Size(808, 149)
        Me.SCTarefas.SplitterDistance = 404
        Me.SCTarefas.SplitterWidth = 6
        Me.SCTarefas.TabIndex = 0
        '
        'LBTrfPreparacoes
        '
        Me.LBTrfPreparacoes.AutoSize = True
        Me.LBTrfPreparacoes.Location = New System.Drawing.Point(2, 2)
        Me.LBTrfPreparacoes.Name = "LBTrfPreparacoes"
        Me.LBTrfPreparacoes.Size = New System.Drawing.Size(41, 13)
        Me.LBTrfPreparacoes.TabIndex = 1
        Me.LBTrfPreparacoes.Text = "Tarefa:"
        '
        'TrfPreparacoes
        '
        Me.TrfPreparacoes.AcceptsReturn = True
        Me.TrfPreparacoes.AcceptsTab = True
        Me.TrfPreparacoes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrfPreparacoes.BackColor = System.Drawing.Color.White
        Me.TrfPreparacoes.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrfPreparacoes.Location = New System.Drawing.Point(0, 16)
        Me.TrfPreparacoes.Multiline = True
        Me.TrfPreparacoes.Name = "TrfPreparacoes"
        Me.TrfPreparacoes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TrfPreparacoes.Size = New System.Drawing.Size(404, 133)
        Me.TrfPreparacoes.TabIndex = 0
        '
        'LBObsPreparacoes
        '
        Me.LBObsPreparacoes.AutoSize = True
        Me.LBObsPreparacoes.Location = New System.Drawing.Point(2, 2)
        Me.LBObsPreparacoes.Name = "LBObsPreparacoes"
        Me.LBObsPreparacoes.Size = New System.Drawing.Size(73, 13)
        Me.LBObsPreparacoes.TabIndex = 2
        Me.LBObsPreparacoes.Text = "Observações:"
        '
        'ObsPreparacoes
        '
        Me.ObsPreparacoes.AcceptsReturn = True
        Me.ObsPreparacoes.AcceptsTab = True
        Me.ObsPreparacoes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ObsPreparacoes.BackColor = System.Drawing.Color.White
        Me.ObsPreparacoes.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ObsPreparacoes.Location = New System.Drawing.Point(0, 16)
        Me.ObsPreparacoes.Multiline = True
        Me.ObsPreparacoes.Name = "ObsPreparacoes"
        Me.ObsPreparacoes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ObsPreparacoes.Size = New System.Drawing.Size(384, 133)
        Me.ObsPreparacoes.TabIndex = 0
        '
        'IncluirPreparacao
        '
        Me.IncluirPreparacao.Location = New System.Drawing.Point(12, 400)
        Me.IncluirPreparacao.Name = "IncluirPreparacao"
        Me.IncluirPreparacao.Size = New System.Drawing.Size(75, 23)
        Me.IncluirPreparacao.TabIndex = 7
        Me.IncluirPreparacao.Text = "Incluir"
        Me.IncluirPreparacao.UseVisualStyleBackColor = True
        '
        'ExcluirPreparacao
        '
        Me.ExcluirPreparacao.Location = New System.Drawing.Point(174, 400)
        Me.ExcluirPreparacao.Name = "ExcluirPreparacao"
        Me.ExcluirPreparacao.Size = New System.Drawing.Size(75, 23)
        Me.ExcluirPreparacao.TabIndex = 8
        Me.ExcluirPreparacao.Text = "Excluir"
        Me.ExcluirPreparacao.UseVisualStyleBackColor = True
        '
        'AbrirPreparacao
        '
        Me.AbrirPreparacao.Location = New System.Drawing.Point(93, 400)
        Me.AbrirPreparacao.Name = "AbrirPreparacao"
        Me.AbrirPreparacao.Size = New System.Drawing.Size(75, 23)
        Me.AbrirPreparacao.TabIndex = 9
        Me.AbrirPreparacao.Text = "Abrir"
        Me.AbrirPreparacao.UseVisualStyleBackColor = True
        '
        'PrepBaixo
        '
        Me.PrepBaixo.Location = New System.Drawing.Point(727, 400)
        Me.PrepBaixo.Name = "PrepBaixo"
        Me.PrepBaixo.Size = New System.Drawing.Size(60, 23)
        Me.PrepBaixo.TabIndex = 10
        Me.PrepBaixo.Text = "Baixo"
        Me.PrepBaixo.UseVisualStyleBackColor = True
        '
        'PrepCima
        '
        Me.PrepCima.Location = New System.Drawing.Point(661, 400)
        Me.PrepCima.Name = "PrepCima"
        Me.PrepCima.Size = New System.Drawing.Size(60, 23)
        Me.PrepCima.TabIndex = 11
        Me.PrepCima.Text = "Cima"
        Me.PrepCima.UseVisualStyleBackColor = True
        '
        'CBTarefas
        '
        Me.CBTarefas.AutoSize = True
        Me.CBTarefas.Location = New System.Drawing.Point(18, 12)
        Me.CBTarefas.Name = "CBTarefas"
        Me.CBTarefas.Size = New System.Drawing.Size(56, 17)
        Me.CBTarefas.TabIndex = 12
        Me.CBTarefas.Text = "Todas"
        Me.CBTarefas.UseVisualStyleBackColor = True
        '
        'TBMaoObra
        '
        Me.TBMaoObra.Controls.Add(Me.GBMaoObra)
        Me.TBMaoObra.Location = New System.Drawing.Point(4, 22)
        Me.TBMaoObra.Name = "TBMaoObra"
        Me.TBMaoObra.Size = New System.Drawing.Size(852, 464)
        Me.TBMaoObra.TabIndex = 3
        Me.TBMaoObra.Text = "Mão de Obra"
        Me.TBMaoObra.UseVisualStyleBackColor = True
        '
        'GBMaoObra
        '
        Me.GBMaoObra.Controls.Add(Me.LBRMaoObra)
        Me.GBMaoObra.Controls.Add(Me.LBPMaoObra)
        Me.GBMaoObra.Controls.Add(Me.CustoRMaoObra)
        Me.GBMaoObra.Controls.Add(Me.LVRMaoObra)
        Me.GBMaoObra.Controls.Add(Me.CustoPMaoObra)
        Me.GBMaoObra.Controls.Add(Me.MobHHP)
        Me.GBMaoObra.Controls.Add(Me.LVPMaoObra)
        Me.GBMaoObra.Controls.Add(Me.MobHHR)
        Me.GBMaoObra.Controls.Add(Me.LBMobHHR)
        Me.GBMaoObra.Controls.Add(Me.LBCustoRMaoObra)
        Me.GBMaoObra.Controls.Add(Me.LBMobHHP)
        Me.GBMaoObra.Controls.Add(Me.LBCustoPMaoObra)
        Me.GBMaoObra.Controls.Add(Me.ExcluirPMaoObra)
        Me.GBMaoObra.Controls.Add(Me.AbrirPMaoObra)
        Me.GBMaoObra.Controls.Add(Me.IncluirPMaoObra)
        Me.GBMaoObra.Controls.Add(Me.ExcluirRMaoObra)
        Me.GBMaoObra.Controls.Add(Me.IncluirRMaoObra)
        Me.GBMaoObra.Controls.Add(Me.AbrirRMaoObra)
        Me.GBMaoObra.Location = New System.Drawing.Point(10, 10)
        Me.GBMaoObra.Name = "GBMaoObra"
        Me.GBMaoObra.Size = New System.Drawing.Size(830, 440)
        Me.GBMaoObra.TabIndex = 0
        Me.GBMaoObra.TabStop = False
        '
        'LBRMaoObra
        '
        Me.LBRMaoObra.AutoSize = True
        Me.LBRMaoObra.Location = New System.Drawing.Point(13, 214)
        Me.LBRMaoObra.Name = "LBRMaoObra"
        Me.LBRMaoObra.Size = New System.Drawing.Size(57, 13)
        Me.LBRMaoObra.TabIndex = 6
        Me.LBRMaoObra.Text = "Realizado:"
        '
        'LBPMaoObra
        '
        Me.LBPMaoObra.AutoSize = True
        Me.LBPMaoObra.Location = New System.Drawing.Point(13, 16)
        Me.LBPMaoObra.Name = "LBPMaoObra"
        Me.LBPMaoObra.Size = New System.Drawing.Size(55, 13)
        Me.LBPMaoObra.TabIndex = 0
        Me.LBPMaoObra.Text = "Planeado:"
        '
        'CustoRMaoObra
        '
        Me.CustoRMaoObra.Location = New System.Drawing.Point(714, 400)
        Me.CustoRMaoObra.Name = "CustoRMaoObra"
        Me.CustoRMaoObra.Size = New System.Drawing.Size(93, 20)
        Me.CustoRMaoObra.TabIndex = 11
        Me.CustoRMaoObra.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LVRMaoObra
        '
        Me.LVRMaoObra.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVRMaoObra.FullRowSelect = True
        Me.LVRMaoObra.HideSelection = False
        Me.LVRMaoObra.Location = New System.Drawing.Point(16, 230)
        Me.LVRMaoObra.MultiSelect = False
        Me.LVRMaoObra.Name = "LVRMaoObra"
        Me.LVRMaoObra.ShowItemToolTips = True
        Me.LVRMaoObra.Size = New System.Drawing.Size(680, 190)
        Me.LVRMaoObra.SmallImageList = Me.ImageListReg
        Me.LVRMaoObra.TabIndex = 7
        Me.LVRMaoObra.UseCompatibleStateImageBehavior = False
        Me.LVRMaoObra.View = System.Windows.Forms.View.Details
        Me.LVRMaoObra.ContextMenuStrip = Me.CMRegistos
        '
        'CustoPMaoObra
        '
        Me.CustoPMaoObra.Location = New System.Drawing.Point(714, 182)
        Me.CustoPMaoObra.Name = "CustoPMaoObra"
        Me.CustoPMaoObra.Size = New System.Drawing.Size(93, 20)
        Me.CustoPMaoObra.TabIndex = 5
        Me.CustoPMaoObra.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MobHHP
        '
        Me.MobHHP.Location = New System.Drawing.Point(714, 140)
        Me.MobHHP.Name = "MobHHP"
        Me.MobHHP.Size = New System.Drawing.Size(93, 20)
        Me.MobHHP.TabIndex = 3
        Me.MobHHP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LVPMaoObra
        '
        Me.LVPMaoObra.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVPMaoObra.FullRowSelect = True
        Me.LVPMaoObra.HideSelection = False
        Me.LVPMaoObra.Location = New System.Drawing.Point(16, 32)
        Me.LVPMaoObra.MultiSelect = False
        Me.LVPMaoObra.Name = "LVPMaoObra"
        Me.LVPMaoObra.ShowItemToolTips = True
        Me.LVPMaoObra.Size = New System.Drawing.Size(680, 170)
        Me.LVPMaoObra.TabIndex = 1
        Me.LVPMaoObra.UseCompatibleStateImageBehavior = False
        Me.LVPMaoObra.View = System.Windows.Forms.View.Details
        Me.LVPMaoObra.ContextMenuStrip = Me.CMPrev
        '
        'MobHHR
        '
        Me.MobHHR.Location = New System.Drawing.Point(714, 358)
        Me.MobHHR.Name = "MobHHR"
        Me.MobHHR.Size = New System.Drawing.Size(93, 20)
        Me.MobHHR.TabIndex = 9
        Me.MobHHR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBMobHHR
        '
        Me.LBMobHHR.AutoSize = True
        Me.LBMobHHR.Location = New System.Drawing.Point(711, 342)
        Me.LBMobHHR.Name = "LBMobHHR"
        Me.LBMobHHR.Size = New System.Drawing.Size(53, 13)
        Me.LBMobHHR.TabIndex = 8
        Me.LBMobHHR.Text = "Mob. HH:"
        '
        'LBCustoRMaoObra
        '
        Me.LBCustoRMaoObra.AutoSize = True
        Me.LBCustoRMaoObra.Location = New System.Drawing.Point(711, 384)
        Me.LBCustoRMaoObra.Name = "LBCustoRMaoObra"
        Me.LBCustoRMaoObra.Size = New System.Drawing.Size(64, 13)
        Me.LBCustoRMaoObra.TabIndex = 10
        Me.LBCustoRMaoObra.Text = "Custo Total:"
        '
        'LBMobHHP
        '
        Me.LBMobHHP.AutoSize = True
        Me.LBMobHHP.Location = New System.Drawing.Point(711, 124)
        Me.LBMobHHP.Name = "LBMobHHP"
        Me.LBMobHHP.Size = New System.Drawing.Size(53, 13)
        Me.LBMobHHP.TabIndex = 2
        Me.LBMobHHP.Text = "Mob. HH:"
        '
        'LBCustoPMaoObra
        '
        Me.LBCustoPMaoObra.AutoSize = True
        Me.LBCustoPMaoObra.Location = New System.Drawing.Point(711, 166)
        Me.LBCustoPMaoObra.Name = "LBCustoPMaoObra"
        Me.LBCustoPMaoObra.Size = New System.Drawing.Size(64, 13)
        Me.LBCustoPMaoObra.TabIndex = 4
        Me.LBCustoPMaoObra.Text = "Custo Total:"
        '
        'ExcluirPMaoObra
        '
        Me.ExcluirPMaoObra.Location = New System.Drawing.Point(714, 90)
        Me.ExcluirPMaoObra.Name = "ExcluirPMaoObra"
        Me.ExcluirPMaoObra.Size = New System.Drawing.Size(93, 23)
        Me.ExcluirPMaoObra.TabIndex = 12
        Me.ExcluirPMaoObra.Text = "Excluir"
        Me.ExcluirPMaoObra.UseVisualStyleBackColor = True
        '
        'AbrirPMaoObra
        '
        Me.AbrirPMaoObra.Location = New System.Drawing.Point(714, 61)
        Me.AbrirPMaoObra.Name = "AbrirPMaoObra"
        Me.AbrirPMaoObra.Size = New System.Drawing.Size(93, 23)
        Me.AbrirPMaoObra.TabIndex = 13
        Me.AbrirPMaoObra.Text = "Abrir"
        Me.AbrirPMaoObra.UseVisualStyleBackColor = True
        '
        'IncluirPMaoObra
        '
        Me.IncluirPMaoObra.Location = New System.Drawing.Point(714, 32)
        Me.IncluirPMaoObra.Name = "IncluirPMaoObra"
        Me.IncluirPMaoObra.Size = New System.Drawing.Size(93, 23)
        Me.IncluirPMaoObra.TabIndex = 14
        Me.IncluirPMaoObra.Text = "Incluir"
        Me.IncluirPMaoObra.UseVisualStyleBackColor = True
        '
        'ExcluirRMaoObra
        '
        Me.ExcluirRMaoObra.Location = New System.Drawing.Point(714, 288)
        Me.ExcluirRMaoObra.Name = "ExcluirRMaoObra"
        Me.ExcluirRMaoObra.Size = New System.Drawing.Size(93, 23)
        Me.ExcluirRMaoObra.TabIndex = 15
        Me.ExcluirRMaoObra.Text = "Excluir"
        Me.ExcluirRMaoObra.UseVisualStyleBackColor = True
        '
        'IncluirRMaoObra
        '
        Me.IncluirRMaoObra.Location = New System.Drawing.Point(714, 230)
        Me.IncluirRMaoObra.Name = "IncluirRMaoObra"
        Me.IncluirRMaoObra.Size = New System.Drawing.Size(93, 23)
        Me.IncluirRMaoObra.TabIndex = 16
        Me.IncluirRMaoObra.Text = "Incluir"
        Me.IncluirRMaoObra.UseVisualStyleBackColor = True
        '
        'AbrirRMaoObra
        '
        Me.AbrirRMaoObra.Location = New System.Drawing.Point(714, 259)
        Me.AbrirRMaoObra.Name = "AbrirRMaoObra"
        Me.AbrirRMaoObra.Size = New System.Drawing.Size(93, 23)
        Me.AbrirRMaoObra.TabIndex = 17
        Me.AbrirRMaoObra.Text = "Abrir"
        Me.AbrirRMaoObra.UseVisualStyleBackColor = True
        '
        'TBMateriais
        '
        Me.TBMateriais.Controls.Add(Me.GBMateriais)
        Me.TBMateriais.Location = New System.Drawing.Point(4, 22)
        Me.TBMateriais.Name = "TBMateriais"
        Me.TBMateriais.Size = New System.Drawing.Size(852, 464)
        Me.TBMateriais.TabIndex = 4
        Me.TBMateriais.Text = "Materiais"
        Me.TBMateriais.UseVisualStyleBackColor = True
        '
        'GBMateriais
        '
        Me.GBMateriais.Controls.Add(Me.LBRMateriais)
        Me.GBMateriais.Controls.Add(Me.LBPMateriais)
        Me.GBMateriais.Controls.Add(Me.CustoRMateriais)
        Me.GBMateriais.Controls.Add(Me.LBCustoRMateriais)
        Me.GBMateriais.Controls.Add(Me.LVRMateriais)
        Me.GBMateriais.Controls.Add(Me.CustoPMateriais)
        Me.GBMateriais.Controls.Add(Me.LVPMateriais)
        Me.GBMateriais.Controls.Add(Me.LBCustoPMateriais)
        Me.GBMateriais.Controls.Add(Me.ExcluirRMateriais)
        Me.GBMateriais.Controls.Add(Me.IncluirRMateriais)
        Me.GBMateriais.Controls.Add(Me.AbrirRMateriais)
        Me.GBMateriais.Controls.Add(Me.ExcluirPMateriais)
        Me.GBMateriais.Controls.Add(Me.IncluirPMateriais)
        Me.GBMateriais.Controls.Add(Me.AbrirPMateriais)
        Me.GBMateriais.Location = New System.Drawing.Point(10, 10)
        Me.GBMateriais.Name = "GBMateriais"
        Me.GBMateriais.Size = New System.Drawing.Size(830, 440)
        Me.GBMateriais.TabIndex = 0
        Me.GBMateriais.TabStop = False
        '
        'LBRMateriais
        '
        Me.LBRMateriais.AutoSize = True
        Me.LBRMateriais.Location = New System.Drawing.Point(13, 214)
        Me.LBRMateriais.Name = "LBRMateriais"
        Me.LBRMateriais.Size = New System.Drawing.Size(57, 13)
        Me.LBRMateriais.TabIndex = 4
        Me.LBRMateriais.Text = "Realizado:"
        '
        'LBPMateriais
        '
        Me.LBPMateriais.AutoSize = True
        Me.LBPMateriais.Location = New System.Drawing.Point(13, 16)
        Me.LBPMateriais.Name = "LBPMateriais"
        Me.LBPMateriais.Size = New System.Drawing.Size(55, 13)
        Me.LBPMateriais.TabIndex = 0
        Me.LBPMateriais.Text = "Planeado:"
        '
        'CustoRMateriais
        '
        Me.CustoRMateriais.Location = New System.Drawing.Point(714, 400)
        Me.CustoRMateriais.Name = "CustoRMateriais"
        Me.CustoRMateriais.Size = New System.Drawing.Size(93, 20)
        Me.CustoRMateriais.TabIndex = 7
        Me.CustoRMateriais.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBCustoRMateriais
        '
        Me.LBCustoRMateriais.AutoSize = True
        Me.LBCustoRMateriais.Location = New System.Drawing.Point(711, 384)
        Me.LBCustoRMateriais.Name = "LBCustoRMateriais"
        Me.LBCustoRMateriais.Size = New System.Drawing.Size(64, 13)
        Me.LBCustoRMateriais.TabIndex = 6
        Me.LBCustoRMateriais.Text = "Custo Total:"
        '
        'LVRMateriais
        '
        Me.LVRMateriais.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVRMateriais.FullRowSelect = True
        Me.LVRMateriais.HideSelection = False
        Me.LVRMateriais.Location = New System.Drawing.Point(16, 230)
        Me.LVRMateriais.MultiSelect = False
        Me.LVRMateriais.Name = "LVRMateriais"
        Me.LVRMateriais.ShowItemToolTips = True
        Me.LVRMateriais.Size = New System.Drawing.Size(680, 190)
        Me.LVRMateriais.SmallImageList = Me.ImageListReg
        Me.LVRMateriais.TabIndex = 5
        Me.LVRMateriais.UseCompatibleStateImageBehavior = False
        Me.LVRMateriais.View = System.Windows.Forms.View.Details
        Me.LVRMateriais.ContextMenuStrip = Me.CMRegistos
        '
        'CustoPMateriais
        '
        Me.CustoPMateriais.Location = New System.Drawing.Point(714, 182)
        Me.CustoPMateriais.Name = "CustoPMateriais"
        Me.CustoPMateriais.Size = New System.Drawing.Size(93, 20)
        Me.CustoPMateriais.TabIndex = 3
        Me.CustoPMateriais.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LVPMateriais
        '
        Me.LVPMateriais.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVPMateriais.FullRowSelect = True
        Me.LVPMateriais.HideSelection = False
        Me.LVPMateriais.Location = New System.Drawing.Point(16, 32)
        Me.LVPMateriais.MultiSelect = False
        Me.LVPMateriais.Name = "LVPMateriais"
        Me.LVPMateriais.ShowItemToolTips = True
        Me.LVPMateriais.Size = New System.Drawing.Size(680, 170)
        Me.LVPMateriais.TabIndex = 1
        Me.LVPMateriais.UseCompatibleStateImageBehavior = False
        Me.LVPMateriais.View = System.Windows.Forms.View.Details
        Me.LVPMateriais.ContextMenuStrip = Me.CMPrev
        '
        'LBCustoPMateriais
        '
        Me.LBCustoPMateriais.AutoSize = True
        Me.LBCustoPMateriais.Location = New System.Drawing.Point(711, 166)
        Me.LBCustoPMateriais.Name = "LBCustoPMateriais"
        Me.LBCustoPMateriais.Size = New System.Drawing.Size(64, 13)
        Me.LBCustoPMateriais.TabIndex = 2
        Me.LBCustoPMateriais.Text = "Custo Total:"
        '
        'ExcluirRMateriais
        '
        Me.ExcluirRMateriais.Location = New System.Drawing.Point(714, 288)
        Me.ExcluirRMateriais.Name = "ExcluirRMateriais"
        Me.ExcluirRMateriais.Size = New System.Drawing.Size(93, 23)
        Me.ExcluirRMateriais.TabIndex = 8
        Me.ExcluirRMateriais.Text = "Excluir"
        Me.ExcluirRMateriais.UseVisualStyleBackColor = True
        '
        'IncluirRMateriais
        '
        Me.IncluirRMateriais.Location = New System.Drawing.Point(714, 230)
        Me.IncluirRMateriais.Name = "IncluirRMateriais"
        Me.IncluirRMateriais.Size = New System.Drawing.Size(93, 23)
        Me.IncluirRMateriais.TabIndex = 9
        Me.IncluirRMateriais.Text = "Incluir"
        Me.IncluirRMateriais.UseVisualStyleBackColor = True
        '
        'AbrirRMateriais
        '
        Me.AbrirRMateriais.Location = New System.Drawing.Point(714, 259)
        Me.AbrirRMateriais.Name = "AbrirRMateriais"
        Me.AbrirRMateriais.Size = New System.Drawing.Size(93, 23)
        Me.AbrirRMateriais.TabIndex = 10
        Me.AbrirRMateriais.Text = "Abrir"
        Me.AbrirRMateriais.UseVisualStyleBackColor = True
        '
        'ExcluirPMateriais
        '
        Me.ExcluirPMateriais.Location = New System.Drawing.Point(714, 90)
        Me.ExcluirPMateriais.Name = "ExcluirPMateriais"
        Me.ExcluirPMateriais.Size = New System.Drawing.Size(93, 23)
        Me.ExcluirPMateriais.TabIndex = 11
        Me.ExcluirPMateriais.Text = "Excluir"
        Me.ExcluirPMateriais.UseVisualStyleBackColor = True
        '
        'IncluirPMateriais
        '
        Me.IncluirPMateriais.Location = New System.Drawing.Point(714, 32)
        Me.IncluirPMateriais.Name = "IncluirPMateriais"
        Me.IncluirPMateriais.Size = New System.Drawing.Size(93, 23)
        Me.IncluirPMateriais.TabIndex = 12
        Me.IncluirPMateriais.Text = "Incluir"
        Me.IncluirPMateriais.UseVisualStyleBackColor = True
        '
        'AbrirPMateriais
        '
        Me.AbrirPMateriais.Location = New System.Drawing.Point(714, 61)
        Me.AbrirPMateriais.Name = "AbrirPMateriais"
        Me.AbrirPMateriais.Size = New System.Drawing.Size(93, 23)
        Me.AbrirPMateriais.TabIndex = 13
        Me.AbrirPMateriais.Text = "Abrir"
        Me.AbrirPMateriais.UseVisualStyleBackColor = True
        '
        'TBOutros
        '
        Me.TBOutros.Controls.Add(Me.GBOutros)
        Me.TBOutros.Location = New System.Drawing.Point(4, 22)
        Me.TBOutros.Name = "TBOutros"
        Me.TBOutros.Size = New System.Drawing.Size(852, 464)
        Me.TBOutros.TabIndex = 5
        Me.TBOutros.Text = "Outros"
        Me.TBOutros.UseVisualStyleBackColor = True
        '
        'GBOutros
        '
        Me.GBOutros.Controls.Add(Me.LBROutros)
        Me.GBOutros.Controls.Add(Me.LBPOutros)
        Me.GBOutros.Controls.Add(Me.CustoROutros)
        Me.GBOutros.Controls.Add(Me.LBCustoROutros)
        Me.GBOutros.Controls.Add(Me.LVROutros)
        Me.GBOutros.Controls.Add(Me.CustoPOutros)
        Me.GBOutros.Controls.Add(Me.LVPOutros)
        Me.GBOutros.Controls.Add(Me.LBCustoPOutros)
        Me.GBOutros.Controls.Add(Me.ExcluirROutros)
        Me.GBOutros.Controls.Add(Me.IncluirROutros)
        Me.GBOutros.Controls.Add(Me.AbrirROutros)
        Me.GBOutros.Controls.Add(Me.ExcluirPOutros)
        Me.GBOutros.Controls.Add(Me.IncluirPOutros)
        Me.GBOutros.Controls.Add(Me.AbrirPOutros)
        Me.GBOutros.Location = New System.Drawing.Point(10, 10)
        Me.GBOutros.Name = "GBOutros"
        Me.GBOutros.Size = New System.Drawing.Size(830, 440)
        Me.GBOutros.TabIndex = 0
        Me.GBOutros.TabStop = False
        '
        'LBROutros
        '
        Me.LBROutros.AutoSize = True
        Me.LBROutros.Location = New System.Drawing.Point(13, 214)
        Me.LBROutros.Name = "LBROutros"
        Me.LBROutros.Size = New System.Drawing.Size(57, 13)
        Me.LBROutros.TabIndex = 4
        Me.LBROutros.Text = "Realizado:"
        '
        'LBPOutros
        '
        Me.LBPOutros.AutoSize = True
        Me.LBPOutros.Location = New System.Drawing.Point(13, 16)
        Me.LBPOutros.Name = "LBPOutros"
        Me.LBPOutros.Size = New System.Drawing.Size(55, 13)
        Me.LBPOutros.TabIndex = 0
        Me.LBPOutros.Text = "Planeado:"
        '
        'CustoROutros
        '
        Me.CustoROutros.Location = New System.Drawing.Point(714, 400)
        Me.CustoROutros.Name = "CustoROutros"
        Me.CustoROutros.Size = New System.Drawing.Size(93, 20)
        Me.CustoROutros.TabIndex = 7
        Me.CustoROutros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBCustoROutros
        '
        Me.LBCustoROutros.AutoSize = True
        Me.LBCustoROutros.Location = New System.Drawing.Point(711, 384)
        Me.LBCustoROutros.Name = "LBCustoROutros"
        Me.LBCustoROutros.Size = New System.Drawing.Size(64, 13)
        Me.LBCustoROutros.TabIndex = 6
        Me.LBCustoROutros.Text = "Custo Total:"
        '
        'LVROutros
        '
        Me.LVROutros.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVROutros.FullRowSelect = True
        Me.LVROutros.HideSelection = False
        Me.LVROutros.Location = New System.Drawing.Point(16, 230)
        Me.LVROutros.MultiSelect = False
        Me.LVROutros.Name = "LVROutros"
        Me.LVROutros.ShowItemToolTips = True
        Me.LVROutros.Size = New System.Drawing.Size(680, 190)
        Me.LVROutros.SmallImageList = Me.ImageListReg
        Me.LVROutros.TabIndex = 5
        Me.LVROutros.UseCompatibleStateImageBehavior = False
        Me.LVROutros.View = System.Windows.Forms.View.Details
        Me.LVROutros.ContextMenuStrip = Me.CMRegistos
        '
        'CustoPOutros
        '
        Me.CustoPOutros.Location = New System.Drawing.Point(714, 182)
        Me.CustoPOutros.Name = "CustoPOutros"
        Me.CustoPOutros.Size = New System.Drawing.Size(93, 20)
        Me.CustoPOutros.TabIndex = 3
        Me.CustoPOutros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LVPOutros
        '
        Me.LVPOutros.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVPOutros.FullRowSelect = True
        Me.LVPOutros.HideSelection = False
        Me.LVPOutros.Location = New System.Drawing.Point(16, 32)
        Me.LVPOutros.MultiSelect = False
        Me.LVPOutros.Name = "LVPOutros"
        Me.LVPOutros.ShowItemToolTips = True
        Me.LVPOutros.Size = New System.Drawing.Size(680, 170)
        Me.LVPOutros.TabIndex = 1
        Me.LVPOutros.UseCompatibleStateImageBehavior = False
        Me.LVPOutros.View = System.Windows.Forms.View.Details
        Me.LVPOutros.ContextMenuStrip = Me.CMPrev
        '
        'LBCustoPOutros
        '
        Me.LBCustoPOutros.AutoSize = True
        Me.LBCustoPOutros.Location = New System.Drawing.Point(711, 166)
        Me.LBCustoPOutros.Name = "LBCustoPOutros"
        Me.LBCustoPOutros.Size = New System.Drawing.Size(64, 13)
        Me.LBCustoPOutros.TabIndex = 2
        Me.LBCustoPOutros.Text = "Custo Total:"
        '
        'ExcluirROutros
        '
        Me.ExcluirROutros.Location = New System.Drawing.Point(714, 288)
        Me.ExcluirROutros.Name = "ExcluirROutros"
        Me.ExcluirROutros.Size = New System.Drawing.Size(93, 23)
        Me.ExcluirROutros.TabIndex = 8
        Me.ExcluirROutros.Text = "Excluir"
        Me.ExcluirROutros.UseVisualStyleBackColor = True
        '
        'IncluirROutros
        '
        Me.IncluirROutros.Location = New System.Drawing.Point(714, 230)
        Me.IncluirROutros.Name = "IncluirROutros"
        Me.IncluirROutros.Size = New System.Drawing.Size(93, 23)
        Me.IncluirROutros.TabIndex = 9
        Me.IncluirROutros.Text = "Incluir"
        Me.IncluirROutros.UseVisualStyleBackColor = True
        '
        'AbrirROutros
        '
        Me.AbrirROutros.Location = New System.Drawing.Point(714, 259)
        Me.AbrirROutros.Name = "AbrirROutros"
        Me.AbrirROutros.Size = New System.Drawing.Size(93, 23)
        Me.AbrirROutros.TabIndex = 10
        Me.AbrirROutros.Text = "Abrir"
        Me.AbrirROutros.UseVisualStyleBackColor = True
        '
        'ExcluirPOutros
        '
        Me.ExcluirPOutros.Location = New System.Drawing.Point(714, 90)
        Me.ExcluirPOutros.Name = "ExcluirPOutros"
        Me.ExcluirPOutros.Size = New System.Drawing.Size(93, 23)
        Me.ExcluirPOutros.TabIndex = 11
        Me.ExcluirPOutros.Text = "Excluir"
        Me.ExcluirPOutros.UseVisualStyleBackColor = True
        '
        'IncluirPOutros
        '
        Me.IncluirPOutros.Location = New System.Drawing.Point(714, 32)
        Me.IncluirPOutros.Name = "IncluirPOutros"
        Me.IncluirPOutros.Size = New System.Drawing.Size(93, 23)
        Me.IncluirPOutros.TabIndex = 12
        Me.IncluirPOutros.Text = "Incluir"
        Me.IncluirPOutros.UseVisualStyleBackColor = True
        '
        'AbrirPOutros
        '
        Me.AbrirPOutros.Location = New System.Drawing.Point(714, 61)
        Me.AbrirPOutros.Name = "AbrirPOutros"
        Me.AbrirPOutros.Size = New System.Drawing.Size(93, 23)
        Me.AbrirPOutros.TabIndex = 13
        Me.AbrirPOutros.Text = "Abrir"
        Me.AbrirPOutros.UseVisualStyleBackColor = True
        '
        'TBCustos
        '
        Me.TBCustos.Controls.Add(Me.GBCustos)
        Me.TBCustos.Location = New System.Drawing.Point(4, 22)
        Me.TBCustos.Name = "TBCustos"
        Me.TBCustos.Size = New System.Drawing.Size(852, 464)
        Me.TBCustos.TabIndex = 6
        Me.TBCustos.Text = "Custos"
        Me.TBCustos.UseVisualStyleBackColor = True
        '
        'GBCustos
        '
        Me.GBCustos.Controls.Add(Me.PanelCustos)
        Me.GBCustos.Controls.Add(Me.Factura)
        Me.GBCustos.Controls.Add(Me.ShapeContainer2)
        Me.GBCustos.Location = New System.Drawing.Point(10, 10)
        Me.GBCustos.Name = "GBCustos"
        Me.GBCustos.Size = New System.Drawing.Size(830, 440)
        Me.GBCustos.TabIndex = 0
        Me.GBCustos.TabStop = False
        '
        'PanelCustos
        '
        Me.PanelCustos.Controls.Add(Me.LBCPct)
        Me.PanelCustos.Controls.Add(Me.CTotalPct)
        Me.PanelCustos.Controls.Add(Me.CTotalDiferença)
        Me.PanelCustos.Controls.Add(Me.LBCPrevisto)
        Me.PanelCustos.Controls.Add(Me.CTotalRealizado)
        Me.PanelCustos.Controls.Add(Me.CPctOutros)
        Me.PanelCustos.Controls.Add(Me.CTotalPrevisto)
        Me.PanelCustos.Controls.Add(Me.LBCRealizado)
        Me.PanelCustos.Controls.Add(Me.LBCTotal)
        Me.PanelCustos.Controls.Add(Me.CPctMateriais)
        Me.PanelCustos.Controls.Add(Me.LBCDiferença)
        Me.PanelCustos.Controls.Add(Me.CPctMaoObra)
        Me.PanelCustos.Controls.Add(Me.LBCMaoObra)
        Me.PanelCustos.Controls.Add(Me.CDOutros)
        Me.PanelCustos.Controls.Add(Me.CPMaoObra)
        Me.PanelCustos.Controls.Add(Me.CROutros)
        Me.PanelCustos.Controls.Add(Me.CRMaoObra)
        Me.PanelCustos.Controls.Add(Me.CPOutros)
        Me.PanelCustos.Controls.Add(Me.CDMaoObra)
        Me.PanelCustos.Controls.Add(Me.CDMateriais)
        Me.PanelCustos.Controls.Add(Me.LBCMateriais)
        Me.PanelCustos.Controls.Add(Me.CRMateriais)
        Me.PanelCustos.Controls.Add(Me.LBCOutros)
        Me.PanelCustos.Controls.Add(Me.CPMateriais)
        Me.PanelCustos.BackColor = System.Drawing.Color.AliceBlue
        Me.PanelCustos.Location = New System.Drawing.Point(100, 70)
        Me.PanelCustos.Name = "PanelCustos"
        Me.PanelCustos.Size = New System.Drawing.Size(610, 200)
        Me.PanelCustos.TabIndex = 1
        '
        'LBCPct
        '
        Me.LBCPct.AutoSize = True
        Me.LBCPct.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCPct.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBCPct.Location = New System.Drawing.Point(512, 24)
        Me.LBCPct.Name = "LBCPct"
        Me.LBCPct.Size = New System.Drawing.Size(24, 13)
        Me.LBCPct.TabIndex = 3
        Me.LBCPct.Text = "(%)"
        '
        'CTotalPct
        '
        Me.CTotalPct.BackColor = System.Drawing.Color.White
        Me.CTotalPct.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CTotalPct.Location = New System.Drawing.Point(515, 150)
        Me.CTotalPct.Name = "CTotalPct"
        Me.CTotalPct.Size = New System.Drawing.Size(70, 20)
        Me.CTotalPct.TabIndex = 23
        Me.CTotalPct.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CTotalDiferença
        '
        Me.CTotalDiferença.BackColor = System.Drawing.Color.White
        Me.CTotalDiferença.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CTotalDiferença.Location = New System.Drawing.Point(380, 150)
        Me.CTotalDiferença.Name = "CTotalDiferença"
        Me.CTotalDiferença.Size = New System.Drawing.Size(110, 20)
        Me.CTotalDiferença.TabIndex = 22
        Me.CTotalDiferença.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBCPrevisto
        '
        Me.LBCPrevisto.AutoSize = True
        Me.LBCPrevisto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCPrevisto.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBCPrevisto.Location = New System.Drawing.Point(107, 24)
        Me.LBCPrevisto.Name = "LBCPrevisto"
        Me.LBCPrevisto.Size = New System.Drawing.Size(57, 13)
        Me.LBCPrevisto.TabIndex = 0
        Me.LBCPrevisto.Text = "Previsto:"
        '
        'CTotalRealizado
        '
        Me.CTotalRealizado.BackColor = System.Drawing.Color.White
        Me.CTotalRealizado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CTotalRealizado.Location = New System.Drawing.Point(245, 150)
        Me.CTotalRealizado.Name = "CTotalRealizado"
        Me.CTotalRealizado.Size = New System.Drawing.Size(110, 20)
        Me.CTotalRealizado.TabIndex = 21
        Me.CTotalRealizado.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CPctOutros
        '
        Me.CPctOutros.BackColor = System.Drawing.Color.White
        Me.CPctOutros.Location = New System.Drawing.Point(515, 110)
        Me.CPctOutros.Name = "CPctOutros"
        Me.CPctOutros.Size = New System.Drawing.Size(70, 20)
        Me.CPctOutros.TabIndex = 18
        Me.CPctOutros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CTotalPrevisto
        '
        Me.CTotalPrevisto.BackColor = System.Drawing.Color.White
        Me.CTotalPrevisto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CTotalPrevisto.Location = New System.Drawing.Point(110, 150)
        Me.CTotalPrevisto.Name = "CTotalPrevisto"
        Me.CTotalPrevisto.Size = New System.Drawing.Size(110, 20)
        Me.CTotalPrevisto.TabIndex = 20
        Me.CTotalPrevisto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBCRealizado
        '
        Me.LBCRealizado.AutoSize = True
        Me.LBCRealizado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCRealizado.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBCRealizado.Location = New System.Drawing.Point(242, 24)
        Me.LBCRealizado.Name = "LBCRealizado"
        Me.LBCRealizado.Size = New System.Drawing.Size(67, 13)
        Me.LBCRealizado.TabIndex = 1
        Me.LBCRealizado.Text = "Realizado:"
        '
        'LBCTotal
        '
        Me.LBCTotal.AutoSize = True
        Me.LBCTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCTotal.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBCTotal.Location = New System.Drawing.Point(16, 152)
        Me.LBCTotal.Name = "LBCTotal"
        Me.LBCTotal.Size = New System.Drawing.Size(51, 13)
        Me.LBCTotal.TabIndex = 19
        Me.LBCTotal.Text = "TOTAL:"
        '
        'CPctMateriais
        '
        Me.CPctMateriais.BackColor = System.Drawing.Color.White
        Me.CPctMateriais.Location = New System.Drawing.Point(515, 75)
        Me.CPctMateriais.Name = "CPctMateriais"
        Me.CPctMateriais.Size = New System.Drawing.Size(70, 20)
        Me.CPctMateriais.TabIndex = 13
        Me.CPctMateriais.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBCDiferença
        '
        Me.LBCDiferença.AutoSize = True
        Me.LBCDiferença.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCDiferença.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBCDiferença.Location = New System.Drawing.Point(377, 24)
        Me.LBCDiferença.Name = "LBCDiferença"
        Me.LBCDiferença.Size = New System.Drawing.Size(66, 13)
        Me.LBCDiferença.TabIndex = 2
        Me.LBCDiferença.Text = "Diferença:"
        '
        'CPctMaoObra
        '
        Me.CPctMaoObra.BackColor = System.Drawing.Color.White
        Me.CPctMaoObra.Location = New System.Drawing.Point(515, 40)
        Me.CPctMaoObra.Name = "CPctMaoObra"
        Me.CPctMaoObra.Size = New System.Drawing.Size(70, 20)
        Me.CPctMaoObra.TabIndex = 8
        Me.CPctMaoObra.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBCMaoObra
        '
        Me.LBCMaoObra.AutoSize = True
        Me.LBCMaoObra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCMaoObra.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBCMaoObra.Location = New System.Drawing.Point(16, 42)
        Me.LBCMaoObra.Name = "LBCMaoObra"
        Me.LBCMaoObra.Size = New System.Drawing.Size(84, 13)
        Me.LBCMaoObra.TabIndex = 4
        Me.LBCMaoObra.Text = "Mão de Obra:"
        '
        'CDOutros
        '
        Me.CDOutros.BackColor = System.Drawing.Color.White
        Me.CDOutros.Location = New System.Drawing.Point(380, 110)
        Me.CDOutros.Name = "CDOutros"
        Me.CDOutros.Size = New System.Drawing.Size(110, 20)
        Me.CDOutros.TabIndex = 17
        Me.CDOutros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CPMaoObra
        '
        Me.CPMaoObra.BackColor = System.Drawing.Color.White
        Me.CPMaoObra.Location = New System.Drawing.Point(110, 40)
        Me.CPMaoObra.Name = "CPMaoObra"
        Me.CPMaoObra.Size = New System.Drawing.Size(110, 20)
        Me.CPMaoObra.TabIndex = 5
        Me.CPMaoObra.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CROutros
        '
        Me.CROutros.BackColor = System.Drawing.Color.White
        Me.CROutros.Location = New System.Drawing.Point(245, 110)
        Me.CROutros.Name = "CROutros"
        Me.CROutros.Size = New System.Drawing.Size(110, 20)
        Me.CROutros.TabIndex = 16
        Me.CROutros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CRMaoObra
        '
        Me.CRMaoObra.BackColor = System.Drawing.Color.White
        Me.CRMaoObra.Location = New System.Drawing.Point(245, 40)
        Me.CRMaoObra.Name = "CRMaoObra"
        Me.CRMaoObra.Size = New System.Drawing.Size(110, 20)
        Me.CRMaoObra.TabIndex = 6
        Me.CRMaoObra.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CPOutros
        '
        Me.CPOutros.BackColor = System.Drawing.Color.White
        Me.CPOutros.Location = New System.Drawing.Point(110, 110)
        Me.CPOutros.Name = "CPOutros"
        Me.CPOutros.Size = New System.Drawing.Size(110, 20)
        Me.CPOutros.TabIndex = 15
        Me.CPOutros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CDMaoObra
        '
        Me.CDMaoObra.BackColor = System.Drawing.Color.White
        Me.CDMaoObra.Location = New System.Drawing.Point(380, 40)
        Me.CDMaoObra.Name = "CDMaoObra"
        Me.CDMaoObra.Size = New System.Drawing.Size(110, 20)
        Me.CDMaoObra.TabIndex = 7
        Me.CDMaoObra.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CDMateriais
        '
        Me.CDMateriais.BackColor = System.Drawing.Color.White
        Me.CDMateriais.Location = New System.Drawing.Point(380, 75)
        Me.CDMateriais.Name = "CDMateriais"
        Me.CDMateriais.Size = New System.Drawing.Size(110, 20)
        Me.CDMateriais.TabIndex = 12
        Me.CDMateriais.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBCMateriais
        '
        Me.LBCMateriais.AutoSize = True
        Me.LBCMateriais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCMateriais.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBCMateriais.Location = New System.Drawing.Point(16, 77)
        Me.LBCMateriais.Name = "LBCMateriais"
        Me.LBCMateriais.Size = New System.Drawing.Size(62, 13)
        Me.LBCMateriais.TabIndex = 9
        Me.LBCMateriais.Text = "Materiais:"
        '
        'CRMateriais
        '
        Me.CRMateriais.BackColor = System.Drawing.Color.White
        Me.CRMateriais.Location = New System.Drawing.Point(245, 75)
        Me.CRMateriais.Name = "CRMateriais"
        Me.CRMateriais.Size = New System.Drawing.Size(110, 20)
        Me.CRMateriais.TabIndex = 11
        Me.CRMateriais.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBCOutros
        '
        Me.LBCOutros.AutoSize = True
        Me.LBCOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCOutros.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LBCOutros.Location = New System.Drawing.Point(16, 112)
        Me.LBCOutros.Name = "LBCOutros"
        Me.LBCOutros.Size = New System.Drawing.Size(48, 13)
        Me.LBCOutros.TabIndex = 14
        Me.LBCOutros.Text = "Outros:"
        '
        'CPMateriais
        '
        Me.CPMateriais.BackColor = System.Drawing.Color.White
        Me.CPMateriais.Location = New System.Drawing.Point(110, 75)
        Me.CPMateriais.Name = "CPMateriais"
        Me.CPMateriais.Size = New System.Drawing.Size(110, 20)
        Me.CPMateriais.TabIndex = 10
        Me.CPMateriais.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ShapeContainer2
        '
        Me.ShapeContainer2.Location = New System.Drawing.Point(3, 16)
        Me.ShapeContainer2.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer2.Name = "ShapeContainer2"
        Me.ShapeContainer2.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.RectangleShape2})
        Me.ShapeContainer2.Size = New System.Drawing.Size(824, 421)
        Me.ShapeContainer2.TabIndex = 0
        Me.ShapeContainer2.TabStop = False
        '
        'Factura
        '
        Me.Factura.Location = New System.Drawing.Point(610, 290)
        Me.Factura.Name = "Factura"
        Me.Factura.Size = New System.Drawing.Size(100, 23)
        Me.Factura.TabIndex = 2
        Me.Factura.Text = "Facturação"
        Me.Factura.UseVisualStyleBackColor = True
        '
        'TBLeituras
        '
        Me.TBLeituras.Controls.Add(Me.GBLeituras)
        Me.TBLeituras.Location = New System.Drawing.Point(4, 22)
        Me.TBLeituras.Name = "TBLeituras"
        Me.TBLeituras.Size = New System.Drawing.Size(852, 464)
        Me.TBLeituras.TabIndex = 10
        Me.TBLeituras.Text = "Leituras"
        Me.TBLeituras.UseVisualStyleBackColor = True
        '
        'GBLeituras
        '
        Me.GBLeituras.Controls.Add(Me.DataAlarme2)
        Me.GBLeituras.Controls.Add(Me.LBDataAlarme2)
        Me.GBLeituras.Controls.Add(Me.VlrAlarme2)
        Me.GBLeituras.Controls.Add(Me.LBPontosLeitura)
        Me.GBLeituras.Controls.Add(Me.LBVlrAlarme2)
        Me.GBLeituras.Controls.Add(Me.LVPontosLeitura)
        Me.GBLeituras.Controls.Add(Me.DataAlarme1)
        Me.GBLeituras.Controls.Add(Me.LBDataAlarme1)
        Me.GBLeituras.Controls.Add(Me.VlrAlarme1)
        Me.GBLeituras.Controls.Add(Me.LBVlrAlarme1)
        Me.GBLeituras.Controls.Add(Me.ExcluirPontoLeitura)
        Me.GBLeituras.Controls.Add(Me.IncluirPontoLeitura)
        Me.GBLeituras.Controls.Add(Me.AbrirPontoLeitura)
        Me.GBLeituras.Location = New System.Drawing.Point(10, 10)
        Me.GBLeituras.Name = "GBLeituras"
        Me.GBLeituras.Size = New System.Drawing.Size(830, 440)
        Me.GBLeituras.TabIndex = 0
        Me.GBLeituras.TabStop = False
        '
        'DataAlarme2
        '
        Me.DataAlarme2.BackColor = System.Drawing.Color.White
        Me.DataAlarme2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataAlarme2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DataAlarme2.Location = New System.Drawing.Point(700, 400)
        Me.DataAlarme2.Name = "DataAlarme2"
        Me.DataAlarme2.Size = New System.Drawing.Size(120, 20)
        Me.DataAlarme2.TabIndex = 9
        Me.DataAlarme2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBDataAlarme2
        '
        Me.LBDataAlarme2.AutoSize = True
        Me.LBDataAlarme2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataAlarme2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBDataAlarme2.Location = New System.Drawing.Point(697, 384)
        Me.LBDataAlarme2.Name = "LBDataAlarme2"
        Me.LBDataAlarme2.Size = New System.Drawing.Size(74, 13)
        Me.LBDataAlarme2.TabIndex = 8
        Me.LBDataAlarme2.Text = "Data Prevista:"
        Me.LBDataAlarme2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'VlrAlarme2
        '
        Me.VlrAlarme2.BackColor = System.Drawing.Color.White
        Me.VlrAlarme2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VlrAlarme2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VlrAlarme2.Location = New System.Drawing.Point(560, 400)
        Me.VlrAlarme2.Name = "VlrAlarme2"
        Me.VlrAlarme2.Size = New System.Drawing.Size(120, 20)
        Me.VlrAlarme2.TabIndex = 7
        Me.VlrAlarme2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBPontosLeitura
        '
        Me.LBPontosLeitura.AutoSize = True
        Me.LBPontosLeitura.Location = New System.Drawing.Point(9, 16)
        Me.LBPontosLeitura.Name = "LBPontosLeitura"
        Me.LBPontosLeitura.Size = New System.Drawing.Size(78, 13)
        Me.LBPontosLeitura.TabIndex = 0
        Me.LBPontosLeitura.Text = "Pontos Leitura:"
        '
        'LBVlrAlarme2
        '
        Me.LBVlrAlarme2.AutoSize = True
        Me.LBVlrAlarme2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBVlrAlarme2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBVlrAlarme2.Location = New System.Drawing.Point(555, 384)
        Me.LBVlrAlarme2.Name = "LBVlrAlarme2"
        Me.LBVlrAlarme2.Size = New System.Drawing.Size(104, 13)
        Me.LBVlrAlarme2.TabIndex = 6
        Me.LBVlrAlarme2.Text = "Nível Alarme N.º 02:"
        Me.LBVlrAlarme2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LVPontosLeitura
        '
        Me.LVPontosLeitura.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVPontosLeitura.FullRowSelect = True
        Me.LVPontosLeitura.HideSelection = False
        Me.LVPontosLeitura.Location = New System.Drawing.Point(12, 32)
        Me.LVPontosLeitura.MultiSelect = False
        Me.LVPontosLeitura.Name = "LVPontosLeitura"
        Me.LVPontosLeitura.ShowItemToolTips = True
        Me.LVPontosLeitura.Size = New System.Drawing.Size(808, 340)
        Me.LVPontosLeitura.SmallImageList = Me.ImageListPed
        Me.LVPontosLeitura.TabIndex = 1
        Me.LVPontosLeitura.UseCompatibleStateImageBehavior = False
        Me.LVPontosLeitura.View = System.Windows.Forms.View.Details
        Me.LVPontosLeitura.ContextMenuStrip = Me.CMLeituras
        '
        'DataAlarme1
        '
        Me.DataAlarme1.BackColor = System.Drawing.Color.White
        Me.DataAlarme1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataAlarme1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DataAlarme1.Location = New System.Drawing.Point(400, 400)
        Me.DataAlarme1.Name = "DataAlarme1"
        Me.DataAlarme1.Size = New System.Drawing.Size(120, 20)
        Me.DataAlarme1.TabIndex = 5
        Me.DataAlarme1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBDataAlarme1
        '
        Me.LBDataAlarme1.AutoSize = True
        Me.LBDataAlarme1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataAlarme1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBDataAlarme1.Location = New System.Drawing.Point(397, 384)
        Me.LBDataAlarme1.Name = "LBDataAlarme1"
        Me.LBDataAlarme1.Size = New System.Drawing.Size(74, 13)
        Me.LBDataAlarme1.TabIndex = 4
        Me.LBDataAlarme1.Text = "Data Prevista:"
        Me.LBDataAlarme1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'VlrAlarme1
        '
        Me.VlrAlarme1.BackColor = System.Drawing.Color.White
        Me.VlrAlarme1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VlrAlarme1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VlrAlarme1.Location = New System.Drawing.Point(260, 400)
        Me.VlrAlarme1.Name = "VlrAlarme1"
        Me.VlrAlarme1.Size = New System.Drawing.Size(120, 20)
        Me.VlrAlarme1.TabIndex = 3
        Me.VlrAlarme1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBVlrAlarme1
        '
        Me.LBVlrAlarme1.AutoSize = True
        Me.LBVlrAlarme1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBVlrAlarme1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBVlrAlarme1.Location = New System.Drawing.Point(257, 384)
        Me.LBVlrAlarme1.Name = "LBVlrAlarme1"
        Me.LBVlrAlarme1.Size = New System.Drawing.Size(104, 13)
        Me.LBVlrAlarme1.TabIndex = 2
        Me.LBVlrAlarme1.Text = "Nível Alarme N.º 01:"
        Me.LBVlrAlarme1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ExcluirPontoLeitura
        '
        Me.ExcluirPontoLeitura.Location = New System.Drawing.Point(174, 398)
        Me.ExcluirPontoLeitura.Name = "ExcluirPontoLeitura"
        Me.ExcluirPontoLeitura.Size = New System.Drawing.Size(75, 23)
        Me.ExcluirPontoLeitura.TabIndex = 10
        Me.ExcluirPontoLeitura.Text = "Excluir"
        Me.ExcluirPontoLeitura.UseVisualStyleBackColor = True
        '
        'IncluirPontoLeitura
        '
        Me.IncluirPontoLeitura.Location = New System.Drawing.Point(12, 398)
        Me.IncluirPontoLeitura.Name = "IncluirPontoLeitura"
        Me.IncluirPontoLeitura.Size = New System.Drawing.Size(75, 23)
        Me.IncluirPontoLeitura.TabIndex = 11
        Me.IncluirPontoLeitura.Text = "Incluir"
        Me.IncluirPontoLeitura.UseVisualStyleBackColor = True
        '
        'AbrirPontoLeitura
        '
        Me.AbrirPontoLeitura.Location = New System.Drawing.Point(93, 398)
        Me.AbrirPontoLeitura.Name = "AbrirPontoLeitura"
        Me.AbrirPontoLeitura.Size = New System.Drawing.Size(75, 23)
        Me.AbrirPontoLeitura.TabIndex = 12
        Me.AbrirPontoLeitura.Text = "Abrir"
        Me.AbrirPontoLeitura.UseVisualStyleBackColor = True
        '
        'TBFerramentas
        '
        Me.TBFerramentas.Controls.Add(Me.GBFerramentas)
        Me.TBFerramentas.Location = New System.Drawing.Point(4, 22)
        Me.TBFerramentas.Name = "TBFerramentas"
        Me.TBFerramentas.Padding = New System.Windows.Forms.Padding(3)
        Me.TBFerramentas.Size = New System.Drawing.Size(852, 464)
        Me.TBFerramentas.TabIndex = 12
        Me.TBFerramentas.Text = "Ferramentas"
        Me.TBFerramentas.UseVisualStyleBackColor = True
        '
        'GBFerramentas
        '
        Me.GBFerramentas.Controls.Add(Me.LBRFerramentas)
        Me.GBFerramentas.Controls.Add(Me.LBPFerramentas)
        Me.GBFerramentas.Controls.Add(Me.LVRFerramentas)
        Me.GBFerramentas.Controls.Add(Me.LVPFerramentas)
        Me.GBFerramentas.Controls.Add(Me.ExcluirPFerramentas)
        Me.GBFerramentas.Controls.Add(Me.IncluirPFerramentas)
        Me.GBFerramentas.Controls.Add(Me.AbrirPFerramentas)
        Me.GBFerramentas.Controls.Add(Me.ExcluirRFerramentas)
        Me.GBFerramentas.Controls.Add(Me.IncluirRFerramentas)
        Me.GBFerramentas.Controls.Add(Me.AbrirRFerramentas)
        Me.GBFerramentas.Location = New System.Drawing.Point(10, 10)
        Me.GBFerramentas.Name = "GBFerramentas"
        Me.GBFerramentas.Size = New System.Drawing.Size(830, 440)
        Me.GBFerramentas.TabIndex = 1
        Me.GBFerramentas.TabStop = False
        '
        'LBRFerramentas
        '
        Me.LBRFerramentas.AutoSize = True
        Me.LBRFerramentas.Location = New System.Drawing.Point(13, 214)
        Me.LBRFerramentas.Name = "LBRFerramentas"
        Me.LBRFerramentas.Size = New System.Drawing.Size(57, 13)
        Me.LBRFerramentas.TabIndex = 2
        Me.LBRFerramentas.Text = "Realizado:"
        '
        'LBPFerramentas
        '
        Me.LBPFerramentas.AutoSize = True
        Me.LBPFerramentas.Location = New System.Drawing.Point(13, 16)
        Me.LBPFerramentas.Name = "LBPFerramentas"
        Me.LBPFerramentas.Size = New System.Drawing.Size(55, 13)
        Me.LBPFerramentas.TabIndex = 0
        Me.LBPFerramentas.Text = "Planeado:"
        '
        'LVRFerramentas
        '
        Me.LVRFerramentas.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVRFerramentas.FullRowSelect = True
        Me.LVRFerramentas.HideSelection = False
        Me.LVRFerramentas.Location = New System.Drawing.Point(16, 230)
        Me.LVRFerramentas.MultiSelect = False
        Me.LVRFerramentas.Name = "LVRFerramentas"
        Me.LVRFerramentas.ShowItemToolTips = True
        Me.LVRFerramentas.TabIndex = 3
        Me.LVRFerramentas.UseCompatibleStateImageBehavior = False
        Me.LVRFerramentas.View = System.Windows.Forms.View.Details
        Me.LVRFerramentas.ContextMenuStrip = Me.CMRegistos
        Me.LVRFerramentas.Size = New System.Drawing.Size(680, 190)
        '
        'LVPFerramentas
        '
        Me.LVPFerramentas.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVPFerramentas.FullRowSelect = True
        Me.LVPFerramentas.HideSelection = False
        Me.LVPFerramentas.Location = New System.Drawing.Point(16, 32)
        Me.LVPFerramentas.MultiSelect = False
        Me.LVPFerramentas.Name = "LVPFerramentas"
        Me.LVPFerramentas.ShowItemToolTips = True
        Me.LVPFerramentas.TabIndex = 1
        Me.LVPFerramentas.UseCompatibleStateImageBehavior = False
        Me.LVPFerramentas.View = System.Windows.Forms.View.Details
        Me.LVPFerramentas.ContextMenuStrip = Me.CMPrev
        Me.LVPFerramentas.Size = New System.Drawing.Size(680, 170)
        '
        'ExcluirPFerramentas
        '
        Me.ExcluirPFerramentas.Location = New System.Drawing.Point(714, 90)
        Me.ExcluirPFerramentas.Name = "ExcluirPFerramentas"
        Me.ExcluirPFerramentas.Size = New System.Drawing.Size(93, 23)
        Me.ExcluirPFerramentas.TabIndex = 4
        Me.ExcluirPFerramentas.Text = "Excluir"
        Me.ExcluirPFerramentas.UseVisualStyleBackColor = True
        '
        'IncluirPFerramentas
        '
        Me.IncluirPFerramentas.Location = New System.Drawing.Point(714, 32)
        Me.IncluirPFerramentas.Name = "IncluirPFerramentas"
        Me.IncluirPFerramentas.Size = New System.Drawing.Size(93, 23)
        Me.IncluirPFerramentas.TabIndex = 5
        Me.IncluirPFerramentas.Text = "Incluir"
        Me.IncluirPFerramentas.UseVisualStyleBackColor = True
        '
        'AbrirPFerramentas
        '
        Me.AbrirPFerramentas.Location = New System.Drawing.Point(714, 61)
        Me.AbrirPFerramentas.Name = "AbrirPFerramentas"
        Me.AbrirPFerramentas.Size = New System.Drawing.Size(93, 23)
        Me.AbrirPFerramentas.TabIndex = 6
        Me.AbrirPFerramentas.Text = "Abrir"
        Me.AbrirPFerramentas.UseVisualStyleBackColor = True
        '
        'ExcluirRFerramentas
        '
        Me.ExcluirRFerramentas.Location = New System.Drawing.Point(714, 288)
        Me.ExcluirRFerramentas.Name = "ExcluirRFerramentas"
        Me.ExcluirRFerramentas.Size = New System.Drawing.Size(93, 23)
        Me.ExcluirRFerramentas.TabIndex = 7
        Me.ExcluirRFerramentas.Text = "Excluir"
        Me.ExcluirRFerramentas.UseVisualStyleBackColor = True
        '
        'IncluirRFerramentas
        '
        Me.IncluirRFerramentas.Location = New System.Drawing.Point(714, 230)
        Me.IncluirRFerramentas.Name = "IncluirRFerramentas"
        Me.IncluirRFerramentas.Size = New System.Drawing.Size(93, 23)
        Me.IncluirRFerramentas.TabIndex = 8
        Me.IncluirRFerramentas.Text = "Incluir"
        Me.IncluirRFerramentas.UseVisualStyleBackColor = True
        '
        'AbrirRFerramentas
        '
        Me.AbrirRFerramentas.Location = New System.Drawing.Point(714, 259)
        Me.AbrirRFerramentas.Name = "AbrirRFerramentas"
        Me.AbrirRFerramentas.Size = New System.Drawing.Size(93, 23)
        Me.AbrirRFerramentas.TabIndex = 9
        Me.AbrirRFerramentas.Text = "Abrir"
        Me.AbrirRFerramentas.UseVisualStyleBackColor = True
        '
        'TBDocumentos
        '
        Me.TBDocumentos.Controls.Add(Me.GBDocumentos)
        Me.TBDocumentos.Location = New System.Drawing.Point(4, 22)
        Me.TBDocumentos.Name = "TBDocumentos"
        Me.TBDocumentos.Size = New System.Drawing.Size(852, 464)
        Me.TBDocumentos.TabIndex = 7
        Me.TBDocumentos.Text = "Documentos"
        Me.TBDocumentos.UseVisualStyleBackColor = True
        '
        'GBDocumentos
        '
        Me.GBDocumentos.Controls.Add(Me.LBRDocumentos)
        Me.GBDocumentos.Controls.Add(Me.LBPDocumentos)
        Me.GBDocumentos.Controls.Add(Me.LVRDocumentos)
        Me.GBDocumentos.Controls.Add(Me.LVPDocumentos)
        Me.GBDocumentos.Controls.Add(Me.ExcluirRDocumento)
        Me.GBDocumentos.Controls.Add(Me.IncluirRDocumento)
        Me.GBDocumentos.Controls.Add(Me.AbrirRDocumento)
        Me.GBDocumentos.Controls.Add(Me.ExcluirPDocumento)
        Me.GBDocumentos.Controls.Add(Me.IncluirPDocumento)
        Me.GBDocumentos.Controls.Add(Me.AbrirPDocumento)
        Me.GBDocumentos.Controls.Add(Me.ImprimirRDocumento)
        Me.GBDocumentos.Controls.Add(Me.ImprimirPDocumento)
        Me.GBDocumentos.Controls.Add(Me.VerPDocumento)
        Me.GBDocumentos.Location = New System.Drawing.Point(10, 10)
        Me.GBDocumentos.Name = "GBDocumentos"
        Me.GBDocumentos.Size = New System.Drawing.Size(830, 440)
        Me.GBDocumentos.TabIndex = 0
        Me.GBDocumentos.TabStop = False
        '
        'LBRDocumentos
        '
        Me.LBRDocumentos.AutoSize = True
        Me.LBRDocumentos.Location = New System.Drawing.Point(13, 214)
        Me.LBRDocumentos.Name = "LBRDocumentos"
        Me.LBRDocumentos.Size = New System.Drawing.Size(57, 13)
        Me.LBRDocumentos.TabIndex = 2
        Me.LBRDocumentos.Text = "Realizado:"
        '
        'LBPDocumentos
        '
        Me.LBPDocumentos.AutoSize = True
        Me.LBPDocumentos.Location = New System.Drawing.Point(13, 16)
        Me.LBPDocumentos.Name = "LBPDocumentos"
        Me.LBPDocumentos.Size = New System.Drawing.Size(55, 13)
        Me.LBPDocumentos.TabIndex = 0
        Me.LBPDocumentos.Text = "Planeado:"
        '
        'LVRDocumentos
        '
        Me.LVRDocumentos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVRDocumentos.FullRowSelect = True
        Me.LVRDocumentos.HideSelection = False
        Me.LVRDocumentos.Location = New System.Drawing.Point(16, 230)
        Me.LVRDocumentos.MultiSelect = False
        Me.LVRDocumentos.Name = "LVRDocumentos"
        Me.LVRDocumentos.ShowItemToolTips = True
        Me.LVRDocumentos.TabIndex = 3
        Me.LVRDocumentos.UseCompatibleStateImageBehavior = False
        Me.LVRDocumentos.View = System.Windows.Forms.View.Details
        Me.LVRDocumentos.ContextMenuStrip = Me.CMDocumentos
        Me.LVRDocumentos.Size = New System.Drawing.Size(680, 190)
        '
        'LVPDocumentos
        '
        Me.LVPDocumentos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVPDocumentos.FullRowSelect = True
        Me.LVPDocumentos.HideSelection = False
        Me.LVPDocumentos.Location = New System.Drawing.Point(16, 32)
        Me.LVPDocumentos.MultiSelect = False
        Me.LVPDocumentos.Name = "LVPDocumentos"
        Me.LVPDocumentos.ShowItemToolTips = True
        Me.LVPDocumentos.TabIndex = 1
        Me.LVPDocumentos.UseCompatibleStateImageBehavior = False
        Me.LVPDocumentos.View = System.Windows.Forms.View.Details
        Me.LVPDocumentos.ContextMenuStrip = Me.CMDocumentos
        Me.LVPDocumentos.Size = New System.Drawing.Size(680, 170)
        '
        'ExcluirRDocumento
        '
        Me.ExcluirRDocumento.Location = New System.Drawing.Point(714, 288)
        Me.ExcluirRDocumento.Name = "ExcluirRDocumento"
        Me.ExcluirRDocumento.Size = New System.Drawing.Size(93, 23)
        Me.ExcluirRDocumento.TabIndex = 4
        Me.ExcluirRDocumento.Text = "Excluir"
        Me.ExcluirRDocumento.UseVisualStyleBackColor = True
        '
        'IncluirRDocumento
        '
        Me.IncluirRDocumento.Location = New System.Drawing.Point(714, 230)
        Me.IncluirRDocumento.Name = "IncluirRDocumento"
        Me.IncluirRDocumento.Size = New System.Drawing.Size(93, 23)
        Me.IncluirRDocumento.TabIndex = 5
        Me.IncluirRDocumento.Text = "Incluir"
        Me.IncluirRDocumento.UseVisualStyleBackColor = True
        '
        'AbrirRDocumento
        '
        Me.AbrirRDocumento.Location = New System.Drawing.Point(714, 259)
        Me.AbrirRDocumento.Name = "AbrirRDocumento"
        Me.AbrirRDocumento.Size = New System.Drawing.Size(93, 23)
        Me.AbrirRDocumento.TabIndex = 6
        Me.AbrirRDocumento.Text = "Abrir"
        Me.AbrirRDocumento.UseVisualStyleBackColor = True
        '
        'ExcluirPDocumento
        '
        Me.ExcluirPDocumento.Location = New System.Drawing.Point(714, 90)
        Me.ExcluirPDocumento.Name = "ExcluirPDocumento"
        Me.ExcluirPDocumento.Size = New System.Drawing.Size(93, 23)
        Me.ExcluirPDocumento.TabIndex = 7
        Me.ExcluirPDocumento.Text = "Excluir"
        Me.ExcluirPDocumento.UseVisualStyleBackColor = True
        '
        'IncluirPDocumento
        '
        Me.IncluirPDocumento.Location = New System.Drawing.Point(714, 32)
        Me.IncluirPDocumento.Name = "IncluirPDocumento"
        Me.IncluirPDocumento.Size = New System.Drawing.Size(93, 23)
        Me.IncluirPDocumento.TabIndex = 8
        Me.IncluirPDocumento.Text = "Incluir"
        Me.IncluirPDocumento.UseVisualStyleBackColor = True
        '
        'AbrirPDocumento
        '
        Me.AbrirPDocumento.Location = New System.Drawing.Point(714, 61)
        Me.AbrirPDocumento.Name = "AbrirPDocumento"
        Me.AbrirPDocumento.Size = New System.Drawing.Size(93, 23)
        Me.AbrirPDocumento.TabIndex = 9
        Me.AbrirPDocumento.Text = "Abrir"
        Me.AbrirPDocumento.UseVisualStyleBackColor = True
        '
        'ImprimirRDocumento
        '
        Me.ImprimirRDocumento.Location = New System.Drawing.Point(714, 317)
        Me.ImprimirRDocumento.Name = "ImprimirRDocumento"
        Me.ImprimirRDocumento.Size = New System.Drawing.Size(93, 23)
        Me.ImprimirRDocumento.TabIndex = 10
        Me.ImprimirRDocumento.Text = "Imprimir"
        Me.ImprimirRDocumento.UseVisualStyleBackColor = True
        '
        'ImprimirPDocumento
        '
        Me.ImprimirPDocumento.Location = New System.Drawing.Point(714, 148)
        Me.ImprimirPDocumento.Name = "ImprimirPDocumento"
        Me.ImprimirPDocumento.Size = New System.Drawing.Size(93, 23)
        Me.ImprimirPDocumento.TabIndex = 11
        Me.ImprimirPDocumento.Text = "Imprimir"
        Me.ImprimirPDocumento.UseVisualStyleBackColor = True
        '
        'VerPDocumento
        '
        Me.VerPDocumento.Location = New System.Drawing.Point(714, 119)
        Me.VerPDocumento.Name = "VerPDocumento"
        Me.VerPDocumento.Size = New System.Drawing.Size(93, 23)
        Me.VerPDocumento.TabIndex = 12
        Me.VerPDocumento.Text = "Ver"
        Me.VerPDocumento.UseVisualStyleBackColor = True
        '
        'TBNotas
        '
        Me.TBNotas.Controls.Add(Me.GBNotas)
        Me.TBNotas.Name = "TBNotas"
        Me.TBNotas.Location = New System.Drawing.Point(4, 22)
        Me.TBNotas.Size = New System.Drawing.Size(852, 464)
        Me.TBNotas.Text = "Notas"
        Me.TBNotas.UseVisualStyleBackColor = True
        '
        'GBNotas
        '
        Me.GBNotas.Controls.Add(Me.NotaVer)
        Me.GBNotas.Controls.Add(Me.ExcluirNota)
        Me.GBNotas.Controls.Add(Me.AbrirNota)
        Me.GBNotas.Controls.Add(Me.IncluirNota)
        Me.GBNotas.Controls.Add(Me.SCNotas)
        Me.GBNotas.Location = New System.Drawing.Point(10, 10)
        Me.GBNotas.Name = "GBNotas"
        Me.GBNotas.Size = New System.Drawing.Size(830, 440)
        Me.GBNotas.TabIndex = 0
        Me.GBNotas.TabStop = False
        '
        'NotaVer
        '
        Me.NotaVer.Location = New System.Drawing.Point(793, 400)
        Me.NotaVer.Name = "NotaVer"
        Me.NotaVer.Size = New System.Drawing.Size(27, 23)
        Me.NotaVer.TabIndex = 0
        Me.NotaVer.UseVisualStyleBackColor = True
        '
        'ExcluirNota
        '
        Me.ExcluirNota.Location = New System.Drawing.Point(174, 400)
        Me.ExcluirNota.Name = "ExcluirNota"
        Me.ExcluirNota.Size = New System.Drawing.Size(75, 23)
        Me.ExcluirNota.TabIndex = 1
        Me.ExcluirNota.Text = "Excluir"
        Me.ExcluirNota.UseVisualStyleBackColor = True
        '
        'AbrirNota
        '
        Me.AbrirNota.Location = New System.Drawing.Point(93, 400)
        Me.AbrirNota.Name = "AbrirNota"
        Me.AbrirNota.Size = New System.Drawing.Size(75, 23)
        Me.AbrirNota.TabIndex = 2
        Me.AbrirNota.Text = "Abrir"
        Me.AbrirNota.UseVisualStyleBackColor = True
        '
        'IncluirNota
        '
        Me.IncluirNota.Location = New System.Drawing.Point(12, 400)
        Me.IncluirNota.Name = "IncluirNota"
        Me.IncluirNota.Size = New System.Drawing.Size(75, 23)
        Me.IncluirNota.TabIndex = 3
        Me.IncluirNota.Text = "Incluir"
        Me.IncluirNota.UseVisualStyleBackColor = True
        '
        'SCNotas
        '
        Me.SCNotas.Location = New System.Drawing.Point(12, 32)
        Me.SCNotas.Name = "SCNotas"
        Me.SCNotas.Size = New System.Drawing.Size(808, 360)
        Me.SCNotas.TabIndex = 4
        Me.SCNotas.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SCNotas.SplitterDistance = 220
        '
        'SCNotas.Panel1
        '
        Me.SCNotas.Panel1.Controls.Add(Me.LVNotas)
        '
        'SCNotas.Panel2
        '
        Me.SCNotas.Panel2.Controls.Add(Me.DscNota)
        '
        'LVNotas
        '
        Me.LVNotas.Location = New System.Drawing.Point(0, 0)
        Me.LVNotas.Name = "LVNotas"
        Me.LVNotas.Size = New System.Drawing.Size(808, 220)
        Me.LVNotas.TabIndex = 0
        Me.LVNotas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVNotas.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVNotas.FullRowSelect = True
        Me.LVNotas.HideSelection = False
        Me.LVNotas.MultiSelect = False
        Me.LVNotas.ShowItemToolTips = True
        Me.LVNotas.UseCompatibleStateImageBehavior = False
        Me.LVNotas.View = System.Windows.Forms.View.Details
        Me.LVNotas.ContextMenuStrip = Me.CMNotas
        '
        'DscNota
        '
        Me.DscNota.Location = New System.Drawing.Point(0, 0)
        Me.DscNota.Name = "DscNota"
        Me.DscNota.Size = New System.Drawing.Size(808, 136)
        Me.DscNota.TabIndex = 0
        Me.DscNota.BackColor = System.Drawing.Color.White
        Me.DscNota.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DscNota.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.DscNota.Multiline = True
        Me.DscNota.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        '
        'LBDescricaoOT
        '
        Me.LBDescricaoOT.AutoSize = True
        Me.LBDescricaoOT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDescricaoOT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBDescricaoOT.Location = New System.Drawing.Point(197, 16)
        Me.LBDescricaoOT.Name = "LBDescricaoOT"
        Me.LBDescricaoOT.Size = New System.Drawing.Size(58, 13)
        Me.LBDescricaoOT.TabIndex = 5
        Me.LBDescricaoOT.Text = "Descrição:"
        '
        'DescricaoOT
        '
        Me.DescricaoOT.BackColor = System.Drawing.Color.White
        Me.DescricaoOT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DescricaoOT.ForeColor = System.Drawing.Color.MidnightBlue
        Me.DescricaoOT.Location = New System.Drawing.Point(200, 33)
        Me.DescricaoOT.MaxLength = 255
        Me.DescricaoOT.Name = "DescricaoOT"
        Me.DescricaoOT.Size = New System.Drawing.Size(488, 20)
        Me.DescricaoOT.TabIndex = 6
        '
        'MoveFirst
        '
        Me.MoveFirst.Location = New System.Drawing.Point(10, 570)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 9
        Me.MoveFirst.UseVisualStyleBackColor = True
        Me.MoveFirst.Text = "|<"
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(72, 570)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 11
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'EstadoOT
        '
        Me.EstadoOT.BackColor = System.Drawing.Color.AliceBlue
        Me.EstadoOT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EstadoOT.ForeColor = System.Drawing.Color.MidnightBlue
        Me.EstadoOT.Location = New System.Drawing.Point(718, 32)
        Me.EstadoOT.Name = "EstadoOT"
        Me.EstadoOT.Size = New System.Drawing.Size(140, 20)
        Me.EstadoOT.TabIndex = 7
        Me.EstadoOT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveNext
        '
        Me.MoveNext.Location = New System.Drawing.Point(168, 570)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 12
        Me.MoveNext.UseVisualStyleBackColor = True
        Me.MoveNext.Text = ">"
        '
        'MovePrevious
        '
        Me.MovePrevious.Location = New System.Drawing.Point(41, 570)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 10
        Me.MovePrevious.UseVisualStyleBackColor = True
        Me.MovePrevious.Text = "<"
        '
        'MoveLast
        '
        Me.MoveLast.Location = New System.Drawing.Point(199, 570)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 13
        Me.MoveLast.UseVisualStyleBackColor = True
        Me.MoveLast.Text = ">|"
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.RectangleShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(882, 601)
        Me.ShapeContainer1.TabIndex = 0
        Me.ShapeContainer1.TabStop = False
        '
        'Aplicar
        '
        Me.Aplicar.Location = New System.Drawing.Point(795, 570)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 14
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.Location = New System.Drawing.Point(633, 570)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 15
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.Location = New System.Drawing.Point(714, 570)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 16
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'RNC
        '
        Me.RNC.Location = New System.Drawing.Point(462, 570)
        Me.RNC.Name = "RNC"
        Me.RNC.Size = New System.Drawing.Size(75, 23)
        Me.RNC.TabIndex = 17
        Me.RNC.Text = "RNC"
        Me.RNC.UseVisualStyleBackColor = True
        '
        'Emitir
        '
        Me.Emitir.Location = New System.Drawing.Point(300, 570)
        Me.Emitir.Name = "Emitir"
        Me.Emitir.Size = New System.Drawing.Size(75, 23)
        Me.Emitir.TabIndex = 18
        Me.Emitir.Text = "Emitir"
        Me.Emitir.UseVisualStyleBackColor = True
        '
        'CalcularCodOT
        '
        Me.CalcularCodOT.Location = New System.Drawing.Point(166, 32)
        Me.CalcularCodOT.Name = "CalcularCodOT"
        Me.CalcularCodOT.Size = New System.Drawing.Size(27, 22)
        Me.CalcularCodOT.TabIndex = 19
        Me.CalcularCodOT.Text = "..."
        Me.CalcularCodOT.UseVisualStyleBackColor = True
        '
        'Encerrar
        '
        Me.Encerrar.Location = New System.Drawing.Point(381, 570)
        Me.Encerrar.Name = "Encerrar"
        Me.Encerrar.Size = New System.Drawing.Size(75, 23)
        Me.Encerrar.TabIndex = 20
        Me.Encerrar.Text = "Encerrar"
        Me.Encerrar.UseVisualStyleBackColor = True
        '
        'CMRegistos
        '
        Me.CMRegistos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMRegistosIncluir, Me.CMRegistosAbrir, Me.CMRegistosExcluir})
        Me.CMRegistos.Name = "CMRegistos"
        Me.CMRegistos.Size = New System.Drawing.Size(181, 70)
        '
        'CMRegistosIncluir
        '
        Me.CMRegistosIncluir.Name = "CMRegistosIncluir"
        Me.CMRegistosIncluir.Size = New System.Drawing.Size(180, 22)
        Me.CMRegistosIncluir.Text = "Incluir"
        '
        'CMRegistosAbrir
        '
        Me.CMRegistosAbrir.Name = "CMRegistosAbrir"
        Me.CMRegistosAbrir.Size = New System.Drawing.Size(180, 22)
        Me.CMRegistosAbrir.Text = "Abrir"
        '
        'CMRegistosExcluir
        '
        Me.CMRegistosExcluir.Name = "CMRegistosExcluir"
        Me.CMRegistosExcluir.Size = New System.Drawing.Size(180, 22)
        Me.CMRegistosExcluir.Text = "Excluir"
        '
        'CMNotas
        '
        Me.CMNotas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMNotasIncluir, Me.CMNotasAbrir, Me.CMNotasExcluir, Me.CMNotasSep1, Me.CMNotasVer})
        Me.CMNotas.Name = "CMNotas"
        Me.CMNotas.Size = New System.Drawing.Size(181, 114)
        '
        'CMNotasIncluir
        '
        Me.CMNotasIncluir.Name = "CMNotasIncluir"
        Me.CMNotasIncluir.Size = New System.Drawing.Size(180, 22)
        Me.CMNotasIncluir.Text = "Incluir"
        '
        'CMNotasAbrir
        '
        Me.CMNotasAbrir.Name = "CMNotasAbrir"
        Me.CMNotasAbrir.Size = New System.Drawing.Size(180, 22)
        Me.CMNotasAbrir.Text = "Abrir"
        '
        'CMNotasExcluir
        '
        Me.CMNotasExcluir.Name = "CMNotasExcluir"
        Me.CMNotasExcluir.Size = New System.Drawing.Size(180, 22)
        Me.CMNotasExcluir.Text = "Excluir"
        '
        'CMNotasSep1
        '
        Me.CMNotasSep1.Name = "CMNotasSep1"
        Me.CMNotasSep1.Size = New System.Drawing.Size(177, 6)
        '
        'CMNotasVer
        '
        Me.CMNotasVer.Name = "CMNotasVer"
        Me.CMNotasVer.Size = New System.Drawing.Size(180, 22)
        Me.CMNotasVer.Text = "Ver Notas"
        '
        'CMDocumentos
        '
        Me.CMDocumentos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirDoc, Me.AbrirDoc, Me.ExcluirDoc, Me.Sep1Doc, Me.VerDoc, Me.Sep2Doc, Me.ImprimirDoc})
        Me.CMDocumentos.Name = "CMDocumentos"
        Me.CMDocumentos.Size = New System.Drawing.Size(181, 158)
        '
        'IncluirDoc
        '
        Me.IncluirDoc.Name = "IncluirDoc"
        Me.IncluirDoc.Size = New System.Drawing.Size(180, 22)
        Me.IncluirDoc.Text = "Incluir"
        '
        'AbrirDoc
        '
        Me.AbrirDoc.Name = "AbrirDoc"
        Me.AbrirDoc.Size = New System.Drawing.Size(180, 22)
        Me.AbrirDoc.Text = "Abrir"
        '
        'ExcluirDoc
        '
        Me.ExcluirDoc.Name = "ExcluirDoc"
        Me.ExcluirDoc.Size = New System.Drawing.Size(180, 22)
        Me.ExcluirDoc.Text = "Excluir"
        '
        'Sep1Doc
        '
        Me.Sep1Doc.Name = "Sep1Doc"
        Me.Sep1Doc.Size = New System.Drawing.Size(177, 6)
        '
        'VerDoc
        '
        Me.VerDoc.Name = "VerDoc"
        Me.VerDoc.Size = New System.Drawing.Size(180, 22)
        Me.VerDoc.Text = "Ver"
        '
        'Sep2Doc
        '
        Me.Sep2Doc.Name = "Sep2Doc"
        Me.Sep2Doc.Size = New System.Drawing.Size(177, 6)
        '
        'ImprimirDoc
        '
        Me.ImprimirDoc.Name = "ImprimirDoc"
        Me.ImprimirDoc.Size = New System.Drawing.Size(180, 22)
        Me.ImprimirDoc.Text = "Imprimir"
        '
        'CMEntidade
        '
        Me.CMEntidade.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CenCustoMenuItem, Me.ClienteMenuItem})
        Me.CMEntidade.Name = "CMEntidade"
        Me.CMEntidade.Size = New System.Drawing.Size(181, 48)
        '
        'CenCustoMenuItem
        '
        Me.CenCustoMenuItem.Name = "CenCustoMenuItem"
        Me.CenCustoMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.CenCustoMenuItem.Text = "Centro de Custo"
        '
        'ClienteMenuItem
        '
        Me.ClienteMenuItem.Name = "ClienteMenuItem"
        Me.ClienteMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ClienteMenuItem.Text = "Cliente"
        '
        'CMPrev
        '
        Me.CMPrev.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMPrevIncluir, Me.CMPrevAbrir, Me.CMPrevExcluir})
        Me.CMPrev.Name = "CMPrev"
        Me.CMPrev.Size = New System.Drawing.Size(181, 70)
        '
        'CMPrevIncluir
        '
        Me.CMPrevIncluir.Name = "CMPrevIncluir"
        Me.CMPrevIncluir.Size = New System.Drawing.Size(180, 22)
        Me.CMPrevIncluir.Text = "Incluir"
        '
        'CMPrevAbrir
        '
        Me.CMPrevAbrir.Name = "CMPrevAbrir"
        Me.CMPrevAbrir.Size = New System.Drawing.Size(180, 22)
        Me.CMPrevAbrir.Text = "Abrir"
        '
        'CMPrevExcluir
        '
        Me.CMPrevExcluir.Name = "CMPrevExcluir"
        Me.CMPrevExcluir.Size = New System.Drawing.Size(180, 22)
        Me.CMPrevExcluir.Text = "Excluir"
        '
        'CMLeituras
        '
        Me.CMLeituras.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMLeiturasIncluir, Me.CMLeiturasAbrir, Me.CMLeiturasExcluir})
        Me.CMLeituras.Name = "CMLeituras"
        Me.CMLeituras.Size = New System.Drawing.Size(181, 70)
        '
        'CMLeiturasIncluir
        '
        Me.CMLeiturasIncluir.Name = "CMLeiturasIncluir"
        Me.CMLeiturasIncluir.Size = New System.Drawing.Size(180, 22)
        Me.CMLeiturasIncluir.Text = "Incluir"
        '
        'CMLeiturasAbrir
        '
        Me.CMLeiturasAbrir.Name = "CMLeiturasAbrir"
        Me.CMLeiturasAbrir.Size = New System.Drawing.Size(180, 22)
        Me.CMLeiturasAbrir.Text = "Abrir"
        '
        'CMLeiturasExcluir
        '
        Me.CMLeiturasExcluir.Name = "CMLeiturasExcluir"
        Me.CMLeiturasExcluir.Size = New System.Drawing.Size(180, 22)
        Me.CMLeiturasExcluir.Text = "Excluir"
        '
        'CMPreparacoes
        '
        Me.CMPreparacoes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMPreparacoesIncluir, Me.CMPreparacoesAbrir, Me.CMPreparacoesExcluir, Me.CMPreparacoesSep1, Me.CMPreparacoesCima, Me.CMPreparacoesBaixo, Me.CMPreparacoesSep2, Me.CMPreparacoesVer})
        Me.CMPreparacoes.Name = "CMPreparacoes"
        Me.CMPreparacoes.Size = New System.Drawing.Size(181, 180)
        '
        'CMPreparacoesIncluir
        '
        Me.CMPreparacoesIncluir.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMPreparacoesIncluirBiblio, Me.CMPreparacoesIncluirTarefa, Me.CMPreparacoesIncluirFMEA})
        Me.CMPreparacoesIncluir.Name = "CMPreparacoesIncluir"
        Me.CMPreparacoesIncluir.Size = New System.Drawing.Size(180, 22)
        Me.CMPreparacoesIncluir.Text = "Incluir"
        '
        'CMPreparacoesIncluirBiblio
        '
        Me.CMPreparacoesIncluirBiblio.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMPreparacoesIncluirBiblioPrevia, Me.CMPreparacoesIncluirBiblioManut, Me.CMPreparacoesIncluirBiblioFinal})
        Me.CMPreparacoesIncluirBiblio.Name = "CMPreparacoesIncluirBiblio"
        Me.CMPreparacoesIncluirBiblio.Size = New System.Drawing.Size(180, 22)
        Me.CMPreparacoesIncluirBiblio.Text = "Biblioteca"
        '
        'CMPreparacoesIncluirBiblioPrevia
        '
        Me.CMPreparacoesIncluirBiblioPrevia.Name = "CMPreparacoesIncluirBiblioPrevia"
        Me.CMPreparacoesIncluirBiblioPrevia.Size = New System.Drawing.Size(180, 22)
        Me.CMPreparacoesIncluirBiblioPrevia.Text = "Prévia"
        '
        'CMPreparacoesIncluirBiblioManut
        '
        Me.CMPreparacoesIncluirBiblioManut.Name = "CMPreparacoesIncluirBiblioManut"
        Me.CMPreparacoesIncluirBiblioManut.Size = New System.Drawing.Size(180, 22)
        Me.CMPreparacoesIncluirBiblioManut.Text = "Manutenção"
        '
        'CMPreparacoesIncluirBiblioFinal
        '
        Me.CMPreparacoesIncluirBiblioFinal.Name = "CMPreparacoesIncluirBiblioFinal"
        Me.CMPreparacoesIncluirBiblioFinal.Size = New System.Drawing.Size(180, 22)
        Me.CMPreparacoesIncluirBiblioFinal.Text = "Final"
        '
        'CMPreparacoesIncluirTarefa
        '
        Me.CMPreparacoesIncluirTarefa.Name = "CMPreparacoesIncluirTarefa"
        Me.CMPreparacoesIncluirTarefa.Size = New System.Drawing.Size(180, 22)
        Me.CMPreparacoesIncluirTarefa.Text = "Tarefa"
        '
        'CMPreparacoesIncluirFMEA
        '
        Me.CMPreparacoesIncluirFMEA.Name = "CMPreparacoesIncluirFMEA"
        Me.CMPreparacoesIncluirFMEA.Size = New System.Drawing.Size(180, 22)
        Me.CMPreparacoesIncluirFMEA.Text = "FMEA"
        '
        'CMPreparacoesAbrir
        '
        Me.CMPreparacoesAbrir.Name = "CMPreparacoesAbrir"
        Me.CMPreparacoesAbrir.Size = New System.Drawing.Size(180, 22)
        Me.CMPreparacoesAbrir.Text = "Abrir"
        '
        'CMPreparacoesExcluir
        '
        Me.CMPreparacoesExcluir.Name = "CMPreparacoesExcluir"
        Me.CMPreparacoesExcluir.Size = New System.Drawing.Size(180, 22)
        Me.CMPreparacoesExcluir.Text = "Excluir"
        '
        'CMPreparacoesSep1
        '
        Me.CMPreparacoesSep1.Name = "CMPreparacoesSep1"
        Me.CMPreparacoesSep1.Size = New System.Drawing.Size(177, 6)
        '
        'CMPreparacoesCima
        '
        Me.CMPreparacoesCima.Name = "CMPreparacoesCima"
        Me.CMPreparacoesCima.Size = New System.Drawing.Size(180, 22)
        Me.CMPreparacoesCima.Text = "Mover para Cima"
        '
        'CMPreparacoesBaixo
        '
        Me.CMPreparacoesBaixo.Name = "CMPreparacoesBaixo"
        Me.CMPreparacoesBaixo.Size = New System.Drawing.Size(180, 22)
        Me.CMPreparacoesBaixo.Text = "Mover para Baixo"
        '
        'CMPreparacoesSep2
        '
        Me.CMPreparacoesSep2.Name = "CMPreparacoesSep2"
        Me.CMPreparacoesSep2.Size = New System.Drawing.Size(177, 6)
        '
        'CMPreparacoesVer
        '
        Me.CMPreparacoesVer.Name = "CMPreparacoesVer"
        Me.CMPreparacoesVer.Size = New System.Drawing.Size(180, 22)
        Me.CMPreparacoesVer.Text = "Mostrar Detalhe"
        '
        'CMIncluirPrep
        '
        Me.CMIncluirPrep.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMIncluirPrepBiblio, Me.CMIncluirPrepTarefa, Me.CMIncluirPrepFMEA})
        Me.CMIncluirPrep.Name = "CMIncluirPrep"
        Me.CMIncluirPrep.Size = New System.Drawing.Size(181, 70)
        '
        'CMIncluirPrepBiblio
        '
        Me.CMIncluirPrepBiblio.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMIncluirPrepBiblioPrevia, Me.CMIncluirPrepBiblioManut, Me.CMIncluirPrepBiblioFinal})
        Me.CMIncluirPrepBiblio.Name = "CMIncluirPrepBiblio"
        Me.CMIncluirPrepBiblio.Size = New System.Drawing.Size(180, 22)
        Me.CMIncluirPrepBiblio.Text = "Biblioteca"
        '
        'CMIncluirPrepBiblioPrevia
        '
        Me.CMIncluirPrepBiblioPrevia.Name = "CMIncluirPrepBiblioPrevia"
        Me.CMIncluirPrepBiblioPrevia.Size = New System.Drawing.Size(180, 22)
        Me.CMIncluirPrepBiblioPrevia.Text = "Prévia"
        '
        'CMIncluirPrepBiblioManut
        '
        Me.CMIncluirPrepBiblioManut.Name = "CMIncluirPrepBiblioManut"
        Me.CMIncluirPrepBiblioManut.Size = New System.Drawing.Size(180, 22)
        Me.CMIncluirPrepBiblioManut.Text = "Manutenção"
        '
        'CMIncluirPrepBiblioFinal
        '
        Me.CMIncluirPrepBiblioFinal.Name = "CMIncluirPrepBiblioFinal"
        Me.CMIncluirPrepBiblioFinal.Size = New System.Drawing.Size(180, 22)
        Me.CMIncluirPrepBiblioFinal.Text = "Final"
        '
        'CMIncluirPrepTarefa
        '
        Me.CMIncluirPrepTarefa.Name = "CMIncluirPrepTarefa"
        Me.CMIncluirPrepTarefa.Size = New System.Drawing.Size(180, 22)
        Me.CMIncluirPrepTarefa.Text = "Tarefa"
        '
        'CMIncluirPrepFMEA
        '
        Me.CMIncluirPrepFMEA.Name = "CMIncluirPrepFMEA"
        Me.CMIncluirPrepFMEA.Size = New System.Drawing.Size(180, 22)
        Me.CMIncluirPrepFMEA.Text = "FMEA"
        '
        'CMPedidos
        '
        Me.CMPedidos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirPedidoMenuItem, Me.AbrirPedidoMenuItem, Me.ExcluirPedidoMenuItem, Me.CMPedidosSep1, Me.MostrarPedidoMenuItem})
        Me.CMPedidos.Name = "CMPedidos"
        Me.CMPedidos.Size = New System.Drawing.Size(181, 114)
        '
        'IncluirPedidoMenuItem
        '
        Me.IncluirPedidoMenuItem.Name = "IncluirPedidoMenuItem"
        Me.IncluirPedidoMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.IncluirPedidoMenuItem.Text = "Incluir"
        '
        'AbrirPedidoMenuItem
        '
        Me.AbrirPedidoMenuItem.Name = "AbrirPedidoMenuItem"
        Me.AbrirPedidoMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.AbrirPedidoMenuItem.Text = "Abrir"
        '
        'ExcluirPedidoMenuItem
        '
        Me.ExcluirPedidoMenuItem.Name = "ExcluirPedidoMenuItem"
        Me.ExcluirPedidoMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ExcluirPedidoMenuItem.Text = "Excluir"
        '
        'CMPedidosSep1
        '
        Me.CMPedidosSep1.Name = "CMPedidosSep1"
        Me.CMPedidosSep1.Size = New System.Drawing.Size(177, 6)
        '
        'MostrarPedidoMenuItem
        '
        Me.MostrarPedidoMenuItem.Name = "MostrarPedidoMenuItem"
        Me.MostrarPedidoMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.MostrarPedidoMenuItem.Text = "Mostrar Detalhe"
        '
        'ToolTip
        '
        '
        'ImageListPed
        '
        Me.ImageListPed.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListPed.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageListPed.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImageListReg
        '
        Me.ImageListReg.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListReg.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageListReg.TransparentColor = System.Drawing.Color.Transparent
        '
        'RectangleShape1
        '
        Me.RectangleShape1.BackColor = System.Drawing.Color.AliceBlue
        Me.RectangleShape1.BackStyle = Microsoft.VisualBasic.PowerPacks.BackStyle.Opaque
        Me.RectangleShape1.BorderColor = System.Drawing.Color.LightSteelBlue
        Me.RectangleShape1.CornerRadius = 4
        Me.RectangleShape1.Location = New System.Drawing.Point(714, 29)
        Me.RectangleShape1.Name = "RectangleShape1"
        Me.RectangleShape1.Size = New System.Drawing.Size(149, 28)
        '
        'RectangleShape2
        '
        Me.RectangleShape2.BackColor = System.Drawing.Color.AliceBlue
        Me.RectangleShape2.BackStyle = Microsoft.VisualBasic.PowerPacks.BackStyle.Opaque
        Me.RectangleShape2.BorderColor = System.Drawing.Color.LightSteelBlue
        Me.RectangleShape2.CornerRadius = 4
        Me.RectangleShape2.Location = New System.Drawing.Point(94, 46)
        Me.RectangleShape2.Name = "RectangleShape2"
        Me.RectangleShape2.Size = New System.Drawing.Size(618, 216)
        '
        'ImageListTarefas
        '
        Me.ImageListTarefas.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListTarefas.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageListTarefas.TransparentColor = System.Drawing.Color.Transparent
        '
        'RegOT
        '
        Me.Controls.Add(Me.CBCodTipoOT)
        Me.Controls.Add(Me.LB1)
        Me.Controls.Add(Me.CodOT)
        Me.Controls.Add(Me.LBCodOT)
        Me.Controls.Add(Me.TB1)
        Me.Controls.Add(Me.LBDescricaoOT)
        Me.Controls.Add(Me.DescricaoOT)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.EstadoOT)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.RNC)
        Me.Controls.Add(Me.Emitir)
        Me.Controls.Add(Me.CalcularCodOT)
        Me.Controls.Add(Me.Encerrar)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(882, 601)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegOT"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ordem de Trabalho"
        Me.CMPedidos.ResumeLayout(False)
        Me.CMIncluirPrep.ResumeLayout(False)
        Me.CMPreparacoes.ResumeLayout(False)
        Me.CMLeituras.ResumeLayout(False)
        Me.CMPrev.ResumeLayout(False)
        Me.CMEntidade.ResumeLayout(False)
        Me.CMDocumentos.ResumeLayout(False)
        Me.CMNotas.ResumeLayout(False)
        Me.CMRegistos.ResumeLayout(False)
        Me.SCNotas.Panel1.ResumeLayout(False)
        Me.SCNotas.Panel2.ResumeLayout(False)
        CType(Me.SCNotas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCNotas.ResumeLayout(False)
        Me.GBNotas.ResumeLayout(False)
        Me.GBNotas.PerformLayout()
        Me.TBNotas.ResumeLayout(False)
        Me.TBNotas.PerformLayout()
        Me.GBDocumentos.ResumeLayout(False)
        Me.GBDocumentos.PerformLayout()
        Me.TBDocumentos.ResumeLayout(False)
        Me.TBDocumentos.PerformLayout()
        Me.GBFerramentas.ResumeLayout(False)
        Me.GBFerramentas.PerformLayout()
        Me.TBFerramentas.ResumeLayout(False)
        Me.TBFerramentas.PerformLayout()
        Me.GBLeituras.ResumeLayout(False)
        Me.GBLeituras.PerformLayout()
        Me.TBLeituras.ResumeLayout(False)
        Me.TBLeituras.PerformLayout()
        Me.PanelCustos.ResumeLayout(False)
        Me.PanelCustos.PerformLayout()
        Me.GBCustos.ResumeLayout(False)
        Me.GBCustos.PerformLayout()
        Me.TBCustos.ResumeLayout(False)
        Me.TBCustos.PerformLayout()
        Me.GBOutros.ResumeLayout(False)
        Me.GBOutros.PerformLayout()
        Me.TBOutros.ResumeLayout(False)
        Me.TBOutros.PerformLayout()
        Me.GBMateriais.ResumeLayout(False)
        Me.GBMateriais.PerformLayout()
        Me.TBMateriais.ResumeLayout(False)
        Me.TBMateriais.PerformLayout()
        Me.GBMaoObra.ResumeLayout(False)
        Me.GBMaoObra.PerformLayout()
        Me.TBMaoObra.ResumeLayout(False)
        Me.TBMaoObra.PerformLayout()
        Me.SCTarefas.Panel1.ResumeLayout(False)
        Me.SCTarefas.Panel2.ResumeLayout(False)
        CType(Me.SCTarefas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCTarefas.ResumeLayout(False)
        Me.SCPreparacoes.Panel1.ResumeLayout(False)
        Me.SCPreparacoes.Panel2.ResumeLayout(False)
        CType(Me.SCPreparacoes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCPreparacoes.ResumeLayout(False)
        Me.GBPreparacoes.ResumeLayout(False)
        Me.GBPreparacoes.PerformLayout()
        Me.TBPreparacoes.ResumeLayout(False)
        Me.TBPreparacoes.PerformLayout()
        Me.GBTarefas.ResumeLayout(False)
        Me.GBTarefas.PerformLayout()
        Me.TBTarefas.ResumeLayout(False)
        Me.TBTarefas.PerformLayout()
        Me.GBTrabPendente.ResumeLayout(False)
        Me.GBTrabPendente.PerformLayout()
        Me.GBCertificado.ResumeLayout(False)
        Me.GBCertificado.PerformLayout()
        Me.GBDiagnóstico.ResumeLayout(False)
        Me.GBDiagnóstico.PerformLayout()
        Me.TBDiagnóstico.ResumeLayout(False)
        Me.TBDiagnóstico.PerformLayout()
        Me.SCPedidos.Panel1.ResumeLayout(False)
        Me.SCPedidos.Panel2.ResumeLayout(False)
        CType(Me.SCPedidos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCPedidos.ResumeLayout(False)
        Me.GBPedidos.ResumeLayout(False)
        Me.GBPedidos.PerformLayout()
        Me.TBPedidos.ResumeLayout(False)
        Me.TBPedidos.PerformLayout()
        Me.GBTrabalho.ResumeLayout(False)
        Me.GBTrabalho.PerformLayout()
        Me.GBTempos.ResumeLayout(False)
        Me.GBTempos.PerformLayout()
        Me.TBGestão.ResumeLayout(False)
        Me.TBGestão.PerformLayout()
        Me.GBEntidade.ResumeLayout(False)
        Me.GBEntidade.PerformLayout()
        Me.GBOrigem.ResumeLayout(False)
        Me.GBOrigem.PerformLayout()
        Me.GBPeriodicidade.ResumeLayout(False)
        Me.GBPeriodicidade.PerformLayout()
        Me.TBOrigem.ResumeLayout(False)
        Me.TBOrigem.PerformLayout()
        Me.TB1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
