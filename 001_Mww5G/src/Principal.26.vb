' Relabels the main form in the currently selected language by looking up resource keys through
' Funções.LoadString and assigning the results to toolbar buttons, menus, list-view columns, tree
' nodes, tooltips and status labels. CarregarEcraPrincipal works in a fixed order: first the
' toolbar and its drop-downs, then a Select Case on Modulo for the module-specific panes, then
' dashboard captions, navigation buttons, status bar and context menus, and last six blocks that
' rebuild the filter summary strings. It reads shared form state (Produto, ModoVisualizacao,
' Modulo, TipoMaterial, TipoCusto, Propriedades.OTModoAgrupar). In the Trabalhos module it also
' resets grouping on LVPrincipalOT and calls CarregarListViewOT, so it reloads data there as well
' as text.
Imports System.Runtime.Remoting.Messaging
Imports BrightIdeasSoftware
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports ObsaRen.Functions
Imports GalteTra

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Carrega ou recarrega os diversos separadores da janela principal, 
    ''' pondo o mesmo formatado com a linguagem selecionada
    ''' </summary>
    Public Sub CarregarEcraPrincipal()
        ' Grouping mode for the work-order list, read once here and used only by the Trabalhos
        ' branch. 0 turns groups off and 1 to 11 each pick one grouping column. Any other value
        ' leaves LBLVPrincipal and the grouping settings of LVPrincipalOT as they were.
        Dim NIndex As Integer = Propriedades.OTModoAgrupar
        ' Loop variable for the Encomendas branch, which walks LVPrincipal.Items to retranslate
        ' the status cell of each order row.
        Dim Obj As ListViewItem

        ' Scratch strings for the six filter blocks at the end. Str1 holds the part of one
        ' parameter still to scan, and Str collects its translated words. Both are reset to a
        ' fresh value at the start of each parameter, so nothing carries over between entries.
        Dim Str As String = ""
        Dim Str1 As String = ""
        ' One index shared by all six filter loops. Each For statement reassigns it from 0, so no
        ' value leaks from one block into the next.
        Dim I As Integer = 0

        ' Inside this With block, .LoadString is the same call as the fully qualified
        ' Funções.LoadString used on some lines, so the two spellings behave the same. Texts come
        ' from resource keys, so calling this method again after the language changes refreshes
        ' the labels it sets without rebuilding any control.
        With Funções
            ' colocar titulo da janela principal formatado
            Me.Text = Funções.TituloJanelaPrincipal()

            ' barra authoring
            BFNovo.ToolTipText = .LoadString("F0047")
            ' se for produto AWW corrige o conteúdo do texto
            BFNovoObjectoMenuItem.Text = .LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051"))
            ' The menu entries below use fixed keys, and some keys are shared between controls.
            ' For example, the key on the next line also labels the cost-item article entry
            ' further down, so editing that one resource string changes both menus.
            BFNovoOTMenuItem.Text = .LoadString("F0973")
            BFNovoArtigoMenuItem.Text = .LoadString("F0045")
            ' Composite captions are built by joining two lookups with " - " in the order the code
            ' gives. Word order is therefore fixed here, not by the translation, and each half can
            ' change on its own.
            BFNovoArtigoMestreArtigosMenuItem.Text = .LoadString("F0045") & " - " & .LoadString("F1949")
            BFNovoArtigoArmazemMenuItem.Text = .LoadString("F0045") & " - " & .LoadString("F1943")
            BFNovoEncomendaMenuItem.Text = .LoadString("F2688")
            BFNovoDocCustoMenuItem.Text = .LoadString("F0041")
            BFNovoItemCustoMenuItem.Text = .LoadString("F0042")
            BFNovoICAbastecimentoMenuItem.Text = .LoadString("F0043")
            BFNovoICMaoObraMenuItem.Text = .LoadString("F0044")
            BFNovoICArtigoMenuItem.Text = .LoadString("F0045")
            BFNovoICOutroMenuItem.Text = .LoadString("F0046")

            ' Only ToolTipText is set for these single-action buttons. Their captions or images
            ' stay as designed, so the lookup changes just the hover text.
            BFImprimir.ToolTipText = .LoadString("F0074")
            BFAbrir.ToolTipText = .LoadString("F0086")
            BFRepetir.ToolTipText = .LoadString("F0361")
            BFExcluir.ToolTipText = .LoadString("F0089")

            ' Indicator drop-down: one tooltip for the button plus one caption per submenu entry.
            ' Adding an entry to the designer menu means adding its key here, or it keeps its
            ' designer text after a language change.
            BFIndicadores.ToolTipText = .LoadString("F1301")
            BFIndicadoresEconomicosMenuItem.Text = .LoadString("F1279")
            BFIndicadoresTecnicosMenuItem.Text = .LoadString("F1288")
            BFIndicadoresOrganizacionaisMenuItem.Text = .LoadString("F1289")
            BFIndicadoresPersonalizadosMenuItem.Text = .LoadString("F1907")
            BFIndicadoresGestEnergeticaMenuItem.Text = .LoadString("F1116")

            ' Single-action toolbar buttons, each with its own tooltip key and no submenu to
            ' relabel.
            BFRelTrabalhos.ToolTipText = .LoadString("F2270")

            ' The three view-mode entries are labelled here whatever the current ModoVisualizacao
            ' is. Only the object caption below depends on the mode.
            BFVer.ToolTipText = .LoadString("F0508")
            BFVerParqueMenuItem.Text = .LoadString("F1075")
            BFVerViaturaMenuItem.Text = .LoadString("F1076")
            BFVerEMMenuItem.Text = .LoadString("F1077")
            ' ModoVisualizacao is compared with the literals Parque, Viatura and DMM. Any other
            ' value leaves BFVerObjecto with its previous caption. The same three-way test recurs
            ' for the dashboard columns, the Parque list view, the status bar and the Parque
            ' context menu, so a new mode must be added to each of them.
            If ModoVisualizacao = "Parque" Then
                BFVerObjecto.Text = Funções.LoadString("F0051")
            ElseIf ModoVisualizacao = "Viatura" Then
                BFVerObjecto.Text = Funções.LoadString("F0617")
            ElseIf ModoVisualizacao = "DMM" Then
                BFVerObjecto.Text = Funções.LoadString("F0618")
            End If
            ' The list and tree captions for the object view don't depend on ModoVisualizacao;
            ' only their parent entry above does.
            BFVerObjectoListaMenuItem.Text = .LoadString("F2858")
            BFVerObjectoArvoreMenuItem.Text = .LoadString("F2859")
            ' The grouping submenu matches the NIndex cases in the Trabalhos branch and the
            ' CMLVTrabalhosAgrupar context menu further down. The object entry again depends on
            ' Produto being AWW or AWWE, and Nenhum is the no-grouping entry.
            BFVerAgruparOT.Text = .LoadString("F0923")
            BFVerAgruparOTEstadoMenuItem.Text = .LoadString("F0416")
            BFVerAgruparOTObjetoMenuItem.Text = .LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051"))
            BFVerAgruparOTLocalizacaoMenuItem.Text = .LoadString("F4092")
            BFVerAgruparOTSistemaMenuItem.Text = .LoadString("F0528")
            BFVerAgruparOTCenCustoMenuItem.Text = .LoadString("F0141")
            BFVerAgruparOTClienteMenuItem.Text = .LoadString("F0053")
            BFVerAgruparOTTipTrabMenuItem.Text = .LoadString("F0276")
            BFVerAgruparOTEspecialidadeMenuItem.Text = .LoadString("F0273")
            BFVerAgruparOTFornecedorMenuItem.Text = .LoadString("F0013")
            BFVerAgruparOTResponsavelMenuItem.Text = .LoadString("F0908")
            BFVerAgruparOTTrabPendenteMenuItem.Text = .LoadString("F2339")
            BFVerAgruparOTNenhumMenuItem.Text = .LoadString("F1450")

            ' Registos drop-down. Its keys are reused by the Trabalhos, Ferramentas and Parque
            ' context menus below, so those entries read the same text.
            BFRegistos.ToolTipText = .LoadString("F0198")
            BFRegistosMaoObraMenuItem.Text = .LoadString("F0110")
            BFRegistosArtigoMenuItem.Text = .LoadString("F0583")
            BFRegistosOutrosMenuItem.Text = .LoadString("F0584")
            BFRegistosAbastMenuItem.Text = .LoadString("F0721")
            BFRegistosFuncMenuItem.Text = .LoadString("F0582")

            BFAnalises.ToolTipText = .LoadString("F1115")

            ' The Objectos, Trabalhos, Materiais and Encomendas drop-down buttons all take the
            ' same tooltip key, so they show one shared caption. Only their submenu entries tell
            ' them apart.
            BFObjectos.ToolTipText = .LoadString("F4088")
            BFObjectosPlanManutMenuItem.Text = .LoadString("F0226")
            BFObjectosOTMenuItem.Text = .LoadString("F0432")
            BFObjectosTrfPendentesMenuItem.Text = .LoadString("F2540")
            BFObjectosDocumentosMenuItem.Text = .LoadString("F0224")
            BFObjectosArtAplicadosMenuItem.Text = .LoadString("F0219")
            ' The times entry is a parent with three child entries below it, and each is
            ' relabelled on its own.
            BFObjectosTemposMenuItem.Text = .LoadString("F1451")
            BFObjectosTempoReqMenuItem.Text = .LoadString("F1249")
            BFObjectosTempoFuncMenuItem.Text = .LoadString("F1453")
            BFObjectosTempoIndispMenuItem.Text = .LoadString("F0951")
            BFObjectosPontosLeituraMenuItem.Text = .LoadString("F2396")
            BFObjectosHistoricoMenuItem.Text = .LoadString("F2277")

            ' Single-purpose buttons for requests, calendar and projects; they only need tooltips.
            BFPedidosMan.ToolTipText = .LoadString("F1659")

            BFCalendarioOTS.ToolTipText = .LoadString("F1830")

            BFProjectos.ToolTipText = .LoadString("F3705")

            ' Work-order actions. These keys are repeated for the CMLVTrabalhos context menu, so
            ' the toolbar and the right-click menu read alike.
            BFTrabalhos.ToolTipText = .LoadString("F4088")
            BFTrabalhosActDatasMenuItem.Text = .LoadString("F0585")
            BFTrabalhosReprogramarMenuItem.Text = .LoadString("F5057")
            BFTrabalhosEmitirMenuItem.Text = .LoadString("F0975")
            BFTrabalhosTerminarMenuItem.Text = .LoadString("F0976")
            BFTrabalhosEncerrarMenuItem.Text = .LoadString("F2947")
            BFTrabalhosReverterMenuItem.Text = .LoadString("F3027")
            BFTrabalhosRegistos.Text = .LoadString("F0198")
            BFTrabalhosRegistosRegMaoObra.Text = .LoadString("F0110")
            BFTrabalhosRegistosRegArtigo.Text = .LoadString("F0583")
            BFTrabalhosRegistosRegOutros.Text = .LoadString("F0584")

            ' The log entry sits outside the Registos submenu and has its own key.
            BFTrabalhosLogOT.Text = .LoadString("F4016")

            ' Materials buttons. The applied-objects tooltip chooses its key from Produto,
            ' matching the BFMateriaisObjAplicadosMenuItem and context-menu entries below.
            BFDocumentos.ToolTipText = .LoadString("F0224")
            BFObjAplicados.ToolTipText = .LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1521", "F0185"))
            BFSubstitutos.ToolTipText = .LoadString("F3159")
            BFPedidosMat.ToolTipText = .LoadString("F2164")

            BFEntradas.ToolTipText = .LoadString("F1971")

            ' Outbound drop-down with two child entries. The supply entry reuses the key of the
            ' cost-item supply entry above.
            BFSaidas.ToolTipText = .LoadString("F1985")
            BFSaidasArtigoMenuItem.Text = .LoadString("F0431")
            BFSaidasAbastecimentoMenuItem.Text = .LoadString("F0043")

            ' Materials drop-down. Several entries repeat the standalone buttons above (documents,
            ' applied objects, substitutes) with the same keys.
            BFMateriais.ToolTipText = .LoadString("F4088")
            BFMateriaisDocumentosMenuItem.Text = .LoadString("F0224")
            BFMateriaisObjAplicadosMenuItem.Text = .LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1521", "F0185"))
            BFMateriaisSubstitutosMenuItem.Text = .LoadString("F3159")
            BFMateriaisFornecedoresMenuItem.Text = .LoadString("F0229")
            BFMateriaisStockArmazensMenuItem.Text = .LoadString("F1973")
            BFMateriaisEstatisticasMenuItem.Text = .LoadString("F3664")
            BFMateriaisMovimentosMenuItem.Text = .LoadString("F1972")
            BFMateriaisLotesMenuItem.Text = .LoadString("F3366")

            ' Purchase-request button. The same key labels the Ferramentas entry and the orders
            ' context-menu entry.
            BFPedidosCmp.ToolTipText = .LoadString("F3273")

            ' Orders drop-down. Its issue, revert and cancel entries share keys with the
            ' CMLVEncomendas context menu.
            BFEncomendas.ToolTipText = .LoadString("F4088")
            BFEncomendasEmitirMenuItem.Text = .LoadString("F0975")
            BFEncomendasReverterMenuItem.Text = .LoadString("F4069")
            BFEncomendasAnularMenuItem.Text = .LoadString("F4070")

            ' Budget and contract buttons. Their keys reappear on the costs context menu and the
            ' Ferramentas menu.
            BFOrcCustos.ToolTipText = .LoadString("F2469")

            BFContratos.ToolTipText = .LoadString("F4372")

            ' Tools drop-down. Two entries pick their key from Produto, and the ABC analysis key
            ' labels both the object entry and the article entry, so those two read the same.
            BFFerramentas.ToolTipText = .LoadString("F2976")
            BFFerramentasRegistosMenuItem.Text = .LoadString("F0198")
            BFFerramentasRegMaoObraMenuItem.Text = .LoadString("F0110")
            BFFerramentasRegArtigoMenuItem.Text = .LoadString("F0583")
            BFFerramentasRegOutrosMenuItem.Text = .LoadString("F0584")
            BFFerramentasAnaliseABCObjectosMenuItem.Text = .LoadString("F3822")
            BFFerramentasArvObjMenuItem.Text = .LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F3821", "F3820"))
            BFFerramentasPlanoTrabMenuItem.Text = .LoadString("F2167")
            BFFerramentasHistOTMenuItem.Text = .LoadString("F3892")
            BFFerramentasObjMultiMenuItem.Text = .LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4025", "F4024"))
            BFFerramentasOTMultiMenuItem.Text = .LoadString("F4476")
            BFFerramentasMFalhaMenuItem.Text = .LoadString("F2868")
            BFFerramentasCargaTrabMenuItem.Text = .LoadString("F5001")
            BFFerramentasInventariosMenuItem.Text = .LoadString("F2040")
            BFFerramentasPedidosCmpMenuItem.Text = .LoadString("F3273")
            BFFerramentasTransferenciasMenuItem.Text = .LoadString("F2039")
            BFFerramentasDevolucoesMenuItem.Text = .LoadString("F4346")
            BFFerramentasReporStockMenuItem.Text = .LoadString("F3347")
            BFFerramentasAnaliseABCArtigosMenuItem.Text = .LoadString("F3822")
            BFFerramentasValStockMenuItem.Text = .LoadString("F2176")
            BFFerramentasArquivarDocCustoMenuItem.Text = .LoadString("F3643")
            BFFerramentasDesarquivarDocCustoMenuItem.Text = .LoadString("F4076")
            BFFerramentasContratosMenuItem.Text = .LoadString("F4372")
            BFFerramentasGuiasTransporteMenuItem.Text = .LoadString("F4261")
            BFFerramentasParamAutoMenuItem.Text = .LoadString("F4333")

            ' Plugin button: only its tooltip is set.
            BFPlugin.ToolTipText = .LoadString("F5249")

            ' After the parameters tooltip, the search box is relabelled only when its fore colour
            ' is exactly ARGB 255,129,147,161. With any other colour its current text is kept, so
            ' the colour works as the signal that the box shows the prompt rather than a typed
            ' value.
            BFParam.ToolTipText = .LoadString("F0573")

            ' procurar por
            If ProcurarPor.ForeColor = Color.FromArgb(255, 129, 147, 161) Then ProcurarPor.Text = .LoadString("F0363")

            ' o botão da OT em conjunto
            ToolTip.SetToolTip(LBLVConjunto, .LoadString("F0190"))

            ' o botão Limpar
            ToolTip.SetToolTip(LBLVLimpar, .LoadString("F0002"))


            ' trata do titulo da treeview e da listview principal consoante vista
            Select Case Modulo
                ' Dashboard view. The list-view caption is cleared and the refresh button gets a
                ' tooltip key used only by this module. The three dashboard list views get their
                ' headers. A Modulo value matching none of the five cases skips all
                ' module-specific relabelling, but the shared captions after End Select still run.
                Case "Dashboard"
                    ' título da treeview
                    LBTVPrincipal.Text = .LoadString("F4087")
                    LBLVPrincipal.Text = ""
                    ToolTip.SetToolTip(LBLVActualizar, .LoadString("F4177"))


                    ' The first column of the works list follows ModoVisualizacao. An unknown mode
                    ' leaves that header unchanged while the other two headers are still set.
                    If ModoVisualizacao = "DMM" Then
                        LVDashboardParqueTrabalhos.Columns(0).Text = .LoadString("F0618")
                    ElseIf ModoVisualizacao = "Parque" Then
                        LVDashboardParqueTrabalhos.Columns(0).Text = .LoadString("F0051")
                    ElseIf ModoVisualizacao = "Viatura" Then
                        LVDashboardParqueTrabalhos.Columns(0).Text = .LoadString("F0617")
                    End If

                    LVDashboardParqueTrabalhos.Columns(1).Text = .LoadString("F0137")
                    LVDashboardParqueTrabalhos.Columns(2).Text = .LoadString("F2306")

                    ' Same three-way choice for the cost list. Its third column takes a different
                    ' key from the works list.
                    If ModoVisualizacao = "DMM" Then
                        LVDashboardParqueCustos.Columns(0).Text = .LoadString("F0618")
                    ElseIf ModoVisualizacao = "Parque" Then
                        LVDashboardParqueCustos.Columns(0).Text = .LoadString("F0051")
                    ElseIf ModoVisualizacao = "Viatura" Then
                        LVDashboardParqueCustos.Columns(0).Text = .LoadString("F0617")
                    End If

                    LVDashboardParqueCustos.Columns(1).Text = .LoadString("F0137")
                    LVDashboardParqueCustos.Columns(2).Text = .LoadString("F0128")

                    ' Stock-value list: a fixed article column and description column, then a
                    ' value column that may carry a currency code.
                    LVDashboardMateriaisValStock.Columns(0).Text = .LoadString("F0045")
                    LVDashboardMateriaisValStock.Columns(1).Text = .LoadString("F0137")
                    ' AndAlso short-circuits, so Armazens is indexed only when a warehouse is
                    ' selected and the list isn't empty. This avoids an out-of-range index when
                    ' SelectedIndex is -1. For example, with index 0 selected and that warehouse's
                    ' CodMoeda "EUR", the header becomes the value text followed by " (EUR)". An
                    ' empty code gives the plain header.
                    If CBDashboardArmazem.SelectedIndex <> -1 AndAlso Armazens.Count <> 0 AndAlso Armazens(CBDashboardArmazem.SelectedIndex).CodMoeda <> "" Then
                        LVDashboardMateriaisValStock.Columns(2).Text = .LoadString("F0128") & " (" & Armazens(CBDashboardArmazem.SelectedIndex).CodMoeda & ")"
                    Else
                        LVDashboardMateriaisValStock.Columns(2).Text = .LoadString("F0128")
                    End If

                ' Parque view. The tree-view caption combines a product-dependent prefix with the
                ' tree grouping mode, and the list-view caption reflects list or tree display.
                Case "Parque"
                    ' The AWW/AWWE branch uses one prefix key and ignores ModoVisualizacao. The
                    ' other branch uses a different prefix and also picks the list caption by
                    ' ModoVisualizacao.
                    If Produto = "AWW" Or Produto = "AWWE" Then
                        ' ModoVisualizacaoObjectosTV must be CenCusto, Clientes or Sistemas.
                        ' Another value, such as the Localizacoes mode offered by the tree context
                        ' menu, leaves the caption as it was.
                        If ModoVisualizacaoObjectosTV = "CenCusto" Then
                            ' actualizar a label da TreeView
                            LBTVPrincipal.Text = .LoadString("F1726") & " - " & .LoadString("F0220")
                        ElseIf ModoVisualizacaoObjectosTV = "Clientes" Then
                            ' actualizar a label da TreeView
                            LBTVPrincipal.Text = .LoadString("F1726") & " - " & .LoadString("F0221")
                        ElseIf ModoVisualizacaoObjectosTV = "Sistemas" Then
                            ' actualizar a label da TreeView
                            LBTVPrincipal.Text = .LoadString("F1726") & " - " & .LoadString("F0236")
                        End If

                        ' actualizar o tooltip
                        ToolTip.SetToolTip(LBTVView, .LoadString("F3081"))

                        ' For AWW/AWWE the list caption depends only on Lista or Arvore. Any other
                        ' display mode keeps the previous caption.
                        If ModoVisualizacaoObjectos = "Lista" Then
                            ' actualizar a label da listview
                            LBLVPrincipal.Text = .LoadString("F1522")
                        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                            ' actualizar a label da listview
                            LBLVPrincipal.Text = .LoadString("F2865")
                        End If
                    Else
                        ' Same three tree modes as the AWW branch, but with the other product's
                        ' prefix key.
                        If ModoVisualizacaoObjectosTV = "CenCusto" Then
                            ' actualizar a label da TreeView
                            LBTVPrincipal.Text = .LoadString("F0574") & " - " & .LoadString("F0220")
                        ElseIf ModoVisualizacaoObjectosTV = "Clientes" Then
                            ' actualizar a label da TreeView
                            LBTVPrincipal.Text = .LoadString("F0574") & " - " & .LoadString("F0221")
                        ElseIf ModoVisualizacaoObjectosTV = "Sistemas" Then
                            ' actualizar a label da TreeView
                            LBTVPrincipal.Text = .LoadString("F0574") & " - " & .LoadString("F0236")
                        End If

                        ' actualizar o tooltip
                        ToolTip.SetToolTip(LBTVView, .LoadString("F3081"))

                        ' Here Lista/Arvore and ModoVisualizacao together choose one of six
                        ' caption keys. Either value being unrecognised skips the assignment.
                        If ModoVisualizacaoObjectos = "Lista" Then
                            ' actualizar a label da listview
                            If ModoVisualizacao = "DMM" Then
                                LBLVPrincipal.Text = .LoadString("F4085")
                            ElseIf ModoVisualizacao = "Parque" Then
                                LBLVPrincipal.Text = .LoadString("F1084")
                            ElseIf ModoVisualizacao = "Viatura" Then
                                LBLVPrincipal.Text = .LoadString("F1522")
                            End If
                        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                            ' actualizar a label da listview
                            If ModoVisualizacao = "DMM" Then
                                LBLVPrincipal.Text = .LoadString("F4086")
                            ElseIf ModoVisualizacao = "Parque" Then
                                LBLVPrincipal.Text = .LoadString("F2864")
                            ElseIf ModoVisualizacao = "Viatura" Then
                                LBLVPrincipal.Text = .LoadString("F2865")
                            End If
                        End If
                    End If

                    ' Refresh tooltip shared by the Parque, Trabalhos, Materiais, Encomendas and
                    ' Custos branches. Only Dashboard uses a different key.
                    ToolTip.SetToolTip(LBLVActualizar, .LoadString("F3158"))

                    ' preenche os sistemas ou cencusto na treeview
                    If ModoVisualizacaoObjectosTV = "Sistemas" Then
                        ' carrega os sistemas
                        ActualizarTreeView()
                    ElseIf ModoVisualizacaoObjectosTV = "CenCusto" Then
                        ' carrega os centros de custo
                        ActualizarTreeView()
                    ElseIf ModoVisualizacaoObjectosTV = "Clientes" Then
                        ' In the Sistemas and CenCusto modes the tree is reloaded through
                        ' ActualizarTreeView. In the Clientes mode only the root node's text is
                        ' replaced, which assumes TVPrincipal has at least one node.
                        TVPrincipal.Nodes(0).Text = .LoadString("F0221")
                    End If

                    ' LVPrincipal is shared by the Parque, Materiais, Encomendas and Custos views,
                    ' and each branch relabels its columns by position. It must therefore already
                    ' have at least as many columns as the branch addresses: four here, up to
                    ' eight for cost items.
                    If Produto = "AWW" Or Produto = "AWWE" Then
                        ' nome das colunas da listview principal
                        LVPrincipal.Columns(0).Text = .LoadString("F0617")
                        LVPrincipal.Columns(1).Text = .LoadString("F0137")
                        LVPrincipal.Columns(2).Text = .LoadString("F0115")
                        LVPrincipal.Columns(3).Text = .LoadString("F0105")

                        ' The status count is written only when the list has rows. With zero rows
                        ' the status label keeps whatever text it had before, unlike the Trabalhos
                        ' branch, which clears it.
                        If LVPrincipal.Items.Count <> 0 Then
                            ' actualizar a label do tabPage
                            StatusItem.Text = LVPrincipal.Items.Count & " " & .LoadString("F1520")
                        End If
                    Else
                        ' nome das colunas da listview principal
                        If ModoVisualizacao = "DMM" Then
                            LVPrincipal.Columns(0).Text = .LoadString("F0618")
                        ElseIf ModoVisualizacao = "Parque" Then
                            LVPrincipal.Columns(0).Text = .LoadString("F0051")
                        ElseIf ModoVisualizacao = "Viatura" Then
                            LVPrincipal.Columns(0).Text = .LoadString("F0617")
                        End If
                        LVPrincipal.Columns(1).Text = .LoadString("F0137")
                        LVPrincipal.Columns(2).Text = .LoadString("F0426")
                        LVPrincipal.Columns(3).Text = .LoadString("F0105")

                        If LVPrincipal.Items.Count <> 0 Then
                            ' actualizar a label do tabPage
                            StatusItem.Text = LVPrincipal.Items.Count & " " & .LoadString("F0196")
                        End If
                    End If

                ' Work-order view. The caption and grouping of LVPrincipalOT are set first, then
                ' the counter is updated, then the list is loaded, and last the status count is
                ' read. That order means the count reflects the rows just loaded.
                Case "Trabalhos"
                    ' dar visibilidade à listview dos trabalhos
                    LBTVPrincipal.Text = .LoadString("F0575")
                    ' Case 0 only switches groups off. The grouping and sort columns from a
                    ' previous mode stay assigned but are not shown while ShowGroups is False.
                    If NIndex = 0 Then
                        LBLVPrincipal.Text = Funções.LoadString("F1085")
                        LVPrincipalOT.showgroups = False
                    ElseIf NIndex = 1 Then
                        LBLVPrincipal.Text = Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4313", "F4312"))
                        LVPrincipalOT.showgroups = True
                        ' Each grouped mode looks up the ObjectListView column whose AspectName
                        ' matches a property of the work-order rows, then uses it both as the
                        ' forced group column and as the primary ascending sort. If no column has
                        ' that AspectName, FirstOrDefault returns Nothing and both properties are
                        ' set to Nothing.
                        LVPrincipalOT.AlwaysGroupByColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodObjeto")
                        LVPrincipalOT.PrimarySortColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodObjeto")
                        LVPrincipalOT.PrimarySortOrder = SortOrder.Ascending
                    ElseIf NIndex = 2 Then
                        ' Modes 2 to 11 repeat the same four assignments and differ only in
                        ' caption key and AspectName. A new mode needs a matching entry in both
                        ' grouping menus and an AspectName that exists among
                        ' LVPrincipalOT.AllColumns.
                        LBLVPrincipal.Text = Funções.LoadString("F4314")
                        LVPrincipalOT.showgroups = True
                        LVPrincipalOT.AlwaysGroupByColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodSistema")
                        LVPrincipalOT.PrimarySortColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodSistema")
                        LVPrincipalOT.PrimarySortOrder = SortOrder.Ascending
                    ElseIf NIndex = 3 Then
                        LBLVPrincipal.Text = Funções.LoadString("F4315")
                        LVPrincipalOT.showgroups = True
                        LVPrincipalOT.AlwaysGroupByColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodCentroCusto")
                        LVPrincipalOT.PrimarySortColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodCentroCusto")
                        LVPrincipalOT.PrimarySortOrder = SortOrder.Ascending
                    ElseIf NIndex = 4 Then
                        LBLVPrincipal.Text = Funções.LoadString("F4316")
                        LVPrincipalOT.showgroups = True
                        LVPrincipalOT.AlwaysGroupByColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodCliente")
                        LVPrincipalOT.PrimarySortColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodCliente")
                        LVPrincipalOT.PrimarySortOrder = SortOrder.Ascending
                    ElseIf NIndex = 5 Then
                        LBLVPrincipal.Text = Funções.LoadString("F4317")
                        LVPrincipalOT.showgroups = True
                        LVPrincipalOT.AlwaysGroupByColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodTipoTrabalho")
                        LVPrincipalOT.PrimarySortColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodTipoTrabalho")
                        LVPrincipalOT.PrimarySortOrder = SortOrder.Ascending
                    ElseIf NIndex = 6 Then
                        LBLVPrincipal.Text = Funções.LoadString("F4318")
                        LVPrincipalOT.showgroups = True
                        LVPrincipalOT.AlwaysGroupByColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodEspecialidade")
                        LVPrincipalOT.PrimarySortColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodEspecialidade")
                        LVPrincipalOT.PrimarySortOrder = SortOrder.Ascending
                    ElseIf NIndex = 7 Then
                        LBLVPrincipal.Text = Funções.LoadString("F4319")
                        LVPrincipalOT.showgroups = True
                        LVPrincipalOT.AlwaysGroupByColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodFornecedor")
                        LVPrincipalOT.PrimarySortColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodFornecedor")
                        LVPrincipalOT.PrimarySortOrder = SortOrder.Ascending
                    ElseIf NIndex = 8 Then
                        LBLVPrincipal.Text = Funções.LoadString("F4320")
                        LVPrincipalOT.showgroups = True
                        LVPrincipalOT.AlwaysGroupByColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodResponsavel")
                        LVPrincipalOT.PrimarySortColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodResponsavel")
                        LVPrincipalOT.PrimarySortOrder = SortOrder.Ascending
                    ElseIf NIndex = 9 Then
                        LBLVPrincipal.Text = Funções.LoadString("F4321")
                        LVPrincipalOT.showgroups = True
                        LVPrincipalOT.AlwaysGroupByColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodTrabPendente")
                        LVPrincipalOT.PrimarySortColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodTrabPendente")
                        LVPrincipalOT.PrimarySortOrder = SortOrder.Ascending
                    ElseIf NIndex = 10 Then
                        LBLVPrincipal.Text = Funções.LoadString("F5107")
                        LVPrincipalOT.showgroups = True
                        LVPrincipalOT.AlwaysGroupByColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodLocalizacao")
                        LVPrincipalOT.PrimarySortColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodLocalizacao")
                        LVPrincipalOT.PrimarySortOrder = SortOrder.Ascending
                    ElseIf NIndex = 11 Then
                        LBLVPrincipal.Text = Funções.LoadString("F5307")
                        LVPrincipalOT.showgroups = True
                        ' Mode 11 groups by the EstadoOT aspect. Its caption key is the highest in
                        ' the chain, and values above 11 match no branch.
                        LVPrincipalOT.AlwaysGroupByColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "EstadoOT")
                        LVPrincipalOT.PrimarySortColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "EstadoOT")
                        LVPrincipalOT.PrimarySortOrder = SortOrder.Ascending
                    End If

                    ' Both calls run after grouping is configured. CarregarListViewOT comes before
                    ' the count check, so the status line counts the rows it loaded.
                    ToolTip.SetToolTip(LBLVActualizar, .LoadString("F3158"))
                    ActualizarNumeroOT()

                    ' texto do nó da treeview
                    TVPrincipal.Nodes(0).Text = .LoadString("F0245")
                    CarregarListViewOT()

                    ' With zero rows the status text is explicitly cleared, so a count left from
                    ' another module does not stay on screen.
                    If LVPrincipalOT.Items.Count = 0 Then
                        StatusItem.Text = ""
                    Else
                        ' actualizar a label do tabPage
                        StatusItem.Text = LVPrincipalOT.Items.Count & " " & .LoadString("F0432")
                    End If

                ' Materials view. TipoMaterial must be Armazem or MestreArtigos; any other value
                ' relabels nothing in this branch.
                Case "Materiais"

                    ' Warehouse articles use six columns; the master-article view below uses four
                    ' and doesn't carry the currency suffix.
                    If TipoMaterial = "Armazem" Then
                        ' alterar a label da treeview
                        LBTVPrincipal.Text = .LoadString("F0576") & " - " & .LoadString("F1943")
                        ' actualizar o tooltip
                        ToolTip.SetToolTip(LBTVView, .LoadString("F3081"))
                        LBLVPrincipal.Text = .LoadString("F1086")
                        ToolTip.SetToolTip(LBLVActualizar, .LoadString("F3158"))
                        TVPrincipal.Nodes(0).Text = .LoadString("F0232")
                        LVPrincipal.Columns(0).Text = .LoadString("F0181")
                        LVPrincipal.Columns(1).Text = .LoadString("F0137")
                        LVPrincipal.Columns(2).Text = .LoadString("F2018")
                        LVPrincipal.Columns(3).Text = .LoadString("F1951")
                        LVPrincipal.Columns(4).Text = .LoadString("F0166")
                        ' The value column gets " (code)" appended only when RegArmazem has a
                        ' non-empty CodMoeda. For example, a code of "EUR" gives the value text
                        ' followed by " (EUR)".
                        LVPrincipal.Columns(5).Text = .LoadString("F0200") & If(RegArmazem.CodMoeda <> "", " (" & RegArmazem.CodMoeda & ")", "")
                        ' As in Parque, the count is written only for a non-empty list and
                        ' otherwise keeps its earlier text.
                        If LVPrincipal.Items.Count <> 0 Then
                            StatusItem.Text = LVPrincipal.Items.Count & " " & .LoadString("F0431")
                        End If
                    ElseIf TipoMaterial = "MestreArtigos" Then
                        ' alterar a label da treeview
                        LBTVPrincipal.Text = .LoadString("F0576") & " - " & .LoadString("F1949")
                        ' actualizar o tooltip
                        ToolTip.SetToolTip(LBTVView, .LoadString("F3081"))
                        ' Same captions and root-node key as the warehouse case; only the tree
                        ' caption suffix and the column layout differ.
                        LBLVPrincipal.Text = .LoadString("F1086")
                        ToolTip.SetToolTip(LBLVActualizar, .LoadString("F3158"))
                        TVPrincipal.Nodes(0).Text = .LoadString("F0232")
                        LVPrincipal.Columns(0).Text = .LoadString("F0181")
                        LVPrincipal.Columns(1).Text = .LoadString("F0137")
                        LVPrincipal.Columns(2).Text = .LoadString("F0166")
                        LVPrincipal.Columns(3).Text = .LoadString("F0200")
                        If LVPrincipal.Items.Count <> 0 Then
                            StatusItem.Text = LVPrincipal.Items.Count & " " & .LoadString("F0431")
                        End If
                    End If

                ' Orders view. The captions are set, the counter is refreshed with
                ' ActualizarNumeroEncomendas, and then the seven column headers are relabelled.
                Case "Encomendas"
                    ' alterar a label da treeview
                    LBTVPrincipal.Text = .LoadString("F2658")
                    LBLVPrincipal.Text = .LoadString("F2687")

                    ToolTip.SetToolTip(LBLVActualizar, .LoadString("F3158"))

                    ActualizarNumeroEncomendas()

                    TVPrincipal.Nodes(0).Text = .LoadString("F2659")

                    ' Seven headers here, so LVPrincipal needs at least seven columns while in
                    ' this module.
                    LVPrincipal.Columns(0).Text = .LoadString("F2688")
                    LVPrincipal.Columns(1).Text = .LoadString("F0137")
                    LVPrincipal.Columns(2).Text = .LoadString("F0013")
                    LVPrincipal.Columns(3).Text = .LoadString("F0095")
                    LVPrincipal.Columns(4).Text = .LoadString("F0104")
                    LVPrincipal.Columns(5).Text = .LoadString("F1808")
                    LVPrincipal.Columns(6).Text = .LoadString("F0103")

                    ' Each row keeps a status code in the Tag of its fourth sub-item, and only the
                    ' visible Text is retranslated from that code. Rows must have at least four
                    ' sub-items.
                    For Each Obj In LVPrincipal.Items
                        ' The five codes DRF, ENC, EMI, PAR and REC each map to one key. A row
                        ' whose tag matches none of them keeps its current status text.
                        If Obj.SubItems(3).Tag = "DRF" Then
                            Obj.SubItems(3).Text = .LoadString("F5125")
                        ElseIf Obj.SubItems(3).Tag = "ENC" Then
                            Obj.SubItems(3).Text = .LoadString("F2699")
                        ElseIf Obj.SubItems(3).Tag = "EMI" Then
                            Obj.SubItems(3).Text = .LoadString("F2700")
                        ElseIf Obj.SubItems(3).Tag = "PAR" Then
                            Obj.SubItems(3).Text = .LoadString("F2701")
                        ElseIf Obj.SubItems(3).Tag = "REC" Then
                            Obj.SubItems(3).Text = .LoadString("F2702")
                        End If
                    Next

                    ' Status count again only for a non-empty list; an empty list leaves the
                    ' earlier status text in place.
                    If LVPrincipal.Items.Count <> 0 Then
                        ' actualizar a label do tabPage
                        StatusItem.Text = LVPrincipal.Items.Count & " " & .LoadString("F2658")
                    End If

                ' Costs view. TipoCusto must be Documento or Item; each sets its own captions,
                ' root-node key and column layout.
                Case "Custos"
                    If TipoCusto = "Documento" Then
                        ' actualizar a label da TreeView
                        LBTVPrincipal.Text = .LoadString("F0577") & " - " & .LoadString("F0244")
                        ' actualizar o tooltip
                        ToolTip.SetToolTip(LBTVView, .LoadString("F3081"))
                        LBLVPrincipal.Text = .LoadString("F1087")
                        ToolTip.SetToolTip(LBLVActualizar, .LoadString("F3158"))
                        TVPrincipal.Nodes(0).Text = .LoadString("F0244")
                        ' Cost documents use seven headers, of which three share the supplier,
                        ' description and date keys used elsewhere.
                        LVPrincipal.Columns(0).Text = .LoadString("F0136")
                        LVPrincipal.Columns(1).Text = .LoadString("F0104")
                        LVPrincipal.Columns(2).Text = .LoadString("F0013")
                        LVPrincipal.Columns(3).Text = .LoadString("F0137")
                        LVPrincipal.Columns(4).Text = .LoadString("F0422")
                        LVPrincipal.Columns(5).Text = .LoadString("F0423")
                        LVPrincipal.Columns(6).Text = .LoadString("F0424")
                        ' Only a non-empty list updates the status line, with a count followed by
                        ' the documents word.
                        If LVPrincipal.Items.Count <> 0 Then
                            ' actualizar a label do tabPage
                            StatusItem.Text = LVPrincipal.Items.Count & " " & .LoadString("F0421")
                        End If
                    ElseIf TipoCusto = "Item" Then
                        ' actualizar a label da TreeView
                        LBTVPrincipal.Text = .LoadString("F0577") & " - " & .LoadString("F0101")
                        ' actualizar o tooltip
                        ToolTip.SetToolTip(LBTVView, .LoadString("F3081"))
                        ' Cost items use eight headers, so LVPrincipal needs at least eight
                        ' columns here. The object column picks its key from Produto.
                        LBLVPrincipal.Text = .LoadString("F1088")
                        ToolTip.SetToolTip(LBLVActualizar, .LoadString("F3158"))
                        TVPrincipal.Nodes(0).Text = .LoadString("F0242")
                        LVPrincipal.Columns(0).Text = .LoadString("F0136")
                        LVPrincipal.Columns(1).Text = .LoadString("F0102")
                        LVPrincipal.Columns(2).Text = .LoadString("F0103")
                        LVPrincipal.Columns(3).Text = .LoadString("F0104")
                        LVPrincipal.Columns(4).Text = .LoadString("F0050")
                        LVPrincipal.Columns(5).Text = .LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051"))
                        LVPrincipal.Columns(6).Text = .LoadString("F0105")
                        LVPrincipal.Columns(7).Text = .LoadString("F0054")
                        ' As above, the item count replaces the status text only when rows exist.
                        If LVPrincipal.Items.Count <> 0 Then
                            ' actualizar a label do tabPage
                            StatusItem.Text = LVPrincipal.Items.Count & " " & .LoadString("F0101")
                        End If
                    End If

            End Select

            ' From here on, labels are set whatever the current Modulo is, so the dashboard
            ' section titles and navigation tooltips stay translated even while another view is
            ' showing.
            LBDashboardParque.Text = .LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574"))
            LBDashboardTrabalhos.Text = .LoadString("F0575")
            LBDashboardMateriais.Text = .LoadString("F0576")
            LBDashboardEncomendas.Text = .LoadString("F2658")
            LBDashboardCustos.Text = .LoadString("F0577")
            LBDashboardCustosTitMes.Text = .LoadString("F4164")
            LBDashboardCustosTitAno.Text = .LoadString("F1903")

            ' Dashboard list titles are three lookups joined with " - ", except the warehouse
            ' label, which ends in a colon.
            LBLVDashboardParqueTrabalhos.Text = .LoadString("F4178") & " - " & .LoadString("F4165") & " - " & .LoadString("F1903")
            LBLVDashboardParqueCustos.Text = .LoadString("F4178") & " - " & .LoadString("F3834") & " - " & .LoadString("F1903")
            LBLVDashboardMateriaisArmazem.Text = .LoadString("F1943") & ":"
            LBLVDashboardMateriaisValStock.Text = .LoadString("F4178") & " - " & .LoadString("F2176")

            ' preenche os campos de Entidade - cencusto ou cliente
            If ParqueEntidade.Tag = "CenCusto" Then
                ' ParqueEntidade.Tag picks the label: CenCusto or Cliente. Any other tag leaves
                ' its label text unchanged.
                ParqueEntidade.LabelText = .LoadString("F0052")
            ElseIf ParqueEntidade.Tag = "Cliente" Then
                ParqueEntidade.LabelText = .LoadString("F0053")
            End If

            ' System, location and warehouse field labels have fixed keys.
            ParqueSistema.LabelText = .LoadString("F0528")
            ParqueLocalizacao.LabelText = .LoadString("F4092")

            MateriaisArmazem.LabelText = .LoadString("F1943")

            ' o botão do Dashboard
            ToolTip.SetToolTip(PBDashboard, .LoadString("F4087"))

            ' o botão do Parque
            ToolTip.SetToolTip(PBParque, .LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")))

            ' o botão dos Trabalhos
            ToolTip.SetToolTip(PBTrabalhos, .LoadString("F0575"))

            ' o botão dos Materiais
            ToolTip.SetToolTip(PBMateriais, .LoadString("F0576"))

            ' o botão das Encomendas
            ToolTip.SetToolTip(PBEncomendas, .LoadString("F2658"))

            ' o botão dos Custos
            ToolTip.SetToolTip(PBCustos, .LoadString("F0577"))

            ' o botão das Configurações Gerais
            ToolTip.SetToolTip(PBConfGerais, .LoadString("F5239"))

            ' o botão da Ajuda
            ToolTip.SetToolTip(PBAjuda, .LoadString("F1079"))

            ' o LogOut
            ToolTip.SetToolTip(PBLogOut, .LoadString("F1074"))

            ' The company name is shown as stored and is not looked up. The view-mode status is
            ' shown only when Produto is neither AWW nor AWWE, so those products keep whatever
            ' StatusVer holds.
            StatusEmpresa.Text = NomeEmpresa
            If Produto <> "AWW" And Produto <> "AWWE" Then
                If ModoVisualizacao = "Parque" Then
                    StatusVer.Text = .LoadString("F1075")
                ElseIf ModoVisualizacao = "Viatura" Then
                    StatusVer.Text = .LoadString("F1076")
                ElseIf ModoVisualizacao = "DMM" Then
                    StatusVer.Text = .LoadString("F1077")
                End If
            End If

            ' locais de instalação
            CMEntidadeCenCustoMenuItem.Text = .LoadString("F0141")
            ' Entity context menu: a cost-centre entry and a client entry, each using the same key
            ' as the matching grouping entries.
            CMEntidadeClienteMenuItem.Text = .LoadString("F0053")

            ' ---------------------------------------------------------------------
            ' Mexe nos menus contextuais do parque, trabalhos e custos
            ' ---------------------------------------------------------------------

            ' menu da Treeview na zona principal
            CMTVPrincipalCarregaDados.Text = .LoadString("F0420")
            ' Tree context menu. The three root entries for Parque, Materiais and Custos share one
            ' key, and their children reuse the keys of the tree captions above.
            CMTVPrincipalExpandirTudo.Text = .LoadString("F0308")
            CMTVPrincipalFecharTudo.Text = .LoadString("F1435")
            CMTVPrincipalArvoreParque.Text = .LoadString("F3081")
            CMTVPrincipalArvoreSistemas.Text = .LoadString("F0236")
            CMTVPrincipalArvoreCenCusto.Text = .LoadString("F0220")
            CMTVPrincipalArvoreClientes.Text = .LoadString("F0221")
            CMTVPrincipalArvoreLocalizacoes.Text = .LoadString("F4089")
            CMTVPrincipalArvoreMateriais.Text = .LoadString("F3081")
            CMTVPrincipalArvoreMestreArtigos.Text = .LoadString("F1949")
            CMTVPrincipalArvoreArmazem.Text = .LoadString("F1943")
            CMTVPrincipalArvoreCustos.Text = .LoadString("F3081")
            CMTVPrincipalArvoreDocCusto.Text = .LoadString("F0421")
            CMTVPrincipalArvoreItemCustos.Text = .LoadString("F0101")
            CMTVPrincipalTempos.Text = .LoadString("F1451")
            CMTVPrincipalTemposTempoReq.Text = .LoadString("F1249")
            CMTVPrincipalTemposTempoFunc.Text = .LoadString("F1453")
            CMTVPrincipalTemposTempoIndisp.Text = .LoadString("F0951")
            CMTVPrincipalParametros.Text = .LoadString("F1115")
            CMTVPrincipalActualizar.Text = .LoadString("F1258")

            ' The per-module tree menus repeat the view-switch keys of the main tree menu.
            CMTVParqueSistemas.Text = .LoadString("F0236")
            CMTVParqueCenCusto.Text = .LoadString("F0220")
            CMTVParqueClientes.Text = .LoadString("F0221")
            CMTVParqueLocalizacoes.Text = .LoadString("F4089")

            CMTVMateriaisMestreArtigos.Text = .LoadString("F1949")
            CMTVMateriaisArmazem.Text = .LoadString("F1943")

            CMTVCustosDocCusto.Text = .LoadString("F0421")
            CMTVCustosItemCustos.Text = .LoadString("F0101")

            ' menu do Parque
            CMLVParqueNovoMenuItem.Text = .LoadString("F0047")
            ' Parque list context menu. It mirrors the toolbar keys so the right-click and toolbar
            ' actions read alike.
            CMLVParqueConjuntoMenuItem.Text = .LoadString("F0190")
            CMLVParqueAbrirMenuItem.Text = .LoadString("F0086")
            CMLVParqueRepetirMenuItem.Text = .LoadString("F0361")
            CMLVParqueExcluirMenuItem.Text = .LoadString("F0089")
            CMLVParqueExpandirMenuItem.Text = .LoadString("F0308")
            CMLVParqueFecharMenuItem.Text = .LoadString("F1435")
            CMLVParqueImprimirMenuItem.Text = .LoadString("F0074")
            CMLVParqueActListagemMenuItem.Text = .LoadString("F3158")
            CMLVParqueVer.Text = .LoadString("F0508")
            CMLVParqueVerParque.Text = .LoadString("F1075")
            CMLVParqueVerViatura.Text = .LoadString("F1076")
            CMLVParqueVerEMM.Text = .LoadString("F1077")
            ' Same three-way choice as BFVerObjecto; an unrecognised ModoVisualizacao keeps the
            ' old caption.
            If ModoVisualizacao = "Parque" Then
                CMLVParqueVerObjectos.Text = Funções.LoadString("F0051")
            ElseIf ModoVisualizacao = "Viatura" Then
                CMLVParqueVerObjectos.Text = Funções.LoadString("F0617")
            ElseIf ModoVisualizacao = "DMM" Then
                CMLVParqueVerObjectos.Text = Funções.LoadString("F0618")
            End If
            CMLVParqueVerObjectosLista.Text = .LoadString("F2858")
            CMLVParqueVerObjectosArvore.Text = .LoadString("F2859")
            CMLVParqueRegMenuItem.Text = .LoadString("F0198")
            CMLVParqueRegRegMaoObraMenuItem.Text = .LoadString("F0110")
            CMLVParqueRegRegArtigosMenuItem.Text = .LoadString("F0583")
            CMLVParqueRegRegOutrosMenuItem.Text = .LoadString("F0584")
            CMLVParqueRegRegAbastMenuItem.Text = .LoadString("F0721")
            CMLVParqueRegRegFuncMenuItem.Text = .LoadString("F0582")
            CMLVParqueParametrosMenuItem.Text = .LoadString("F1115")
            CMLVParquePlanManutMenuItem.Text = .LoadString("F0226")
            CMLVParqueOTMenuItem.Text = .LoadString("F0432")
            CMLVParqueTrfPendentesMenuItem.Text = .LoadString("F2540")
            CMLVParqueDocMenuItem.Text = .LoadString("F0224")
            CMLVParqueArtAplicadoMenuItem.Text = .LoadString("F0219")
            CMLVParqueTemposMenuItem.Text = .LoadString("F1451")
            CMLVParqueTemposTmpReqMenuItem.Text = .LoadString("F1249")
            CMLVParqueTemposTmpFuncMenuItem.Text = .LoadString("F1453")
            CMLVParqueTemposTmpIndispMenuItem.Text = .LoadString("F0951")
            CMLVParquePontosLeituraMenuItem.Text = .LoadString("F2396")
            CMLVParqueHistoricoMenuItem.Text = .LoadString("F2277")

            ' menu dos Trabalhos
            CMLVTrabalhosNovoMenuItem.Text = .LoadString("F0047")
            ' Work-order context menu. Its Agrupar entries match the toolbar grouping submenu one
            ' for one, including the Produto-dependent object entry.
            CMLVTrabalhosConjuntoMenuItem.Text = .LoadString("F0190")
            CMLVTrabalhosAbrirMenuItem.Text = .LoadString("F0086")
            CMLVTrabalhosRepetirMenuItem.Text = .LoadString("F0361")
            CMLVTrabalhosExcluirMenuItem.Text = .LoadString("F0089")
            CMLVTrabalhosAgruparMenuItem.Text = .LoadString("F0923")
            CMLVTrabalhosAgruparEstadoMenuItem.Text = .LoadString("F0416")
            CMLVTrabalhosAgruparObjetoMenuItem.Text = .LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051"))
            CMLVTrabalhosAgruparLocalizacaoMenuItem.Text = .LoadString("F4092")
            CMLVTrabalhosAgruparSistemaMenuItem.Text = .LoadString("F0528")
            CMLVTrabalhosAgruparCenCustoMenuItem.Text = .LoadString("F0141")
            CMLVTrabalhosAgruparClienteMenuItem.Text = .LoadString("F0053")
            CMLVTrabalhosAgruparTipTrabMenuItem.Text = .LoadString("F0276")
            CMLVTrabalhosAgruparEspecialidadeMenuItem.Text = .LoadString("F0273")
            CMLVTrabalhosAgruparFornecedorMenuItem.Text = .LoadString("F0013")
            CMLVTrabalhosAgruparResponsavelMenuItem.Text = .LoadString("F0908")
            CMLVTrabalhosAgruparTrabPendenteMenuItem.Text = .LoadString("F2339")
            CMLVTrabalhosAgruparNenhumMenuItem.Text = .LoadString("F1450")
            CMLVTrabalhosImprimirMenuItem.Text = .LoadString("F0074")
            CMLVTrabalhosActListagemMenuItem.Text = .LoadString("F3158")
            CMLVTrabalhosPedMan.Text = .LoadString("F1659")
            CMLVTrabalhosPlanGraficoMenuItem.Text = .LoadString("F1830")
            CMLVTrabalhosProjectos.Text = .LoadString("F3705")
            CMLVTrabalhosActDatasMenuItem.Text = .LoadString("F0585")
            CMLVTrabalhosReprogramarMenuItem.Text = .LoadString("F5057")
            CMLVTrabalhosEmitirMenuItem.Text = .LoadString("F0975")
            CMLVTrabalhosTerminarMenuItem.Text = .LoadString("F0976")
            CMLVTrabalhosEncerrarMenuItem.Text = .LoadString("F2947")
            CMLVTrabalhosReverterMenuItem.Text = .LoadString("F3027")
            CMLVTrabalhosRegMenuItem.Text = .LoadString("F0198")
            CMLVTrabalhosRegRegMaoObraMenuItem.Text = .LoadString("F0110")
            CMLVTrabalhosRegRegArtigosMenuItem.Text = .LoadString("F0583")
            CMLVTrabalhosRegRegOutrosMenuItem.Text = .LoadString("F0584")

            ' The log entry has the same key as BFTrabalhosLogOT.
            CMLVTrabalhosLogOT.Text = .LoadString("F4016")

            ' menu dos Materiais
            CMLVMateriaisNovoMenuItem.Text = .LoadString("F0047")
            ' Materials context menu. Its entries share keys with the toolbar materials drop-down
            ' and the inbound and outbound buttons.
            CMLVMateriaisConjuntoMenuItem.Text = .LoadString("F0190")
            CMLVMateriaisAbrirMenuItem.Text = .LoadString("F0086")
            CMLVMateriaisRepetirMenuItem.Text = .LoadString("F0361")
            CMLVMateriaisExcluirMenuItem.Text = .LoadString("F0089")
            CMLVMateriaisImprimirMenuItem.Text = .LoadString("F0074")
            CMLVMateriaisActListagemMenuItem.Text = .LoadString("F3158")
            CMLVMateriaisPedidosMatMenuItem.Text = .LoadString("F2164")
            CMLVMateriaisEntradasMenuItem.Text = .LoadString("F1971")
            CMLVMateriaisSaidasMenuItem.Text = .LoadString("F1985")
            CMLVMateriaisSaidasAbastMenuItem.Text = .LoadString("F0043")
            CMLVMateriaisSaidasArtigoMenuItem.Text = .LoadString("F0431")
            CMLVMateriaisDocumentosMenuItem.Text = .LoadString("F0224")
            CMLVMateriaisObjAplicadosMenuItem.Text = .LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1521", "F0185"))
            CMLVMateriaisSubstitutosMenuItem.Text = .LoadString("F3159")
            CMLVMateriaisFornecedoresMenuItem.Text = .LoadString("F0229")
            CMLVMateriaisStockArmazensMenuItem.Text = .LoadString("F1973")
            CMLVMateriaisEstatisticasMenuItem.Text = .LoadString("F3664")
            CMLVMateriaisMovimentosMenuItem.Text = .LoadString("F1972")
            CMLVMateriaisLotesMenuItem.Text = .LoadString("F3366")

            ' menu das encomendas
            CMLVEncomendasNovoMenuItem.Text = .LoadString("F0047")
            ' Orders context menu, matching the toolbar orders drop-down keys.
            CMLVEncomendasConjuntoMenuItem.Text = .LoadString("F0190")
            CMLVEncomendasAbrirMenuItem.Text = .LoadString("F0086")
            CMLVEncomendasRepetirMenuItem.Text = .LoadString("F0361")
            CMLVEncomendasExcluirMenuItem.Text = .LoadString("F0089")
            CMLVEncomendasImprimirMenuItem.Text = .LoadString("F0074")
            CMLVEncomendasActListagemMenuItem.Text = .LoadString("F3158")
            CMLVEncomendasPedidosCmpMenuItem.Text = .LoadString("F3273")
            CMLVEncomendasEmitirMenuItem.Text = .LoadString("F0975")
            CMLVEncomendasReverterMenuItem.Text = .LoadString("F4069")
            CMLVEncomendasAnularMenuItem.Text = .LoadString("F4070")

            ' menu dos custos
            CMLVCustosNovoMenuItem.Text = .LoadString("F0047")
            ' Costs context menu. The new-item submenu repeats the toolbar new-cost entries, and
            ' the budget and contracts entries reuse their button keys.
            CMLVCustosNovoDocCustoMenuItem.Text = .LoadString("F0041")
            CMLVCustosNovoItemCustoMenuItem.Text = .LoadString("F0042")
            CMLVCustosNovoItemCustoAbastMenuItem.Text = .LoadString("F0043")
            CMLVCustosNovoItemCustoMaoObraMenuItem.Text = .LoadString("F0044")
            CMLVCustosNovoItemCustoArtigoMenuItem.Text = .LoadString("F0045")
            CMLVCustosNovoItemCustoOutroMenuItem.Text = .LoadString("F0046")
            CMLVCustosConjuntoMenuItem.Text = .LoadString("F0190")
            CMLVCustosAbrirMenuItem.Text = .LoadString("F0086")
            CMLVCustosRepetirMenuItem.Text = .LoadString("F0361")
            CMLVCustosExcluirMenuItem.Text = .LoadString("F0089")
            CMLVCustosImprimirMenuItem.Text = .LoadString("F0074")
            CMLVCustosActListagemMenuItem.Text = .LoadString("F3158")
            CMLVCustosOrcMenuItem.Text = .LoadString("F2469")
            CMLVCustosContratosMenuItem.Text = .LoadString("F4372")

            ' menu da ajuda
            CMAjudaTutoriais.Text = .LoadString("F1080")
            ' Help menu. Three entries choose their key by whether Produto equals MWW, which is a
            ' different test from the AWW/AWWE checks elsewhere.
            CMAjudaComprar.Text = .LoadString(If(Produto = "MWW", "F1744", "F3813"))
            CMAjudaTorneLin.Text = .LoadString(If(Produto = "MWW", "F1745", "F1782"))
            CMAjudaActualizar.Text = .LoadString("F2649")
            CMAjudaLegEstados.Text = .LoadString("F1706")
            CMAjudaAcerca.Text = .LoadString(If(Produto = "MWW", "F1746", "F1784"))

            ' menu do logout
            CMLogOutSair.Text = .LoadString("F1074")

            ' ---------------------------------------------
            ' tratar dos objectos dos trabalhos e custo
            ' ---------------------------------------------
            If FObjectoParam.Count <> 0 Then
                ' Rebuilds the object filter summary from FObjectoParam, with FObjectoValor as a
                ' parallel list read at the same index, so it must hold at least as many entries.
                ' When the parameter list is empty the block is skipped and FObjecto keeps its
                ' existing value.
                FObjecto = ""

                ' Each parameter is a line-break-separated list of words. Words of exactly five
                ' characters that begin with a capital F followed by a numeric remainder are
                ' replaced by their LoadString text; all other words are copied as they are. The
                ' translated words are joined with single spaces and followed by a space and the
                ' matching value.
                For I = 0 To FObjectoParam.Count - 1
                    '*************************************************
                    ' filtro todos a string FObjectoParam(i) procurando
                    ' por F numericos - de 0 a 9999
                    ' sempre que encontrar altera para linguagem
                    ' correcta
                    ' já agora corrige os espaços em branco
                    Str = ""
                    Str1 = FObjectoParam(I)

                    ' Worked example: with "F0051" & NewLine & "F0137", IndexOf finds the break at
                    ' 5. The first word passes the key test and is translated with a trailing
                    ' space. Substring(6) skips only the carriage return, and Trim removes the
                    ' remaining line feed, leaving "F0137". The loop then ends, and the final test
                    ' translates that word with no trailing space.
                    While Str1.IndexOf(Environment.NewLine) <> -1
                        ' trata a primeira palavra
                        If Str1.Substring(0, Str1.IndexOf(Environment.NewLine)).StartsWith("F") And IsNumeric(Str1.Substring(0, Str1.IndexOf(Environment.NewLine)).Substring(1)) And Str1.Substring(0, Str1.IndexOf(Environment.NewLine)).Length = 5 Then
                            ' tratar do "F"
                            Str = Str & .LoadString(Str1.Substring(0, Str1.IndexOf(Environment.NewLine))) & " "
                        Else
                            ' A word failing any part of the test, such as "f0051" (lower case),
                            ' "F12" or "F00511", is copied as written, followed by a space.
                            Str = Str & Str1.Substring(0, Str1.IndexOf(Environment.NewLine)) & " "
                        End If

                        ' retira da string em questão a palavra já tratada e um caracter
                        Str1 = Str1.Substring(Str1.IndexOf(Environment.NewLine) + 1).Trim
                    End While
                    ' tratar da última ou mesmo única palavra
                    If (Str1.StartsWith("F") And Str1.Length = 5) And IsNumeric(Str1.Substring(1)) Then
                        ' tratar do último "F"
                        Str = Str & .LoadString(Str1)
                    Else
                        ' tratar da última ou única palavra
                        Str = Str & Str1 & " "
                    End If

                    ' Já tratado os F actualizar a linguagem
                    FObjecto = FObjecto & Str.Trim() & " " & FObjectoValor(I)

                    ' Entries are separated by Environment.NewLine, with none after the last. Trim
                    ' runs before each separator is added, so an empty value doesn't leave a
                    ' trailing space. For example, two entries give "text1 v1" & NewLine & "text2
                    ' v2".
                    If I <> FObjectoParam.Count - 1 Then
                        ' coloco mais um carriage retutn depois da palavra
                        FObjecto = FObjecto.Trim() & Environment.NewLine
                    End If
                Next

                ' retirar carriage return no fim
                FObjecto = FObjecto.Trim()
            End If

            ' --------------------------
            ' tratar dos trabalhos
            ' --------------------------
            If FOTParam.Count <> 0 Then
                ' Same rebuild for the work-order filter: FOTParam with the parallel list
                ' FOTValor, written to FOT, and skipped when FOTParam is empty.
                FOT = ""

                ' The scan, translation and joining match the object block above. Only the source
                ' lists and the target string differ, so a change to the key test has to be made
                ' in all six blocks.
                For I = 0 To FOTParam.Count - 1
                    '*************************************************
                    ' filtro todos a string FOTParam(i) procurando
                    ' por F numericos - de 0 a 9999
                    ' sempre que encontrar altera para linguagem
                    ' correcta
                    ' já agora corrige os espaços em branco
                    Str = ""
                    Str1 = FOTParam(I)

                    While Str1.IndexOf(Environment.NewLine) <> -1
                        ' trata a primeira palavra
                        If Str1.Substring(0, Str1.IndexOf(Environment.NewLine)).StartsWith("F") And IsNumeric(Str1.Substring(0, Str1.IndexOf(Environment.NewLine)).Substring(1)) And Str1.Substring(0, Str1.IndexOf(Environment.NewLine)).Length = 5 Then
                            ' tratar do "F"
                            Str = Str & .LoadString(Str1.Substring(0, Str1.IndexOf(Environment.NewLine))) & " "
                        Else
                            Str = Str & Str1.Substring(0, Str1.IndexOf(Environment.NewLine)) & " "
                        End If

                        ' retira da string em questão a palavra já tratada e um caracter
                        Str1 = Str1.Substring(Str1.IndexOf(Environment.NewLine) + 1).Trim
                    End While

                    ' tratar da última ou mesmo única palavra
                    If (Str1.StartsWith("F") And Str1.Length = 5) And IsNumeric(Str1.Substring(1)) Then
                        ' tratar do último "F"
                        Str = Str & .LoadString(Str1)
                    Else
                        ' tratar da última ou única palavra
                        Str = Str & Str1 & " "
                    End If

                    ' Já tratado os F actualizar a linguagem
                    FOT = FOT & Str.Trim() & " " & FOTValor(I)

                    If I <> FOTParam.Count - 1 Then
                        ' coloco mais um carriage retutn depois da palavra
                        FOT = FOT.Trim() & Environment.NewLine
                    End If
                Next

                ' retirar carriage return no fim
                FOT = FOT.Trim()

            End If

            ' --------------------------------
            ' tratar dos mestres de Artigos        
            ' --------------------------------
            If FMateriaisMestreArtigosParam.Count <> 0 Then
                ' Same rebuild for the master-article filter, from FMateriaisMestreArtigosParam
                ' and FMateriaisMestreArtigosValor into FMateriaisMestreArtigos. The block is
                ' skipped when there are no parameters.
                FMateriaisMestreArtigos = ""

                For I = 0 To FMateriaisMestreArtigosParam.Count - 1
                    '*************************************************
                    ' filtro todos a string FMateriaisMestreArtigosParam(i) procurando
                    ' por F numericos - de 0 a 9999
                    ' sempre que encontrar altera para linguagem
                    ' correcta
                    ' já agora corrige os espaços em branco
                    Str = ""
                    Str1 = FMateriaisMestreArtigosParam(I)

                    While Str1.IndexOf(Environment.NewLine) <> -1
                        ' trata a primeira palavra
                        If Str1.Substring(0, Str1.IndexOf(Environment.NewLine)).StartsWith("F") And IsNumeric(Str1.Substring(0, Str1.IndexOf(Environment.NewLine)).Substring(1)) And Str1.Substring(0, Str1.IndexOf(Environment.NewLine)).Length = 5 Then
                            ' tratar do "F"
                            Str = Str & .LoadString(Str1.Substring(0, Str1.IndexOf(Environment.NewLine))) & " "
                        Else
                            Str = Str & Str1.Substring(0, Str1.IndexOf(Environment.NewLine)) & " "
                        End If

                        ' retira da string em questão a palavra já tratada e um caracter
                        Str1 = Str1.Substring(Str1.IndexOf(Environment.NewLine) + 1).Trim
                    End While
                    ' tratar da última ou mesmo única palavra
                    If (Str1.StartsWith("F") And Str1.Length = 5) And IsNumeric(Str1.Substring(1)) Then
                        ' tratar do último "F"
                        Str = Str & .LoadString(Str1)
                    Else
                        ' tratar da última ou única palavra
                        Str = Str & Str1 & " "
                    End If

                    ' Já tratado os F actualizar a linguagem
                    FMateriaisMestreArtigos = FMateriaisMestreArtigos & Str.Trim() & " " & FMateriaisMestreArtigosValor(I)

                    If I <> FMateriaisMestreArtigosParam.Count - 1 Then
                        ' coloco mais um carriage retutn depois da palavra
                        FMateriaisMestreArtigos = FMateriaisMestreArtigos.Trim() & Environment.NewLine
                    End If
                Next

                ' retirar carriage return no fim
                FMateriaisMestreArtigos = FMateriaisMestreArtigos.Trim()
            End If

            ' ---------------------------------
            ' tratar dos artigos armazém
            ' ---------------------------------
            If FMateriaisArmazemParam.Count <> 0 Then
                ' Same rebuild for the warehouse-article filter, from FMateriaisArmazemParam and
                ' FMateriaisArmazemValor into FMateriaisArmazem, with the same index pairing
                ' between the two lists.
                FMateriaisArmazem = ""

                For I = 0 To FMateriaisArmazemParam.Count - 1
                    '*************************************************
                    ' filtro todos a string FMateriaisArmazemParam(i) procurando
                    ' por F numericos - de 0 a 9999
                    ' sempre que encontrar altera para linguagem
                    ' correcta
                    ' já agora corrige os espaços em branco
                    Str = ""
                    Str1 = FMateriaisArmazemParam(I)

                    While Str1.IndexOf(Environment.NewLine) <> -1
                        ' trata a primeira palavra
                        If Str1.Substring(0, Str1.IndexOf(Environment.NewLine)).StartsWith("F") And IsNumeric(Str1.Substring(0, Str1.IndexOf(Environment.NewLine)).Substring(1)) And Str1.Substring(0, Str1.IndexOf(Environment.NewLine)).Length = 5 Then
                            ' tratar do "F"
                            Str = Str & .LoadString(Str1.Substring(0, Str1.IndexOf(Environment.NewLine))) & " "
                        Else
                            Str = Str & Str1.Substring(0, Str1.IndexOf(Environment.NewLine)) & " "
                        End If

                        ' retira da string em questão a palavra já tratada e um caracter
                        Str1 = Str1.Substring(Str1.IndexOf(Environment.NewLine) + 1).Trim
                    End While
                    ' tratar da última ou mesmo única palavra
                    If (Str1.StartsWith("F") And Str1.Length = 5) And IsNumeric(Str1.Substring(1)) Then
                        ' tratar do último "F"
                        Str = Str & .LoadString(Str1)
                    Else
                        ' tratar da última ou única palavra
                        Str = Str & Str1 & " "
                    End If

                    ' Já tratado os F actualizar a linguagem
                    FMateriaisArmazem = FMateriaisArmazem & Str.Trim() & " " & FMateriaisArmazemValor(I)

                    If I <> FMateriaisArmazemParam.Count - 1 Then
                        ' coloco mais um carriage retutn depois da palavra
                        FMateriaisArmazem = FMateriaisArmazem.Trim() & Environment.NewLine
                    End If
                Next

                ' retirar carriage return no fim
                FMateriaisArmazem = FMateriaisArmazem.Trim()
            End If

            ' ---------------------
            ' tratar das encomendas
            ' ---------------------
            If FEncomendaParam.Count <> 0 Then
                ' Same rebuild for the orders filter, from FEncomendaParam and FEncomendaValor
                ' into FEncomenda. A non-empty parameter list with a shorter value list would fail
                ' at the first index without a value.
                FEncomenda = ""

                For I = 0 To FEncomendaParam.Count - 1
                    '*************************************************
                    ' filtro todos a string FEncomendaParam(i) procurando
                    ' por F numericos - de 0 a 9999
                    ' sempre que encontrar altera para linguagem
                    ' correcta
                    ' já agora corrige os espaços em branco
                    Str = ""
                    Str1 = FEncomendaParam(I)

                    While Str1.IndexOf(Environment.NewLine) <> -1
                        ' trata a primeira palavra
                        If Str1.Substring(0, Str1.IndexOf(Environment.NewLine)).StartsWith("F") And IsNumeric(Str1.Substring(0, Str1.IndexOf(Environment.NewLine)).Substring(1)) And Str1.Substring(0, Str1.IndexOf(Environment.NewLine)).Length = 5 Then
                            ' tratar do "F"
                            Str = Str & .LoadString(Str1.Substring(0, Str1.IndexOf(Environment.NewLine))) & " "
                        Else
                            Str = Str & Str1.Substring(0, Str1.IndexOf(Environment.NewLine)) & " "
                        End If

                        ' retira da string em questão a palavra já tratada e um caracter
                        Str1 = Str1.Substring(Str1.IndexOf(Environment.NewLine) + 1).Trim
                    End While
                    ' tratar da última ou mesmo única palavra
                    If (Str1.StartsWith("F") And Str1.Length = 5) And IsNumeric(Str1.Substring(1)) Then
                        ' tratar do último "F"
                        Str = Str & .LoadString(Str1)
                    Else
                        ' tratar da última ou única palavra
                        Str = Str & Str1 & " "
                    End If

                    ' Já tratado os F actualizar a linguagem
                    FEncomenda = FEncomenda & Str.Trim() & " " & FEncomendaValor(I)

                    If I <> FEncomendaParam.Count - 1 Then
                        ' coloco mais um carriage retutn depois da palavra
                        FEncomenda = FEncomenda.Trim() & Environment.NewLine
                    End If
                Next

                ' retirar carriage return no fim
                FEncomenda = FEncomenda.Trim()
            End If

            ' --------------------------
            ' tratar dos doc de custo
            ' --------------------------
            If FDocCustoParam.Count <> 0 Then
                ' Same rebuild for the cost-document filter, from FDocCustoParam and
                ' FDocCustoValor into FDocCusto.
                FDocCusto = ""

                For I = 0 To FDocCustoParam.Count - 1
                    '*************************************************
                    ' filtro todos a string FDocCustoParam(i) procurando
                    ' por F numericos - de 0 a 9999
                    ' sempre que encontrar altera para linguagem
                    ' correcta
                    ' já agora corrige os espaços em branco
                    Str = ""
                    Str1 = FDocCustoParam(I)

                    While Str1.IndexOf(Environment.NewLine) <> -1
                        ' trata a primeira palavra
                        If Str1.Substring(0, Str1.IndexOf(Environment.NewLine)).StartsWith("F") And IsNumeric(Str1.Substring(0, Str1.IndexOf(Environment.NewLine)).Substring(1)) And Str1.Substring(0, Str1.IndexOf(Environment.NewLine)).Length = 5 Then
                            ' tratar do "F"
                            Str = Str & .LoadString(Str1.Substring(0, Str1.IndexOf(Environment.NewLine))) & " "
                        Else
                            Str = Str & Str1.Substring(0, Str1.IndexOf(Environment.NewLine)) & " "
                        End If

                        ' retira da string em questão a palavra já tratada e um caracter
                        Str1 = Str1.Substring(Str1.IndexOf(Environment.NewLine) + 1).Trim
                    End While
                    ' tratar da última ou mesmo única palavra
                    If (Str1.StartsWith("F") And Str1.Length = 5) And IsNumeric(Str1.Substring(1)) Then
                        ' tratar do último "F"
                        Str = Str & .LoadString(Str1)
                    Else
                        ' tratar da última ou única palavra
                        Str = Str & Str1 & " "
                    End If

                    ' Já tratado os F actualizar a linguagem
                    FDocCusto = FDocCusto & Str.Trim() & " " & FDocCustoValor(I)

                    If I <> FDocCustoParam.Count - 1 Then
                        ' coloco mais um carriage retutn depois da palavra
                        FDocCusto = FDocCusto.Trim() & Environment.NewLine
                    End If
                Next

                ' retirar carriage return no fim
                FDocCusto = FDocCusto.Trim()
            End If

            ' ----------------------------
            ' tratar dos item de custo
            ' ----------------------------
            If FItemCustoParam.Count <> 0 Then
                ' Same rebuild for the cost-item filter, from FItemCustoParam and FItemCustoValor
                ' into FItemCusto. It is the last step of the method, so all six summaries are
                ' retranslated after the controls are.
                FItemCusto = ""

                For I = 0 To FItemCustoParam.Count - 1
                    '*************************************************
                    ' filtro todos a string FItemCustoParam(i) procurando
                    ' por F numericos - de 0 a 9999
                    ' sempre que encontrar altera para linguagem
                    ' correcta
                    ' já agora corrige os espaços em branco
                    Str = ""
                    Str1 = FItemCustoParam(I)

                    While Str1.IndexOf(Environment.NewLine) <> -1
                        ' trata a primeira palavra
                        If Str1.Substring(0, Str1.IndexOf(Environment.NewLine)).StartsWith("F") And IsNumeric(Str1.Substring(0, Str1.IndexOf(Environment.NewLine)).Substring(1)) And Str1.Substring(0, Str1.IndexOf(Environment.NewLine)).Length = 5 Then
                            ' tratar do "F"
                            Str = Str & .LoadString(Str1.Substring(0, Str1.IndexOf(Environment.NewLine))) & " "
                        Else
                            Str = Str & Str1.Substring(0, Str1.IndexOf(Environment.NewLine)) & " "
                        End If

                        ' retira da string em questão a palavra já tratada e um caracter
                        Str1 = Str1.Substring(Str1.IndexOf(Environment.NewLine) + 1).Trim
                    End While
                    ' tratar da última ou mesmo única palavra
                    If (Str1.StartsWith("F") And Str1.Length = 5) And IsNumeric(Str1.Substring(1)) Then
                        ' tratar do último "F"
                        Str = Str & .LoadString(Str1)
                    Else
                        ' tratar da última ou única palavra
                        Str = Str & Str1 & " "
                    End If

                    ' Já tratado os F actualizar a linguagem
                    FItemCusto = FItemCusto & Str.Trim() & " " & FItemCustoValor(I)

                    ' As in the other blocks, only entries before the last are followed by a line
                    ' break. The final Trim after the loop removes the trailing space left when
                    ' the last value is empty.
                    If I <> FItemCustoParam.Count - 1 Then
                        ' coloco mais um carriage retutn depois da palavra
                        FItemCusto = FItemCusto.Trim() & Environment.NewLine
                    End If
                Next

                ' retirar carriage return no fim
                FItemCusto = FItemCusto.Trim()
            End If
        End With
    End Sub
End Class
