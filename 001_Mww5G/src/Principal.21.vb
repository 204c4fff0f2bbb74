' The form turns the nodes selected in the main tree view TVPrincipal into filters for the object
' list and the work-order list. CarregarDadosObjectos branches on the tree's grouping mode
' (systems, cost centres, clients or locations). It builds two matching condition strings: a SQL
' fragment used to load objects, and a form with braced field names used for printing. It also
' fills the filter dialog's code lists and combo boxes and the FObjectoParam, FObjectoValor and
' FObjecto description of the filter, then reloads the list or tree view. CarregarDadosTrabalhos
' does the same for a single selected work-type node after VerificarEstadoOT accepts. Both set
' Filtro to True, so the next call in either method first runs LimparFiltro.
Imports Mww5G.ClassificadorFicheiros
Imports ObsaRen
Imports System.Net.Mail
Imports Mww5G.ImportacaoModule
Imports System.Windows.Forms
Imports GalteTra.Database
Imports GalteTra.Model
Imports ObjectListView
Imports System.Data
Imports WindowsControl
Imports System.Drawing

Partial Public Class Principal
    Inherits Form

    ' Filtros de Objectos
    Public Sub CarregarDadosObjectos()

        ' Cond collects the node tests appended to the loading query, and Cond2 the same tests
        ' with braced field names for the print condition. Both stay empty when a root node is
        ' selected, so the query then gets no node restriction.
        Dim Cond As String = String.Empty
        Dim Cond2 As String = String.Empty
        ' Cancel is set only by the greyed-node check in the Sistemas and CenCusto branches; the
        ' other two modes never check node colour.
        Dim Cancel As Boolean = False
        ' FiltrarNós ends up True only if the first pass over the selection finishes without
        ' meeting a level-0 node.
        Dim FiltrarNós As Boolean = False

        ' Filtro por Sistema
        If ModoVisualizacaoObjectosTV = "Sistemas" Then

            ' An empty selection goes to the Else branch, which only shows a message and leaves
            ' every filter value as it was.
            If TVPrincipal.SelectedNodes.Count <> 0 Then
                ' Se o nó seleccionado pelo utilizador esta desactivado
                If TVPrincipal.SelectedNodes.Cast(Of TreeNode).FirstOrDefault(Function(X As TreeNode) (X.ForeColor = Color.Gray)) IsNot Nothing Then
                    ' A grey fore colour marks a disabled node. One disabled node anywhere in the
                    ' selection cancels the whole filter, not just that node.
                    MsgBox(Funções.LoadString("F2328"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Cancel = True
                End If

                If Cancel = False Then

                    ' Se já tem filtro então limpar
                    If Filtro = True Then
                        ' Any active filter is cleared before the new filter values are gathered.
                        LimparFiltro()
                    End If

                    ' The filter dialog's own code lists and the description lists are emptied, so
                    ' they reflect only this selection.
                    FiltroObjectos.LimparFiltro()
                    FObjectoParam.Clear()
                    FObjectoValor.Clear()

                    ' CarregamentoObjectos is set to 1 before the reload calls at the end of the
                    ' branch.
                    CarregamentoObjectos = 1

                    ' The first pass decides whether to filter at all. A selected root means all
                    ' objects, so FiltrarNós is forced to False and the loop exits, even when the
                    ' root comes after other nodes. For example, selecting a child and then the
                    ' root yields no condition, but the second pass still puts the child into the
                    ' dialog.
                    For Each Nod As TreeNode In TVPrincipal.SelectedNodes

                        If Nod.Level = 0 Then

                            ' Produto "AWW" or "AWWE" selects the label F1525 and any other
                            ' product selects F0637. The value is empty because the filter covers
                            ' everything.
                            If Produto = "AWW" Or Produto = "AWWE" Then
                                FObjectoParam.Add("F1525")
                                FObjectoValor.Add("")
                                FObjecto = Funções.LoadString("F1525")
                            Else
                                FObjectoParam.Add("F0637")
                                FObjectoValor.Add("")
                                FObjecto = Funções.LoadString("F0637")
                            End If

                            FiltrarNós = False
                            Exit For

                        End If

                        ' This runs for every non-root node it reaches; a root found later in the
                        ' selection still resets the flag to False.
                        FiltrarNós = True

                    Next

                    ' The opening parenthesis groups the ORed node tests, so they combine with the
                    ' preceding AND conditions as a single term.
                    If FiltrarNós Then
                        Cond = "AND ("
                        Cond2 = "AND ("
                    End If

                    ' The second pass handles only non-root nodes. Each node's Tag code and text
                    ' go into the dialog, and the combo's selected index ends on the last node
                    ' added.
                    For Each Nó As TreeNode In TVPrincipal.SelectedNodes

                        If Nó.Level <> 0 Then

                            FiltroObjectos.CodSistema.Add(Nó.Tag)
                            FiltroObjectos.CBSistema.Items.Add(Nó.Text)
                            FiltroObjectos.CBSistema.SelectedIndex = FiltroObjectos.CBSistema.Items.IndexOf(Nó.Text)

                            If FiltrarNós Then

                                ' Only the first test follows "AND (" directly; later ones are
                                ' prefixed with "OR ". With tags A and B the result is "AND ((…
                                ' 'A' …) OR (… 'B' …)) ".
                                If Cond.EndsWith("AND (") Then
                                    ' The equality test matches the node's own system code. The
                                    ' LIKE test uses a pattern that ToChildTree builds from the
                                    ' code plus a dot; the dot keeps a code such as 1 from
                                    ' reaching sibling codes such as 10.
                                    Cond &= "(Objectos.CodSistem = '" & Funções.FixString(Nó.Tag) & "' OR Objectos.CodSistem LIKE '" & Funções.FixString(Nó.Tag & ".").ToChildTree() & "') "
                                    ' This is the same test written for printing, with braced
                                    ' field names and a pattern from ToChildTreePrint instead of
                                    ' ToChildTree.
                                    Cond2 &= "({Objectos.CodSistem} = '" & Funções.FixString(Nó.Tag) & "' OR {Objectos.CodSistem} LIKE '" & Funções.FixString(Nó.Tag & ".").ToChildTreePrint() & "') "
                                    ' FObjectoParam and FObjectoValor grow in step, one label key
                                    ' and one node text per filtered node.
                                    FObjectoParam.Add("F0626")
                                    FObjectoValor.Add(Nó.Text)
                                    ' The first node replaces FObjecto outright; later nodes
                                    ' append their lines after a newline.
                                    FObjecto = Funções.LoadString("F0626") & " " & Nó.Text
                                Else
                                    Cond &= "OR (Objectos.CodSistem = '" & Funções.FixString(Nó.Tag) & "' OR Objectos.CodSistem LIKE '" & Funções.FixString(Nó.Tag & ".").ToChildTree() & "') "
                                    Cond2 &= "OR ({Objectos.CodSistem} = '" & Funções.FixString(Nó.Tag) & "' OR {Objectos.CodSistem} LIKE '" & Funções.FixString(Nó.Tag & ".").ToChildTreePrint() & "') "
                                    FObjectoParam.Add("F0626")
                                    FObjectoValor.Add(Nó.Text)
                                    FObjecto &= Environment.NewLine & Funções.LoadString("F0626") & " " & Nó.Text
                                End If

                            End If

                        End If

                    Next

                    ' This closes the group opened before the loop, but only when one was opened.
                    If FiltrarNós Then
                        Cond &= ") "
                        Cond2 &= ") "
                    End If

                    ' Actualiza Condição de Pesquisa de Objectos
                    CondiçãoObjecto = FiltroLogin.FiltroLoginObjectos(True) & FiltroParque() & Cond
                    ' CondiçãoObjecto is rebuilt from the login and park filters on each call, but
                    ' the print condition is appended to with &=. In the Sistemas mode neither
                    ' string gets an entity-type test.
                    CondiçãoImpObjecto &= FiltroParqueImprimir() & Cond2

                    ' Carrega Objesctos
                    If ModoVisualizacaoObjectos = "Lista" Then
                        ' Only the view mode currently active is reloaded; a mode other than
                        ' "Lista" or "Arvore" loads nothing, yet Filtro is still set.
                        CarregarObjectosListView(CondiçãoObjecto, True)
                    ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                        CarregarObjectosTreeView(CondiçãoObjecto, True)
                    End If

                    ' Filtro marks an active filter, so the next call clears it before applying a
                    ' new one.
                    Filtro = True

                End If

            Else

                ' This message is shown when the systems tree has no selected node.
                MsgBox(Funções.LoadString("F0312"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            End If

            ' Filtro por Centro de Custo
        ElseIf ModoVisualizacaoObjectosTV = "CenCusto" Then

            ' The cost-centre branch follows the Sistemas branch. It differs in the field tested
            ' (CodCenCst), in ticking the dialog's cost-centre option, and in a fixed entity-type
            ' restriction.
            If TVPrincipal.SelectedNodes.Count <> 0 Then

                ' Se o nó seleccionado pelo utilizador esta desactivado
                If TVPrincipal.SelectedNodes.Cast(Of TreeNode).FirstOrDefault(Function(X As TreeNode) (X.ForeColor = Color.Gray)) IsNot Nothing Then
                    ' The disabled-node message differs from the one in the Sistemas branch; the
                    ' rule is the same.
                    MsgBox(Funções.LoadString("F2327"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Cancel = True
                End If

                If Cancel = False Then

                    ' Se já tem filtro então limpar
                    If Filtro = True Then
                        LimparFiltro()
                    End If

                    FiltroObjectos.LimparFiltro()
                    FObjectoParam.Clear()
                    FObjectoValor.Clear()

                    CarregamentoObjectos = 1

                    For Each Nod As TreeNode In TVPrincipal.SelectedNodes

                        ' The root node here means all cost centres and, as in the other modes,
                        ' stops node filtering.
                        If Nod.Level = 0 Then

                            If Produto = "AWW" Or Produto = "AWWE" Then
                                FObjectoParam.Add("F1525")
                                FObjectoValor.Add("")
                                FObjecto = Funções.LoadString("F1525")
                            Else
                                FObjectoParam.Add("F0637")
                                FObjectoValor.Add("")
                                FObjecto = Funções.LoadString("F0637")
                            End If

                            FiltrarNós = False
                            Exit For

                        End If

                        FiltrarNós = True

                    Next

                    If FiltrarNós Then
                        Cond = "AND ("
                        Cond2 = "AND ("
                    End If

                    For Each Nó As TreeNode In TVPrincipal.SelectedNodes

                        If Nó.Level <> 0 Then

                            ' CBCentroCusto is ticked for each node added, so the dialog shows the
                            ' cost-centre filter as enabled.
                            FiltroObjectos.CBCentroCusto.Checked = True
                            FiltroObjectos.CodCenCusto.Add(Nó.Tag)
                            FiltroObjectos.CBCodCenCusto.Items.Add(Nó.Text)
                            FiltroObjectos.CBCodCenCusto.SelectedIndex = FiltroObjectos.CBCodCenCusto.Items.IndexOf(Nó.Text)

                            If FiltrarNós Then
                                If Cond.EndsWith("AND (") Then
                                    ' The node's own cost-centre code is matched exactly, and its
                                    ' descendants through the dotted LIKE pattern.
                                    Cond &= "(Objectos.CodCenCst = '" & Funções.FixString(Nó.Tag) & "' OR Objectos.CodCenCst LIKE '" & Funções.FixString(Nó.Tag & ".").ToChildTree() & "') "
                                    Cond2 &= "({Objectos.CodCenCst} = '" & Funções.FixString(Nó.Tag) & "' OR {Objectos.CodCenCst} LIKE '" & Funções.FixString(Nó.Tag & ".").ToChildTreePrint() & "') "
                                    FObjectoParam.Add("F0062")
                                    FObjectoValor.Add(Nó.Text)
                                    FObjecto = Funções.LoadString("F0062") & " " & Nó.Text
                                Else
                                    Cond &= "OR (Objectos.CodCenCst = '" & Funções.FixString(Nó.Tag) & "' OR Objectos.CodCenCst LIKE '" & Funções.FixString(Nó.Tag & ".").ToChildTree() & "') "
                                    Cond2 &= "OR ({Objectos.CodCenCst} = '" & Funções.FixString(Nó.Tag) & "' OR {Objectos.CodCenCst} LIKE '" & Funções.FixString(Nó.Tag & ".").ToChildTreePrint() & "') "
                                    FObjectoParam.Add("F0062")
                                    FObjectoValor.Add(Nó.Text)
                                    ' Each additional cost centre adds one line to the filter
                                    ' description.
                                    FObjecto &= Environment.NewLine & Funções.LoadString("F0062") & " " & Nó.Text
                                End If
                            End If

                        End If

                    Next

                    If FiltrarNós Then
                        Cond &= ") "
                        Cond2 &= ") "
                    End If

                    'Actualiza Condição de Pesquisa de Objectos
                    CondiçãoObjecto = FiltroLogin.FiltroLoginObjectos(True) & FiltroParque() & "AND Objectos.FlgTipEnt = 'I' " & Cond
                    ' The FlgTipEnt = 'I' test sits outside Cond. It therefore applies even when
                    ' the root is selected and no node test is built.
                    CondiçãoImpObjecto &= FiltroParqueImprimir() & "AND {Objectos.FlgTipEnt} = 'I' " & Cond2

                    ' Carrega Objesctos
                    If ModoVisualizacaoObjectos = "Lista" Then
                        CarregarObjectosListView(CondiçãoObjecto, True)
                    ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                        CarregarObjectosTreeView(CondiçãoObjecto, True)
                    End If

                    ' Filtro is set only on the non-cancelled path; a cancelled selection leaves
                    ' the previous filter state unchanged.
                    Filtro = True

                End If

            Else

                ' This message is shown when the cost-centre tree has no selected node.
                MsgBox(Funções.LoadString("F0310"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            End If

            ' Filtro por Cliente
        ElseIf ModoVisualizacaoObjectosTV = "Clientes" Then

            ' Unlike the systems and cost-centre modes, client nodes are not checked for a
            ' disabled colour.
            If TVPrincipal.SelectedNodes.Count <> 0 Then

                ' Se já tem filtro então limpar
                If Filtro = True Then
                    LimparFiltro()
                End If

                FiltroObjectos.LimparFiltro()
                FObjectoParam.Clear()
                FObjectoValor.Clear()
                CarregamentoObjectos = 1

                For Each Nod As TreeNode In TVPrincipal.SelectedNodes

                    ' A selected client root disables node filtering in the same way as in the
                    ' other modes.
                    If Nod.Level = 0 Then
                        If Produto = "AWW" Or Produto = "AWWE" Then
                            FObjectoParam.Add("F1525")
                            FObjectoValor.Add("")
                            FObjecto = Funções.LoadString("F1525")
                        Else
                            FObjectoParam.Add("F0637")
                            FObjectoValor.Add("")
                            FObjecto = Funções.LoadString("F0637")
                        End If

                        FiltrarNós = False
                        Exit For

                    End If

                    FiltrarNós = True

                Next

                If FiltrarNós Then
                    Cond = "AND ("
                    Cond2 = "AND ("
                End If

                For Each Nó As TreeNode In TVPrincipal.SelectedNodes

                    If Nó.Level <> 0 Then

                        ' The dialog's client option is ticked for each client node added.
                        FiltroObjectos.CBCliente.Checked = True
                        FiltroObjectos.CodCliente.Add(Nó.Tag)
                        FiltroObjectos.CBCodCliente.Items.Add(Nó.Text)
                        FiltroObjectos.CBCodCliente.SelectedIndex = FiltroObjectos.CBCodCliente.Items.IndexOf(Nó.Text)

                        If FiltrarNós Then
                            If Cond.EndsWith("AND (") Then
                                ' Client codes are compared by equality only, with no LIKE
                                ' pattern, so sub-nodes are not included.
                                Cond &= "(Objectos.CodCliNte = '" & Funções.FixString(Nó.Tag) & "') "
                                Cond2 &= "({Objectos.CodCliNte} = '" & Funções.FixString(Nó.Tag) & "') "
                                FObjectoParam.Add("F0063")
                                FObjectoValor.Add(Nó.Text)
                                FObjecto = Funções.LoadString("F0063") & " " & Nó.Text
                            Else
                                Cond &= "OR (Objectos.CodCliNte = '" & Funções.FixString(Nó.Tag) & "') "
                                Cond2 &= "OR ({Objectos.CodCliNte} = '" & Funções.FixString(Nó.Tag) & "') "
                                FObjectoParam.Add("F0063")
                                FObjectoValor.Add(Nó.Text)
                                ' Each extra client adds a newline and the client label to
                                ' FObjecto.
                                FObjecto &= Environment.NewLine & Funções.LoadString("F0063") & " " & Nó.Text
                            End If
                        End If

                    End If

                Next

                If FiltrarNós Then
                    Cond &= ") "
                    Cond2 &= ") "
                End If

                'Actualiza Condição de Pesquisa de Objectos
                CondiçãoObjecto = FiltroLogin.FiltroLoginObjectos(True) & FiltroParque() & "AND Objectos.FlgTipEnt = 'E' " & Cond
                ' Client mode always restricts objects to FlgTipEnt = 'E', whether or not client
                ' nodes are filtered.
                CondiçãoImpObjecto &= FiltroParqueImprimir() & "AND {Objectos.FlgTipEnt} = 'E' " & Cond2

                ' Carrega Objesctos
                If ModoVisualizacaoObjectos = "Lista" Then
                    CarregarObjectosListView(CondiçãoObjecto, True)
                ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                    CarregarObjectosTreeView(CondiçãoObjecto, True)
                End If

                ' Filtro is set after the reload.
                Filtro = True

            Else

                ' This message is shown when the client tree has no selected node.
                MsgBox(Funções.LoadString("F0397"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            End If

        ElseIf ModoVisualizacaoObjectosTV = "Localizacoes" Then

            ' The locations mode follows the Sistemas branch: no disabled-node check and no
            ' entity-type restriction.
            If TVPrincipal.SelectedNodes.Count <> 0 Then

                ' Se já tem filtro então limpar
                If Filtro = True Then
                    LimparFiltro()
                End If

                FiltroObjectos.LimparFiltro()
                FObjectoParam.Clear()
                FObjectoValor.Clear()
                CarregamentoObjectos = 1

                For Each Nod As TreeNode In TVPrincipal.SelectedNodes

                    ' Selecting the location root gives the unfiltered label and no location
                    ' condition.
                    If Nod.Level = 0 Then
                        If Produto = "AWW" Or Produto = "AWWE" Then
                            FObjectoParam.Add("F1525")
                            FObjectoValor.Add("")
                            FObjecto = Funções.LoadString("F1525")
                        Else
                            FObjectoParam.Add("F0637")
                            FObjectoValor.Add("")
                            FObjecto = Funções.LoadString("F0637")
                        End If

                        FiltrarNós = False
                        Exit For

                    End If

                    FiltrarNós = True

                Next

                If FiltrarNós Then
                    Cond = "AND ("
                    Cond2 = "AND ("
                End If

                For Each Nó As TreeNode In TVPrincipal.SelectedNodes

                    If Nó.Level <> 0 Then

                        ' Unlike cost centres and clients, no dialog checkbox is ticked here; only
                        ' the codes and combo entries are added.
                        FiltroObjectos.CodLocalizacao.Add(Nó.Tag)
                        FiltroObjectos.CBLocal.Items.Add(Nó.Text)
                        FiltroObjectos.CBLocal.SelectedIndex = FiltroObjectos.CBLocal.Items.IndexOf(Nó.Text)

                        If FiltrarNós Then
                            If Cond.EndsWith("AND (") Then
                                ' The equality test covers the location itself, and the dotted
                                ' LIKE pattern from ToChildTree covers its sub-locations.
                                Cond &= "(Objectos.CodLocObj = '" & Funções.FixString(Nó.Tag) & "' OR Objectos.CodLocObj LIKE '" & Funções.FixString(Nó.Tag & ".").ToChildTree() & "') "
                                Cond2 &= "({Objectos.CodLocObj} = '" & Funções.FixString(Nó.Tag) & "' OR {Objectos.CodLocObj} LIKE '" & Funções.FixString(Nó.Tag & ".").ToChildTreePrint() & "') "
                                FObjectoParam.Add("F4097")
                                FObjectoValor.Add(Nó.Text)
                                FObjecto = Funções.LoadString("F4097") & " " & Nó.Text
                            Else
                                Cond &= "OR (Objectos.CodLocObj = '" & Funções.FixString(Nó.Tag) & "' OR Objectos.CodLocObj LIKE '" & Funções.FixString(Nó.Tag & ".").ToChildTree() & "') "
                                Cond2 &= "OR ({Objectos.CodLocObj} = '" & Funções.FixString(Nó.Tag) & "' OR {Objectos.CodLocObj} LIKE '" & Funções.FixString(Nó.Tag & ".").ToChildTreePrint() & "') "
                                FObjectoParam.Add("F4097")
                                FObjectoValor.Add(Nó.Text)
                                ' Each extra location adds a line to FObjecto.
                                FObjecto &= Environment.NewLine & Funções.LoadString("F4097") & " " & Nó.Text
                            End If
                        End If

                    End If

                Next

                If FiltrarNós Then
                    Cond &= ") "
                    Cond2 &= ") "
                End If

                'Actualiza Condição de Pesquisa de Objectos
                CondiçãoObjecto = FiltroLogin.FiltroLoginObjectos(True) & FiltroParque() & Cond
                ' The print condition gets the park filter and the location tests appended, with
                ' no entity-type test.
                CondiçãoImpObjecto &= FiltroParqueImprimir() & Cond2

                ' Carrega Objesctos
                If ModoVisualizacaoObjectos = "Lista" Then
                    CarregarObjectosListView(CondiçãoObjecto, True)
                ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                    CarregarObjectosTreeView(CondiçãoObjecto, True)
                End If

                ' Filtro is set once the locations reload has been requested.
                Filtro = True

            Else

                ' This message is shown when the location tree has no selected node.
                MsgBox(Funções.LoadString("F4090"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            End If


        End If

    End Sub

    ' Filtros de Trabalhos
    Public Sub CarregarDadosTrabalhos()

        ' se algo estiver seleccionado
        If TVPrincipal.SelectedNode IsNot Nothing Then

            ' Se já tem filtro então limpar
            If Filtro = True Then
                ' The work-order filter is cleared before VerificarEstadoOT runs, so CondAbrirOT
                ' is extended from whatever state that leaves it in.
                LimparFiltro()
            End If

            ' Verificar estado para Abrir a OT correspondente
            If VerificarEstadoOT(True) = True Then

                ' Caso selecione um tipo de manutenção
                Dim Obm As TreeNode = TVPrincipal.SelectedNode
                ' A level-1 node is added to the dialog with FlgTipoManut True and a level-2 node
                ' with FlgTipoManut False. A node at any other level adds no condition, but
                ' CarregarOT still runs and Filtro is still set.
                If Obm.Level = 1 Then
                    ' This entry records the code, the node text and the flag, so the dialog can
                    ' tell maintenance-type entries from work-type entries.
                    FiltroTrabalhos.CodTipoTrabalho.Add(New ConjuntoTrabalhos.TipTrabalho With {
                                                    .CodTipoTrabalho = TVPrincipal.SelectedNode.Tag,
                                                    .FlgTipoManut = True,
                                                    .Texto = TVPrincipal.SelectedNode.Text
                                                    })
                    FiltroTrabalhos.CBTipoTrabalho.Items.Add(Obm.Text)
                    FiltroTrabalhos.CBTipoTrabalho.SelectedIndex = FiltroTrabalhos.CBTipoTrabalho.Items.IndexOf(Obm.Text)

                    ' Maintenance types filter on TipTrabalho.CodTipMan. The node code is appended
                    ' with AND to both the loading condition and the print condition.
                    CondAbrirOT &= "AND TipTrabalho.CodTipMan = '" & Funções.FixString(Obm.Tag) & "' "
                    CondiçãoImpOT &= "AND {TipTrabalho.CodTipMan} = '" & Funções.FixString(Obm.Tag) & "' "
                    FOTParam.Add("F1091")
                    FOTValor.Add(Obm.Text)
                    ' FOT is extended after a newline instead of being replaced, so it keeps any
                    ' description already present.
                    FOT &= Environment.NewLine & Funções.LoadString("F1091") & " " & Obm.Text
                    ' Caso selecione um Tipo de Trabalho
                ElseIf Obm.Level = 2 Then
                    FiltroTrabalhos.CodTipoTrabalho.Add(New ConjuntoTrabalhos.TipTrabalho With {
                                                    .CodTipoTrabalho = TVPrincipal.SelectedNode.Tag,
                                                    .FlgTipoManut = False,
                                                    .Texto = TVPrincipal.SelectedNode.Text
                                                    })

                    FiltroTrabalhos.CBTipoTrabalho.Items.Add(Obm.Text)
                    FiltroTrabalhos.CBTipoTrabalho.SelectedIndex = FiltroTrabalhos.CBTipoTrabalho.Items.IndexOf(Obm.Text)

                    ' Work types filter on Calibra.CodTipTrb, unlike maintenance types, which
                    ' filter on TipTrabalho.CodTipMan.
                    CondAbrirOT &= "AND Calibra.CodTipTrb = '" & Funções.FixString(Obm.Tag) & "' "
                    CondiçãoImpOT &= "AND {Calibra.CodTipTrb} = '" & Funções.FixString(Obm.Tag) & "' "
                    FOTParam.Add("F0640")
                    FOTValor.Add(Obm.Text)
                    ' Label F0640 describes work types, where F1091 describes maintenance types.
                    FOT &= Environment.NewLine & Funções.LoadString("F0640") & " " & Obm.Text
                End If

                Obm = Nothing

                ' The work orders are reloaded with the extended CondAbrirOT; CondiçãoImpOT is
                ' only built here, not used.
                CarregarOT(CondAbrirOT, True)

                ' Filtro is set only when VerificarEstadoOT returned True, so a rejected state
                ' leaves it False after the clearing step.
                Filtro = True

            End If

        Else
            ' SE NADA ESTIVER SELECCIONADO
            MsgBox(Funções.LoadString("F0360"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

    End Sub

End Class
