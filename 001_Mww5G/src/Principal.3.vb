Imports WinCtrl.FuncoesTreeView
Imports WinCtrl.FuncoesGlobais
Imports ObsaRen
Imports WinCtrl.ControlesDeUsuario
Imports WinCtrl.Utilidades
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports GalteTra.Funcoes
Imports GalteTra

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Principal))
        Me.BFVerAgruparOTTrabPendenteMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.BFVerAgruparOTTrabPendenteMenuItem.Text = "Motivo Trabalho Pendente"
        Me.BFVerAgruparOTSep1MenuItem.Name = "BFVerAgruparOTSep1MenuItem"
        Me.BFVerAgruparOTSep1MenuItem.Size = New System.Drawing.Size(210, 6)
        Me.BFVerAgruparOTNenhumMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFVerAgruparOTNenhumMenuItem.Name = "BFVerAgruparOTNenhumMenuItem"
        Me.BFVerAgruparOTNenhumMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.BFVerAgruparOTNenhumMenuItem.Text = "Nenhum"
        '
        'BFRegistos
        '
        Me.BFRegistos.AutoSize = False
        Me.BFRegistos.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFRegistos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BFRegistosMaoObraMenuItem, Me.BFRegistosArtigoMenuItem, Me.BFRegistosOutrosMenuItem, Me.BFRegistosSep1, Me.BFRegistosAbastMenuItem, Me.BFRegistosFuncMenuItem})
        Me.BFRegistos.Image = CType(resources.GetObject("BFRegistos.Image"), System.Drawing.Image)
        Me.BFRegistos.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFRegistos.Name = "BFRegistos"
        Me.BFRegistos.Size = New System.Drawing.Size(66, 50)
        '
        'BFRegistosMaoObraMenuItem
        '
        Me.BFRegistosMaoObraMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFRegistosMaoObraMenuItem.Image = CType(resources.GetObject("BFRegistosMaoObraMenuItem.Image"), System.Drawing.Image)
        Me.BFRegistosMaoObraMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFRegistosMaoObraMenuItem.Name = "BFRegistosMaoObraMenuItem"
        Me.BFRegistosMaoObraMenuItem.Size = New System.Drawing.Size(208, 30)
        Me.BFRegistosMaoObraMenuItem.Text = "Registo Mão de Obra"
        '
        'BFRegistosArtigoMenuItem
        '
        Me.BFRegistosArtigoMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFRegistosArtigoMenuItem.Image = CType(resources.GetObject("BFRegistosArtigoMenuItem.Image"), System.Drawing.Image)
        Me.BFRegistosArtigoMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFRegistosArtigoMenuItem.Name = "BFRegistosArtigoMenuItem"
        Me.BFRegistosArtigoMenuItem.Size = New System.Drawing.Size(208, 30)
        Me.BFRegistosArtigoMenuItem.Text = "Registo Artigos"
        '
        'BFRegistosOutrosMenuItem
        '
        Me.BFRegistosOutrosMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFRegistosOutrosMenuItem.Image = CType(resources.GetObject("BFRegistosOutrosMenuItem.Image"), System.Drawing.Image)
        Me.BFRegistosOutrosMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFRegistosOutrosMenuItem.Name = "BFRegistosOutrosMenuItem"
        Me.BFRegistosOutrosMenuItem.Size = New System.Drawing.Size(208, 30)
        Me.BFRegistosOutrosMenuItem.Text = "Registo Outros"
        '
        'BFRegistosSep1
        '
        Me.BFRegistosSep1.Name = "BFRegistosSep1"
        Me.BFRegistosSep1.Size = New System.Drawing.Size(205, 6)
        '
        'BFRegistosAbastMenuItem
        '
        Me.BFRegistosAbastMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFRegistosAbastMenuItem.Image = CType(resources.GetObject("BFRegistosAbastMenuItem.Image"), System.Drawing.Image)
        Me.BFRegistosAbastMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFRegistosAbastMenuItem.Name = "BFRegistosAbastMenuItem"
        Me.BFRegistosAbastMenuItem.Size = New System.Drawing.Size(208, 30)
        Me.BFRegistosAbastMenuItem.Text = "Registo Abastecimento"
        '
        'BFRegistosFuncMenuItem
        '
        Me.BFRegistosFuncMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFRegistosFuncMenuItem.Image = CType(resources.GetObject("BFRegistosFuncMenuItem.Image"), System.Drawing.Image)
        Me.BFRegistosFuncMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFRegistosFuncMenuItem.Name = "BFRegistosFuncMenuItem"
        Me.BFRegistosFuncMenuItem.Size = New System.Drawing.Size(208, 30)
        Me.BFRegistosFuncMenuItem.Text = "Registo Funcionamento"
        '
        'BFAnalises
        '
        Me.BFAnalises.AutoSize = False
        Me.BFAnalises.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFAnalises.Image = CType(resources.GetObject("BFAnalises.Image"), System.Drawing.Image)
        Me.BFAnalises.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFAnalises.Name = "BFAnalises"
        Me.BFAnalises.Size = New System.Drawing.Size(50, 50)
        '
        'BFObjectos
        '
        Me.BFObjectos.AutoSize = False
        Me.BFObjectos.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFObjectos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BFObjectosPlanManutMenuItem, Me.BFObjectosOTMenuItem, Me.BFObjectosTrfPendentesMenuItem, Me.BFObjectosSep1, Me.BFObjectosDocumentosMenuItem, Me.BFObjectosArtAplicadosMenuItem, Me.BFObjectosSep2, Me.BFObjectosTemposMenuItem, Me.BFObjectosSep3, Me.BFObjectosPontosLeituraMenuItem, Me.BFObjectosSep4, Me.BFObjectosHistoricoMenuItem})
        Me.BFObjectos.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.BFObjectos.Image = CType(resources.GetObject("BFObjectos.Image"), System.Drawing.Image)
        Me.BFObjectos.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFObjectos.Name = "BFObjectos"
        Me.BFObjectos.Size = New System.Drawing.Size(66, 50)
        '
        'BFObjectosPlanManutMenuItem
        '
        Me.BFObjectosPlanManutMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFObjectosPlanManutMenuItem.Image = CType(resources.GetObject("BFObjectosPlanManutMenuItem.Image"), System.Drawing.Image)
        Me.BFObjectosPlanManutMenuItem.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BFObjectosPlanManutMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFObjectosPlanManutMenuItem.Name = "BFObjectosPlanManutMenuItem"
        Me.BFObjectosPlanManutMenuItem.Size = New System.Drawing.Size(187, 30)
        Me.BFObjectosPlanManutMenuItem.Text = "Planos Manutenção"
        '
        'BFObjectosOTMenuItem
        '
        Me.BFObjectosOTMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFObjectosOTMenuItem.Image = CType(resources.GetObject("BFObjectosOTMenuItem.Image"), System.Drawing.Image)
        Me.BFObjectosOTMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFObjectosOTMenuItem.Name = "BFObjectosOTMenuItem"
        Me.BFObjectosOTMenuItem.Size = New System.Drawing.Size(187, 30)
        Me.BFObjectosOTMenuItem.Text = "Ordens Trabalho"
        '
        'BFObjectosTrfPendentesMenuItem
        '
        Me.BFObjectosTrfPendentesMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFObjectosTrfPendentesMenuItem.Image = CType(resources.GetObject("BFObjectosTrfPendentesMenuItem.Image"), System.Drawing.Image)
        Me.BFObjectosTrfPendentesMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFObjectosTrfPendentesMenuItem.Name = "BFObjectosTrfPendentesMenuItem"
        Me.BFObjectosTrfPendentesMenuItem.Size = New System.Drawing.Size(187, 30)
        Me.BFObjectosTrfPendentesMenuItem.Text = "Tarefas Pendentes"
        '
        'BFObjectosSep1
        '
        Me.BFObjectosSep1.Name = "BFObjectosSep1"
        Me.BFObjectosSep1.Size = New System.Drawing.Size(184, 6)
        '
        'BFObjectosDocumentosMenuItem
        '
        Me.BFObjectosDocumentosMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFObjectosDocumentosMenuItem.Image = CType(resources.GetObject("BFObjectosDocumentosMenuItem.Image"), System.Drawing.Image)
        Me.BFObjectosDocumentosMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFObjectosDocumentosMenuItem.Name = "BFObjectosDocumentosMenuItem"
        Me.BFObjectosDocumentosMenuItem.Size = New System.Drawing.Size(187, 30)
        Me.BFObjectosDocumentosMenuItem.Text = "Documentos"
        '
        'BFObjectosArtAplicadosMenuItem
        '
        Me.BFObjectosArtAplicadosMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFObjectosArtAplicadosMenuItem.Image = CType(resources.GetObject("BFObjectosArtAplicadosMenuItem.Image"), System.Drawing.Image)
        Me.BFObjectosArtAplicadosMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFObjectosArtAplicadosMenuItem.Name = "BFObjectosArtAplicadosMenuItem"
        Me.BFObjectosArtAplicadosMenuItem.Size = New System.Drawing.Size(187, 30)
        Me.BFObjectosArtAplicadosMenuItem.Text = "Artigos Aplicados"
        '
        'BFObjectosSep2
        '
        Me.BFObjectosSep2.Name = "BFObjectosSep2"
        Me.BFObjectosSep2.Size = New System.Drawing.Size(184, 6)
        '
        'BFObjectosTemposMenuItem
        '
        Me.BFObjectosTemposMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BFObjectosTempoReqMenuItem, Me.BFObjectosTempoFuncMenuItem, Me.BFObjectosTemposSep1, Me.BFObjectosTempoIndispMenuItem})
        Me.BFObjectosTemposMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFObjectosTemposMenuItem.Image = CType(resources.GetObject("BFObjectosTemposMenuItem.Image"), System.Drawing.Image)
        Me.BFObjectosTemposMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFObjectosTemposMenuItem.Name = "BFObjectosTemposMenuItem"
        Me.BFObjectosTemposMenuItem.Size = New System.Drawing.Size(187, 30)
        Me.BFObjectosTemposMenuItem.Text = "Tempos"
        '
        'BFObjectosTempoReqMenuItem
        '
        Me.BFObjectosTempoReqMenuItem.Image = CType(resources.GetObject("BFObjectosTempoReqMenuItem.Image"), System.Drawing.Image)
        Me.BFObjectosTempoReqMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFObjectosTempoReqMenuItem.Name = "BFObjectosTempoReqMenuItem"
        Me.BFObjectosTempoReqMenuItem.Size = New System.Drawing.Size(205, 30)
        Me.BFObjectosTempoReqMenuItem.Text = "Tempo Requerido"
        '
        'BFObjectosTempoFuncMenuItem
        '
        Me.BFObjectosTempoFuncMenuItem.Image = CType(resources.GetObject("BFObjectosTempoFuncMenuItem.Image"), System.Drawing.Image)
        Me.BFObjectosTempoFuncMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFObjectosTempoFuncMenuItem.Name = "BFObjectosTempoFuncMenuItem"
        Me.BFObjectosTempoFuncMenuItem.Size = New System.Drawing.Size(205, 30)
        Me.BFObjectosTempoFuncMenuItem.Text = "Tempo Funcionamento"
        '
        'BFObjectosTemposSep1
        '
        Me.BFObjectosTemposSep1.Name = "BFObjectosTemposSep1"
        Me.BFObjectosTemposSep1.Size = New System.Drawing.Size(202, 6)
        '
        'BFObjectosTempoIndispMenuItem
        '
        Me.BFObjectosTempoIndispMenuItem.Image = CType(resources.GetObject("BFObjectosTempoIndispMenuItem.Image"), System.Drawing.Image)
        Me.BFObjectosTempoIndispMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFObjectosTempoIndispMenuItem.Name = "BFObjectosTempoIndispMenuItem"
        Me.BFObjectosTempoIndispMenuItem.Size = New System.Drawing.Size(205, 30)
        Me.BFObjectosTempoIndispMenuItem.Text = "Indisponibilidades"
        '
        'BFObjectosSep3
        '
        Me.BFObjectosSep3.Name = "BFObjectosSep3"
        Me.BFObjectosSep3.Size = New System.Drawing.Size(184, 6)
        '
        'BFObjectosPontosLeituraMenuItem
        '
        Me.BFObjectosPontosLeituraMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFObjectosPontosLeituraMenuItem.Image = CType(resources.GetObject("BFObjectosPontosLeituraMenuItem.Image"), System.Drawing.Image)
        Me.BFObjectosPontosLeituraMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFObjectosPontosLeituraMenuItem.Name = "BFObjectosPontosLeituraMenuItem"
        Me.BFObjectosPontosLeituraMenuItem.Size = New System.Drawing.Size(187, 30)
        Me.BFObjectosPontosLeituraMenuItem.Text = "Pontos Leitura"
        '
        'BFObjectosSep4
        '
        Me.BFObjectosSep4.Name = "BFObjectosSep4"
        Me.BFObjectosSep4.Size = New System.Drawing.Size(184, 6)
        '
        'BFObjectosHistoricoMenuItem
        '
        Me.BFObjectosHistoricoMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFObjectosHistoricoMenuItem.Image = CType(resources.GetObject("BFObjectosHistoricoMenuItem.Image"), System.Drawing.Image)
        Me.BFObjectosHistoricoMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFObjectosHistoricoMenuItem.Name = "BFObjectosHistoricoMenuItem"
        Me.BFObjectosHistoricoMenuItem.Size = New System.Drawing.Size(187, 30)
        Me.BFObjectosHistoricoMenuItem.Text = "Histórico Utilização"
        '
        'BFPedidosMan
        '
        Me.BFPedidosMan.AutoSize = False
        Me.BFPedidosMan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFPedidosMan.Image = CType(resources.GetObject("BFPedidosMan.Image"), System.Drawing.Image)
        Me.BFPedidosMan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFPedidosMan.Name = "BFPedidosMan"
        Me.BFPedidosMan.Size = New System.Drawing.Size(50, 50)
        '
        'BFCalendarioOTS
        '
        Me.BFCalendarioOTS.AutoSize = False
        Me.BFCalendarioOTS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFCalendarioOTS.Image = CType(resources.GetObject("BFCalendarioOTS.Image"), System.Drawing.Image)
        Me.BFCalendarioOTS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFCalendarioOTS.Name = "BFCalendarioOTS"
        Me.BFCalendarioOTS.Size = New System.Drawing.Size(50, 50)
        '
        'BFProjectos
        '
        Me.BFProjectos.AutoSize = False
        Me.BFProjectos.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFProjectos.Image = CType(resources.GetObject("BFProjectos.Image"), System.Drawing.Image)
        Me.BFProjectos.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFProjectos.Name = "BFProjectos"
        Me.BFProjectos.Size = New System.Drawing.Size(50, 50)
        '
        'BFTrabalhos
        '
        Me.BFTrabalhos.AutoSize = False
        Me.BFTrabalhos.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFTrabalhos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BFTrabalhosActDatasMenuItem, Me.BFTrabalhosSep1, Me.BFTrabalhosReprogramarMenuItem, Me.BFTrabalhosEmitirMenuItem, Me.BFTrabalhosTerminarMenuItem, Me.BFTrabalhosEncerrarMenuItem, Me.BFTrabalhosReverterMenuItem, Me.BFTrabalhosSep2, Me.BFTrabalhosRegistos, Me.BFTrabalhosSep3, Me.BFTrabalhosLogOT})
        Me.BFTrabalhos.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.BFTrabalhos.Image = CType(resources.GetObject("BFTrabalhos.Image"), System.Drawing.Image)
        Me.BFTrabalhos.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFTrabalhos.Name = "BFTrabalhos"
        Me.BFTrabalhos.Size = New System.Drawing.Size(66, 50)
        '
        'BFTrabalhosActDatasMenuItem
        '
        Me.BFTrabalhosActDatasMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFTrabalhosActDatasMenuItem.Image = CType(resources.GetObject("BFTrabalhosActDatasMenuItem.Image"), System.Drawing.Image)
        Me.BFTrabalhosActDatasMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFTrabalhosActDatasMenuItem.Name = "BFTrabalhosActDatasMenuItem"
        Me.BFTrabalhosActDatasMenuItem.Size = New System.Drawing.Size(190, 30)
        Me.BFTrabalhosActDatasMenuItem.Text = "Actualizar Datas OT"
        '
        'BFTrabalhosSep1
        '
        Me.BFTrabalhosSep1.Name = "BFTrabalhosSep1"
        Me.BFTrabalhosSep1.Size = New System.Drawing.Size(187, 6)
        '
        'BFTrabalhosReprogramarMenuItem
        '
        Me.BFTrabalhosReprogramarMenuItem.Image = CType(resources.GetObject("BFTrabalhosReprogramarMenuItem.Image"), System.Drawing.Image)
        Me.BFTrabalhosReprogramarMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFTrabalhosReprogramarMenuItem.Name = "BFTrabalhosReprogramarMenuItem"
        Me.BFTrabalhosReprogramarMenuItem.Size = New System.Drawing.Size(190, 30)
        Me.BFTrabalhosReprogramarMenuItem.Text = "Reprogramar OTs"
        '
        'BFTrabalhosEmitirMenuItem
        '
        Me.BFTrabalhosEmitirMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFTrabalhosEmitirMenuItem.Image = CType(resources.GetObject("BFTrabalhosEmitirMenuItem.Image"), System.Drawing.Image)
        Me.BFTrabalhosEmitirMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFTrabalhosEmitirMenuItem.Name = "BFTrabalhosEmitirMenuItem"
        Me.BFTrabalhosEmitirMenuItem.Size = New System.Drawing.Size(190, 30)
        Me.BFTrabalhosEmitirMenuItem.Text = "Emitir"
        '
        'BFTrabalhosTerminarMenuItem
        '
        Me.BFTrabalhosTerminarMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFTrabalhosTerminarMenuItem.Image = CType(resources.GetObject("BFTrabalhosTerminarMenuItem.Image"), System.Drawing.Image)
        Me.BFTrabalhosTerminarMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFTrabalhosTerminarMenuItem.Name = "BFTrabalhosTerminarMenuItem"
        Me.BFTrabalhosTerminarMenuItem.Size = New System.Drawing.Size(190, 30)
        Me.BFTrabalhosTerminarMenuItem.Text = "Terminar"
        '
        'BFTrabalhosEncerrarMenuItem
        '
        Me.BFTrabalhosEncerrarMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFTrabalhosEncerrarMenuItem.Image = CType(resources.GetObject("BFTrabalhosEncerrarMenuItem.Image"), System.Drawing.Image)
        Me.BFTrabalhosEncerrarMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFTrabalhosEncerrarMenuItem.Name = "BFTrabalhosEncerrarMenuItem"
        Me.BFTrabalhosEncerrarMenuItem.Size = New System.Drawing.Size(190, 30)
        Me.BFTrabalhosEncerrarMenuItem.Text = "Encerrar"
        '
        'BFTrabalhosReverterMenuItem
        '
        Me.BFTrabalhosReverterMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFTrabalhosReverterMenuItem.Image = CType(resources.GetObject("BFTrabalhosReverterMenuItem.Image"), System.Drawing.Image)
        Me.BFTrabalhosReverterMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFTrabalhosReverterMenuItem.Name = "BFTrabalhosReverterMenuItem"
        Me.BFTrabalhosReverterMenuItem.Size = New System.Drawing.Size(190, 30)
        Me.BFTrabalhosReverterMenuItem.Text = "Reverter"
        '
        'BFTrabalhosSep2
        '
        Me.BFTrabalhosSep2.Name = "BFTrabalhosSep2"
        Me.BFTrabalhosSep2.Size = New System.Drawing.Size(187, 6)
        '
        'BFTrabalhosRegistos
        '
        Me.BFTrabalhosRegistos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BFTrabalhosRegistosRegMaoObra, Me.BFTrabalhosRegistosRegArtigo, Me.BFTrabalhosRegistosRegOutros})
        Me.BFTrabalhosRegistos.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFTrabalhosRegistos.Image = CType(resources.GetObject("BFTrabalhosRegistos.Image"), System.Drawing.Image)
        Me.BFTrabalhosRegistos.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFTrabalhosRegistos.Name = "BFTrabalhosRegistos"
        Me.BFTrabalhosRegistos.Size = New System.Drawing.Size(190, 30)
        Me.BFTrabalhosRegistos.Text = "Registos"
        '
        'BFTrabalhosRegistosRegMaoObra
        '
        Me.BFTrabalhosRegistosRegMaoObra.Image = CType(resources.GetObject("BFTrabalhosRegistosRegMaoObra.Image"), System.Drawing.Image)
        Me.BFTrabalhosRegistosRegMaoObra.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFTrabalhosRegistosRegMaoObra.Name = "BFTrabalhosRegistosRegMaoObra"
        Me.BFTrabalhosRegistosRegMaoObra.Size = New System.Drawing.Size(193, 30)
        Me.BFTrabalhosRegistosRegMaoObra.Text = "Registo Mão de Obra"
        '
        'BFTrabalhosRegistosRegArtigo
        '
        Me.BFTrabalhosRegistosRegArtigo.Image = CType(resources.GetObject("BFTrabalhosRegistosRegArtigo.Image"), System.Drawing.Image)
        Me.BFTrabalhosRegistosRegArtigo.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFTrabalhosRegistosRegArtigo.Name = "BFTrabalhosRegistosRegArtigo"
        Me.BFTrabalhosRegistosRegArtigo.Size = New System.Drawing.Size(193, 30)
        Me.BFTrabalhosRegistosRegArtigo.Text = "Registo Artigos"
        '
        'BFTrabalhosRegistosRegOutros
        '
        Me.BFTrabalhosRegistosRegOutros.Image = CType(resources.GetObject("BFTrabalhosRegistosRegOutros.Image"), System.Drawing.Image)
        Me.BFTrabalhosRegistosRegOutros.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFTrabalhosRegistosRegOutros.Name = "BFTrabalhosRegistosRegOutros"
        Me.BFTrabalhosRegistosRegOutros.Size = New System.Drawing.Size(193, 30)
        Me.BFTrabalhosRegistosRegOutros.Text = "Registo Outros"
        '
        'BFTrabalhosSep3
        '
        Me.BFTrabalhosSep3.Name = "BFTrabalhosSep3"
        Me.BFTrabalhosSep3.Size = New System.Drawing.Size(187, 6)
        '
        'BFTrabalhosLogOT
        '
        Me.BFTrabalhosLogOT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFTrabalhosLogOT.Image = CType(resources.GetObject("BFTrabalhosLogOT.Image"), System.Drawing.Image)
        Me.BFTrabalhosLogOT.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFTrabalhosLogOT.Name = "BFTrabalhosLogOT"
        Me.BFTrabalhosLogOT.Size = New System.Drawing.Size(190, 30)
        Me.BFTrabalhosLogOT.Text = "Log Ordem Trabalho"
        '
        'BFDocumentos
        '
        Me.BFDocumentos.AutoSize = False
        Me.BFDocumentos.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFDocumentos.Image = CType(resources.GetObject("BFDocumentos.Image"), System.Drawing.Image)
        Me.BFDocumentos.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFDocumentos.Name = "BFDocumentos"
        Me.BFDocumentos.Size = New System.Drawing.Size(50, 50)
        '
        'BFObjAplicados
        '
        Me.BFObjAplicados.AutoSize = False
        Me.BFObjAplicados.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFObjAplicados.Image = CType(resources.GetObject("BFObjAplicados.Image"), System.Drawing.Image)
        Me.BFObjAplicados.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFObjAplicados.Name = "BFObjAplicados"
        Me.BFObjAplicados.Size = New System.Drawing.Size(50, 50)
        '
        'BFSubstitutos
        '
        Me.BFSubstitutos.AutoSize = False
        Me.BFSubstitutos.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFSubstitutos.Image = CType(resources.GetObject("BFSubstitutos.Image"), System.Drawing.Image)
        Me.BFSubstitutos.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFSubstitutos.Name = "BFSubstitutos"
        Me.BFSubstitutos.Size = New System.Drawing.Size(50, 50)
        '
        'BFPedidosMat
        '
        Me.BFPedidosMat.AutoSize = False
        Me.BFPedidosMat.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFPedidosMat.Image = CType(resources.GetObject("BFPedidosMat.Image"), System.Drawing.Image)
        Me.BFPedidosMat.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFPedidosMat.Name = "BFPedidosMat"
        Me.BFPedidosMat.Size = New System.Drawing.Size(50, 50)
        '
        'BFEntradas
        '
        Me.BFEntradas.AutoSize = False
        Me.BFEntradas.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFEntradas.Image = CType(resources.GetObject("BFEntradas.Image"), System.Drawing.Image)
        Me.BFEntradas.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFEntradas.Name = "BFEntradas"
        Me.BFEntradas.Size = New System.Drawing.Size(50, 50)
        '
        'BFSaidas
        '
        Me.BFSaidas.AutoSize = False
        Me.BFSaidas.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFSaidas.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BFSaidasArtigoMenuItem, Me.BFSaidasSep1, Me.BFSaidasAbastecimentoMenuItem})
        Me.BFSaidas.Image = CType(resources.GetObject("BFSaidas.Image"), System.Drawing.Image)
        Me.BFSaidas.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFSaidas.Name = "BFSaidas"
        Me.BFSaidas.Size = New System.Drawing.Size(66, 50)
        '
        'BFSaidasArtigoMenuItem
        '
        Me.BFSaidasArtigoMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFSaidasArtigoMenuItem.Image = CType(resources.GetObject("BFSaidasArtigoMenuItem.Image"), System.Drawing.Image)
        Me.BFSaidasArtigoMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFSaidasArtigoMenuItem.Name = "BFSaidasArtigoMenuItem"
        Me.BFSaidasArtigoMenuItem.Size = New System.Drawing.Size(162, 30)
        Me.BFSaidasArtigoMenuItem.Text = "Artigo"
        '
        'BFSaidasSep1
        '
        Me.BFSaidasSep1.Name = "BFSaidasSep1"
        Me.BFSaidasSep1.Size = New System.Drawing.Size(159, 6)
        '
        'BFSaidasAbastecimentoMenuItem
        '
        Me.BFSaidasAbastecimentoMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFSaidasAbastecimentoMenuItem.Image = CType(resources.GetObject("BFSaidasAbastecimentoMenuItem.Image"), System.Drawing.Image)
        Me.BFSaidasAbastecimentoMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFSaidasAbastecimentoMenuItem.Name = "BFSaidasAbastecimentoMenuItem"
        Me.BFSaidasAbastecimentoMenuItem.Size = New System.Drawing.Size(162, 30)
        Me.BFSaidasAbastecimentoMenuItem.Text = "Abastecimento"
        '
        'BFMateriais
        '
        Me.BFMateriais.AutoSize = False
        Me.BFMateriais.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFMateriais.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BFMateriaisDocumentosMenuItem, Me.BFMateriaisObjAplicadosMenuItem, Me.BFMateriaisSubstitutosMenuItem, Me.BFMateriaisSep1, Me.BFMateriaisFornecedoresMenuItem, Me.BFMateriaisStockArmazensMenuItem, Me.BFMateriaisEstatisticasMenuItem, Me.BFMateriaisMovimentosMenuItem, Me.BFMateriaisLotesMenuItem})
        Me.BFMateriais.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.BFMateriais.Image = CType(resources.GetObject("BFMateriais.Image"), System.Drawing.Image)
        Me.BFMateriais.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFMateriais.Name = "BFMateriais"
        Me.BFMateriais.Size = New System.Drawing.Size(66, 50)
        '
        'BFMateriaisDocumentosMenuItem
        '
        Me.BFMateriaisDocumentosMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFMateriaisDocumentosMenuItem.Image = CType(resources.GetObject("BFMateriaisDocumentosMenuItem.Image"), System.Drawing.Image)
        Me.BFMateriaisDocumentosMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFMateriaisDocumentosMenuItem.Name = "BFMateriaisDocumentosMenuItem"
        Me.BFMateriaisDocumentosMenuItem.Size = New System.Drawing.Size(184, 30)
        Me.BFMateriaisDocumentosMenuItem.Text = "Documentos"
        '
        'BFMateriaisObjAplicadosMenuItem
        '
        Me.BFMateriaisObjAplicadosMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFMateriaisObjAplicadosMenuItem.Image = CType(resources.GetObject("BFMateriaisObjAplicadosMenuItem.Image"), System.Drawing.Image)
        Me.BFMateriaisObjAplicadosMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFMateriaisObjAplicadosMenuItem.Name = "BFMateriaisObjAplicadosMenuItem"
        Me.BFMateriaisObjAplicadosMenuItem.Size = New System.Drawing.Size(184, 30)
        Me.BFMateriaisObjAplicadosMenuItem.Text = "Objectos Aplicados"
        '
        'BFMateriaisSubstitutosMenuItem
        '
        Me.BFMateriaisSubstitutosMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFMateriaisSubstitutosMenuItem.Image = CType(resources.GetObject("BFMateriaisSubstitutosMenuItem.Image"), System.Drawing.Image)
        Me.BFMateriaisSubstitutosMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFMateriaisSubstitutosMenuItem.Name = "BFMateriaisSubstitutosMenuItem"
        Me.BFMateriaisSubstitutosMenuItem.Size = New System.Drawing.Size(184, 30)
        Me.BFMateriaisSubstitutosMenuItem.Text = "Substitutos"
        '
        'BFMateriaisSep1
        '
        Me.BFMateriaisSep1.Name = "BFMateriaisSep1"
        Me.BFMateriaisSep1.Size = New System.Drawing.Size(181, 6)
        '
        'BFMateriaisFornecedoresMenuItem
        '
        Me.BFMateriaisFornecedoresMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFMateriaisFornecedoresMenuItem.Image = CType(resources.GetObject("BFMateriaisFornecedoresMenuItem.Image"), System.Drawing.Image)
        Me.BFMateriaisFornecedoresMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFMateriaisFornecedoresMenuItem.Name = "BFMateriaisFornecedoresMenuItem"
        Me.BFMateriaisFornecedoresMenuItem.Size = New System.Drawing.Size(184, 30)
        Me.BFMateriaisFornecedoresMenuItem.Text = "Fornecedores"
        '
        'BFMateriaisStockArmazensMenuItem
        '
        Me.BFMateriaisStockArmazensMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFMateriaisStockArmazensMenuItem.Image = CType(resources.GetObject("BFMateriaisStockArmazensMenuItem.Image"), System.Drawing.Image)
        Me.BFMateriaisStockArmazensMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFMateriaisStockArmazensMenuItem.Name = "BFMateriaisStockArmazensMenuItem"
        Me.BFMateriaisStockArmazensMenuItem.Size = New System.Drawing.Size(184, 30)
        Me.BFMateriaisStockArmazensMenuItem.Text = "Stock Armazéns"
        '
        'BFMateriaisEstatisticasMenuItem
        '
        Me.BFMateriaisEstatisticasMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFMateriaisEstatisticasMenuItem.Image = CType(resources.GetObject("BFMateriaisEstatisticasMenuItem.Image"), System.Drawing.Image)
        Me.BFMateriaisEstatisticasMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFMateriaisEstatisticasMenuItem.Name = "BFMateriaisEstatisticasMenuItem"
        Me.BFMateriaisEstatisticasMenuItem.Size = New System.Drawing.Size(184, 30)
        Me.BFMateriaisEstatisticasMenuItem.Text = "Estatísticas"
        '
        'BFMateriaisMovimentosMenuItem
        '
        Me.BFMateriaisMovimentosMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFMateriaisMovimentosMenuItem.Image = CType(resources.GetObject("BFMateriaisMovimentosMenuItem.Image"), System.Drawing.Image)
        Me.BFMateriaisMovimentosMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFMateriaisMovimentosMenuItem.Name = "BFMateriaisMovimentosMenuItem"
        Me.BFMateriaisMovimentosMenuItem.Size = New System.Drawing.Size(184, 30)
        Me.BFMateriaisMovimentosMenuItem.Text = "Movimentos"
        '
        'BFMateriaisLotesMenuItem
        '
        Me.BFMateriaisLotesMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFMateriaisLotesMenuItem.Image = CType(resources.GetObject("BFMateriaisLotesMenuItem.Image"), System.Drawing.Image)
        Me.BFMateriaisLotesMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFMateriaisLotesMenuItem.Name = "BFMateriaisLotesMenuItem"
        Me.BFMateriaisLotesMenuItem.Size = New System.Drawing.Size(184, 30)
        Me.BFMateriaisLotesMenuItem.Text = "Lotes"
        '
        'BFPedidosCmp
        '
        Me.BFPedidosCmp.AutoSize = False
        Me.BFPedidosCmp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFPedidosCmp.Image = CType(resources.GetObject("BFPedidosCmp.Image"), System.Drawing.Image)
        Me.BFPedidosCmp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFPedidosCmp.Name = "BFPedidosCmp"
        Me.BFPedidosCmp.Size = New System.Drawing.Size(50, 50)
        '
        'BFEncomendas
        '
        Me.BFEncomendas.AutoSize = False
        Me.BFEncomendas.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFEncomendas.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BFEncomendasEmitirMenuItem, Me.BFEncomendasReverterMenuItem, Me.BFEncomendasAnularMenuItem})
        Me.BFEncomendas.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.BFEncomendas.Image = CType(resources.GetObject("BFEncomendas.Image"), System.Drawing.Image)
        Me.BFEncomendas.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFEncomendas.Name = "BFEncomendas"
        Me.BFEncomendas.Size = New System.Drawing.Size(66, 50)
        '
        'BFEncomendasEmitirMenuItem
        '
        Me.BFEncomendasEmitirMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFEncomendasEmitirMenuItem.Image = CType(resources.GetObject("BFEncomendasEmitirMenuItem.Image"), System.Drawing.Image)
        Me.BFEncomendasEmitirMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFEncomendasEmitirMenuItem.Name = "BFEncomendasEmitirMenuItem"
        Me.BFEncomendasEmitirMenuItem.Size = New System.Drawing.Size(183, 30)
        Me.BFEncomendasEmitirMenuItem.Text = "Emitir"
        '
        'BFEncomendasReverterMenuItem
        '
        Me.BFEncomendasReverterMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFEncomendasReverterMenuItem.Image = CType(resources.GetObject("BFEncomendasReverterMenuItem.Image"), System.Drawing.Image)
        Me.BFEncomendasReverterMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFEncomendasReverterMenuItem.Name = "BFEncomendasReverterMenuItem"
        Me.BFEncomendasReverterMenuItem.Size = New System.Drawing.Size(183, 30)
        Me.BFEncomendasReverterMenuItem.Text = "Reverter Emissão"
        '
        'BFEncomendasAnularMenuItem
        '
        Me.BFEncomendasAnularMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFEncomendasAnularMenuItem.Image = CType(resources.GetObject("BFEncomendasAnularMenuItem.Image"), System.Drawing.Image)
        Me.BFEncomendasAnularMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFEncomendasAnularMenuItem.Name = "BFEncomendasAnularMenuItem"
        Me.BFEncomendasAnularMenuItem.Size = New System.Drawing.Size(183, 30)
        Me.BFEncomendasAnularMenuItem.Text = "Anular Encomenda"
        '
        'BFOrcCustos
        '
        Me.BFOrcCustos.AutoSize = False
        Me.BFOrcCustos.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFOrcCustos.Image = CType(resources.GetObject("BFOrcCustos.Image"), System.Drawing.Image)
        Me.BFOrcCustos.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFOrcCustos.Name = "BFOrcCustos"
        Me.BFOrcCustos.Size = New System.Drawing.Size(50, 50)
        '
        'BFSep5
        '
        Me.BFSep5.AutoSize = False
        Me.BFSep5.Name = "BFSep5"
        Me.BFSep5.Size = New System.Drawing.Size(6, 50)
        '
        'BFContratos
        '
        Me.BFContratos.AutoSize = False
        Me.BFContratos.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFContratos.Image = CType(resources.GetObject("BFContratos.Image"), System.Drawing.Image)
        Me.BFContratos.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFContratos.Name = "BFContratos"
        Me.BFContratos.Size = New System.Drawing.Size(50, 50)
        '
        'BFSep6
        '
        Me.BFSep6.AutoSize = False
        Me.BFSep6.Name = "BFSep6"
        Me.BFSep6.Size = New System.Drawing.Size(6, 50)
        '
        'BFFerramentas
        '
        Me.BFFerramentas.AutoSize = False
        Me.BFFerramentas.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFFerramentas.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BFFerramentasRegistosMenuItem, Me.BFFerramentasSep1, Me.BFFerramentasAnaliseABCObjectosMenuItem, Me.BFFerramentasSep2, Me.BFFerramentasArvObjMenuItem, Me.BFFerramentasSep3, Me.BFFerramentasPlanoTrabMenuItem, Me.BFFerramentasSep4, Me.BFFerramentasHistOTMenuItem, Me.BFFerramentasSep5, Me.BFFerramentasObjMultiMenuItem, Me.BFFerramentasSep6, Me.BFFerramentasOTMultiMenuItem, Me.BFFerramentasSep7, Me.BFFerramentasMFalhaMenuItem, Me.BFFerramentasSep8, Me.BFFerramentasCargaTrabMenuItem, Me.BFFerramentasSep9, Me.BFFerramentasInventariosMenuItem, Me.BFFerramentasSep10, Me.BFFerramentasPedidosCmpMenuItem, Me.BFFerramentasSep11, Me.BFFerramentasTransferenciasMenuItem, Me.BFFerramentasSep12, Me.BFFerramentasDevolucoesMenuItem, Me.BFFerramentasSep13, Me.BFFerramentasReporStockMenuItem, Me.BFFerramentasSep14, Me.BFFerramentasAnaliseABCArtigosMenuItem, Me.BFFerramentasSep15, Me.BFFerramentasValStockMenuItem, Me.BFFerramentasSep16, Me.BFFerramentasArquivarDocCustoMenuItem, Me.BFFerramentasDesarquivarDocCustoMenuItem, Me.BFFerramentasSep17, Me.BFFerramentasContratosMenuItem, Me.BFFerramentasSep18, Me.BFFerramentasGuiasTransporteMenuItem, Me.BFFerramentasSep19, Me.BFFerramentasParamAutoMenuItem})
        Me.BFFerramentas.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.BFFerramentas.Image = CType(resources.GetObject("BFFerramentas.Image"), System.Drawing.Image)
        Me.BFFerramentas.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFFerramentas.Name = "BFFerramentas"
        Me.BFFerramentas.Size = New System.Drawing.Size(66, 50)
        '
        'BFFerramentasRegistosMenuItem
        '
        Me.BFFerramentasRegistosMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BFFerramentasRegMaoObraMenuItem, Me.BFFerramentasRegArtigoMenuItem, Me.BFFerramentasRegOutrosMenuItem})
        Me.BFFerramentasRegistosMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFFerramentasRegistosMenuItem.Image = CType(resources.GetObject("BFFerramentasRegistosMenuItem.Image"), System.Drawing.Image)
        Me.BFFerramentasRegistosMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFFerramentasRegistosMenuItem.Name = "BFFerramentasRegistosMenuItem"
        Me.BFFerramentasRegistosMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.BFFerramentasRegistosMenuItem.Text = "Registos"
        '
        'BFFerramentasRegMaoObraMenuItem
        '
        Me.BFFerramentasRegMaoObraMenuItem.Image = CType(resources.GetObject("BFFerramentasRegMaoObraMenuItem.Image"), System.Drawing.Image)
        Me.BFFerramentasRegMaoObraMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFFerramentasRegMaoObraMenuItem.Name = "BFFerramentasRegMaoObraMenuItem"
        Me.BFFerramentasRegMaoObraMenuItem.Size = New System.Drawing.Size(193, 30)
        Me.BFFerramentasRegMaoObraMenuItem.Text = "Registo Mão de Obra"
        '
        'BFFerramentasRegArtigoMenuItem
        '
        Me.BFFerramentasRegArtigoMenuItem.Image = CType(resources.GetObject("BFFerramentasRegArtigoMenuItem.Image"), System.Drawing.Image)
        Me.BFFerramentasRegArtigoMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFFerramentasRegArtigoMenuItem.Name = "BFFerramentasRegArtigoMenuItem"
        Me.BFFerramentasRegArtigoMenuItem.Size = New System.Drawing.Size(193, 30)
        Me.BFFerramentasRegArtigoMenuItem.Text = "Registo Artigos"
        '
        'BFFerramentasRegOutrosMenuItem
        '
        Me.BFFerramentasRegOutrosMenuItem.Image = CType(resources.GetObject("BFFerramentasRegOutrosMenuItem.Image"), System.Drawing.Image)
        Me.BFFerramentasRegOutrosMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFFerramentasRegOutrosMenuItem.Name = "BFFerramentasRegOutrosMenuItem"
        Me.BFFerramentasRegOutrosMenuItem.Size = New System.Drawing.Size(193, 30)
        Me.BFFerramentasRegOutrosMenuItem.Text = "Registo Outros"
        '
        'BFFerramentasSep1
        '
        Me.BFFerramentasSep1.Name = "BFFerramentasSep1"
        Me.BFFerramentasSep1.Size = New System.Drawing.Size(265, 6)
        '
        'BFFerramentasAnaliseABCObjectosMenuItem
        '
        Me.BFFerramentasAnaliseABCObjectosMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFFerramentasAnaliseABCObjectosMenuItem.Image = CType(resources.GetObject("BFFerramentasAnaliseABCObjectosMenuItem.Image"), System.Drawing.Image)
        Me.BFFerramentasAnaliseABCObjectosMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFFerramentasAnaliseABCObjectosMenuItem.Name = "BFFerramentasAnaliseABCObjectosMenuItem"
        Me.BFFerramentasAnaliseABCObjectosMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.BFFerramentasAnaliseABCObjectosMenuItem.Text = "Análise ABC"
        '
        'BFFerramentasSep2
        '
        Me.BFFerramentasSep2.Name = "BFFerramentasSep2"
        Me.BFFerramentasSep2.Size = New System.Drawing.Size(265, 6)
        '
        'BFFerramentasArvObjMenuItem
        '
        Me.BFFerramentasArvObjMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFFerramentasArvObjMenuItem.Image = CType(resources.GetObject("BFFerramentasArvObjMenuItem.Image"), System.Drawing.Image)
        Me.BFFerramentasArvObjMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFFerramentasArvObjMenuItem.Name = "BFFerramentasArvObjMenuItem"
        Me.BFFerramentasArvObjMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.BFFerramentasArvObjMenuItem.Text = "Árvore Objectos"
        '
        'BFFerramentasSep3
        '
        Me.BFFerramentasSep3.Name = "BFFerramentasSep3"
        Me.BFFerramentasSep3.Size = New System.Drawing.Size(265, 6)
        '
        'BFFerramentasPlanoTrabMenuItem
        '
        Me.BFFerramentasPlanoTrabMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFFerramentasPlanoTrabMenuItem.Image = CType(resources.GetObject("BFFerramentasPlanoTrabMenuItem.Image"), System.Drawing.Image)
        Me.BFFerramentasPlanoTrabMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFFerramentasPlanoTrabMenuItem.Name = "BFFerramentasPlanoTrabMenuItem"
        Me.BFFerramentasPlanoTrabMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.BFFerramentasPlanoTrabMenuItem.Text = "Plano Trabalhos"
        '
        'BFFerramentasSep4
        '
        Me.BFFerramentasSep4.Name = "BFFerramentasSep4"
        Me.BFFerramentasSep4.Size = New System.Drawing.Size(265, 6)
        '
        'BFFerramentasHistOTMenuItem
        '
        Me.BFFerramentasHistOTMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFFerramentasHistOTMenuItem.Image = CType(resources.GetObject("BFFerramentasHistOTMenuItem.Image"), System.Drawing.Image)
        Me.BFFerramentasHistOTMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFFerramentasHistOTMenuItem.Name = "BFFerramentasHistOTMenuItem"
        Me.BFFerramentasHistOTMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.BFFerramentasHistOTMenuItem.Text = "Histórico Completo OTS"
        '
        'BFFerramentasSep5
        '
        Me.BFFerramentasSep5.Name = "BFFerramentasSep5"
        Me.BFFerramentasSep5.Size = New System.Drawing.Size(265, 6)
        '
        'BFFerramentasObjMultiMenuItem
        '
        Me.BFFerramentasObjMultiMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFFerramentasObjMultiMenuItem.Image = CType(resources.GetObject("BFFerramentasObjMultiMenuItem.Image"), System.Drawing.Image)
        Me.BFFerramentasObjMultiMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFFerramentasObjMultiMenuItem.Name = "BFFerramentasObjMultiMenuItem"
        Me.BFFerramentasObjMultiMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.BFFerramentasObjMultiMenuItem.Text = "Múltipla Edição Objectos"
        '
        'BFFerramentasSep6
        '
        Me.BFFerramentasSep6.Name = "BFFerramentasSep6"
        Me.BFFerramentasSep6.Size = New System.Drawing.Size(265, 6)
        '
        'BFFerramentasOTMultiMenuItem
        '
        Me.BFFerramentasOTMultiMenuItem.Image = CType(resources.GetObject("BFFerramentasOTMultiMenuItem.Image"), System.Drawing.Image)
        Me.BFFerramentasOTMultiMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFFerramentasOTMultiMenuItem.Name = "BFFerramentasOTMultiMenuItem"
        Me.BFFerramentasOTMultiMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.BFFerramentasOTMultiMenuItem.Text = "Múltipla Edição OT"
        '
        'BFFerramentasSep7
        '
        Me.BFFerramentasSep7.Name = "BFFerramentasSep7"
        Me.BFFerramentasSep7.Size = New System.Drawing.Size(265, 6)
        '
        'BFFerramentasMFalhaMenuItem
        '
        Me.BFFerramentasMFalhaMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFFerramentasMFalhaMenuItem.Image = CType(resources.GetObject("BFFerramentasMFalhaMenuItem.Image"), System.Drawing.Image)
        Me.BFFerramentasMFalhaMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFFerramentasMFalhaMenuItem.Name = "BFFerramentasMFalhaMenuItem"
        Me.BFFerramentasMFalhaMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.BFFerramentasMFalhaMenuItem.Text = "Modos Falha"
        '
        'BFFerramentasSep8
        '
        Me.BFFerramentasSep8.Name = "BFFerramentasSep8"
        Me.BFFerramentasSep8.Size = New System.Drawing.Size(265, 6)
        '
        'BFFerramentasCargaTrabMenuItem
        '
        Me.BFFerramentasCargaTrabMenuItem.Image = CType(resources.GetObject("BFFerramentasCargaTrabMenuItem.Image"), System.Drawing.Image)
        Me.BFFerramentasCargaTrabMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFFerramentasCargaTrabMenuItem.Name = "BFFerramentasCargaTrabMenuItem"
        Me.BFFerramentasCargaTrabMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.BFFerramentasCargaTrabMenuItem.Text = "Carga Trabalhos"
        '
        'BFFerramentasSep9
        '
        Me.BFFerramentasSep9.Name = "BFFerramentasSep9"
        Me.BFFerramentasSep9.Size = New System.Drawing.Size(265, 6)
        '
        'BFFerramentasInventariosMenuItem
        '
        Me.BFFerramentasInventariosMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFFerramentasInventariosMenuItem.Image = CType(resources.GetObject("BFFerramentasInventariosMenuItem.Image"), System.Drawing.Image)
        Me.BFFerramentasInventariosMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFFerramentasInventariosMenuItem.Name = "BFFerramentasInventariosMenuItem"
        Me.BFFerramentasInventariosMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.BFFerramentasInventariosMenuItem.Text = "Inventários"
        '
        'BFFerramentasSep10
        '
        Me.BFFerramentasSep10.Name = "BFFerramentasSep10"
        Me.BFFerramentasSep10.Size = New System.Drawing.Size(265, 6)
        '
        'BFFerramentasPedidosCmpMenuItem
        '
        Me.BFFerramentasPedidosCmpMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFFerramentasPedidosCmpMenuItem.Image = CType(resources.GetObject("BFFerramentasPedidosCmpMenuItem.Image"), System.Drawing.Image)
        Me.BFFerramentasPedidosCmpMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFFerramentasPedidosCmpMenuItem.Name = "BFFerramentasPedidosCmpMenuItem"
        Me.BFFerramentasPedidosCmpMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.BFFerramentasPedidosCmpMenuItem.Text = "Pedidos Compra"
        '
        'BFFerramentasSep11
        '
        Me.BFFerramentasSep11.Name = "BFFerramentasSep11"
        Me.BFFerramentasSep11.Size = New System.Drawing.Size(265, 6)
        '
        'BFFerramentasTransferenciasMenuItem
        '
        Me.BFFerramentasTransferenciasMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFFerramentasTransferenciasMenuItem.Image = CType(resources.GetObject("BFFerramentasTransferenciasMenuItem.Image"), System.Drawing.Image)
        Me.BFFerramentasTransferenciasMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFFerramentasTransferenciasMenuItem.Name = "BFFerramentasTransferenciasMenuItem"
        Me.BFFerramentasTransferenciasMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.BFFerramentasTransferenciasMenuItem.Text = "Transferências"
        '
        'BFFerramentasSep12
        '
        Me.BFFerramentasSep12.Name = "BFFerramentasSep12"
        Me.BFFerramentasSep12.Size = New System.Drawing.Size(265, 6)
        '
        'BFFerramentasDevolucoesMenuItem
        '
        Me.BFFerramentasDevolucoesMenuItem.Image = CType(resources.GetObject("BFFerramentasDevolucoesMenuItem.Image"), System.Drawing.Image)
        Me.BFFerramentasDevolucoesMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFFerramentasDevolucoesMenuItem.Name = "BFFerramentasDevolucoesMenuItem"
        Me.BFFerramentasDevolucoesMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.BFFerramentasDevolucoesMenuItem.Text = "Devoluções"
        '
        'BFFerramentasSep13
        '
        Me.BFFerramentasSep13.Name = "BFFerramentasSep13"
        Me.BFFerramentasSep13.Size = New System.Drawing.Size(265, 6)
        '
        'BFFerramentasReporStockMenuItem
        '
        Me.BFFerramentasReporStockMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFFerramentasReporStockMenuItem.Image = CType(resources.GetObject("BFFerramentasReporStockMenuItem.Image"), System.Drawing.Image)
        Me.BFFerramentasReporStockMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFFerramentasReporStockMenuItem.Name = "BFFerramentasReporStockMenuItem"
        Me.BFFerramentasReporStockMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.BFFerramentasReporStockMenuItem.Text = "Reposição Stock"
        '
        'BFFerramentasSep14
        '
        Me.BFFerramentasSep14.Name = "BFFerramentasSep14"
        Me.BFFerramentasSep14.Size = New System.Drawing.Size(265, 6)
        '
        'BFFerramentasAnaliseABCArtigosMenuItem
        '
        Me.BFFerramentasAnaliseABCArtigosMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFFerramentasAnaliseABCArtigosMenuItem.Image = CType(resources.GetObject("BFFerramentasAnaliseABCArtigosMenuItem.Image"), System.Drawing.Image)
        Me.BFFerramentasAnaliseABCArtigosMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFFerramentasAnaliseABCArtigosMenuItem.Name = "BFFerramentasAnaliseABCArtigosMenuItem"
        Me.BFFerramentasAnaliseABCArtigosMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.BFFerramentasAnaliseABCArtigosMenuItem.Text = "Análise ABC"
        '
        'BFFerramentasSep15
        '
        Me.BFFerramentasSep15.Name = "BFFerramentasSep15"
        Me.BFFerramentasSep15.Size = New System.Drawing.Size(265, 6)
        '
        'BFFerramentasValStockMenuItem
        '
        Me.BFFerramentasValStockMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFFerramentasValStockMenuItem.Image = CType(resources.GetObject("BFFerramentasValStockMenuItem.Image"), System.Drawing.Image)
        Me.BFFerramentasValStockMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFFerramentasValStockMenuItem.Name = "BFFerramentasValStockMenuItem"
        Me.BFFerramentasValStockMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.BFFerramentasValStockMenuItem.Text = "Valores Stock"
        '
        'BFFerramentasSep16
        '
        Me.BFFerramentasSep16.Name = "BFFerramentasSep16"
        Me.BFFerramentasSep16.Size = New System.Drawing.Size(265, 6)
        '
        'BFFerramentasArquivarDocCustoMenuItem
        '
        Me.BFFerramentasArquivarDocCustoMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFFerramentasArquivarDocCustoMenuItem.Image = CType(resources.GetObject("BFFerramentasArquivarDocCustoMenuItem.Image"), System.Drawing.Image)
        Me.BFFerramentasArquivarDocCustoMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFFerramentasArquivarDocCustoMenuItem.Name = "BFFerramentasArquivarDocCustoMenuItem"
        Me.BFFerramentasArquivarDocCustoMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.BFFerramentasArquivarDocCustoMenuItem.Text = "Arquivar Documento Custo"
        '
        'BFFerramentasDesarquivarDocCustoMenuItem
        '
        Me.BFFerramentasDesarquivarDocCustoMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFFerramentasDesarquivarDocCustoMenuItem.Image = CType(resources.GetObject("BFFerramentasDesarquivarDocCustoMenuItem.Image"), System.Drawing.Image)
        Me.BFFerramentasDesarquivarDocCustoMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFFerramentasDesarquivarDocCustoMenuItem.Name = "BFFerramentasDesarquivarDocCustoMenuItem"
        Me.BFFerramentasDesarquivarDocCustoMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.BFFerramentasDesarquivarDocCustoMenuItem.Text = "Desarquivar Documento Custo"
        '
        'BFFerramentasSep17
        '
        Me.BFFerramentasSep17.Name = "BFFerramentasSep17"
        Me.BFFerramentasSep17.Size = New System.Drawing.Size(265, 6)
        '
        'BFFerramentasContratosMenuItem
        '
        Me.BFFerramentasContratosMenuItem.Image = CType(resources.GetObject("BFFerramentasContratosMenuItem.Image"), System.Drawing.Image)
        Me.BFFerramentasContratosMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFFerramentasContratosMenuItem.Name = "BFFerramentasContratosMenuItem"
        Me.BFFerramentasContratosMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.BFFerramentasContratosMenuItem.Text = "Contratos"
        '
        'BFFerramentasSep18
        '
        Me.BFFerramentasSep18.Name = "BFFerramentasSep18"
        Me.BFFerramentasSep18.Size = New System.Drawing.Size(265, 6)
        '
        'BFFerramentasGuiasTransporteMenuItem
        '
        Me.BFFerramentasGuiasTransporteMenuItem.Image = CType(resources.GetObject("BFFerramentasGuiasTransporteMenuItem.Image"), System.Drawing.Image)
        Me.BFFerramentasGuiasTransporteMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFFerramentasGuiasTransporteMenuItem.Name = "BFFerramentasGuiasTransporteMenuItem"
        Me.BFFerramentasGuiasTransporteMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.BFFerramentasGuiasTransporteMenuItem.Text = "Guias Transporte"
        '
        'BFFerramentasSep19
        '
        Me.BFFerramentasSep19.Name = "BFFerramentasSep19"
        Me.BFFerramentasSep19.Size = New System.Drawing.Size(265, 6)
        '
        'BFFerramentasParamAutoMenuItem
        '
        Me.BFFerramentasParamAutoMenuItem.Image = CType(resources.GetObject("BFFerramentasParamAutoMenuItem.Image"), System.Drawing.Image)
        Me.BFFerramentasParamAutoMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFFerramentasParamAutoMenuItem.Name = "BFFerramentasParamAutoMenuItem"
        Me.BFFerramentasParamAutoMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.BFFerramentasParamAutoMenuItem.Text = "Actualizar Parâmetros Automáticos"
        '
        'BFSep7
        '
        Me.BFSep7.AutoSize = False
        Me.BFSep7.Name = "BFSep7"
        Me.BFSep7.Size = New System.Drawing.Size(6, 50)
        '
        'BFUtilizador
        '
        Me.BFUtilizador.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.BFUtilizador.AutoSize = False
        Me.BFUtilizador.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFUtilizador.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFUtilizador.Image = CType(resources.GetObject("BFUtilizador.Image"), System.Drawing.Image)
        Me.BFUtilizador.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFUtilizador.Name = "BFUtilizador"
        Me.BFUtilizador.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BFUtilizador.Size = New System.Drawing.Size(50, 50)
        Me.BFUtilizador.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'BFSep8
        '
        Me.BFSep8.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.BFSep8.AutoSize = False
        Me.BFSep8.Name = "BFSep8"
        Me.BFSep8.Size = New System.Drawing.Size(6, 50)
        '
        'BFParam
        '
        Me.BFParam.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.BFParam.AutoSize = False
        Me.BFParam.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFParam.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.BFParam.Image = CType(resources.GetObject("BFParam.Image"), System.Drawing.Image)
        Me.BFParam.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFParam.Name = "BFParam"
        Me.BFParam.Size = New System.Drawing.Size(50, 50)
        '
        'BFPlugin
        '
        Me.BFPlugin.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.BFPlugin.AutoSize = False
        Me.BFPlugin.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFPlugin.Image = CType(resources.GetObject("BFPlugin.Image"), System.Drawing.Image)
        Me.BFPlugin.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFPlugin.Name = "BFPlugin"
        Me.BFPlugin.Size = New System.Drawing.Size(66, 50)
        '
        'BFSep9
        '
        Me.BFSep9.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.BFSep9.AutoSize = False
        Me.BFSep9.Name = "BFSep9"
        Me.BFSep9.Size = New System.Drawing.Size(6, 50)
        '
        'CMTVParque
        '
        Me.CMTVParque.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTVParqueSistemas, Me.CMTVParqueCenCusto, Me.CMTVParqueClientes, Me.CMTVParqueLocalizacoes})
        Me.CMTVParque.Name = "EntidadeContextMenu"
        Me.CMTVParque.Size = New System.Drawing.Size(150, 92)
        '
        'CMTVParqueSistemas
        '
        Me.CMTVParqueSistemas.Image = CType(resources.GetObject("CMTVParqueSistemas.Image"), System.Drawing.Image)
        Me.CMTVParqueSistemas.Name = "CMTVParqueSistemas"
        Me.CMTVParqueSistemas.Size = New System.Drawing.Size(149, 22)
        Me.CMTVParqueSistemas.Text = "Sistemas"
    End Sub

End Class
