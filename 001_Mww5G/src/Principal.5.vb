' Handles clicks from the main form's toolbar buttons, their drop-down items and the context menus
' of TVPrincipal, TVObjectos and the Parque list, mostly by handing straight to a routine of
' Principal. Some handlers first call VerificarAcesso, and for a few items VerificarENCS or
' VerificarCORC, and act only when every check returns True; the checks are chained with AndAlso,
' so a failed check skips the rest. Mode handlers share state fields such as OTModoAgrupar,
' ModoVisualizacaoObjectosTV, TipoMaterial, TipoCusto and ModoVisualizacao. Each compares the
' field with its own value, does nothing when they match, and otherwise stores the new value
' before calling the routine that rebuilds the view. The OT handlers reload through CarregarOT
' only when CondAbrirOT is not empty, and several OT actions pick a single-item or a multi-item
' routine from the number of selected LVPrincipalOT objects.
Imports ObsaRen.Propriedades
Imports PluginAcessos.Acessos
Imports ObsaRen
Imports GalteTra

Partial Public Class Principal
    Inherits Form

#Region "Opções Trabalho"

    ''' <summary>
    ''' Each grouping item stores its OTAgrupamento mode in OTModoAgrupar and regroups only when the
    ''' mode changes, so a repeat click does nothing.
    ''' </summary>
    Private Sub BFVerAgruparOTSistemaMenuItem_Click(sender As Object, e As EventArgs) Handles BFVerAgruparOTSistemaMenuItem.Click
        ' OTModoAgrupar is written before ActualizarAgrupamentoOT and CarregarOT are called, so
        ' anything those calls read from the field already holds the new mode. The argument passed
        ' is the same enum value just stored.
        If OTModoAgrupar <> Enumeradores.OTAgrupamento.Sistema Then
            OTModoAgrupar = Enumeradores.OTAgrupamento.Sistema
            ActualizarAgrupamentoOT(Enumeradores.OTAgrupamento.Sistema)
            ' The reload happens only when CondAbrirOT holds a condition. With an empty string the
            ' grouping is updated but CarregarOT is not called. The stored condition is passed
            ' again with True as the second argument.
            If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
        End If
    End Sub

    ''' <summary>
    ''' Same compare, store, regroup and reload sequence as the Sistema item, with CenCusto as the
    ''' value. The ten grouping handlers differ only in their enum value, so a change to the
    ''' sequence has to be repeated in each of them.
    ''' </summary>
    Private Sub BFVerAgruparOTCenCustoMenuItem_Click(sender As Object, e As EventArgs) Handles BFVerAgruparOTCenCustoMenuItem.Click
        If OTModoAgrupar <> Enumeradores.OTAgrupamento.CenCusto Then
            OTModoAgrupar = Enumeradores.OTAgrupamento.CenCusto
            ActualizarAgrupamentoOT(Enumeradores.OTAgrupamento.CenCusto)
            If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
        End If
    End Sub

    Private Sub BFVerAgruparOTClienteMenuItem_Click(sender As Object, e As EventArgs) Handles BFVerAgruparOTClienteMenuItem.Click
        If OTModoAgrupar <> Enumeradores.OTAgrupamento.Cliente Then
            OTModoAgrupar = Enumeradores.OTAgrupamento.Cliente
            ActualizarAgrupamentoOT(Enumeradores.OTAgrupamento.Cliente)
            If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
        End If
    End Sub

    Private Sub BFVerAgruparOTTipTrabMenuItem_Click(sender As Object, e As EventArgs) Handles BFVerAgruparOTTipTrabMenuItem.Click
        If OTModoAgrupar <> Enumeradores.OTAgrupamento.TipTrab Then
            OTModoAgrupar = Enumeradores.OTAgrupamento.TipTrab
            ActualizarAgrupamentoOT(Enumeradores.OTAgrupamento.TipTrab)
            If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
        End If
    End Sub

    Private Sub BFVerAgruparOTEspecialidadeMenuItem_Click(sender As Object, e As EventArgs) Handles BFVerAgruparOTEspecialidadeMenuItem.Click
        If OTModoAgrupar <> Enumeradores.OTAgrupamento.Especialidade Then
            OTModoAgrupar = Enumeradores.OTAgrupamento.Especialidade
            ActualizarAgrupamentoOT(Enumeradores.OTAgrupamento.Especialidade)
            If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
        End If
    End Sub

    Private Sub BFVerAgruparOTEstadoMenuItem_Click(sender As Object, e As EventArgs) Handles BFVerAgruparOTEstadoMenuItem.Click
        If OTModoAgrupar <> Enumeradores.OTAgrupamento.Estado Then
            OTModoAgrupar = Enumeradores.OTAgrupamento.Estado
            ActualizarAgrupamentoOT(Enumeradores.OTAgrupamento.Estado)
            If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
        End If
    End Sub

    Private Sub BFVerAgruparOTFornecedorMenuItem_Click(sender As Object, e As EventArgs) Handles BFVerAgruparOTFornecedorMenuItem.Click
        If OTModoAgrupar <> Enumeradores.OTAgrupamento.Fornecedor Then
            OTModoAgrupar = Enumeradores.OTAgrupamento.Fornecedor
            ActualizarAgrupamentoOT(Enumeradores.OTAgrupamento.Fornecedor)
            If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
        End If
    End Sub

    Private Sub BFVerAgruparOTResponsavelMenuItem_Click(sender As Object, e As EventArgs) Handles BFVerAgruparOTResponsavelMenuItem.Click
        If OTModoAgrupar <> Enumeradores.OTAgrupamento.Responsavel Then
            OTModoAgrupar = Enumeradores.OTAgrupamento.Responsavel
            ActualizarAgrupamentoOT(Enumeradores.OTAgrupamento.Responsavel)
            If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
        End If
    End Sub

    Private Sub BFVerAgruparOTTrabPendenteMenuItem_Click(sender As Object, e As EventArgs) Handles BFVerAgruparOTTrabPendenteMenuItem.Click
        If OTModoAgrupar <> Enumeradores.OTAgrupamento.TrabPendente Then
            OTModoAgrupar = Enumeradores.OTAgrupamento.TrabPendente
            ActualizarAgrupamentoOT(Enumeradores.OTAgrupamento.TrabPendente)
            If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
        End If
    End Sub

    Private Sub BFVerAgruparOTNenhumMenuItem_Click(sender As Object, e As EventArgs) Handles BFVerAgruparOTNenhumMenuItem.Click
        ' Nenhum turns grouping off. It goes through the same regroup and reload as any other mode.
        If OTModoAgrupar <> Enumeradores.OTAgrupamento.Nenhum Then
            OTModoAgrupar = Enumeradores.OTAgrupamento.Nenhum
            ActualizarAgrupamentoOT(Enumeradores.OTAgrupamento.Nenhum)
            If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
        End If
    End Sub

#End Region

#Region "Registos"

    ''' <summary>
    ''' Opens the button's drop-down on a click of the button itself, so the Registos items are
    ''' reached with one click. BFObjectos, BFTrabalhos, BFSaidas, BFMateriais, BFEncomendas,
    ''' BFFerramentas and BFPlugin do the same.
    ''' </summary>
    Private Sub BFRegistos_Click(sender As Object, e As EventArgs) Handles BFRegistos.Click
        BFRegistos.ShowDropDown()
    End Sub

    Private Sub BFRegistosMaoObraMenuItem_Click(sender As Object, e As EventArgs) Handles BFRegistosMaoObraMenuItem.Click
        RegistosMaoObra()
    End Sub

    Private Sub BFRegistosArtigoMenuItem_Click(sender As Object, e As EventArgs) Handles BFRegistosArtigoMenuItem.Click
        RegistosArtigo()
    End Sub

    Private Sub BFRegistosOutrosMenuItem_Click(sender As Object, e As EventArgs) Handles BFRegistosOutrosMenuItem.Click
        RegistosOutros()
    End Sub

    Private Sub BFRegistosAbastMenuItem_Click(sender As Object, e As EventArgs) Handles BFRegistosAbastMenuItem.Click
        RegistosAbastecimento()
    End Sub

    Private Sub BFRegistosFuncMenuItem_Click(sender As Object, e As EventArgs) Handles BFRegistosFuncMenuItem.Click
        RegistosFuncionamento()
    End Sub

