' Builds the window that shows one work order, called OT in the labels, spread over tabs for
' requests, diagnosis, tasks, preparations, labour, materials, other costs, totals, reading
' points, shared resources and documents. The constructor fills the three image lists by string
' key and sets the two expand buttons to their expand icon. Load then reads the configuration
' objects, localises every caption through LoadString, fills the urgency, calendar and calibration
' combos, and gives each list view its columns and sorter. CarregarTiposOT and AbrirOT run at the
' very end, after all controls are configured. Escape closes the form with an OK result.
Imports ObsaRen

Partial Public Class RegOTHist
    Inherits Form

    ''' <summary>
    ''' Each helper is created in a field initializer, so it takes Principal.Produto as it stands
    ''' when the form object is built, before the constructor body runs.
    ''' </summary>
    Dim Encomendas As New Encomendas With {.Produto = Principal.Produto}
    Dim Funcoes As New Functions With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Starts at 2, but Load replaces it with Propriedades.Idioma before anything else in Load
    ''' runs.
    ''' </summary>
    Private Idioma As Integer = 2
    Dim Parametros As New Parametros With {.Produto = Principal.Produto}
    Dim Parque As New Parque With {.Produto = Principal.Produto}
    Dim Propriedades As New Properties With {.Produto = Principal.Produto}
    Dim Trabalhos As New Trabalhos With {.Produto = Principal.Produto}

    Dim Reg As Integer = 0
    Dim TotalReg As Integer = 0

    ''' <summary>
    ''' ImgCollapse and ImgExpand are read once and kept, so the expand and collapse buttons can
    ''' switch between the same two bitmaps.
    ''' </summary>
    Private ImgCollapse As Bitmap = My.Resources.Collapse
    Private ImgExpand As Bitmap = My.Resources.Expand
    ''' <summary>
    ''' There is one sorter per list view, P for the planned lists and R for the realised ones. Each
    ''' sorter holds its own column, order and type flags, so sorting one list leaves the others
    ''' unchanged.
    ''' </summary>
    Dim CSPDocumentos As New ListViewSorter
    Dim CSRDocumentos As New ListViewSorter
    Dim CSPFerramentas As New ListViewSorter
    Dim CSRFerramentas As New ListViewSorter
    Dim CSPMaoObra As New ListViewSorter
    Dim CSRMaoObra As New ListViewSorter
    Dim CSPMateriais As New ListViewSorter
    Dim CSRMateriais As New ListViewSorter
    Dim CSPOutros As New ListViewSorter
    Dim CSROutros As New ListViewSorter
    Dim CSPedidos As New ListViewSorter
    Dim CSPontosLeitura As New ListViewSorter
    Dim CSPreparacoes As New ListViewSorter

    Dim ListaPTObs As New List(Of ObsPedido)
    ''' <summary>
    ''' These start as default instances, and Load replaces OTParam and PedidosParam with the copies
    ''' from Propriedades. Any caption built from OTParam must therefore be set after that
    ''' assignment.
    ''' </summary>
    Dim OTParam As New ObsaRen.OTParam
    Dim PedidosParam As New ObsaRen.PedidosManParam
    Dim TrfPrep As New List(Of TarefasPrep)

    Public Sub New()
        InitializeComponent()
        ' The keys are strings "0" to "8". Code that sets an item's image by key must use one of
        ' these exact strings, or the item gets no icon. The same list also supplies the
        ' reading-points icons.
        Dim imagensPed As ImageList = Me.ImageListPed
        imagensPed.Images.Add("0", My.Resources.OTCinzento) 'OT não feita
        imagensPed.Images.Add("1", My.Resources.OTVerde) 'OT Ok
        imagensPed.Images.Add("2", My.Resources.OTAmarela) 'OT Ok com Problema
        imagensPed.Images.Add("3", My.Resources.OTVermelha) 'OT Não Ok
        imagensPed.Images.Add("4", My.Resources.ObjectoInactivo) 'Plano
        imagensPed.Images.Add("5", My.Resources.OTEmCurso) 'OT em Curso
        imagensPed.Images.Add("6", My.Resources.PedAtendido) 'Atendido
        imagensPed.Images.Add("7", My.Resources.OTTerminada) 'OT Terminada Concluída
        imagensPed.Images.Add("8", My.Resources.Orcamentos) 'Orçamento

        Dim imagensReg As ImageList = Me.ImageListReg
        ' Keys "5" and "6" reuse the same Expand and Collapse resources as the toggle buttons, so
        ' one register row can show the same expand/collapse icons.
        imagensReg.Images.Add("0", My.Resources.RegAbast) 'Abastecimento
        imagensReg.Images.Add("1", My.Resources.RegArtigo) 'Artigo
        imagensReg.Images.Add("2", My.Resources.RegArtigoBloq) 'Artigo Bloqueado
        imagensReg.Images.Add("3", My.Resources.RegMaoObra) 'Mao de Obra
        imagensReg.Images.Add("4", My.Resources.RegOutro) 'Outro
        imagensReg.Images.Add("5", My.Resources.Expand) 'Expandir Reg. Array de Peças
        imagensReg.Images.Add("6", My.Resources.Collapse) 'Encolher Reg.

        Dim imagensTarefas As ImageList = Me.ImageListTarefas
        imagensTarefas.Images.Add("0", My.Resources.TarefaNR) 'Tarefa Não requerida
        imagensTarefas.Images.Add("1", My.Resources.TarefaOK) 'Tarefa OK
        imagensTarefas.Images.Add("2", My.Resources.TarefaNOK) 'Tarefa Não OK

        ' Load collapses both detail panels, so the buttons start with the expand icon to match
        ' that hidden state.
        PedidosVer.Image = ImgExpand
        PrepVer.Image = ImgExpand
    End Sub

    Private Sub RegOTHist_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Setting DialogResult on a form shown with ShowDialog closes it. Escape therefore closes
        ' the window and returns OK to the caller, not Cancel.
        If e.KeyCode = Keys.Escape Then
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub RegOTHist_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' These values are read first because most later steps depend on them. The urgency names,
        ' calibration states and the two internal-code captions all come from OTParam.
        Idioma = Propriedades.Idioma
        OTParam = Propriedades.OTParam
        PedidosParam = Propriedades.PedidosManParam

        With Funcoes
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.TipTrabalho)
            Text = .LoadString("F0973") 'Ordem de Trabalho
            LBCodOT.Text = .LoadString("F0974") & ":" 'OT
            LBDescricaoOT.Text = .LoadString("F0137") & ":" 'Descrição
            TBOrigem.Text = .LoadString("F0978") 'Origem
            ' The Objecto column uses a different caption string when the product code is AWW or
            ' AWWE. The same two codes hide the certificate group further down.
            Objecto.Text = If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", .LoadString("F0617"), .LoadString("F0051")) 'Objecto
            LBUrgencia.Text = .LoadString("F0928") & ":" 'Urgência

            Sistema.Text = .LoadString("F0528") 'Sistema
            CenCusto.Tag = "CenCusto"
            CenCusto.Text = .LoadString("F0052") 'Centro de Custo
            Projecto.Text = .LoadString("F3710") 'Projecto
            FMP.Text = .LoadString("F0671") 'Manutenção
            TipoTrabalho.Text = .LoadString("F1296") 'Tipo Trabalho

            LBTDMPrevisto.Text = .LoadString("F0277") & ":" 'Tempo Médio Previsto
            CBBloquear.Text = .LoadString("F4080") 'Bloquear trabalhos
            Contrato.Text = .LoadString("F4374") 'S / C

            GBEntidade.Text = .LoadString("F0755") 'Entidade
            Interno.Text = .LoadString("F0981") 'Interna
            Externo.Text = .LoadString("F0982") 'Externa
            Especialidade.Text = .LoadString("F0273") 'Especialidade
            Responsavel.Text = .LoadString("F0908") 'Responsável
            ' A non-empty custom name from OTParam becomes the caption as is, plus a colon. For
            ' example, CodOT01 = "Lote" gives "Lote:". If it is empty, the generic F1768 text is
            ' used with a number, giving "<text> 01:" for the first field and "<text> 02:" for the
            ' second.
            LBCodOT1.Text = If(OTParam.CodOT01 <> "", OTParam.CodOT01 & ":", .LoadString("F1768") & " 01:") 'Cód. Inter01
            LBCodOT2.Text = If(OTParam.CodOT02 <> "", OTParam.CodOT02 & ":", .LoadString("F1768") & " 02:") 'Cód. Inter02

            GBPeriodicidade.Text = .LoadString("F0278") 'Periodicidade
            DataFixa.Text = .LoadString("F0979") 'Data Fixa
            RegistoFixo.Text = .LoadString("F0980") 'Registo Fixo
            LBCalendario.Text = .LoadString("F0279") & ":" 'Calendário
            LBRegistos.Text = .LoadString("F0198") & ":" 'Registos
            SelFMP.Text = .LoadString("F0671") 'Manutenção Preventiva
            LBProximaFMP.Text = .LoadString("F0283") & ":" 'Próxima

            TBGestão.Text = .LoadString("F0983") 'Gestão
            GBTrabalho.Text = .LoadString("F0931") 'Trabalho
            LBData.Text = .LoadString("F0984") & ":" 'Data
            LBRegisto.Text = .LoadString("F0112") & ":" 'Registo
            LBDataPedido.Text = .LoadString("F0925") & ":" 'Pedido
            LBDataUltima.Text = .LoadString("F0932") & ":" 'Última Alteração
            LBDataProgramado.Text = .LoadString("F1828") & ":" 'Programado Início
            LBDataProgFim.Text = .LoadString("F1829") & ":" 'Programado Fim
            LBDataInicio.Text = .LoadString("F0123") & ":" 'Início
            LBDataFim.Text = .LoadString("F0124") & ":" 'Fim
            LBDataLimite.Text = .LoadString("F0986") & ":" 'Limite

            GBTempos.Text = .LoadString("F0988") 'Tempos
            LBTDE.Text = .LoadString("F0991") & ":" 'Deve Estar
            LBPDI.Text = .LoadString("F0992") & ":" 'Parou
            LBTDM.Text = .LoadString("F0993") & ":" 'Médio
            LBTDR.Text = .LoadString("F0994") & ":" 'Realizado
            ' All four time units share one string, so the hours captions next to each time box
            ' always read the same.
            LBTDEH.Text = .LoadString("F0995") 'horas
            LBPDIH.Text = .LoadString("F0995") 'horas
            LBTDMH.Text = .LoadString("F0995") 'horas
            LBTDRH.Text = .LoadString("F0995") 'horas

            TBPedidos.Text = .LoadString("F1645") 'Pedidos
            LBNroPedido.Text = .LoadString("F0926") & ":" 'Pedido
            LBDscPedido.Text = .LoadString("F0137") & ":" 'Descrição
            Me.Pedido.Text = .LoadString("F0925") 'Pedidos
            LBPedExternos.Text = .LoadString("F1665") & ":" 'Externos

            TBDiagnóstico.Text = .LoadString("F1666") 'Diagnóstico
            Sintoma.Text = .LoadString("F1632") 'Sintoma
            Causa.Text = .LoadString("F1624") 'Causa
            Orgao.Text = .LoadString("F1639") 'Orgão

            GBTrabPendente.Text = .LoadString("F2339") 'Trabalhos Pendentes
            TrabPendente.Text = .LoadString("F2346") 'Trabalho Descrição

            GBCertificado.Text = .LoadString("F2589") 'Certificado
            LBCertificado.Text = .LoadString("F2587") & ":" 'Estado do Certificado
            LBDataCertificado.Text = .LoadString("F0104") & ":" 'Data Certificado
            LBEstadoCalibr.Text = .LoadString("F0622") & ":" 'Estado da Calibração


            TBTarefas.Text = .LoadString("F0284") 'Tarefas
            LBPTarefas.Text = .LoadString("F0303") & ":" 'Previstas
            LBRTarefas.Text = .LoadString("F0996") & ":" 'Realizadas

            TBPreparacoes.Text = .LoadString("F2529") 'Preparações
            LBTrfPreparacoes.Text = .LoadString("F0284") & ":" 'Tarefas
            LBObsPreparacoes.Text = .LoadString("F0134") & ":" 'Observações

            TBMaoObra.Text = .LoadString("F0044") 'Mão de Obra
            LBPMaoObra.Text = .LoadString("F0303") & ":" 'Previstas
            LBMobHHP.Text = .LoadString("F0125") & ":" 'HH:MM
            LBCustoPMaoObra.Text = .LoadString("F0672") & ":" 'Custo
            LBRMaoObra.Text = .LoadString("F0996") & ":" 'Realizadas
            LBMobHHR.Text = .LoadString("F0125") & ":" 'HH:MM
            LBCustoRMaoObra.Text = .LoadString("F0672") & ":" 'Custo

            TBMateriais.Text = .LoadString("F0431") 'Materaiais
            LBPMateriais.Text = .LoadString("F0303") & ":" 'Previstos
            LBCustoPMateriais.Text = .LoadString("F0672") & ":" 'Custo
            LBRMateriais.Text = .LoadString("F0996") & ":" 'Realizadas
            LBCustoRMateriais.Text = .LoadString("F0672") & ":" 'Custo

            TBOutros.Text = .LoadString("F0674") 'Outros Custos
            LBPOutros.Text = .LoadString("F0303") & ":" 'Previstos
            LBCustoPOutros.Text = .LoadString("F0672") & ":" 'Custo
            LBROutros.Text = .LoadString("F0996") & ":" 'Realizadas
            LBCustoROutros.Text = .LoadString("F0672") & ":" 'Custo

            TBCustos.Text = .LoadString("F0577") 'Custos
            LBCPrevisto.Text = .LoadString("F0997") & ":" 'Previstos
            LBCRealizado.Text = .LoadString("F0996") & ":" 'Realizados
            LBCDiferença.Text = .LoadString("F0998") & ":" 'Diferença
            LBCMaoObra.Text = .LoadString("F0044") & ":" 'Mão de Obra
            LBCMateriais.Text = .LoadString("F0576") & ":" 'Materiais
            LBCOutros.Text = .LoadString("F0674") & ":" 'Outros
            ' Only the total caption is upper-cased, which sets the grand-total row apart from the
            ' three cost lines above it.
            LBCTotal.Text = .LoadString("F0100").ToUpper() & ":" 'Total

            TBLeituras.Text = .LoadString("F2410") 'Pontos de Leitura
            LBPontosLeitura.Text = .LoadString("F2396") & ":" 'Pontos de Leitura
            LBVlrAlarme1.Text = .LoadString("F5096") & ":" 'Valor Alerta 1
            LBDataAlarme1.Text = .LoadString("F2364") & ":" 'Data Leitura
            LBVlrAlarme2.Text = .LoadString("F5097") & ":" 'Valor Alerta 2
            LBDataAlarme2.Text = .LoadString("F2364") & ":" 'Data Leitura

            TBFerramentas.Text = .LoadString("F2976") 'Recursos Partilhados
            LBPFerramentas.Text = .LoadString("F0303") & ":" 'Previstos
            LBRFerramentas.Text = .LoadString("F0996") & ":" 'Realizados

            TBDocumentos.Text = .LoadString("F0224") 'Documentos
            LBPDocumentos.Text = .LoadString("F0303") & ":" 'Previstos
            LBRDocumentos.Text = .LoadString("F0996") & ":" 'Realizados

            Fechar.Text = .LoadString("F0004") 'Fechar

        End With

        With CBUrgencia
            ' The four urgency levels are added in fixed order from OTParam. SelectedIndex 3
            ' starts the combo on the fourth entry, GrauUrgencia04, until a loaded order changes
            ' it.
            .Items.Add(OTParam.GrauUrgencia01)
            .Items.Add(OTParam.GrauUrgencia02)
            .Items.Add(OTParam.GrauUrgencia03)
            .Items.Add(OTParam.GrauUrgencia04)
            .SelectedIndex = 3
        End With

        With UndCalendario
            ' The three calendar units are added in fixed order. Any code that stores or reads the
            ' unit by index depends on this order staying the same.
            .Items.Add(Funcoes.LoadString("F0280"))
            .Items.Add(Funcoes.LoadString("F0281"))
            .Items.Add(Funcoes.LoadString("F0282"))
        End With

        LBEstadoCalibr.Visible = False
        With CBEstadoCalibr
            ' With Sorted on, the list is ordered by text. The empty string comes first, so
            ' SelectedIndex 0 is the blank entry. The "0 - " to "3 - " prefixes keep the four
            ' states in numeric order whatever their names are. The combo and its label both start
            ' hidden.
            .Sorted = True
            .Items.Add("")
            .Items.Add("0 - " & OTParam.Calibracao01)
            .Items.Add("1 - " & OTParam.Calibracao02)
            .Items.Add("2 - " & OTParam.Calibracao03)
            .Items.Add("3 - " & OTParam.Calibracao04)
            .SelectedIndex = 0
            .Visible = False
        End With

        If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then GBCertificado.Visible = False

        ' The requests list uses ImageListPed for its status icons. Its sorter starts ascending on
        ' column index 4, and Sort is called straight after the sorter is assigned, so rows added
        ' later are placed by that rule.
        With LVPedidos
            .Clear()
            .SmallImageList = Me.ImageListPed
            .Columns.Add(Funcoes.LoadString("F0925"), 80, HorizontalAlignment.Left) 'Pedido
            .Columns.Add(Funcoes.LoadString("F0122"), 100, HorizontalAlignment.Left) 'Data
            .Columns.Add(Funcoes.LoadString("F1663"), 155, HorizontalAlignment.Left) 'Tipo Pedido Manutencao
            .Columns.Add(Funcoes.LoadString("F0105"), 110, HorizontalAlignment.Left) 'Local
            .Columns.Add(Funcoes.LoadString("F1664"), 120, HorizontalAlignment.Left) 'Sintoma
            .Columns.Add(Funcoes.LoadString("F0928"), 120, HorizontalAlignment.Left) 'Urgencia
            .Columns.Add(Funcoes.LoadString("F0095"), 120, HorizontalAlignment.Left) 'Estado
            CSPedidos.Data = True
            CSPedidos.Numeric = False
            CSPedidos.Order = SortOrder.Ascending
            CSPedidos.SortColumn = 4
            .ListViewItemSorter = CSPedidos
            .Sort()
            ' Each main list's Name is stored in its tab page's Tag, so code that only has the tab
            ' can find the list it hosts by name.
            TBPedidos.Tag = .Name
        End With

        ' The request detail panel starts collapsed, which matches the expand icon set on
        ' PedidosVer in the constructor. The preparation panel below is handled the same way.
        SCPedidos.Panel2Collapsed = True

        With LVPreparacoes
            .Clear()
            .Columns.Add(Funcoes.LoadString("F0926"), 80, HorizontalAlignment.Left) 'Nro Pedido
            .Columns.Add(Funcoes.LoadString("F0671"), 80, HorizontalAlignment.Left) 'Ativ.Manutenção Preventiva
            .Columns.Add(Funcoes.LoadString("F1934"), 290, HorizontalAlignment.Left) 'Trabalho Descrição
            .Columns.Add(Funcoes.LoadString("F2508"), 200, HorizontalAlignment.Left) 'Preparação
            .Columns.Add(Funcoes.LoadString("F0095"), 150, HorizontalAlignment.Left) 'Estado
            CSPreparacoes.Data = False
            CSPreparacoes.Numeric = False
            CSPreparacoes.SortColumn = 0
            CSPreparacoes.Order = SortOrder.Ascending
            .ListViewItemSorter = CSPreparacoes
            .Sort()
            TBPreparacoes.Tag = .Name
            ' Three groups named "1", "2" and "3" are created here with localised headers. A
            ' preparation row only appears in a group if it is given one of these names.
            .Groups.Add(New ListViewGroup With {.Name = "1", .Header = Funcoes.LoadString("F4460")})
            .Groups.Add(New ListViewGroup With {.Name = "2", .Header = Funcoes.LoadString("F4461")})
            .Groups.Add(New ListViewGroup With {.Name = "3", .Header = Funcoes.LoadString("F4462")})
        End With

        SCPreparacoes.Panel2Collapsed = True

        ' The planned lists (labour, materials, other, resources, documents) all sort ascending on
        ' column 1. The realised labour, materials and other lists sort on a date column with Data
        ' set to True.
        With LVPMaoObra
            .Clear()
            .Columns.Add(Funcoes.LoadString("F0978"), 100, HorizontalAlignment.Left) 'Origem
            .Columns.Add(Funcoes.LoadString("F0273"), 265, HorizontalAlignment.Left) 'Especialidade
            .Columns.Add(Funcoes.LoadString("F0286"), 70, HorizontalAlignment.Right) 'Quant
            .Columns.Add(Funcoes.LoadString("F0128"), 120, HorizontalAlignment.Right) 'Total
            .Columns.Add(Funcoes.LoadString("F0054"), 120, HorizontalAlignment.Left) 'Responsável
            CSPMaoObra.Data = False
            CSPMaoObra.Numeric = False
            CSPMaoObra.SortColumn = 1
            CSPMaoObra.Order = SortOrder.Ascending
            .ListViewItemSorter = CSPMaoObra
            .Sort()
            TBMaoObra.Tag = .Name
        End With

        With LVRMaoObra
            .Clear()
            .Columns.Add(Funcoes.LoadString("F0069"), 100, HorizontalAlignment.Left) 'Técnico
            .Columns.Add(Funcoes.LoadString("F0122"), 105, HorizontalAlignment.Left) 'Data
            .Columns.Add(Funcoes.LoadString("F0104"), 90, HorizontalAlignment.Left) 'Data Certificado
            .Columns.Add(Funcoes.LoadString("F0286"), 70, HorizontalAlignment.Right) 'Quant
            .Columns.Add(Funcoes.LoadString("F0126"), 70, HorizontalAlignment.Right) 'HH:MM
            .Columns.Add(Funcoes.LoadString("F0128"), 120, HorizontalAlignment.Right) 'Total
            .Columns.Add(Funcoes.LoadString("F0054"), 120, HorizontalAlignment.Left) 'Responsável
            CSRMaoObra.Data = True
            CSRMaoObra.Numeric = False
            CSRMaoObra.SortColumn = 2
            CSRMaoObra.Order = SortOrder.Ascending
            .ListViewItemSorter = CSRMaoObra
            .Sort()
        End With

        With LVPMateriais
            .Clear()
            .Columns.Add(Funcoes.LoadString("F0978"), 100, HorizontalAlignment.Left) 'Origem
            .Columns.Add(Funcoes.LoadString("F0181"), 105, HorizontalAlignment.Left) 'Código
            .Columns.Add(Funcoes.LoadString("F0137"), 120, HorizontalAlignment.Left) 'Descrição
            .Columns.Add(Funcoes.LoadString("F0117"), 60, HorizontalAlignment.Right) 'Quant
            .Columns.Add(Funcoes.LoadString("F0166"), 50, HorizontalAlignment.Left) 'UNI
            .Columns.Add(Funcoes.LoadString("F0128"), 120, HorizontalAlignment.Right) 'Total
            .Columns.Add(Funcoes.LoadString("F0054"), 120, HorizontalAlignment.Left) 'Responsável
            CSPMateriais.Data = False
            CSPMateriais.Numeric = False
            CSPMateriais.SortColumn = 1
            CSPMateriais.Order = SortOrder.Ascending
            .ListViewItemSorter = CSPMateriais
            .Sort()
            TBMateriais.Tag = .Name
        End With

        With LVRMateriais
            .Clear()
            .Columns.Add(Funcoes.LoadString("F0069"), 100, HorizontalAlignment.Left) 'Técnico
            .Columns.Add(Funcoes.LoadString("F0181"), 70, HorizontalAlignment.Left) 'Código
            .Columns.Add(Funcoes.LoadString("F0137"), 75, HorizontalAlignment.Left) 'Descrição
            .Columns.Add(Funcoes.LoadString("F0166"), 50, HorizontalAlignment.Left) 'UNI
            .Columns.Add(Funcoes.LoadString("F0104"), 80, HorizontalAlignment.Left) 'Data
            .Columns.Add(Funcoes.LoadString("F0117"), 60, HorizontalAlignment.Right) 'Quant
            .Columns.Add(Funcoes.LoadString("F0128"), 120, HorizontalAlignment.Right) 'Total
            .Columns.Add(Funcoes.LoadString("F0054"), 120, HorizontalAlignment.Left) 'Responsável
            CSRMateriais.Data = True
            CSRMateriais.Numeric = False
            CSRMateriais.SortColumn = 4
            CSRMateriais.Order = SortOrder.Ascending
            .ListViewItemSorter = CSRMateriais
            .Sort()
        End With

        With LVPOutros
            .Clear()
            .Columns.Add(Funcoes.LoadString("F0978"), 100, HorizontalAlignment.Left) 'Origem
            .Columns.Add(Funcoes.LoadString("F0181"), 85, HorizontalAlignment.Left) 'Código
            .Columns.Add(Funcoes.LoadString("F0013"), 100, HorizontalAlignment.Left) 'Fornecedor
            .Columns.Add(Funcoes.LoadString("F0137"), 150, HorizontalAlignment.Left) 'Descrição
            .Columns.Add(Funcoes.LoadString("F0128"), 120, HorizontalAlignment.Right) 'Total
            .Columns.Add(Funcoes.LoadString("F0054"), 120, HorizontalAlignment.Left) 'Responsável
            CSPOutros.Data = False
            CSPOutros.Numeric = False
            CSPOutros.SortColumn = 1
            CSPOutros.Order = SortOrder.Ascending
            .ListViewItemSorter = CSPOutros
            .Sort()
            TBOutros.Tag = .Name
        End With

        With LVROutros
            .Clear()
            .Columns.Add(Funcoes.LoadString("F0069"), 100, HorizontalAlignment.Left) 'Técnico
            .Columns.Add(Funcoes.LoadString("F0137"), 245, HorizontalAlignment.Left) 'Descrição
            .Columns.Add(Funcoes.LoadString("F0104"), 90, HorizontalAlignment.Left) 'Data
            .Columns.Add(Funcoes.LoadString("F0128"), 120, HorizontalAlignment.Right) 'Total
            .Columns.Add(Funcoes.LoadString("F0054"), 120, HorizontalAlignment.Left) 'Responsável
            CSROutros.Data = True
            CSROutros.Numeric = False
            CSROutros.SortColumn = 2
            CSROutros.Order = SortOrder.Ascending
            .ListViewItemSorter = CSROutros
            .Sort()
        End With

        With LVPontosLeitura
            .Clear()
            ' Reading points share ImageListPed with the requests list, so their icons use the
            ' same "0" to "8" keys.
            .SmallImageList = Me.ImageListPed
            .Columns.Add(Funcoes.LoadString("F1234"), 240, HorizontalAlignment.Left) 'Descrição
            .Columns.Add(Funcoes.LoadString("F0166"), 60, HorizontalAlignment.Left) 'Unidades
            .Columns.Add(Funcoes.LoadString("F2406"), 90, HorizontalAlignment.Right) 'Alarme1
            .Columns.Add(Funcoes.LoadString("F2407"), 90, HorizontalAlignment.Right) 'Alarme2
            .Columns.Add(Funcoes.LoadString("F0984"), 120, HorizontalAlignment.Left) 'Data Leitura
            .Columns.Add(Funcoes.LoadString("F0112"), 90, HorizontalAlignment.Right) 'Leitura
            .Columns.Add(Funcoes.LoadString("F0122"), 115, HorizontalAlignment.Left) 'Hora
            CSPontosLeitura.Data = False
            CSPontosLeitura.Numeric = False
            CSPontosLeitura.SortColumn = 0
            CSPontosLeitura.Order = SortOrder.Ascending
            .ListViewItemSorter = CSPontosLeitura
            .Sort()
        End With

        ' The planned and realised resource lists are not cleared here, unlike the other lists.
        ' The columns added below are appended to whatever columns they already have.
        With LVPFerramentas
            .Columns.Add(Funcoes.LoadString("F0978"), 100, HorizontalAlignment.Left) 'Origem
            .Columns.Add(Funcoes.LoadString("F4216"), 575, HorizontalAlignment.Left) 'Recurso Partilhado
            .Columns.Add(Funcoes.LoadString("F0192"), 120, HorizontalAlignment.Right) 'Total
            CSPFerramentas.Data = False
            CSPFerramentas.Numeric = False
            CSPFerramentas.SortColumn = 1
            CSPFerramentas.Order = SortOrder.Ascending
            .ListViewItemSorter = CSPFerramentas
            .Sort()
            TBFerramentas.Tag = .Name
        End With

        With LVRFerramentas
            .Columns.Add(Funcoes.LoadString("F0104"), 115, HorizontalAlignment.Left) 'Data
            .Columns.Add(Funcoes.LoadString("F0300"), 340, HorizontalAlignment.Left) 'Responsável
            .Columns.Add(Funcoes.LoadString("F4212"), 340, HorizontalAlignment.Left) 'Recursos Partilhados
            CSRFerramentas.Data = True
            CSRFerramentas.Numeric = False
            CSRFerramentas.SortColumn = 0
            CSRFerramentas.Order = SortOrder.Ascending
            .ListViewItemSorter = CSRFerramentas
            .Sort()
        End With

        With LVPDocumentos
            .Clear()
            .Columns.Add(Funcoes.LoadString("F0978"), 100, HorizontalAlignment.Left) 'Origem
            .Columns.Add(Funcoes.LoadString("F0659"), 695, HorizontalAlignment.Left) 'Descrição
            CSPDocumentos.Data = False
            CSPDocumentos.Numeric = False
            CSPDocumentos.SortColumn = 1
            CSPDocumentos.Order = SortOrder.Ascending
            .ListViewItemSorter = CSPDocumentos
            .Sort()
            TBDocumentos.Tag = .Name
        End With

        ' The realised documents list has a single column, so its sorter's SortColumn must stay 0.
        With LVRDocumentos
            .Clear()
            .Columns.Add(Funcoes.LoadString("F0659"), 795, HorizontalAlignment.Left) 'Descrição
            CSRDocumentos.Data = False
            CSRDocumentos.Numeric = False
            CSRDocumentos.SortColumn = 0
            CSRDocumentos.Order = SortOrder.Ascending
            .ListViewItemSorter = CSRDocumentos
            .Sort()
        End With

        ' The tooltips are attached to the expand buttons, telling the user that clicking toggles
        ' the matching detail panel.
        Me.ToolTip.SetToolTip(PedidosVer, Funcoes.LoadString("F4417")) 'Clique para expandir/ encolher os pedidos de manutenção
        Me.ToolTip.SetToolTip(PrepVer, Funcoes.LoadString("F2527")) 'Clique para expandir/ encolher as preparações
        ' These two calls come last and in this order: CarregarTiposOT runs first, then AbrirOT.
        ' Both run after every caption, combo, sorter and group above has been set up.
        CarregarTiposOT()
        AbrirOT()

    End Sub

End Class
