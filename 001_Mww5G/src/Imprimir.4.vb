' A print-selection dialog. OK_Click reads the string held in Me.Tag to choose which Imprimir
' routine to run. For some tags, the checked button among Opção1, Opção2 and Opção3 picks a
' variant, and when Opção3 is checked the CBAgrupado SelectedIndex narrows the choice further. Any
' change to the three option buttons or to the combo clears the shared Descritivo, and using the
' combo forces Opção3 so the grouping choice applies. While a report runs, the cursor shows a wait
' cursor and OK is disabled, and both are restored afterwards. The dialog then closes with Cancel
' only when Propriedades.FecharRelatorios is True.
Partial Public Class Imprimir
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When the form is shown with ShowDialog, assigning DialogResult closes it, and ShowDialog
    ''' returns Cancel to the caller.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Opening the list selects Opção3, so whatever is picked in the combo is the grouping that
    ''' OK_Click will use. Descritivo is cleared only when Opção3 was not already checked, so
    ''' reopening the list while Opção3 stays checked leaves Descritivo as it was.
    ''' </summary>
    Private Sub CBAgrupado_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBAgrupado.DropDown
        ' Setting Checked to True on a button that is already checked raises no CheckedChanged,
        ' which is why this test and the explicit clear go together.
        If Opção3.Checked = False Then
            Descritivo = ""
            Opção3.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' SelectedValueChanged also fires when the selection is changed from code, so setting
    ''' CBAgrupado programmatically checks Opção3 as well. Descritivo is cleared here explicitly
    ''' because checking an already-checked Opção3 would not reach Opção1_CheckedChanged.
    ''' </summary>
    Private Sub CBAgrupado_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBAgrupado.SelectedValueChanged
        Descritivo = ""
        Opção3.Checked = True
    End Sub

    ''' <summary>
    ''' Each tag is tested with its own If rather than ElseIf, so every comparison runs. Because Tag
    ''' holds one value, at most one block matches. A tag matching none of these strings prints
    ''' nothing, but still reaches the cursor and button restore at the end.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        ' The wait cursor and the disabled OK button last only until the end of this method, after
        ' every tag test has been made.
        Me.Cursor = Cursors.WaitCursor
        OK.Enabled = False

        If Me.Tag = "AnaliseABCArtCustoUnitario" Then
            Call ImprimirAnaliseABCArtCustoUnitario()
        End If

        If Me.Tag = "AnaliseABCArtValoresStock" Then
            Call ImprimirAnaliseABCArtValoresStock()
        End If

        If Me.Tag = "AnaliseABCObjAvarias" Then
            Call ImprimirAnaliseABCObjAvarias()
        End If

        If Me.Tag = "AnaliseABCObjCustos" Then
            Call ImprimirAnaliseABCObjCustos()
        End If

        If Me.Tag = "Armazens" Then
            Call ImprimirArmazens()
        End If

        If Me.Tag = "ArtigosAplicados" Then
            Call ImprimirArtigosAplicados()
        End If

        If Me.Tag = "ArtigosFornecedor" Then
            Call ImprimirArtigosFornecedor()
        End If

        If Me.Tag = "ArtigosSubstitutos" Then
            Call ImprimirArtigosSubstitutos()
        End If

        ' For two-choice tags like this one, only Opção1 and Opção2 lead to a report. If Opção3 is
        ' checked, the block does nothing and no report is produced.
        If Me.Tag = "BiblioPlanManut" Then
            If Opção1.Checked = True Then
                Call ImprimirListagemBiblioPlanManut()
            ElseIf Opção2.Checked = True Then
                Call ImprimirFichaBiblioPlanManut()
            End If
        End If

        If Me.Tag = "Causas" Then
            Call ImprimirCausas()
        End If

        If Me.Tag = "CentrosCusto" Then
            If Opção1.Checked = True Then
                Call ImprimirCentrosCusto()
            ElseIf Opção2.Checked = True Then
                Call ImprimirCentrosCustoCaract()
            End If
        End If

        If Me.Tag = "CentrosCustoCaract" Then
            If Opção1.Checked = True Then
                Call ImprimirCaracteristicas()
            ElseIf Opção2.Checked = True Then
                Call ImprimirCaracteristicasCentroCusto()
            End If
        End If

        ' For example, with Opção3 checked and CBAgrupado.SelectedIndex = 2, this block calls
        ' ImprimirListagemDetalhadaClientePais. A SelectedIndex of -1 (nothing selected) or 3 and
        ' above runs no routine.
        If Me.Tag = "Clientes" Then
            If Opção1.Checked = True Then
                Call ImprimirFichaCliente()
            ElseIf Opção2.Checked = True Then
                Call ImprimirListagemClientes()
            ElseIf Opção3.Checked = True Then
                If CBAgrupado.SelectedIndex = 0 Then
                    Call ImprimirListagemDetalhadaClienteSector()
                ElseIf CBAgrupado.SelectedIndex = 1 Then
                    Call ImprimirListagemDetalhadaClienteLocal()
                ElseIf CBAgrupado.SelectedIndex = 2 Then
                    Call ImprimirListagemDetalhadaClientePais()
                End If
            End If
        End If

        If Me.Tag = "CondPagamento" Then
            Call ImprimirCondicoesPagamento()
        End If

        If Me.Tag = "FiltroCentrosCusto" Then
            Call ImprimirFiltroCentrosCusto()
        End If

        ' Here only indexes 0 and 1 of CBAgrupado are mapped. Any other index with Opção3 checked
        ' prints nothing.
        If Me.Tag = "ControloOrc" Then
            If Opção1.Checked = True Then
                Call ImprimirControloOrcDetalhado()
            ElseIf Opção2.Checked = True Then
                Call ImprimirControloOrcSimples()
            ElseIf Opção3.Checked = True Then
                If CBAgrupado.SelectedIndex = 0 Then
                    Call ImprimirMapaGeralOrcamentado()
                ElseIf CBAgrupado.SelectedIndex = 1 Then
                    Call ImprimirMapaGeralSituacao()
                End If
            End If
        End If

        If Me.Tag = "DocumentosArtigo" Then
            Call ImprimirDocumentosArtigo()
        End If

        If Me.Tag = "DocumentosObjecto" Then
            Call ImprimirDocumentosObjecto()
        End If

        If Me.Tag = "EncConsulta" Then
            Call ImprimirEncConsulta()
        End If

        If Me.Tag = "Famílias" Then
            Call ImprimirFamíliasObjectos()
        End If

        If Me.Tag = "FMP" Then
            If Opção1.Checked = True Then
                Call ImprimirListagemFMP()
            ElseIf Opção2.Checked = True Then
                Call ImprimirFichaFMP()
            End If
        End If

        If Me.Tag = "Fornecedores" Then
            If Opção1.Checked = True Then
                Call ImprimirFichaFornecedor()
            ElseIf Opção2.Checked = True Then
                Call ImprimirListagemFornecedores()
            ElseIf Opção3.Checked = True Then
                If CBAgrupado.SelectedIndex = 0 Then
                    Call ImprimirListagemDetalhadaFornecedorSector()
                ElseIf CBAgrupado.SelectedIndex = 1 Then
                    Call ImprimirListagemDetalhadaFornecedorLocal()
                ElseIf CBAgrupado.SelectedIndex = 2 Then
                    Call ImprimirListagemDetalhadaFornecedorPais()
                End If
            End If
        End If

        If Me.Tag = "FornecedoresArtigo" Then
            Call ImprimirFornecedoresArtigo()
        End If

        If Me.Tag = "GuiasTransporte" Then
            Call ImprimirGuiaTransporte()
        End If

        ' This is the widest grouping: CBAgrupado indexes 0 to 5 each map to their own detailed
        ' routine, and any other index prints nothing.
        If Me.Tag = "HistUtilizacao" Then
            If Opção1.Checked = True Then
                Call ImprimirFichaHistUtilizacao()
            ElseIf Opção2.Checked = True Then
                Call ImprimirHistUtilizacaoListagem()
            ElseIf Opção3.Checked = True Then
                If CBAgrupado.SelectedIndex = 0 Then
                    Call ImprimirHistUtilizacaoDetalhadaSistema()
                ElseIf CBAgrupado.SelectedIndex = 1 Then
                    Call ImprimirHistUtilizacaoDetalhadaCentroCusto()
                ElseIf CBAgrupado.SelectedIndex = 2 Then
                    Call ImprimirHistUtilizacaoDetalhadaCliente()
                ElseIf CBAgrupado.SelectedIndex = 3 Then
                    Call ImprimirHistUtilizacaoDetalhadaOperador()
                ElseIf CBAgrupado.SelectedIndex = 4 Then
                    Call ImprimirHistUtilizacaoDetalhadaFamilia()
                ElseIf CBAgrupado.SelectedIndex = 5 Then
                    Call ImprimirHistUtilizacaoDetalhadaLocalizacao()
                End If
            End If
        End If

        If Me.Tag = "HorTrab" Then
            If Opção1.Checked = True Then
                Call ImprimirListagemHorariosTrabalho()
            ElseIf Opção2.Checked = True Then
                Call ImprimirFichaHorariosTrabalho()
            End If
        End If

        ' ObjectoInd and SistemaInd call the same routine. Me.Tag still holds the original value
        ' while ImprimirIndisponibilidade runs.
        If Me.Tag = "ObjectoInd" Then
            Call ImprimirIndisponibilidade()
        End If

        If Me.Tag = "SistemaInd" Then
            Call ImprimirIndisponibilidade()
        End If

        If Me.Tag = "LocaisEntrega" Then
            Call ImprimirLocaisEntrega()
        End If

        If Me.Tag = "Localizacoes" Then
            Call ImprimirLocalizacoes()
        End If

        If Me.Tag = "Moedas" Then
            Call ImprimirMoedas()
        End If

        If Me.Tag = "ACorrectivas" Then
            If Opção1.Checked = True Then
                Call ImprimirAccoesCorrectivas()
            ElseIf Opção2.Checked = True Then
                Call ImprimirListagemAccoesCorrectivas()
            End If
        End If

        If Me.Tag = "ArvFmea" Then
            Call ImprimirArvoreFMEA()
        End If

        If Me.Tag = "MotivosRepro" Then
            Call ImprimirMotivosRepro()
        End If

        If Me.Tag = "TrabPendente" Then
            Call ImprimirMotivosTrabalhoPendente()
        End If

        If Me.Tag = "MovArtigo" Then
            Call ImprimirMovimentosArtigo()
        End If

        ' Unlike the other three-option tags, Opção3 here prints directly and ignores CBAgrupado's
        ' selection.
        If Me.Tag = "NormaMateriais" Then
            If Opção1.Checked = True Then
                Call ImprimirClasses()
            ElseIf Opção2.Checked = True Then
                Call ImprimirFamilias()
            ElseIf Opção3.Checked = True Then
                Call ImprimirSubFamilias()
            End If
        End If

        If Me.Tag = "NotasAdc" Then
            Call ImprimirNotasAdicionais()
        End If

        If Me.Tag = "ObjectosAplicados" Then
            Call ImprimirObjectosAplicados()
        End If

        If Me.Tag = "OrcManut" Then
            If Opção1.Checked = True Then
                Call ImprimirFichaOrcamento()
            ElseIf Opção2.Checked = True Then
                Call ImprimirOrcamentoSimples()
            End If
        End If

        If Me.Tag = "OrgFunc" Then
            Call ImprimirSistemas()
        End If

        If Me.Tag = "OrgPessoal" Then
            Call ImprimirEspecialidades()
        End If

        If Me.Tag = "OTFactura" Then
            Call ImprimirOTFactura()
        End If

        If Me.Tag = "Parametros" Then
            If Opção1.Checked = True Then
                Call ImprimirParametrosAutomaticos()
            ElseIf Opção2.Checked = True Then
                Call ImprimirParametrosManuais()
            End If
        End If

        If Me.Tag = "ParamLeitura" Then
            Call ImprimirListagemParametrosLeitura()
        End If

        ' Same layout as Clientes and Fornecedores: Opção1 prints a single sheet, Opção2 a
        ' listing, and Opção3 uses CBAgrupado indexes 0 to 2 for the detailed variants.
        If Me.Tag = "Pessoal" Then
            If Opção1.Checked = True Then
                Call ImprimirFichaFuncionario()
            ElseIf Opção2.Checked = True Then
                Call ImprimirListagemFuncionários()
            ElseIf Opção3.Checked = True Then
                If CBAgrupado.SelectedIndex = 0 Then
                    Call ImprimirListagemDetalhadaFuncionarioEntidade()
                ElseIf CBAgrupado.SelectedIndex = 1 Then
                    Call ImprimirListagemDetalhadaFuncionarioFunção()
                ElseIf CBAgrupado.SelectedIndex = 2 Then
                    Call ImprimirListagemDetalhadaFuncionarioRubrica()
                End If
            End If
        End If

        ' Opção3 with CBAgrupado indexes 0, 1 or 2 selects one of three chart routines. Other
        ' indexes print nothing.
        If Me.Tag = "PontosLeitura" Then
            If Opção1.Checked = True Then
                Call ImprimirPontosLeitura()
            ElseIf Opção2.Checked = True Then
                Call ImprimirLeituras()
            ElseIf Opção3.Checked = True Then
                If CBAgrupado.SelectedIndex = 0 Then
                    Call ImprimirGraficoLeiturasIndividual()
                ElseIf CBAgrupado.SelectedIndex = 1 Then
                    Call ImprimirGraficoLeiturasObjecto()
                ElseIf CBAgrupado.SelectedIndex = 2 Then
                    Call ImprimirGraficoLeiturasParametro()
                End If
            End If
        End If

        If Me.Tag = "RegAlteracoes" Then
            Call ImprimirRegAlteracoes()
        End If

        If Me.Tag = "RegFuncionamento" Then
            Call ImprimirRegFuncionamento()
        End If

        If Me.Tag = "Rubricas" Then
            Call ImprimirRubricas()
        End If

        If Me.Tag = "Sectores" Then
            Call ImprimirSectoresActividade()
        End If

        If Me.Tag = "Sintomas" Then
            Call ImprimirSintomas()
        End If

        If Me.Tag = "StockArmazens" Then
            Call ImprimirStockArmazens()
        End If

        If Me.Tag = "TrfPendentes" Then
            Call ImprimirTarefasPendentes()
        End If

        ' The Objecto and Sistema variants of Func and Req each share one routine, the same way
        ' the Ind pair does above.
        If Me.Tag = "ObjectoFunc" Then
            Call ImprimirTempoFuncionamento()
        End If

        If Me.Tag = "SistemaFunc" Then
            Call ImprimirTempoFuncionamento()
        End If

        If Me.Tag = "ObjectoReq" Then
            Call ImprimirTempoRequerido()
        End If

        If Me.Tag = "SistemaReq" Then
            Call ImprimirTempoRequerido()
        End If

        If Me.Tag = "TiposDocumentos" Then
            Call ImprimirTiposDocumentos()
        End If

        If Me.Tag = "TiposEncomenda" Then
            Call ImprimirTiposEncomenda()
        End If

        If Me.Tag = "TiposOT" Then
            Call ImprimirTiposOT()
        End If

        If Me.Tag = "TiposPreparacao" Then
            Call ImprimirTiposPreparacao()
        End If

        If Me.Tag = "TiposProjecto" Then
            Call ImprimirTiposProjecto()
        End If

        If Me.Tag = "TiposTrabalho" Then
            Call ImprimirTiposTrabalho()
        End If

        If Me.Tag = "TiposObjectos" Then
            If Opção1.Checked = True Then
                Call ImprimirListagemTiposObjectos()
            ElseIf Opção2.Checked = True Then
                Call ImprimirListagemTiposObjectosFichaTecnica()
            End If
        End If

        If Me.Tag = "UndRef" Then
            Call ImprimirListagemUnidadesReferência()
        End If

        ' Same layout as Pessoal: CBAgrupado indexes 0 to 2 choose the detailed listing when
        ' Opção3 is checked.
        If Me.Tag = "Utilizadores" Then
            If Opção1.Checked = True Then
                Call ImprimirFichaUtilizador()
            ElseIf Opção2.Checked = True Then
                Call ImprimirListagemUtilizadores()
            ElseIf Opção3.Checked = True Then
                If CBAgrupado.SelectedIndex = 0 Then
                    Call ImprimirListagemDetalhadaUtilizadorEntidade()
                ElseIf CBAgrupado.SelectedIndex = 1 Then
                    Call ImprimirListagemDetalhadaUtilizadorFunção()
                ElseIf CBAgrupado.SelectedIndex = 2 Then
                    Call ImprimirListagemDetalhadaUtilizadorRubrica()
                End If
            End If
        End If

        If Me.Tag = "ValStock" Then
            Call ImprimirValoresStock()
        End If

        If Me.Tag = "ValStockData" Then
            Call ImprimirValoresStockData()
        End If

        If Me.Tag = "ValStockTodos" Then
            Call ImprimirValoresStockTodos()
        End If

        If Me.Tag = "ValStockTodosData" Then
            Call ImprimirValoresStockTodosData()
        End If

        ' The restore runs whether or not a report was printed, so the dialog can be used again.
        Me.Cursor = Cursors.Default
        OK.Enabled = True
        ' When FecharRelatorios is False, the dialog stays open with the same Tag and options, so
        ' OK can print again. When it is True, setting DialogResult closes a dialog shown with
        ' ShowDialog.
        If Propriedades.FecharRelatorios = True Then
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' Although named for Opção1, this handler serves all three buttons. It runs on both checking
    ''' and unchecking, so one click that moves the selection between buttons in the same container
    ''' can clear Descritivo twice.
    ''' </summary>
    Private Sub Opção1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opção2.CheckedChanged, Opção1.CheckedChanged, Opção3.CheckedChanged
        Descritivo = ""
    End Sub
End Class