#End Region

#Region "Analises"

    Private Sub BFAnalises_Click(sender As Object, e As EventArgs) Handles BFAnalises.Click
        ParametrosObjectos()
    End Sub

#End Region

#Region "Objectos"

    Private Sub BFObjectos_Click(sender As Object, e As EventArgs) Handles BFObjectos.Click
        BFObjectos.ShowDropDown()
    End Sub

    Private Sub BFObjectosPlanManutMenuItem_Click(sender As Object, e As EventArgs) Handles BFObjectosPlanManutMenuItem.Click
        PlanosManutencao()
    End Sub

    Private Sub BFObjectosOTMenuItem_Click(sender As Object, e As EventArgs) Handles BFObjectosOTMenuItem.Click
        OT()
    End Sub

    Private Sub BFObjectosTrfPendentesMenuItem_Click(sender As Object, e As EventArgs) Handles BFObjectosTrfPendentesMenuItem.Click
        TarefasPendentes()
    End Sub

    Private Sub BFObjectosDocumentosMenuItem_Click(sender As Object, e As EventArgs) Handles BFObjectosDocumentosMenuItem.Click
        DocumentosObjecto()
    End Sub

    Private Sub BFObjectosArtAplicadosMenuItem_Click(sender As Object, e As EventArgs) Handles BFObjectosArtAplicadosMenuItem.Click
        ArtigosAplicadosObjecto()
    End Sub

    Private Sub BFObjectosTempoReqMenuItem_Click(sender As Object, e As EventArgs) Handles BFObjectosTempoReqMenuItem.Click
        TempoRequeridoObjectos()
    End Sub

    Private Sub BFObjectosTempoFuncMenuItem_Click(sender As Object, e As EventArgs) Handles BFObjectosTempoFuncMenuItem.Click
        TempoFuncionamentoObjectos()
    End Sub

    Private Sub BFObjectosTempoIndispMenuItem_Click(sender As Object, e As EventArgs) Handles BFObjectosTempoIndispMenuItem.Click
        TempoIndisponibilidadeObjectos()
    End Sub

    Private Sub BFObjectosPontosLeituraMenuItem_Click(sender As Object, e As EventArgs) Handles BFObjectosPontosLeituraMenuItem.Click
        PontosLeitura()
    End Sub

    Private Sub BFObjectosHistoricoMenuItem_Click(sender As Object, e As EventArgs) Handles BFObjectosHistoricoMenuItem.Click
        HistoricoUtilizacao()
    End Sub

#End Region

