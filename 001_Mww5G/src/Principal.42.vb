' Partial piece of the main form that fills the central list for the active module and opens the
' modal dialogs launched from it. LoadListView reads the module-level selectors Modulo,
' TipoMaterial, TipoCusto and ModoVisualizacaoObjectos to choose a prebuilt item collection, tally
' state counts and set the status text. The dialog launchers then return focus to the list or tree
' that matches the current view. The parameter launchers clear the shared flag RegAlterado, show a
' reusable selector form, and reload the tree, the user or the currency only when the flag is set
' and the current view shows the edited data. The per-entity parameter launchers first wait on, or
' let the user cancel, any busy indicator background workers.
Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' AddRange appends and never clears LVPrincipal, so items already in the list stay, and the
    ''' status counts, which read LVPrincipal.Items.Count, include them. A Modulo, TipoMaterial or
    ''' TipoCusto value not handled below leaves the list and status untouched, but the final
    ''' Invalidate still runs.
    ''' </summary>
    Sub LoadListView()

        'Objectos
        '#########################################################################################################################################
        If Modulo = "Parque" Then


            ' An empty collection skips both AddRange and RedimListView, so column sizing only
            ' runs when rows were really added.
            If LVObjectos.Count <> 0 Then
                LVPrincipal.Items.AddRange(LVObjectos.ToArray)
                RedimListView(LVPrincipal)
            End If


            ' List mode counts the rows in LVPrincipal, while tree mode takes its count from
            ' StatusItem.Tag, because the objects are then shown in TVObjectos.
            If ModoVisualizacaoObjectos = "Lista" Then


                ' The status label key depends on the product code: one of two listed codes picks
                ' F1520, any other picks F0196. Only the first selected row is scrolled into view.
                If LVPrincipal.Items.Count <> 0 Then
                    '#####################################################################################################################################
                    StatusItem.Text = LVPrincipal.Items.Count & " " & LoadString(IIf(Produto = "AWW" Or Produto = "AWWE", "F1520", "F0196"))
                    LBLVLimpar.Enabled = True
                    If LVPrincipal.SelectedItems.Count <> 0 Then LVPrincipal.SelectedItems(0).EnsureVisible()
                    '#####################################################################################################################################
                Else
                    StatusItem.Text = ""
                End If


            ElseIf ModoVisualizacaoObjectos = "Arvore" Then

                ' AndAlso stops before CInt when Tag is not numeric. A Tag of "12" gives "12 "
                ' plus the label, while a Tag of Nothing, "abc" or "0" clears the status text and
                ' leaves the clear link as it was.
                If IsNumeric(StatusItem.Tag) AndAlso CInt(StatusItem.Tag) <> 0 Then
                    '#####################################################################################################################################
                    StatusItem.Text = CInt(StatusItem.Tag) & " " & LoadString(IIf(Produto = "AWW" Or Produto = "AWWE", "F1520", "F0196"))
                    LBLVLimpar.Enabled = True
                    If TVObjectos.SelectedNode IsNot Nothing Then TVObjectos.SelectedNode.EnsureVisible()
                    '#####################################################################################################################################
                Else
                    StatusItem.Text = ""
                End If

            End If


        'Trabalhos
        '##########################################################################################################################################################################################################
        ElseIf Modulo = "Trabalhos" Then
            '######################################################################################################################################################################################################
            'Estado OT
            Dim EstÒ As OTEstado = EstOT

            ' The OT state checkboxes are set from the stored filter state EstOT before the list
            ' is built, so they match the filter that produced LVOTS.
            CBOTProgramada.Checked = EstÒ.Programada
            CBOTEmCurso.Checked = EstÒ.Curso
            CBOTExecutada.Checked = EstÒ.Executada
            CBOTAprovada.Checked = EstÒ.Aprovada
            CBOTTerminada.Checked = EstÒ.Terminada
            CBOTNaoRealizada.Checked = EstÒ.NaoRealizada
            CBOTEncerrada.Checked = EstÒ.Encerrada

            ' Only the local reference is cleared; EstOT itself is untouched.
            EstÒ = Nothing


            ' A fresh OTNumero is created on each call so counts never add up across reloads. With
            ' an empty LVOTS every counter keeps its default, and ActualizarNumeroOT still shows
            ' those values.
            NroOTS = New OTNumero
            If LVOTS.Count <> 0 Then

                For Each LVItem As PrincipalOTObjListView In LVOTS

                    ' Each state code raises one counter and sets the localized EstadoOT text. For
                    ' example, three "PR" and one "HI" items give Programados 3 and Encerrados 1.
                    ' A code not listed here is neither counted nor relabelled.
                    If LVItem.Estado = "PR" Then
                        NroOTS.Programados += 1
                        LVItem.EstadoOT = LoadString("F0417")
                    ElseIf LVItem.Estado = "EM" Then
                        NroOTS.Curso += 1
                        LVItem.EstadoOT = LoadString("F0418")
                    ElseIf LVItem.Estado = "R" Then
                        NroOTS.Executadas += 1
                        LVItem.EstadoOT = LoadString("F4019")
                    ElseIf LVItem.Estado = "A" Then
                        NroOTS.Aprovadas += 1
                        LVItem.EstadoOT = LoadString("F4020")
                    ElseIf LVItem.Estado = "TM" Then
                        NroOTS.Terminados += 1
                        LVItem.EstadoOT = LoadString("F0419")
                    ElseIf LVItem.Estado = "HI" Then
                        NroOTS.Encerrados += 1
                        LVItem.EstadoOT = LoadString("F2943")
                    ElseIf LVItem.Estado = "NR" Then
                        NroOTS.NaoRealizado += 1
                        LVItem.EstadoOT = LoadString("F2349")
                    End If

                Next

                ' The OT list is model-based: it receives the objects themselves, and selection is
                ' restored through SelectedObject and EnsureModelVisible rather than ListViewItem
                ' calls.
                LVPrincipalOT.SetObjects(LVOTS)

                '#####################################################################################################################################
                StatusItem.Text = LVPrincipalOT.Items.Count & " " & LoadString("F0432")
                LBLVLimpar.Enabled = True
                If LVPrincipalOT.SelectedObject IsNot Nothing Then LVPrincipalOT.EnsureModelVisible(LVPrincipalOT.SelectedObject)
                '#####################################################################################################################################
            Else
                StatusItem.Text = ""
            End If

            ' Called on both branches so the OT counters are refreshed even when there are no
            ' items.
            ActualizarNumeroOT()


        'Materiais (Artigos)
        '#########################################################################################################################################
        ElseIf Modulo = "Materiais" Then

            ' Warehouse and item-master views load different collections into the same LVPrincipal
            ' and use the same status label F0431.
            If TipoMaterial = "Armazem" Then

                If LVArtigosArmazem.Count <> 0 Then
                    LVPrincipal.Items.AddRange(LVArtigosArmazem.ToArray)
                    RedimListView(LVPrincipal)
                End If

                ' The check reads LVPrincipal rather than the source collection, so rows already
                ' in the list still produce a count.
                If LVPrincipal.Items.Count <> 0 Then
                    '#####################################################################################################################################
                    StatusItem.Text = LVPrincipal.Items.Count & " " & LoadString("F0431")
                    LBLVLimpar.Enabled = True
                    If LVPrincipal.SelectedItems.Count <> 0 Then LVPrincipal.SelectedItems(0).EnsureVisible()
                    '#####################################################################################################################################
                Else
                    StatusItem.Text = ""
                End If

            ElseIf TipoMaterial = "MestreArtigos" Then

                If LVArtigosMestreArtigos.Count <> 0 Then
                    LVPrincipal.Items.AddRange(LVArtigosMestreArtigos.ToArray)
                    RedimListView(LVPrincipal)
                End If

                If LVPrincipal.Items.Count <> 0 Then
                    '#####################################################################################################################################
                    StatusItem.Text = LVPrincipal.Items.Count & " " & LoadString("F0431")
                    LBLVLimpar.Enabled = True
                    If LVPrincipal.SelectedItems.Count <> 0 Then LVPrincipal.SelectedItems(0).EnsureVisible()
                    '#####################################################################################################################################
                Else
                    StatusItem.Text = ""
                End If

            End If


        'Oramentos/Encomendas
        '#######################################################################################################################################################################################################
        ElseIf Modulo = "Encomendas" Then
            '######################################################################################################################################################################################################
            Dim EstÒ As EncomendasEstado = EstEncomenda

            ' The order state checkboxes are set from the stored filter EstEncomenda, as the OT
            ' checkboxes are in the Trabalhos branch.
            CBEncDraft.Checked = EstÒ.EmPreparacao
            CBEncPrep.Checked = EstÒ.Preparadas
            CBEncEmitidas.Checked = EstÒ.Emitidas
            CBEncRecPar.Checked = EstÒ.RecebidasPar
            CBEncRecTot.Checked = EstÒ.RecebidasTot

            EstÒ = Nothing

            ' Counters are rebuilt on every call; an empty list leaves them at their defaults
            ' before ActualizarNumeroEncomendas.
            NroEncomendas = New EncomendasNumero
            ' Unlike the other modules, order rows are added without a RedimListView call.
            If LVEncomendas.Count <> 0 Then
                LVPrincipal.Items.AddRange(LVEncomendas.ToArray)
            End If

            If LVPrincipal.Items.Count <> 0 Then
                '#####################################################################################################################################
                For Each row As ListViewItem In LVPrincipal.Items
                    ' The state code sits in the Tag of the fourth subitem (index 3), so every row
                    ' needs at least four subitems. The code is counted and the cell text replaced
                    ' with the localized label, e.g. a "PAR" tag adds one to RecParcial. A Tag of
                    ' Nothing or an unknown code matches no branch and keeps its text. The loop
                    ' covers every row in LVPrincipal, including rows present before AddRange.
                    If row.SubItems(3).Tag = "DRF" Then
                        NroEncomendas.EmPreparacao += 1
                        row.SubItems(3).Text = LoadString("F5125")
                    ElseIf row.SubItems(3).Tag = "ENC" Then
                        NroEncomendas.Preparadas += 1
                        row.SubItems(3).Text = LoadString("F2699")
                    ElseIf row.SubItems(3).Tag = "EMI" Then
                        NroEncomendas.Emitidas += 1
                        row.SubItems(3).Text = LoadString("F2700")
                    ElseIf row.SubItems(3).Tag = "PAR" Then
                        NroEncomendas.RecParcial += 1
                        row.SubItems(3).Text = LoadString("F2701")
                    ElseIf row.SubItems(3).Tag = "REC" Then
                        NroEncomendas.RecTotal += 1
                        row.SubItems(3).Text = LoadString("F2702")
                    End If
                Next

                StatusItem.Text = LVPrincipal.Items.Count & " " & LoadString("F2658")
                LBLVLimpar.Enabled = True
                If LVPrincipal.SelectedItems.Count <> 0 Then LVPrincipal.SelectedItems(0).EnsureVisible()
                '#####################################################################################################################################
            Else
                StatusItem.Text = ""
            End If

            ' Runs whether or not there were rows, so the displayed order counts always reflect
            ' this reload.
            ActualizarNumeroEncomendas()


        'Custos
        '#######################################################################################################################################################################
        ElseIf Modulo = "Custos" Then

            ' Cost documents and cost items share the list but use different status labels, F0421
            ' and F0101.
            If TipoCusto = "Documento" Then

                If LVDocCusto.Count <> 0 Then
                    LVPrincipal.Items.AddRange(LVDocCusto.ToArray)
                    RedimListView(LVPrincipal)
                End If
                If LVPrincipal.Items.Count <> 0 Then
                    StatusItem.Text = LVPrincipal.Items.Count & " " & LoadString("F0421")
                    LBLVLimpar.Enabled = True
                    If LVPrincipal.SelectedItems.Count <> 0 Then LVPrincipal.SelectedItems(0).EnsureVisible()
                Else
                    StatusItem.Text = ""
                End If

            ElseIf TipoCusto = "Item" Then

                If LVItemCusto.Count <> 0 Then
                    LVPrincipal.Items.AddRange(LVItemCusto.ToArray)
                    RedimListView(LVPrincipal)
                End If
                If LVPrincipal.Items.Count <> 0 Then
                    StatusItem.Text = LVPrincipal.Items.Count & " " & LoadString("F0101")
                    LBLVLimpar.Enabled = True
                    If LVPrincipal.SelectedItems.Count <> 0 Then LVPrincipal.SelectedItems(0).EnsureVisible()
                Else
                    StatusItem.Text = ""
                End If

            End If
        End If

        ' LVPrincipal is repainted for every module, including Trabalhos, which fills
        ' LVPrincipalOT instead.
        LVPrincipal.Invalidate()

    End Sub

    ''' <summary>
    ''' The OT log opens modally, and focus then returns to the OT list so keyboard navigation
    ''' continues there.
    ''' </summary>
    Sub LogOT()
        Dim form = New LogOT
        form.ShowDialog()
        LVPrincipalOT.Select()
        LVPrincipalOT.Focus()
    End Sub


    ''' <summary>
    ''' A warehouse code must be chosen first; otherwise message F1942 is shown. Focus returns to
    ''' the main list on both paths.
    ''' </summary>
    Sub Lotes()
        If Not String.IsNullOrEmpty(MateriaisArmazem.CodeText) Then
            Dim form = New Lotes With {.Armazem = MateriaisArmazem.CodeText}
            form.ShowDialog()
        Else
            MsgBox(LoadString("F1942"), MsgBoxStyle.Information, LoadString("F0020"))
        End If
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub


    Sub ModoFalha()
        Dim form = New ModoFalha With {.Tag = "Principal"}
        form.ShowDialog()
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub

    ''' <summary>
    ''' Same warehouse check as Lotes, but the code is not passed to MovArtigo here.
    ''' </summary>
    Sub Movimentos()

        If Not String.IsNullOrEmpty(MateriaisArmazem.CodeText) Then
            Dim form = New MovArtigo
            form.ShowDialog()
        Else
            MsgBox(LoadString("F1942"), MsgBoxStyle.Information, LoadString("F0020"))
        End If

        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub


    ''' <summary>
    ''' No warehouse check here: an empty CodeText is passed to the form as it is.
    ''' </summary>
    Sub ObjectosAplicados()
        Dim form = New ObjectosAplicados With {.Armazem = MateriaisArmazem.CodeText}
        form.ShowDialog()
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub


    Sub OrcManutencao()
        Dim form = New OrcManutencao
        form.ShowDialog()
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub


    ''' <summary>
    ''' FormOT is reused rather than created with New. After it closes, focus goes to the list or
    ''' the tree to match the view mode; any other mode leaves focus unchanged.
    ''' </summary>
    Sub OT()
        FormOT.ShowDialog()

        If ModoVisualizacaoObjectos = "Lista" Then
            LVPrincipal.Select()
            LVPrincipal.Focus()
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            TVObjectos.Select()
            TVObjectos.Focus()
        End If
    End Sub

    ''' <summary>
    ''' RegAlterado is cleared before the dialog so a value left by an earlier dialog cannot trigger
    ''' the reload.
    ''' </summary>
    Sub ParamAdminUtilizador()
        RegAlterado = False

        ' The selector forms are shared instances, so Parametrização and the other options are set
        ' again before every ShowDialog instead of relying on values left by an earlier caller.
        SelUtilizadores.Parametrização = True
        SelUtilizadores.ShowDialog(Me)
        ' And evaluates both operands, so Utilizador.CodFuncionario is read even when nothing
        ' changed. The reload is skipped for the code CYBEREN.
        If RegAlterado And Utilizador.CodFuncionario <> "CYBEREN" Then CarregarUtilizador()
    End Sub


    Sub ParamArmazens()
        RegAlterado = False

        SelArmazens.Parametrização = True
        SelArmazens.ShowDialog(Me)
        ' The warehouse reload only happens when the current view lists warehouse items; in any
        ' other view the change shows up on the next load.
        If RegAlterado And Modulo = "Materiais" And TipoMaterial = "Armazem" Then CarregarArmazem()
    End Sub


    Sub ParamBibliotecaPlanManut()
        ' Every option is set before showing: single selection, no object type filter and the type
        ' flag off, so options left by another caller do not carry over.
        With SelBiblioPlanManut
            .Parametrização = True
            .MultiBiblioPlanManut = False
            .TipoObjecto = ""
            .TipoObjectoFlg = False
            .ShowDialog(Me)
        End With
    End Sub


    Sub ParamCausas()
        SelCausas.Parametrização = True
        SelCausas.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' The tree is rebuilt only when the Parque tree is grouped by cost centre, the only grouping
    ''' this dialog can change.
    ''' </summary>
    Sub ParamCentroCusto()
        RegAlterado = False

        With SelCentrosCusto
            .Filtro = True
            .Parametrização = True
            .MultiCentrosCusto = False
            .ShowDialog(Me)
        End With

        If RegAlterado And Modulo = "Parque" And ModoVisualizacaoObjectosTV = "CenCusto" Then ActualizarTreeView()
    End Sub


    Sub ParamClientes()
        RegAlterado = False

        With SelCliente
            .Filtro = True
            .Parametrização = True
            .MultiCliente = False
            .ShowDialog(Me)

        End With
        ' As with cost centres, the tree is refreshed only when it is grouped by client.
        If RegAlterado And Modulo = "Parque" And ModoVisualizacaoObjectosTV = "Clientes" Then ActualizarTreeView()
    End Sub


    Sub ParamCondPagamento()
        SelCondPagamento.Parametrização = True
        SelCondPagamento.ShowDialog(Me)
    End Sub


    Sub ParametrosCentrosCusto()
        ' TVPrincipal.SelectedNode is used without a Nothing check, so a node must be selected.
        ' Root nodes (level 0) and gray nodes are rejected with a message before anything else
        ' runs.
        If TVPrincipal.SelectedNode.Level = 0 Then
            MsgBox(LoadString("F0355"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            Exit Sub
        End If

        If TVPrincipal.SelectedNode.ForeColor = Color.Gray Then
            MsgBox(LoadString("F1114"), MsgBoxStyle.Information, LoadString("F0020"))
            Exit Sub
        End If

        Dim Ok As Boolean = True
        With FAguardarIndicadores
            ' If any of the three indicator workers is still running, the waiting form is shown
            ' modally. Cancel on it aborts, and any other result lets the parameters form open.
            If .BWIndCustos.IsBusy = True Or .BWIndOT.IsBusy = True Or .BWIndPT.IsBusy = True Then
                If .ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Ok = False
            End If
        End With
        If Ok = True Then
            ' The parameters form gets the entity code from the node Tag and its name from the
            ' node Text.
            Dim form = New RegParametros With {.Tag = "CentrosCusto"}
            form.CodEntidade.Tag = TVPrincipal.SelectedNode.Tag
            form.CodEntidade.Text = TVPrincipal.SelectedNode.Text
            form.ShowDialog(Me)
        End If

    End Sub

    ''' <summary>
    ''' Same flow as cost centres, but without the gray-node check.
    ''' </summary>
    Sub ParametrosCliemtes()
        If TVPrincipal.SelectedNode.Level = 0 Then
            MsgBox(LoadString("F0355"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            Exit Sub
        End If
        Dim Ok As Boolean = True
        With FAguardarIndicadores
            If .BWIndCustos.IsBusy = True Or .BWIndOT.IsBusy = True Or .BWIndPT.IsBusy = True Then
                If .ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Ok = False
            End If
        End With
        If Ok = True Then
            Dim form = New RegParametros With {.Tag = "ClientesPrincipal"}
            form.CodEntidade.Tag = TVPrincipal.SelectedNode.Tag
            form.CodEntidade.Text = TVPrincipal.SelectedNode.Text
            form.ShowDialog(Me)
        End If

    End Sub

    Sub ParametrosObjectos()
        Dim Ok As Boolean = True
        With FAguardarIndicadores
            ' This check covers five workers, including time calculation and unavailability, where
            ' the cost-centre and client launchers check only three.
            If .BWCalcTempos.IsBusy = True Or .BWIndCustos.IsBusy = True _
            Or .BWIndIndisponibilidades.IsBusy = True Or .BWIndOT.IsBusy = True Or .BWIndPT.IsBusy = True Then
                If .ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Ok = False
            End If
        End With
        If Ok = True Then
            Dim form = New RegParametros With {.Tag = "Objectos"}
            form.ShowDialog(Me)
        End If

        ' Focus is restored to the list or tree matching the view mode, even when the user
        ' cancelled the wait.
        If ModoVisualizacaoObjectos = "Lista" Then
            LVPrincipal.Select()
            LVPrincipal.Focus()
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            TVObjectos.Select()
            TVObjectos.Focus()
        End If
    End Sub

    Sub ParametrosSistemas()
        ' Only gray nodes are rejected here; there is no root-level check, so level 0 nodes reach
        ' the parameters form.
        If TVPrincipal.SelectedNode.ForeColor = Color.Gray Then
            MsgBox(LoadString("F1114"), MsgBoxStyle.Information, LoadString("F0020"))
            Exit Sub
        End If
        Dim Ok As Boolean = True
        With FAguardarIndicadores
            If .BWCalcTempos.IsBusy = True Or .BWIndCustos.IsBusy = True _
            Or .BWIndIndisponibilidades.IsBusy = True Or .BWIndOT.IsBusy = True Or .BWIndPT.IsBusy = True Then
                If .ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Ok = False
            End If
        End With
        If Ok = True Then
            Dim form = New RegParametros With {.Tag = "Sistemas"}
            form.CodEntidade.Tag = TVPrincipal.SelectedNode.Tag
            form.CodEntidade.Text = TVPrincipal.SelectedNode.Text
            form.ShowDialog(Me)
        End If
    End Sub


    Sub ParametrosTipoTrabalho()
        ' Level 0 is refused. Level 1 opens the form as "TiposManut", and level 2 or deeper as
        ' "TiposTrabalho"; a child of a level 1 node therefore edits work types.
        If TVPrincipal.SelectedNode.Level = 0 Then
            MsgBox(LoadString("F0360"), MsgBoxStyle.Information, LoadString("F0020"))
            Exit Sub
        End If
        Dim Ok As Boolean = True
        With FAguardarIndicadores
            If .BWCalcTempos.IsBusy = True Or .BWIndCustos.IsBusy = True _
            Or .BWIndIndisponibilidades.IsBusy = True Or .BWIndOT.IsBusy = True Or .BWIndPT.IsBusy = True Then
                If .ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Ok = False
            End If
        End With
        If Ok = True Then
            Dim form = New RegParametros With {.Tag = If(TVPrincipal.SelectedNode.Level = 1, "TiposManut", "TiposTrabalho")}
            form.CodEntidade.Tag = TVPrincipal.SelectedNode.Tag
            form.CodEntidade.Text = TVPrincipal.SelectedNode.Text
            form.ShowDialog(Me)
        End If
    End Sub


    Sub ParamFamilias()
        SelFamílias.Parametrização = True
        SelFamílias.ShowDialog(Me)
    End Sub


    Sub ParamFornecedores()
        With SelFornecedor
            .Parametrização = True
            .MultiFornecedor = False
            .ShowDialog(Me)

        End With
    End Sub


    Sub ParamFuncionarios()
        RegAlterado = False

        SelPessoal.Parametrização = True
        SelPessoal.ShowDialog(Me)

    End Sub


    Sub ParamHorariosTrabalho()
        SelHorariosTrab.Parametrização = True
        SelHorariosTrab.ShowDialog(Me)
    End Sub


    Sub ParamLocaisEntrega()
        SelLocaisEntrega.Parametrização = True
        SelLocaisEntrega.ShowDialog(Me)
    End Sub


    Sub ParamLocaizacoes()
        RegAlterado = False

        With SelLocalizacoes
            .MultiLocalizacoes = False
            .Parametrização = True
            .ShowDialog(Me)
        End With

    End Sub


    ''' <summary>
    ''' After a change the cached MoedaGlobal is reloaded from Propriedades, so later currency
    ''' displays use the new default.
    ''' </summary>
    Sub ParamMoedas()
        RegAlterado = False

        SelMoedas.Parametrização = True
        SelMoedas.ShowDialog(Me)

        If RegAlterado Then MoedaGlobal = Propriedades.MoedaGlobal
    End Sub


    Sub ParamMotivosRepro()
        SelMotivosRepro.Parametrização = True
        SelMotivosRepro.ShowDialog(Me)
    End Sub


    Sub ParamMotivosTrabPendente()
        SelMotivosTrabPendente.Parametrização = True
        SelMotivosTrabPendente.ShowDialog(Me)
    End Sub


    Sub ParamNormaMateriais()

        RegAlterado = False

        SelNormaMateriais.Parametrização = True
        SelNormaMateriais.ShowDialog(Me)

        ' The tree is refreshed for any Materiais view, whatever TipoMaterial is.
        If RegAlterado And Modulo = "Materiais" Then ActualizarTreeView()

    End Sub


    Sub ParamNotasAdicionais()
        SelNotasAdicionais.Parametrização = True
        SelNotasAdicionais.ShowDialog(Me)
    End Sub


    Sub ParamOrganograma()
        SelEspecialidade.Parametrização = True
        SelEspecialidade.ShowDialog(Me)
    End Sub


    Sub ParamOrgFuncional()
        RegAlterado = False

        With SelSistemas
            .Filtro = True
            .MultiSistemas = False
            .Parametrização = True
            .ShowDialog(Me)
        End With

        ' The refresh runs only when the Parque tree is grouped by system.
        If RegAlterado And Modulo = "Parque" And ModoVisualizacaoObjectosTV = "Sistemas" Then ActualizarTreeView()
    End Sub


    Sub ParamParamLeitura()
        SelParamLeitura.Parametrização = True
        SelParamLeitura.ShowDialog(Me)
    End Sub


    Sub ParamRubricas()
        RegAlterado = False

        SelRubricas.MultiRubricas = False
        SelRubricas.Parametrização = True
        ' RubApontamento is switched on in addition to parameter mode and single selection. The
        ' tree is refreshed only when the cost item view is active.
        SelRubricas.RubApontamento = True
        SelRubricas.ShowDialog(Me)

        If RegAlterado And Modulo = "Custos" And TipoCusto = "Item" Then ActualizarTreeView()
    End Sub


    Sub ParamSectores()
        SelSectores.Parametrização = True
        SelSectores.ShowDialog(Me)
    End Sub


    Sub ParamSintomas()
        SelSintomas.Parametrização = True
        SelSintomas.ShowDialog(Me)
    End Sub

End Class
