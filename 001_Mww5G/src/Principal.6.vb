' Context-menu handlers of the main form's list views, for the Parque, Trabalhos, Materiais,
' Encomendas and Custos menus. Most handlers pass straight to a form-level routine, often after a
' licence check (Licenciamento.VerificarMATS, VerificarENCS, VerificarCORC) and then a
' Funções.VerificarAcesso check for the user held in Utilizador. The handlers read and write
' shared form state that decides what each menu acts on: ModoVisualizacaoObjectos,
' Propriedades.OTModoAgrupar, CondAbrirOT, TipoMaterial, Modulo, TipoCusto, the Filtro flag and
' the LBLVLimpar button. Filter handlers follow one order: open a modal filter dialog, and only on
' OK enable LBLVLimpar, set Filtro to True, then reload the list with the new condition.
Imports ObsaRen

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

#Region "Variaveis de Ambiente/Modulo"

    ' Utilização

    ' Estrutura

    ' Filtros

    ' Conjuntos

    ' Pedidos

#End Region

#Region "Menu 'Parque'"

    ''' <summary>
    ''' Sets the objects view to "Lista" and rebuilds it through ActualizarModoVisualizacaoObjectos
    ''' only when the mode actually changes, so clicking the option that is already active does no
    ''' work. The mode is a plain string compared exactly, and this handler and the "Arvore" one
    ''' below are the only places in this file that write it.
    ''' </summary>
    Private Sub CMLVParqueVerObjectosLista_Click(sender As Object, e As EventArgs) Handles CMLVParqueVerObjectosLista.Click
        If ModoVisualizacaoObjectos <> "Lista" Then
            ModoVisualizacaoObjectos = "Lista"
            ActualizarModoVisualizacaoObjectos()
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the "Lista" handler for the "Arvore" mode. A value other than these two strings,
    ''' if set elsewhere, always counts as a change, so either option would then trigger a rebuild.
    ''' </summary>
    Private Sub CMLVParqueVerObjectosArvore_Click(sender As Object, e As EventArgs) Handles CMLVParqueVerObjectosArvore.Click
        If ModoVisualizacaoObjectos <> "Arvore" Then
            ModoVisualizacaoObjectos = "Arvore"
            ActualizarModoVisualizacaoObjectos()
        End If
    End Sub

    ''' <summary>
    ''' The Parque record, parameter, plan, document and time handlers that follow delegate
    ''' directly. Unlike the Trabalhos create, repeat and delete handlers, they make no licence or
    ''' VerificarAcesso check at this level.
    ''' </summary>
    Private Sub CMLVParqueRegRegMaoObraMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVParqueRegRegMaoObraMenuItem.Click
        RegistosMaoObra()
    End Sub

    Private Sub CMLVParqueRegRegArtigosMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVParqueRegRegArtigosMenuItem.Click
        RegistosArtigo()
    End Sub

    Private Sub CMLVParqueRegRegOutrosMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVParqueRegRegOutrosMenuItem.Click
        RegistosOutros()
    End Sub

    Private Sub CMLVParqueRegRegAbastMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVParqueRegRegAbastMenuItem.Click
        RegistosAbastecimento()
    End Sub

    Private Sub CMLVParqueRegRegFuncMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVParqueRegRegFuncMenuItem.Click
        RegistosFuncionamento()
    End Sub

    Private Sub CMLVParqueParametrosMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVParqueParametrosMenuItem.Click
        ParametrosObjectos()
    End Sub

    Private Sub CMLVParquePlanManutMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVParquePlanManutMenuItem.Click
        PlanosManutencao()
    End Sub

    Private Sub CMLVParqueOTMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVParqueOTMenuItem.Click
        OT()
    End Sub

    Private Sub CMLVParqueTrfPendentesMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVParqueTrfPendentesMenuItem.Click
        TarefasPendentes()
    End Sub

    Private Sub CMLVParqueDocMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVParqueDocMenuItem.Click
        DocumentosObjecto()
    End Sub

    Private Sub CMLVParqueArtAplicadoMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVParqueArtAplicadoMenuItem.Click
        ArtigosAplicadosObjecto()
    End Sub

    Private Sub CMLVParqueTemposTmpReqMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVParqueTemposTmpReqMenuItem.Click
        TempoRequeridoObjectos()
    End Sub

    Private Sub CMLVParqueTemposTmpFuncMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVParqueTemposTmpFuncMenuItem.Click
        TempoFuncionamentoObjectos()
    End Sub

    Private Sub CMLVParqueTemposTmpIndispMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVParqueTemposTmpIndispMenuItem.Click
        TempoIndisponibilidadeObjectos()
    End Sub

    Private Sub CMLVParquePontosLeituraMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVParquePontosLeituraMenuItem.Click
        PontosLeitura()
    End Sub

    Private Sub CMLVParqueHistoricoMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVParqueHistoricoMenuItem.Click
        HistoricoUtilizacao()
    End Sub

#End Region

#Region "Menu 'Trabalhos'"

    Private Sub CMLVTrabalhosNovoMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosNovoMenuItem.Click
        ' Creating a new OT needs both MAN001 and MAN024. The two checks are joined with And, not
        ' AndAlso, so both VerificarAcesso calls always run, even when the first one fails;
        ' IncluirOT runs only if both return True.
        If Funções.VerificarAcesso(Utilizador, "MAN001", True) And Funções.VerificarAcesso(Utilizador, "MAN024", True) Then IncluirOT()
    End Sub

    Private Sub CMLVTrabalhosConjuntoMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosConjuntoMenuItem.Click
        ' Loading a set of OT and opening one make no access check here. Repeating and deleting
        ' need MAN001 only.
        CarregarConjuntoTrabalhos()
    End Sub

    Private Sub CMLVTrabalhosAbrirMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosAbrirMenuItem.Click
        AbrirOT()
    End Sub

    Private Sub CMLVTrabalhosRepetirMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosRepetirMenuItem.Click
        ' RepetirOT runs only when the MAN001 check returns True.
        If Funções.VerificarAcesso(Utilizador, "MAN001", True) Then RepetirOT()
    End Sub

    Private Sub CMLVTrabalhosExcluirMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosExcluirMenuItem.Click
        If Funções.VerificarAcesso(Utilizador, "MAN001", True) Then ExcluirOT()
    End Sub

    Private Sub CMLVTrabalhosAgruparObjetoMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosAgruparObjetoMenuItem.Click
        ' Each grouping handler stores its own OTAgrupamento value in Propriedades.OTModoAgrupar.
        ' Choosing the mode already active does nothing.
        If Propriedades.OTModoAgrupar <> Enumeradores.OTAgrupamento.Objeto Then
            Propriedades.OTModoAgrupar = Enumeradores.OTAgrupamento.Objeto
            ActualizarAgrupamentoOT(Enumeradores.OTAgrupamento.Objeto)
            ' The list is reloaded with the last condition only when CondAbrirOT is not empty,
            ' meaning an OT set has been loaded before. When it is empty, only the stored mode and
            ' the grouping change and nothing is reloaded. The order is always: store the mode in
            ' Propriedades.OTModoAgrupar, apply it with ActualizarAgrupamentoOT, then reload.
            If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
        End If
    End Sub

    Private Sub CMLVTrabalhosAgruparLocalizacaoMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosAgruparLocalizacaoMenuItem.Click
        ' Same pattern as the Objeto handler for Localizacao. Each grouping handler differs only
        ' in the OTAgrupamento member it compares, stores and passes, so a new grouping mode needs
        ' a new copy of this block with all three uses changed together.
        If Propriedades.OTModoAgrupar <> Enumeradores.OTAgrupamento.Localizacao Then
            Propriedades.OTModoAgrupar = Enumeradores.OTAgrupamento.Localizacao
            ActualizarAgrupamentoOT(Enumeradores.OTAgrupamento.Localizacao)
            If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
        End If
    End Sub

    Private Sub CMLVTrabalhosAgruparSistemaMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosAgruparSistemaMenuItem.Click
        If Propriedades.OTModoAgrupar <> Enumeradores.OTAgrupamento.Sistema Then
            Propriedades.OTModoAgrupar = Enumeradores.OTAgrupamento.Sistema
            ActualizarAgrupamentoOT(Enumeradores.OTAgrupamento.Sistema)
            If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
        End If
    End Sub

    Private Sub CMLVTrabalhosAgruparCenCustoMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosAgruparCenCustoMenuItem.Click
        If Propriedades.OTModoAgrupar <> Enumeradores.OTAgrupamento.CenCusto Then
            Propriedades.OTModoAgrupar = Enumeradores.OTAgrupamento.CenCusto
            ActualizarAgrupamentoOT(Enumeradores.OTAgrupamento.CenCusto)
            If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
        End If
    End Sub

    Private Sub CMLVTrabalhosAgruparClienteMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosAgruparClienteMenuItem.Click
        If Propriedades.OTModoAgrupar <> Enumeradores.OTAgrupamento.Cliente Then
            Propriedades.OTModoAgrupar = Enumeradores.OTAgrupamento.Cliente
            ActualizarAgrupamentoOT(Enumeradores.OTAgrupamento.Cliente)
            If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
        End If
    End Sub

    Private Sub CMLVTrabalhosAgruparTipTrabMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosAgruparTipTrabMenuItem.Click
        If Propriedades.OTModoAgrupar <> Enumeradores.OTAgrupamento.TipTrab Then
            Propriedades.OTModoAgrupar = Enumeradores.OTAgrupamento.TipTrab
            ActualizarAgrupamentoOT(Enumeradores.OTAgrupamento.TipTrab)
            If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
        End If
    End Sub

    Private Sub CMLVTrabalhosAgruparEspecialidadeMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosAgruparEspecialidadeMenuItem.Click
        If Propriedades.OTModoAgrupar <> Enumeradores.OTAgrupamento.Especialidade Then
            Propriedades.OTModoAgrupar = Enumeradores.OTAgrupamento.Especialidade
            ActualizarAgrupamentoOT(Enumeradores.OTAgrupamento.Especialidade)
            If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
        End If
    End Sub

    Private Sub CMLVTrabalhosAgruparEstadoMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosAgruparEstadoMenuItem.Click
        If Propriedades.OTModoAgrupar <> Enumeradores.OTAgrupamento.Estado Then
            Propriedades.OTModoAgrupar = Enumeradores.OTAgrupamento.Estado
            ActualizarAgrupamentoOT(Enumeradores.OTAgrupamento.Estado)
            If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
        End If
    End Sub

    Private Sub CMLVTrabalhosAgruparFornecedorMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosAgruparFornecedorMenuItem.Click
        If Propriedades.OTModoAgrupar <> Enumeradores.OTAgrupamento.Fornecedor Then
            Propriedades.OTModoAgrupar = Enumeradores.OTAgrupamento.Fornecedor
            ActualizarAgrupamentoOT(Enumeradores.OTAgrupamento.Fornecedor)
            If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
        End If
    End Sub

    Private Sub CMLVTrabalhosAgruparResponsavelMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosAgruparResponsavelMenuItem.Click
        If Propriedades.OTModoAgrupar <> Enumeradores.OTAgrupamento.Responsavel Then
            Propriedades.OTModoAgrupar = Enumeradores.OTAgrupamento.Responsavel
            ActualizarAgrupamentoOT(Enumeradores.OTAgrupamento.Responsavel)
            If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
        End If
    End Sub

    Private Sub CMLVTrabalhosAgruparTrabPendenteMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosAgruparTrabPendenteMenuItem.Click
        If Propriedades.OTModoAgrupar <> Enumeradores.OTAgrupamento.TrabPendente Then
            Propriedades.OTModoAgrupar = Enumeradores.OTAgrupamento.TrabPendente
            ActualizarAgrupamentoOT(Enumeradores.OTAgrupamento.TrabPendente)
            If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
        End If
    End Sub

    Private Sub CMLVTrabalhosAgruparNenhumMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosAgruparNenhumMenuItem.Click
        ' Nenhum follows the same pattern as the other grouping modes: it is stored and applied
        ' like any other member, and the list is reloaded only if CondAbrirOT is set.
        If Propriedades.OTModoAgrupar <> Enumeradores.OTAgrupamento.Nenhum Then
            Propriedades.OTModoAgrupar = Enumeradores.OTAgrupamento.Nenhum
            ActualizarAgrupamentoOT(Enumeradores.OTAgrupamento.Nenhum)
            If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
        End If
    End Sub

    Private Sub CMLVTrabalhosActListagemMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosActListagemMenuItem.Click
        ' Refreshes the OT listing with no access check.
        ActualizarListagemOT()
    End Sub

    Private Sub CMLVTrabalhosPedMan_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosPedMan.Click
        ' Shows the PedManutenção form without blocking, brings it in front of other windows, and
        ' restores it to Normal if it was minimized. Without the last step, a minimized window
        ' would stay on the taskbar and appear not to open.
        PedManutenção.Show()
        PedManutenção.BringToFront()
        If PedManutenção.WindowState = FormWindowState.Minimized Then PedManutenção.WindowState = FormWindowState.Normal
    End Sub

    Private Sub CMLVTrabalhosPlanGraficoMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosPlanGraficoMenuItem.Click
        PlaneamentoGrafico()
    End Sub

    Private Sub CMLVTrabalhosProjectos_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosProjectos.Click
        Projectos()
    End Sub

    Private Sub CMLVTrabalhosActDatasMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosActDatasMenuItem.Click
        ' Updating OT dates needs MAN002. ActualizarDatasOT returns a Boolean. On False, message
        ' F1089 is shown with title F0020 and focus goes back to LVPrincipalOT. On True, the list
        ' is reloaded with CondAbrirOT if it is set.
        If Funções.VerificarAcesso(Utilizador, "MAN002", True) Then
            If Not ActualizarDatasOT() Then
                MsgBox(Funções.LoadString("F1089"), vbInformation + vbOKOnly, Funções.LoadString("F0020"))
                LVPrincipalOT.Select()
                LVPrincipalOT.Focus()
            Else
                If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
            End If
        End If
    End Sub

    Private Sub CMLVTrabalhosReprogramarMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosReprogramarMenuItem.Click
        If Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
            ' Needs MAN001. Exactly one selected OT goes to the single-item ReprogramarOT. Any
            ' other count, including zero, goes to ReprogramarOTSeleccionadas. For example, 3
            ' selected rows take the Else branch, and so does 0.
            If LVPrincipalOT.SelectedObjects.Count = 1 Then
                ReprogramarOT()
            Else
                ReprogramarOTSeleccionadas()
            End If
        End If
    End Sub

    Private Sub CMLVTrabalhosEmitirMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosEmitirMenuItem.Click
        If Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
            ' Same single/multi split as Reprogramar: a count of 1 calls EmitirOT, and 0 or 2 and
            ' more call EmitirOTSeleccionadas.
            If LVPrincipalOT.SelectedObjects.Count = 1 Then
                EmitirOT()
            Else
                EmitirOTSeleccionadas()
            End If
        End If
    End Sub

    Private Sub CMLVTrabalhosTerminarMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosTerminarMenuItem.Click
        ' Terminar has no multi-selection variant. It needs MAN001 and then always calls
        ' TerminarOT, whatever the selection count.
        If Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
            TerminarOT()
        End If
    End Sub

    Private Sub CMLVTrabalhosEncerrarMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosEncerrarMenuItem.Click
        If Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
            ' Encerrar uses the same split as Emitir: EncerrarOT when exactly one row is selected,
            ' otherwise EncerrarOTSeleccionadas.
            If LVPrincipalOT.SelectedObjects.Count = 1 Then
                EncerrarOT()
            Else
                EncerrarOTSeleccionadas()
            End If
        End If
    End Sub

    Private Sub CMLVTrabalhosReverterMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosReverterMenuItem.Click
        ' Reverting an OT and the OT record, log and related handlers below make no access check
        ' at this level.
        ReverterOT()
    End Sub

    Private Sub CMLVTrabalhosRegRegMaoObraMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosRegRegMaoObraMenuItem.Click
        RegistosMaoObraOT()
    End Sub

    Private Sub CMLVTrabalhosRegRegArtigosMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosRegRegArtigosMenuItem.Click
        RegistosArtigoOT()
    End Sub

    Private Sub CMLVTrabalhosRegRegOutrosMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosRegRegOutrosMenuItem.Click
        RegistosOutrosOT()
    End Sub

    Private Sub CMLVTrabalhosLogOT_Click(sender As Object, e As EventArgs) Handles CMLVTrabalhosLogOT.Click
        LogOT()
    End Sub

#End Region

#Region "Menu 'Materiais'"

    Private Sub CMLVMateriaisNovoMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVMateriaisNovoMenuItem.Click
        ' What "new material" means depends on TipoMaterial. "Armazem" needs the VerificarMATS
        ' licence check to pass before MAT004 is even checked, because of the nested If.
        ' "MestreArtigos" needs MAT001 only. Any other value of TipoMaterial does nothing.
        If TipoMaterial = "Armazem" Then
            If Licenciamento.VerificarMATS(Utilizador, True) Then
                If Funções.VerificarAcesso(Utilizador, "MAT004", True) Then IncluirMaterialArmazem()
            End If
        ElseIf TipoMaterial = "MestreArtigos" Then
            If Funções.VerificarAcesso(Utilizador, "MAT001", True) Then IncluirMaterialMestreArtigos()
        End If
    End Sub

    Private Sub CMLVMateriaisConjuntoMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVMateriaisConjuntoMenuItem.Click
        If TipoMaterial = "Armazem" Then
            ' A warehouse set can only be filtered once a warehouse is chosen in MateriaisArmazem,
            ' meaning CodeText is not empty. Its code and text are copied into the filter dialog's
            ' RegArmazem before it opens. With no warehouse chosen, message F1942 is shown and
            ' focus goes back to the selector.
            If MateriaisArmazem.CodeText <> "" Then
                With FiltroMateriaisArmazem
                    ' The dialog's view mode is reset to "NormaMateriais" every time before it is
                    ' shown, so a mode left from an earlier use of the same dialog instance does
                    ' not carry over.
                    .ModoVisualizacaoArtigosTV = "NormaMateriais"
                    .RegArmazem.CodArmazem = MateriaisArmazem.CodeText
                    .RegArmazem.Texto = MateriaisArmazem.ValueText
                    ' Abre Conjunto Artigos Armazem
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' Runs only when the dialog returns OK. Cancel leaves the list, Filtro and
                        ' LBLVLimpar as they were. On OK the list is reloaded from the dialog's
                        ' Condicao.
                        LBLVLimpar.Enabled = True
                        Filtro = True
                        CarregarArtigosArmazem(.Condicao, True)
                    End If
                End With
            Else
                MsgBox(Funções.LoadString("F1942"), vbInformation + vbOKOnly, Funções.LoadString("F0020"))
                MateriaisArmazem.Focus()
            End If
        ElseIf TipoMaterial = "MestreArtigos" Then
            With FiltroMateriaisMestreArtigos
                ' The Mestre Artigos filter needs no warehouse choice. Otherwise it follows the
                ' same seed, show, and on-OK reload sequence as the warehouse branch.
                .ModoVisualizacaoArtigosTV = "NormaMateriais"
                ' Abre Conjunto Mestre Artigos
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    LBLVLimpar.Enabled = True
                    Filtro = True
                    CarregarArtigosMestreArtigos(.Condicao, True)
                End If
            End With
        End If
    End Sub

    Private Sub CMLVMateriaisAbrirMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVMateriaisAbrirMenuItem.Click
        ' Opening a material picks the routine by TipoMaterial. Any value other than the two known
        ' strings does nothing.
        If TipoMaterial = "Armazem" Then
            AbrirMaterialArmazem()
        ElseIf TipoMaterial = "MestreArtigos" Then
            AbrirMaterialMestreArtigos()
        End If
    End Sub

    Private Sub CMLVMateriaisRepetirMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVMateriaisRepetirMenuItem.Click
        ' Repetir needs MAT001 and always calls the Mestre Artigos routine, whatever the value of
        ' TipoMaterial.
        If Funções.VerificarAcesso(Utilizador, "MAT001", True) Then RepetirMaterialMestreArtigos()
    End Sub

    Private Sub CMLVMateriaisExcluirMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVMateriaisExcluirMenuItem.Click
        ' Delete uses the same gating as Novo: for "Armazem", the VerificarMATS licence check and
        ' then MAT004; for "MestreArtigos", MAT001 only.
        If TipoMaterial = "Armazem" Then
            If Licenciamento.VerificarMATS(Utilizador, True) Then
                If Funções.VerificarAcesso(Utilizador, "MAT004", True) Then ExcluirMaterialArmazem()
            End If
        ElseIf TipoMaterial = "MestreArtigos" Then
            If Funções.VerificarAcesso(Utilizador, "MAT001", True) Then ExcluirMaterialMestreArtigos()
        End If
    End Sub

    Private Sub CMLVMateriaisActListagemMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVMateriaisActListagemMenuItem.Click
        If TipoMaterial = "Armazem" Then
            ' Refreshes whichever listing matches TipoMaterial. Any other value does nothing.
            ActualizarListagemArtigosArmazem()
        ElseIf TipoMaterial = "MestreArtigos" Then
            ActualizarListagemArtigosMestreArtigos()
        End If
    End Sub

    Private Sub CMLVMateriaisPedidosMatMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVMateriaisPedidosMatMenuItem.Click
        ' Same show, bring-to-front and restore-if-minimized sequence as PedManutenção, here for
        ' the PedArmazem form.
        PedArmazem.Show()
        PedArmazem.BringToFront()
        If PedArmazem.WindowState = FormWindowState.Minimized Then PedArmazem.WindowState = FormWindowState.Normal
    End Sub

    Private Sub CMLVMateriaisEntradasMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVMateriaisEntradasMenuItem.Click
        ' The stock movement, document, supplier, statistics and lot handlers from here to the end
        ' of the region delegate with no check at this level.
        EntradasArmazem()
    End Sub

    Private Sub CMLVMateriaisSaidasArtigoMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVMateriaisSaidasArtigoMenuItem.Click
        SaidasArmazemArtigo()
    End Sub

    Private Sub CMLVMateriaisSaidasAbastMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVMateriaisSaidasAbastMenuItem.Click
        SaidasArmazemAbastecimento()
    End Sub

    Private Sub CMLVMateriaisDocumentosMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVMateriaisDocumentosMenuItem.Click
        DocumentosArtigo()
    End Sub

    Private Sub CMLVMateriaisObjAplicadosMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVMateriaisObjAplicadosMenuItem.Click
        ObjectosAplicados()
    End Sub

    Private Sub CMLVMateriaisSubstitutosMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVMateriaisSubstitutosMenuItem.Click
        ArtigosSubstitutos()
    End Sub

    Private Sub CMLVMateriaisFornecedoresMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVMateriaisFornecedoresMenuItem.Click
        FornecedoresArtigo()
    End Sub

    Private Sub CMLVMateriaisStockArmazensMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVMateriaisStockArmazensMenuItem.Click
        StockArmazens()
    End Sub

    Private Sub CMLVMateriaisEstatisticasMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVMateriaisEstatisticasMenuItem.Click
        EstatisticasArtigo()
    End Sub

    Private Sub CMLVMateriaisMovimentosMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVMateriaisMovimentosMenuItem.Click
        Movimentos()
    End Sub

    Private Sub CMLVMateriaisLotesMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVMateriaisLotesMenuItem.Click
        Lotes()
    End Sub

#End Region

#Region "Menu 'Encomendas'"

    Private Sub CMLVEncomendasNovoMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVEncomendasNovoMenuItem.Click
        ' Encomendas actions that change data (Novo, Repetir, Excluir, Emitir, Reverter, Anular)
        ' all need the VerificarENCS licence check and then ENC001. The nesting means ENC001 is
        ' not checked when the licence check fails.
        If Licenciamento.VerificarENCS(Utilizador, True) Then
            If Funções.VerificarAcesso(Utilizador, "ENC001", True) Then IncluirEncomenda()
        End If
    End Sub

    Private Sub CMLVEncomendasConjuntoMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVEncomendasConjuntoMenuItem.Click
        ' Abre Conjunto Encomendas
        If FiltroEncomendas.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' On OK, the five status checkboxes of the main form are copied from the dialog's
            ' matching options, so the visible filter matches what was chosen. The reload then
            ' uses the form's CondEncomenda, not a condition read from FiltroEncomendas here.
            LBLVLimpar.Enabled = True
            Filtro = True
            CBEncDraft.Checked = FiltroEncomendas.EncPreparacao.Checked
            CBEncPrep.Checked = FiltroEncomendas.EncPreparadas.Checked
            CBEncEmitidas.Checked = FiltroEncomendas.EncEmitida.Checked
            CBEncRecPar.Checked = FiltroEncomendas.EncRecPar.Checked
            CBEncRecTot.Checked = FiltroEncomendas.EncRecTotal.Checked
            CarregarEncomendas(CondEncomenda, True)
        End If
    End Sub

    Private Sub CMLVEncomendasAbrirMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVEncomendasAbrirMenuItem.Click
        ' Opening an order and refreshing the listing make no licence or access check.
        AbrirEncomenda()
    End Sub

    Private Sub CMLVEncomendasRepetirMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVEncomendasRepetirMenuItem.Click
        If Licenciamento.VerificarENCS(Utilizador, True) Then
            If Funções.VerificarAcesso(Utilizador, "ENC001", True) Then RepetirEncomenda()
        End If
    End Sub

    Private Sub CMLVEncomendasExcluirMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVEncomendasExcluirMenuItem.Click
        If Licenciamento.VerificarENCS(Utilizador, True) Then
            If Funções.VerificarAcesso(Utilizador, "ENC001", True) Then ExcluirEncomenda()
        End If
    End Sub

    Private Sub CMLVEncomendasActListagemMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVEncomendasActListagemMenuItem.Click
        ActualizarListagemEncomendas()
    End Sub

    Private Sub CMLVEncomendasPedidosCmpMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVEncomendasPedidosCmpMenuItem.Click
        ' Same show, bring-to-front and restore-if-minimized sequence, here for the PedCompra
        ' form.
        PedCompra.Show()
        PedCompra.BringToFront()
        If PedCompra.WindowState = FormWindowState.Minimized Then PedCompra.WindowState = FormWindowState.Normal
    End Sub

    Private Sub CMLVEncomendasEmitirMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVEncomendasEmitirMenuItem.Click
        If Licenciamento.VerificarENCS(Utilizador, True) Then
            If Funções.VerificarAcesso(Utilizador, "ENC001", True) Then EmitirEncomenda()
        End If
    End Sub

    Private Sub CMLVEncomendasReverterMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVEncomendasReverterMenuItem.Click
        If Licenciamento.VerificarENCS(Utilizador, True) Then
            If Funções.VerificarAcesso(Utilizador, "ENC001", True) Then ReverterEmissaoEncomenda()
        End If
    End Sub

    Private Sub CMLVEncomendasAnularMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVEncomendasAnularMenuItem.Click
        If Licenciamento.VerificarENCS(Utilizador, True) Then
            If Funções.VerificarAcesso(Utilizador, "ENC001", True) Then AnularEncomenda()
        End If
    End Sub

#End Region

#Region "Menu 'Custos'"

    Private Sub CMLVCustosNovoDocCustoMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVCustosNovoDocCustoMenuItem.Click
        ' Before creating a cost document, the main view is switched to the Custos module with
        ' TipoCusto "Documento", unless both are already set. This switch happens before the
        ' licence and access checks, so the view changes even when those checks fail.
        If (Modulo <> "Custos") Or (TipoCusto <> "Documento") Then
            ' Guarda a ListView
            SaveListView()
            Modulo = "Custos"
            TipoCusto = "Documento"
            ' The list and tree are emptied before ActualizarModulo and the reload calls. The tree
            ' is rebuilt and selected before the list is rebuilt, and LoadListView comes last,
            ' after CarregarListView.
            LVPrincipal.Clear()
            TVPrincipal.Nodes.Clear()
            ActualizarModulo()
            CarregarTreeView()
            TVPrincipal.Select()
            CarregarListView()
            LoadListView()
        End If
        ' Cost creation needs the VerificarCORC licence check and then CST001, nested the same way
        ' as the Encomendas checks.
        If Licenciamento.VerificarCORC(Utilizador, True) Then
            If Funções.VerificarAcesso(Utilizador, "CST001", True) Then IncluirDocumentoCusto()
        End If
    End Sub

    Private Sub CMLVCustosNovoItemCustoAbastMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVCustosNovoItemCustoAbastMenuItem.Click
        ' The four new-item handlers share this switch block but target TipoCusto "Item". They
        ' differ only in the routine called after the VerificarCORC and CST001 checks.
        If (Modulo <> "Custos") Or (TipoCusto <> "Item") Then
            SaveListView()
            Modulo = "Custos"
            TipoCusto = "Item"
            LVPrincipal.Clear()
            TVPrincipal.Nodes.Clear()
            ActualizarModulo()
            CarregarTreeView()
            TVPrincipal.Select()
            CarregarListView()
            LoadListView()
        End If
        If Licenciamento.VerificarCORC(Utilizador, True) Then
            If Funções.VerificarAcesso(Utilizador, "CST001", True) Then IncluirItemCustoAbastecimento()
        End If
    End Sub

    Private Sub CMLVCustosNovoItemCustoMaoObraMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVCustosNovoItemCustoMaoObraMenuItem.Click
        ' Same switch to Custos/"Item" as the fuel item handler. If the view is already there, the
        ' switch is skipped and only the checks and IncluirItemCustoMaoObra run.
        If (Modulo <> "Custos") Or (TipoCusto <> "Item") Then
            SaveListView()
            Modulo = "Custos"
            TipoCusto = "Item"
            LVPrincipal.Clear()
            TVPrincipal.Nodes.Clear()
            ActualizarModulo()
            CarregarTreeView()
            TVPrincipal.Select()
            CarregarListView()
            LoadListView()
        End If
        If Licenciamento.VerificarCORC(Utilizador, True) Then
            If Funções.VerificarAcesso(Utilizador, "CST001", True) Then IncluirItemCustoMaoObra()
        End If
    End Sub

    Private Sub CMLVCustosNovoItemCustoArtigoMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVCustosNovoItemCustoArtigoMenuItem.Click
        ' Same switch to Custos/"Item" before the checks, ending in IncluirItemCustoArtigo.
        If (Modulo <> "Custos") Or (TipoCusto <> "Item") Then
            SaveListView()
            Modulo = "Custos"
            TipoCusto = "Item"
            LVPrincipal.Clear()
            TVPrincipal.Nodes.Clear()
            ActualizarModulo()
            CarregarTreeView()
            TVPrincipal.Select()
            CarregarListView()
            LoadListView()
        End If
        If Licenciamento.VerificarCORC(Utilizador, True) Then
            If Funções.VerificarAcesso(Utilizador, "CST001", True) Then IncluirItemCustoArtigo()
        End If
    End Sub

    Private Sub CMLVCustosNovoItemCustoOutroMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVCustosNovoItemCustoOutroMenuItem.Click
        ' Same switch to Custos/"Item" before the checks, ending in IncluirItemCustoOutro.
        If (Modulo <> "Custos") Or (TipoCusto <> "Item") Then
            SaveListView()
            Modulo = "Custos"
            TipoCusto = "Item"
            LVPrincipal.Clear()
            TVPrincipal.Nodes.Clear()
            ActualizarModulo()
            CarregarTreeView()
            TVPrincipal.Select()
            CarregarListView()
            LoadListView()
        End If
        If Licenciamento.VerificarCORC(Utilizador, True) Then
            If Funções.VerificarAcesso(Utilizador, "CST001", True) Then IncluirItemCustoOutro()
        End If
    End Sub

    Private Sub CMLVCustosConjuntoMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVCustosConjuntoMenuItem.Click
        If TipoCusto = "Documento" Then
            ' Abre Conjunto Documentos de Custo
            If FiltroDocCusto.ShowDialog() = Windows.Forms.DialogResult.OK Then
                LBLVLimpar.Enabled = True
                Filtro = True
                ' The filter's parameter and value lists are copied into the form's own lists by
                ' Clear then AddRange. The form keeps its own list objects rather than sharing the
                ' dialog's, so later changes in the dialog do not reach them.
                FDocCustoParam.Clear()
                FDocCustoParam.AddRange(FiltroDocCusto.FDocCustoParam)
                FDocCustoValor.Clear()
                FDocCustoValor.AddRange(FiltroDocCusto.FDocCustoValor)
                FDocCusto = FiltroDocCusto.FDocCusto
                ' The load condition starts from FiltroLogin.FiltroLoginDocCusto(True). Only when
                ' the dialog's Condicao is not empty is more appended. If the base already
                ' contains "WHERE", "AND " plus Condicao without its first five characters is
                ' appended; otherwise Condicao is appended whole. Both cases then add an OR branch
                ' for Gastos.StaDocCst = 'N' with the same trimmed text. Example: Condicao "WHERE
                ' X=1" gives " X=1" from Substring(5).
                CondiçãoDocCusto = FiltroLogin.FiltroLoginDocCusto(True)
                If FiltroDocCusto.Condicao <> "" Then CondiçãoDocCusto &= If(CondiçãoDocCusto.Contains("WHERE"), "AND " & FiltroDocCusto.Condicao.Substring(5), FiltroDocCusto.Condicao) &
                                                                            "OR (Gastos.StaDocCst = 'N' AND " & FiltroDocCusto.Condicao.Substring(5) & ") "
                ' The printing condition is built alongside: the dialog's trimmed CondicaoImp is
                ' appended, followed by an OR branch on {Gastos.StaDocCst} = 'N' that repeats it.
                ' This line uses &= on CondiçãoImpDocCusto and runs on every OK, without the empty
                ' check used for CondiçãoDocCusto.
                CondiçãoImpDocCusto &= FiltroDocCusto.CondicaoImp.Trim & ") OR ({Gastos.StaDocCst} = 'N' " & FiltroDocCusto.CondicaoImp.Trim & ") "
                ' The documents list is reloaded with the combined condition built above, not with
                ' the dialog's Condicao alone.
                CarregarDocumentosCusto(CondiçãoDocCusto, True)
            End If
        ElseIf TipoCusto = "Item" Then
            ' Abre Conjunto Itens de Custo
            If FiltroItemCusto.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' For cost items, the dialog's Condição is passed straight to CarregarItensCusto,
                ' with no login-based base condition.
                LBLVLimpar.Enabled = True
                Filtro = True
                CarregarItensCusto(FiltroItemCusto.Condição, True)
            End If
        End If
    End Sub

    Private Sub CMLVCustosAbrirMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVCustosAbrirMenuItem.Click
        ' Opening a cost makes no licence or access check here.
        AbrirCusto()
    End Sub

    Private Sub CMLVCustosRepetirMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVCustosRepetirMenuItem.Click
        If Licenciamento.VerificarCORC(Utilizador, True) Then
            If Funções.VerificarAcesso(Utilizador, "CST001", True) Then
                ' Repetir acts only on items. When TipoCusto is "Documento", nothing happens after
                ' the VerificarCORC and CST001 checks pass.
                If TipoCusto = "Item" Then RepetirItemCusto()
            End If
        End If
    End Sub

    Private Sub CMLVCustosExcluirMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVCustosExcluirMenuItem.Click
        If Licenciamento.VerificarCORC(Utilizador, True) Then
            ' Delete checks only the VerificarCORC licence at this level, with no CST001 check,
            ' then picks the routine by TipoCusto.
            If TipoCusto = "Documento" Then
                ExcluirDocumentoCusto()
            ElseIf TipoCusto = "Item" Then
                ExcluirItemCusto()
            End If
        End If
    End Sub

    Private Sub CMLVCustosActListagemMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVCustosActListagemMenuItem.Click
        If TipoCusto = "Documento" Then
            ' Refreshes whichever cost listing matches TipoCusto. Any other value does nothing.
            ActualizarListagemDocumentosCusto()
        ElseIf TipoCusto = "Item" Then
            ActualizarListagemItensCusto()
        End If
    End Sub

    Private Sub CMLVCustosOrcMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVCustosOrcMenuItem.Click
        ' Opens the budget and contract views with no licence or access check at this level.
        OrcManutencao()
    End Sub

    Private Sub CMLVCustosContratosMenuItem_Click(sender As Object, e As EventArgs) Handles CMLVCustosContratosMenuItem.Click
        Contratos()
    End Sub

#End Region

End Class