#Region "Pedido Manutenção"

    Private Sub BFPedidosMan_Click(sender As Object, e As EventArgs) Handles BFPedidosMan.Click
        ' Show alone leaves a minimized form minimized, so the handler also brings PedManutenção
        ' to the front and sets it back to Normal when it was minimized. A form already visible
        ' and not minimized is only raised, and a maximized one stays maximized.
        PedManutenção.Show()
        PedManutenção.BringToFront()
        If PedManutenção.WindowState = FormWindowState.Minimized Then
            PedManutenção.WindowState = FormWindowState.Normal
        End If
    End Sub

#End Region

#Region "Calendario"

    Private Sub BFCalendarioOTS_Click(sender As Object, e As EventArgs) Handles BFCalendarioOTS.Click
        PlaneamentoGrafico()
    End Sub

#End Region

#Region "Projectos"

    Private Sub BFProjectos_Click(sender As Object, e As EventArgs) Handles BFProjectos.Click
        Projectos()
    End Sub

#End Region

#Region "Trabalhos"

    Private Sub BFTrabalhos_Click(sender As Object, e As EventArgs) Handles BFTrabalhos.Click
        BFTrabalhos.ShowDropDown()
    End Sub

    Private Sub BFTrabalhosActDatasMenuItem_Click(sender As Object, e As EventArgs) Handles BFTrabalhosActDatasMenuItem.Click
        ' The whole action runs only when VerificarAcesso returns True for the user and the code
        ' MAN002. The other Trabalhos actions below that are checked use MAN001 instead.
        If VerificarAcesso(Utilizador, "MAN002", True) Then
            ' ActualizarDatasOT reports failure with False. In that case the user gets the F1089
            ' message under the F0020 title, focus goes back to LVPrincipalOT, and no reload is
            ' done. On True the OT data is reloaded with CondAbrirOT, unless that condition is
            ' empty.
            If ActualizarDatasOT() = False Then
                MsgBox(LoadString("F1089"), MsgBoxStyle.Information, LoadString("F0020"))
                LVPrincipalOT.Select()
                LVPrincipalOT.Focus()
            Else
                If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
            End If
        End If
    End Sub

    Private Sub BFTrabalhosReprogramarMenuItem_Click(sender As Object, e As EventArgs) Handles BFTrabalhosReprogramarMenuItem.Click
        If VerificarAcesso(Utilizador, "MAN001", True) Then
            ' Exactly one selected object takes the single-item path. Any other count, zero
            ' included, goes to ReprogramarOTSeleccionadas, so that routine also receives the
            ' empty-selection case.
            If LVPrincipalOT.SelectedObjects.Count = 1 Then
                ReprogramarOT()
            Else
                ReprogramarOTSeleccionadas()
            End If
        End If
    End Sub

    Private Sub BFTrabalhosEmitirMenuItem_Click(sender As Object, e As EventArgs) Handles BFTrabalhosEmitirMenuItem.Click
        If VerificarAcesso(Utilizador, "MAN001", True) Then
            ' Same split on the selection count as Reprogramar: one object goes to EmitirOT, any
            ' other count goes to EmitirOTSeleccionadas.
            If LVPrincipalOT.SelectedObjects.Count = 1 Then
                EmitirOT()
            Else
                EmitirOTSeleccionadas()
            End If
        End If
    End Sub

    Private Sub BFTrabalhosTerminarMenuItem_Click(sender As Object, e As EventArgs) Handles BFTrabalhosTerminarMenuItem.Click
        If VerificarAcesso(Utilizador, "MAN001", True) Then
            ' Unlike Reprogramar, Emitir and Encerrar, this action has no split on the selection
            ' count. TerminarOT is called whatever the number of selected objects.
            TerminarOT()
        End If
    End Sub

    Private Sub BFTrabalhosEncerrarMenuItem_Click(sender As Object, e As EventArgs) Handles BFTrabalhosEncerrarMenuItem.Click
        If VerificarAcesso(Utilizador, "MAN001", True) Then
            ' Same single-versus-other split as Reprogramar and Emitir, under the MAN001 check.
            If LVPrincipalOT.SelectedObjects.Count = 1 Then
                EncerrarOT()
            Else
                EncerrarOTSeleccionadas()
            End If
        End If
    End Sub

    Private Sub BFTrabalhosReverterMenuItem_Click(sender As Object, e As EventArgs) Handles BFTrabalhosReverterMenuItem.Click
        ReverterOT()
    End Sub

    Private Sub BFTrabalhosRegistosRegMaoObra_Click(sender As Object, e As EventArgs) Handles BFTrabalhosRegistosRegMaoObra.Click
        RegistosMaoObraOT()
    End Sub

    Private Sub BFTrabalhosRegistosRegArtigo_Click(sender As Object, e As EventArgs) Handles BFTrabalhosRegistosRegArtigo.Click
        RegistosArtigoOT()
    End Sub

    Private Sub BFTrabalhosRegistosRegOutros_Click(sender As Object, e As EventArgs) Handles BFTrabalhosRegistosRegOutros.Click
        RegistosOutrosOT()
    End Sub

    Private Sub BFTrabalhosLogOT_Click(sender As Object, e As EventArgs) Handles BFTrabalhosLogOT.Click
        LogOT()
    End Sub

#End Region

#Region "Documentos"

    Private Sub BFDocumentos_Click(sender As Object, e As EventArgs) Handles BFDocumentos.Click
        DocumentosArtigo()
    End Sub

#End Region

#Region "Objectos Aplicados"

    Private Sub BFObjAplicados_Click(sender As Object, e As EventArgs) Handles BFObjAplicados.Click
        ObjectosAplicados()
    End Sub

#End Region

#Region "Substitutos"

    Private Sub BFSubstitutos_Click(sender As Object, e As EventArgs) Handles BFSubstitutos.Click
        ArtigosSubstitutos()
    End Sub

#End Region

#Region "PedidosMat"

    Private Sub BFPedidosMat_Click(sender As Object, e As EventArgs) Handles BFPedidosMat.Click
        ' Same show, raise and restore steps as the PedManutenção button, applied to PedArmazem.
        PedArmazem.Show()
        PedArmazem.BringToFront()
        If PedArmazem.WindowState = FormWindowState.Minimized Then
            PedArmazem.WindowState = FormWindowState.Normal
        End If
    End Sub

#End Region

#Region "Entradas"

    Private Sub BFEntradas_Click(sender As Object, e As EventArgs) Handles BFEntradas.Click
        EntradasArmazem()
    End Sub

#End Region

#Region "Saídas"

    Private Sub BFSaidas_Click(sender As Object, e As EventArgs) Handles BFSaidas.Click
        BFSaidas.ShowDropDown()
    End Sub

    Private Sub BFSaidasArtigoMenuItem_Click(sender As Object, e As EventArgs) Handles BFSaidasArtigoMenuItem.Click
        SaidasArmazemArtigo()
    End Sub

    Private Sub BFSaidasAbastecimentoMenuItem_Click(sender As Object, e As EventArgs) Handles BFSaidasAbastecimentoMenuItem.Click
        SaidasArmazemAbastecimento()
    End Sub

#End Region

#Region "Materiais"

    Private Sub BFMateriais_Click(sender As Object, e As EventArgs) Handles BFMateriais.Click
        BFMateriais.ShowDropDown()
    End Sub

    Private Sub BFMateriaisDocumentosMenuItem_Click(sender As Object, e As EventArgs) Handles BFMateriaisDocumentosMenuItem.Click
        ' Calls the same routine as the BFDocumentos button. The Materiais drop-down repeats
        ' BFDocumentos, BFObjAplicados and BFSubstitutos, so both entry points lead to the same
        ' methods.
        DocumentosArtigo()
    End Sub

    Private Sub BFMateriaisObjAplicadosMenuItem_Click(sender As Object, e As EventArgs) Handles BFMateriaisObjAplicadosMenuItem.Click
        ObjectosAplicados()
    End Sub

    Private Sub BFMateriaisSubstitutosMenuItem_Click(sender As Object, e As EventArgs) Handles BFMateriaisSubstitutosMenuItem.Click
        ArtigosSubstitutos()
    End Sub

    Private Sub BFMateriaisFornecedoresMenuItem_Click(sender As Object, e As EventArgs) Handles BFMateriaisFornecedoresMenuItem.Click
        FornecedoresArtigo()
    End Sub

    Private Sub BFMateriaisStockArmazensMenuItem_Click(sender As Object, e As EventArgs) Handles BFMateriaisStockArmazensMenuItem.Click
        StockArmazens()
    End Sub

    Private Sub BFMateriaisEstatisticasMenuItem_Click(sender As Object, e As EventArgs) Handles BFMateriaisEstatisticasMenuItem.Click
        EstatisticasArtigo()
    End Sub

    Private Sub BFMateriaisMovimentosMenuItem_Click(sender As Object, e As EventArgs) Handles BFMateriaisMovimentosMenuItem.Click
        Movimentos()
    End Sub

    Private Sub BFMateriaisLotesMenuItem_Click(sender As Object, e As EventArgs) Handles BFMateriaisLotesMenuItem.Click
        Lotes()
    End Sub

#End Region

#Region "Pedido Compra"

    Private Sub BFPedidosCmp_Click(sender As Object, e As EventArgs) Handles BFPedidosCmp.Click
        ' Same show, raise and restore steps as the PedManutenção button, applied to PedCompra.
        PedCompra.Show()
        PedCompra.BringToFront()
        If PedCompra.WindowState = FormWindowState.Minimized Then
            PedCompra.WindowState = FormWindowState.Normal
        End If
    End Sub

#End Region

#Region "Encomenda"

    Private Sub BFEncomendas_Click(sender As Object, e As EventArgs) Handles BFEncomendas.Click
        BFEncomendas.ShowDropDown()
    End Sub

    Private Sub BFEncomendasEmitirMenuItem_Click(sender As Object, e As EventArgs) Handles BFEncomendasEmitirMenuItem.Click
        ' VerificarENCS is asked first. Through AndAlso, VerificarAcesso with ENC001 is asked only
        ' when VerificarENCS returned True, and EmitirEncomenda runs only when both pass. Reverter
        ' and Anular use the same pair of checks.
        If VerificarENCS(Utilizador, True) AndAlso VerificarAcesso(Utilizador, "ENC001", True) Then EmitirEncomenda()
    End Sub

    Private Sub BFEncomendasReverterMenuItem_Click(sender As Object, e As EventArgs) Handles BFEncomendasReverterMenuItem.Click
        If VerificarENCS(Utilizador, True) AndAlso VerificarAcesso(Utilizador, "ENC001", True) Then ReverterEmissaoEncomenda()
    End Sub

    Private Sub BFEncomendasAnularMenuItem_Click(sender As Object, e As EventArgs) Handles BFEncomendasAnularMenuItem.Click
        If VerificarENCS(Utilizador, True) AndAlso VerificarAcesso(Utilizador, "ENC001", True) Then AnularEncomenda()
    End Sub

#End Region

#Region "Orçamento"

    Private Sub BFOrcCustos_Click(sender As Object, e As EventArgs) Handles BFOrcCustos.Click
        OrcManutencao()
    End Sub

#End Region


#Region "Contratos"

    Private Sub BFContratos_Click(sender As Object, e As EventArgs) Handles BFContratos.Click
        Contratos()
    End Sub

#End Region


#Region "Ferramentas"

    Private Sub BFFerramentas_Click(sender As Object, e As EventArgs) Handles BFFerramentas.Click
        BFFerramentas.ShowDropDown()
    End Sub

    Private Sub BFFerramentasRegMaoObraMenuItem_Click(sender As Object, e As EventArgs) Handles BFFerramentasRegMaoObraMenuItem.Click
        RegistosMaoObraOrg()
    End Sub

    Private Sub BFFerramentasRegArtigoMenuItem_Click(sender As Object, e As EventArgs) Handles BFFerramentasRegArtigoMenuItem.Click
        RegistosArtigoOrg()
    End Sub

    Private Sub BFFerramentasRegOutrosMenuItem_Click(sender As Object, e As EventArgs) Handles BFFerramentasRegOutrosMenuItem.Click
        RegistosOutrosOrg()
    End Sub

    Private Sub BFFerramentasAnaliseABCObjectosMenuItem_Click(sender As Object, e As EventArgs) Handles BFFerramentasAnaliseABCObjectosMenuItem.Click
        AnaliseABCObjectos()
    End Sub

    Private Sub BFFerramentasArvObjMenuItem_Click(sender As Object, e As EventArgs) Handles BFFerramentasArvObjMenuItem.Click
        ArvoreObjectos()
    End Sub

    Private Sub BFFerramentasPlanoTrabMenuItem_Click(sender As Object, e As EventArgs) Handles BFFerramentasPlanoTrabMenuItem.Click
        PlanoTrabalhos()
    End Sub

    Private Sub BFFerramentasHistOTMenuItem_Click(sender As Object, e As EventArgs) Handles BFFerramentasHistOTMenuItem.Click
        ' Several Ferramentas items are gated by their own access code: PAR017 here, then PAR021,
        ' MAT014, CST005 and CST007 below. The remaining items call their routine with no check in
        ' the handler.
        If VerificarAcesso(Utilizador, "PAR017", True) Then HistoricoOTCompleto()
    End Sub

    Private Sub BFFerramentasObjMultiMenuItem_Click(sender As Object, e As EventArgs) Handles BFFerramentasObjMultiMenuItem.Click
        If VerificarAcesso(Utilizador, "PAR021", True) Then AbrirObjectoMulti()
    End Sub

    Private Sub BFFerramentasOTMultiMenuItem_Click(sender As Object, e As EventArgs) Handles BFFerramentasOTMultiMenuItem.Click
        AbrirOTMulti()
    End Sub

    Private Sub BFFerramentasMFalhaMenuItem_Click(sender As Object, e As EventArgs) Handles BFFerramentasMFalhaMenuItem.Click
        ModoFalha()
    End Sub

    Private Sub BFFerramentasCargaTrabMenuItem_Click(sender As Object, e As EventArgs) Handles BFFerramentasCargaTrabMenuItem.Click
        CargaTrabalhos()
    End Sub

    Private Sub BFFerramentasInventariosMenuItem_Click(sender As Object, e As EventArgs) Handles BFFerramentasInventariosMenuItem.Click
        Inventarios()
    End Sub

    Private Sub BFFerramentasPedidosCmpMenuItem_Click(sender As Object, e As EventArgs) Handles BFFerramentasPedidosCmpMenuItem.Click
        PedidosCompraArtigos()
    End Sub

    Private Sub BFFerramentasTransferenciasMenuItem_Click(sender As Object, e As EventArgs) Handles BFFerramentasTransferenciasMenuItem.Click
        TransferenciasArmazem()
    End Sub

    Private Sub BFFerramentasDevolucoesMenuItem_Click(sender As Object, e As EventArgs) Handles BFFerramentasDevolucoesMenuItem.Click
        Devolucoes()
    End Sub

    Private Sub BFFerramentasReporStockMenuItem_Click(sender As Object, e As EventArgs) Handles BFFerramentasReporStockMenuItem.Click
        If VerificarAcesso(Utilizador, "MAT014", True) Then ReporStock()
    End Sub

    Private Sub BFFerramentasAnaliseABCArtigosMenuItem_Click(sender As Object, e As EventArgs) Handles BFFerramentasAnaliseABCArtigosMenuItem.Click
        AnaliseABCArtigos()
    End Sub

    Private Sub BFFerramentasValStockMenuItem_Click(sender As Object, e As EventArgs) Handles BFFerramentasValStockMenuItem.Click
        ValoresStock()
    End Sub

    Private Sub BFFerramentasArquivarDocCustoMenuItem_Click(sender As Object, e As EventArgs) Handles BFFerramentasArquivarDocCustoMenuItem.Click
        ' Archiving and unarchiving both need VerificarCORC first and then a separate access code
        ' each, CST005 to archive and CST007 to unarchive. A user can therefore hold one right
        ' without the other.
        If VerificarCORC(Utilizador, True) AndAlso VerificarAcesso(Utilizador, "CST005", True) Then ArquivarDocumentosCusto()
    End Sub

    Private Sub BFFerramentasDesarquivarDocCustoMenuItem_Click(sender As Object, e As EventArgs) Handles BFFerramentasDesarquivarDocCustoMenuItem.Click
        If VerificarCORC(Utilizador, True) AndAlso VerificarAcesso(Utilizador, "CST007", True) Then DesarquivarDocumentosCusto()
    End Sub

    Private Sub BFFerramentasContratosMenuItem_Click(sender As Object, e As EventArgs) Handles BFFerramentasContratosMenuItem.Click
        ' Reaches the same Contratos routine as the BFContratos button.
        Contratos()
    End Sub

    Private Sub BFFerramentasGuiasTransporteMenuItem_Click(sender As Object, e As EventArgs) Handles BFFerramentasGuiasTransporteMenuItem.Click
        GuiasTransporte()
    End Sub

    Private Sub BFFerramentasParamAutoMenuItem_Click(sender As Object, e As EventArgs) Handles BFFerramentasParamAutoMenuItem.Click
        ActualizarParametrosAutomaticos()
    End Sub

#End Region

#Region "Plugin"

    Private Sub BFPlugin_Click(sender As Object, e As EventArgs) Handles BFPlugin.Click
        BFPlugin.ShowDropDown()
    End Sub

#End Region

#Region "Parâmetros"

    Private Sub BFParam_Click(sender As Object, e As EventArgs) Handles BFParam.Click
        ' PosBF is the screen point that SC1.PointToScreen returns for SC1.Bounds.Location. The
        ' panel's top and right edge are placed from it.
        Dim PosBF As Point = SC1.PointToScreen(SC1.Bounds.Location)

        With FMenuParam
            ' Tag is the only setting that differs between this handler and BFUtilizador_Click,
            ' which sets "Utilizador". FPrincipal gives the shared FMenuParam a reference to this
            ' form.
            .Tag = "Param"
            .FPrincipal = Me
            ' The panel keeps its own width but takes SC1's height.
            .Size = New Size(.Width, SC1.Bounds.Height)
            ' X puts the panel's right edge at PosBF.X plus SC1's width. For example, with PosBF.X
            ' = 100, SC1 width 1200 and panel width 300, X = 100 + 1200 - 300 = 1000, and the
            ' right edge falls at 1300. Y is PosBF.Y unchanged.
            .Location = New Point(PosBF.X + SC1.Bounds.Width - .Width, PosBF.Y)
            .Ver = True
            .Show()
        End With
    End Sub

#End Region

#Region "Utilizador"

    Private Sub BFUtilizador_Click(sender As Object, e As EventArgs) Handles BFUtilizador.Click
        Dim PosBF As Point = SC1.PointToScreen(SC1.Bounds.Location)

        With FMenuParam
            .Tag = "Utilizador"
            .FPrincipal = Me
            .Size = New Size(.Width, SC1.Bounds.Height)
            .Location = New Point(PosBF.X + SC1.Bounds.Width - .Width, PosBF.Y)
            .Ver = True
            .Show()
        End With
    End Sub

#End Region

#Region "Menu Principal TreeView"

#Region "Carrega Dados"

    Private Sub CMTVPrincipalCarregaDados_Click(sender As Object, e As EventArgs) Handles CMTVPrincipalCarregaDados.Click
        ' Modulo is matched as a plain string. Any value other than the five listed loads nothing.
        If Modulo = "Parque" Then
            CarregarDadosObjectos()
        ElseIf Modulo = "Trabalhos" Then
            CarregarDadosTrabalhos()
        ElseIf Modulo = "Materiais" Then
            CarregarDadosMateriais()
        ElseIf Modulo = "Encomendas" Then
            CarregarDadosEncomendas()
        ElseIf Modulo = "Custos" Then
            CarregarDadosCustos()
        End If
    End Sub

#End Region

#Region "Expandir Tudo"

    Private Sub CMTVPrincipalExpandirTudo_Click(sender As Object, e As EventArgs) Handles CMTVPrincipalExpandirTudo.Click
        ' With no selected node the handler does nothing, so ExpandAll is never called on Nothing.
        If TVPrincipal.SelectedNode IsNot Nothing Then
            Cursor = Cursors.WaitCursor

            ' BeginUpdate holds off redrawing while ExpandAll opens every descendant of the node,
            ' and EndUpdate repaints once at the end. The wait cursor covers that time.
            TVPrincipal.BeginUpdate()

            TVPrincipal.SelectedNode.ExpandAll()

            TVPrincipal.EndUpdate()

            Cursor = Cursors.Default
        End If
    End Sub

#End Region

#Region "Fechar Tudo"

    Private Sub CMTVPrincipalFecharTudo_Click(sender As Object, e As EventArgs) Handles CMTVPrincipalFecharTudo.Click
        If TVPrincipal.SelectedNode IsNot Nothing Then
            Cursor = Cursors.WaitCursor

            TVPrincipal.BeginUpdate()

            ' Collapse(False) closes the node and all of its child nodes too, so a later single
            ' expand shows only the first level below it.
            TVPrincipal.SelectedNode.Collapse(False)

            TVPrincipal.EndUpdate()

            Cursor = Cursors.Default
        End If
    End Sub

#End Region

#Region "Tempos"

    Private Sub CMTVPrincipalTemposTempoReq_Click(sender As Object, e As EventArgs) Handles CMTVPrincipalTemposTempoReq.Click
        ' Each of the three Tempos items needs a selected node in TVPrincipal. With no selection
        ' it does nothing.
        If TVPrincipal.SelectedNode IsNot Nothing Then
            TempoRequeridoSistemas()
        End If
    End Sub

    Private Sub CMTVPrincipalTemposTempoFunc_Click(sender As Object, e As EventArgs) Handles CMTVPrincipalTemposTempoFunc.Click
        If TVPrincipal.SelectedNode IsNot Nothing Then
            TempoFuncionamentoSistemas()
        End If
    End Sub

    Private Sub CMTVPrincipalTemposTempoIndisp_Click(sender As Object, e As EventArgs) Handles CMTVPrincipalTemposTempoIndisp.Click
        If TVPrincipal.SelectedNode IsNot Nothing Then
            TempoIndisponibilidadeSistemas()
        End If
    End Sub

#End Region

#Region "Parâmetros"

    Private Sub CMTVPrincipalParametros_Click(sender As Object, e As EventArgs) Handles CMTVPrincipalParametros.Click
        If TVPrincipal.SelectedNode IsNot Nothing Then
            If Modulo = "Parque" Then
                ' In the Parque module the routine is chosen from ModoVisualizacaoObjectosTV.
                ' "Localizacoes", which CMTVParqueLocalizacoes_Click can set, matches none of the
                ' branches, so nothing opens in that mode.
                If ModoVisualizacaoObjectosTV = "Sistemas" Then
                    ParametrosSistemas()
                ElseIf ModoVisualizacaoObjectosTV = "CenCusto" Then
                    ParametrosCentrosCusto()
                ElseIf ModoVisualizacaoObjectosTV = "Clientes" Then
                    ParametrosCliemtes()
                End If
            ElseIf Modulo = "Trabalhos" Then
                ' In Trabalhos the tree mode is not consulted. Any Modulo other than Parque or
                ' Trabalhos opens nothing.
                ParametrosTipoTrabalho()
            End If
        End If
    End Sub

#End Region

#Region "Actualizar"

    Private Sub CMTVPrincipalActualizar_Click(sender As Object, e As EventArgs) Handles CMTVPrincipalActualizar.Click
        ActualizarTreeView()
    End Sub

#End Region

#End Region

#Region "Menu Parque TreeView"

    Private Sub CMTVParqueSistemas_Click(sender As Object, e As EventArgs) Handles CMTVParqueSistemas.Click
        ' The tree mode is changed and rebuilt only when it differs from the current one, so
        ' picking the active mode again costs nothing. All four Parque tree items follow this
        ' pattern.
        If ModoVisualizacaoObjectosTV <> "Sistemas" Then
            ModoVisualizacaoObjectosTV = "Sistemas"
            ActualizarModoVisualizacaoObjectosArvore()
        End If
    End Sub

    Private Sub CMTVParqueCenCusto_Click(sender As Object, e As EventArgs) Handles CMTVParqueCenCusto.Click
        If ModoVisualizacaoObjectosTV <> "CenCusto" Then
            ModoVisualizacaoObjectosTV = "CenCusto"
            ActualizarModoVisualizacaoObjectosArvore()
        End If
    End Sub

    Private Sub CMTVParqueClientes_Click(sender As Object, e As EventArgs) Handles CMTVParqueClientes.Click
        If ModoVisualizacaoObjectosTV <> "Clientes" Then
            ModoVisualizacaoObjectosTV = "Clientes"
            ActualizarModoVisualizacaoObjectosArvore()
        End If
    End Sub

    Private Sub CMTVParqueLocalizacoes_Click(sender As Object, e As EventArgs) Handles CMTVParqueLocalizacoes.Click
        If ModoVisualizacaoObjectosTV <> "Localizacoes" Then
            ModoVisualizacaoObjectosTV = "Localizacoes"
            ActualizarModoVisualizacaoObjectosArvore()
        End If
    End Sub

#End Region

#Region "Menu Materiais TreeView"

    Private Sub CMTVMateriaisMestreArtigos_Click(sender As Object, e As EventArgs) Handles CMTVMateriaisMestreArtigos.Click
        If TipoMaterial <> "MestreArtigos" Then
            ' SaveListView runs while TipoMaterial still holds the previous value. LoadListView
            ' runs last, after ActualizarModulo, CarregarTreeView and CarregarListView have run
            ' for the new type.
            SaveListView()

            TipoMaterial = "MestreArtigos"

            ActualizarModulo()

            ' Application.DoEvents processes pending window messages after ActualizarModulo, so
            ' queued painting and input are handled before the tree and list loads start. Handlers
            ' of other controls can also run at this point.
            Application.DoEvents()

            CarregarTreeView()

            CarregarListView()

            LoadListView()
        End If
    End Sub

    Private Sub CMTVMateriaisArmazem_Click(sender As Object, e As EventArgs) Handles CMTVMateriaisArmazem.Click
        ' Same save, switch, refresh and load order as the MestreArtigos item, with "Armazem" as
        ' the value.
        If TipoMaterial <> "Armazem" Then
            SaveListView()

            TipoMaterial = "Armazem"

            ActualizarModulo()

            Application.DoEvents()

            CarregarTreeView()

            CarregarListView()

            LoadListView()
        End If
    End Sub

#End Region

#Region "Menu Custos TreeView"

    Private Sub CMTVCustosDocCusto_Click(sender As Object, e As EventArgs) Handles CMTVCustosDocCusto.Click
        ' Same save, switch, refresh and load order as the Materiais items, driven here by
        ' TipoCusto with the values "Documento" and "Item".
        If TipoCusto <> "Documento" Then
            SaveListView()

            TipoCusto = "Documento"

            ActualizarModulo()

            Application.DoEvents()

            CarregarTreeView()

            CarregarListView()

            LoadListView()
        End If
    End Sub

    Private Sub CMTVCustosItemCustos_Click(sender As Object, e As EventArgs) Handles CMTVCustosItemCustos.Click
        If TipoCusto <> "Item" Then
            SaveListView()

            TipoCusto = "Item"

            ActualizarModulo()

            Application.DoEvents()

            CarregarTreeView()

            CarregarListView()

            LoadListView()
        End If
    End Sub

#End Region

#Region "Menu Parque ListView"

    Private Sub CMLVParqueNovoMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVParqueNovoMenuItem.Click
        ' A new entry needs both PAR001 and PAR018, and AndAlso skips the second check when the
        ' first fails.
        If VerificarAcesso(Utilizador, "PAR001", True) AndAlso VerificarAcesso(Utilizador, "PAR018", True) Then
            ' Produto "AWW" or "AWWE" selects the Viatura routine, and any other Produto selects
            ' the Objecto one. Abrir and Repetir below choose the same way.
            If Produto = "AWW" Or Produto = "AWWE" Then
                IncluirViatura()
            Else
                IncluirObjecto()
            End If
        End If
    End Sub

    Private Sub CMLVParqueConjuntoMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVParqueConjuntoMenuItem.Click
        With FiltroObjectos
            ' Tag is cleared before the dialog opens, so no Tag from an earlier use is carried
            ' into this call.
            .Tag = ""

            ' Only an OK result changes state. CarregamentoObjectos, LBLVLimpar and Filtro are all
            ' set before the reload, so they are already in place when the loader runs. Any other
            ' result leaves everything as it was.
            If .ShowDialog = DialogResult.OK Then
                CarregamentoObjectos = 3
                LBLVLimpar.Enabled = True
                Filtro = True
                ' The dialog's Condição goes to the list loader or the tree loader according to
                ' ModoVisualizacaoObjectos. When the mode is neither "Lista" nor "Arvore", the
                ' flags above are set but nothing reloads.
                If ModoVisualizacaoObjectos = "Lista" Then
                    CarregarObjectosListView(.Condição, True)
                ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                    CarregarObjectosTreeView(.Condição, True)
                End If
            End If
        End With
    End Sub

    Private Sub CMLVParqueAbrirMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVParqueAbrirMenuItem.Click
        If Produto = "AWW" Or Produto = "AWWE" Then
            AbrirViatura()
        Else
            AbrirObjecto()
        End If
    End Sub

    '******************************************************************************************************************

    Private Sub CMLVParqueRepetirMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVParqueRepetirMenuItem.Click
        ' Repeating needs only PAR001, while creating a new entry also needs PAR018.
        If VerificarAcesso(Utilizador, "PAR001", True) Then
            If Produto = "AWW" Or Produto = "AWWE" Then
                RepetirViatura()
            Else
                RepetirObjecto()
            End If
        End If
    End Sub

    '******************************************************************************************************************

    Private Sub CMLVParqueExcluirMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVParqueExcluirMenuItem.Click
        ' Deleting needs both PAR001 and PAR020, with the second asked only when the first passes.
        If VerificarAcesso(Utilizador, "PAR001", True) AndAlso VerificarAcesso(Utilizador, "PAR020", True) Then ExcluirObjecto()
    End Sub

    '*************************************************************************************************************************

    Private Sub CMLVParqueExpandirMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVParqueExpandirMenuItem.Click
        ' Mirrors the TVPrincipal expand handler for TVObjectos: it needs a selected node and
        ' expands its whole subtree with redrawing held off.
        If TVObjectos.SelectedNode IsNot Nothing Then
            Cursor = Cursors.WaitCursor

            TVObjectos.BeginUpdate()

            TVObjectos.SelectedNode.ExpandAll()

            TVObjectos.EndUpdate()

            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub CMLVParqueFecharMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVParqueFecharMenuItem.Click
        If TVObjectos.SelectedNode IsNot Nothing Then
            Cursor = Cursors.WaitCursor

            ' Collapse(False) also collapses every child node of the selected node.
            TVObjectos.SelectedNode.Collapse(False)

            Cursor = Cursors.Default
        End If
    End Sub

    '***************************************************************************************************************************

    Private Sub CMLVParqueActListagemMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVParqueActListagemMenuItem.Click
        ActualizarListagemObjectos()
    End Sub

    '***************************************************************************************************************************

    Private Sub CMLVParqueVerParque_Click(sender As Object, e As EventArgs) Handles CMLVParqueVerParque.Click
        ' The three view items store "Parque", "Viatura" or "DMM" in ModoVisualizacao and call
        ' ActualizarModoVisualizacao only on a change. A click on the view already active does
        ' nothing.
        If ModoVisualizacao <> "Parque" Then
            ModoVisualizacao = "Parque"
            ActualizarModoVisualizacao()
        End If
    End Sub

    Private Sub CMLVParqueVerViatura_Click(sender As Object, e As EventArgs) Handles CMLVParqueVerViatura.Click
        If ModoVisualizacao <> "Viatura" Then
            ModoVisualizacao = "Viatura"
            ActualizarModoVisualizacao()
        End If
    End Sub

    Private Sub CMLVParqueVerEMM_Click(sender As Object, e As EventArgs) Handles CMLVParqueVerEMM.Click
        If ModoVisualizacao <> "DMM" Then
            ModoVisualizacao = "DMM"
            ActualizarModoVisualizacao()
        End If
    End Sub

#End Region
End Class
