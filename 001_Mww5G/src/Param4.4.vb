' Lists and filters several kinds of records in one window, with the form's Tag string choosing
' which kind (warehouse articles, material norms, cost documents, orders, work orders, objects,
' employees and others) and nearly every handler branching on it. Toolbar buttons and their
' matching menu items share handlers, and each state toggle updates both check marks before
' reloading the data. Two tree-view mode fields choose how the left tree groups articles or
' objects, and changing either rebuilds the tree and clears the lists. Filter dialogs return
' conditions that are passed to the matching loader. CodObjecto.Text holds what the user typed,
' while CodObjecto.Tag keeps the object or warehouse code that the loaders and filters read.
Imports ObsaRen

Partial Public Class Param4
    Inherits System.Windows.Forms.Form

    ' Variáveis Funçoes

    ' Estado para tratar a visualização do TreeView de Parâmetros para mostratr Artigos

    ' Estado para tratar a visualização do TreeView de Parâmetros para mostratr Objectos

    ' Variável que contém informação do Armazem

    ' Variável onde se guarda o Armazem aberto

    Private Sub Param4_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Both list views are resized on every resize of the form, so their columns follow the new
        ' width.
        Funções.RedimListView(LVParam)
        Funções.RedimListView(LVSubstitutos)
    End Sub

    ''' <summary>
    ''' Re-applies the existing selection when the form first appears, so the selected row is
    ''' scrolled into view and keyboard input goes to the list.
    ''' </summary>
    Private Sub Param4_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        With LVParam
            ' SelectedItems.Count is an Integer used as a condition: any non-zero count is True,
            ' and zero skips the block.
            If .SelectedItems.Count Then
                .SelectedItems(0).Selected = True
                .SelectedItems(0).Focused = True
                .SelectedItems(0).EnsureVisible()
                .Select()
                .Focus()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Only the NormaMateriais Tag opens anything; with any other Tag a selected row does nothing.
    ''' </summary>
    Private Sub Abrir_Click(sender As Object, e As EventArgs) Handles Abrir.Click, AbrirMenuItem.Click
        If LVParam.SelectedItems.Count Then
            If Tag = "NormaMateriais" Then AbrirArtigoNormaMateriais()
        Else
            ' Shown when no row is selected, whatever the Tag.
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

    Private Sub Artigos_ButtonClick(sender As Object, e As EventArgs) Handles Artigos.ButtonClick
        ' Clicking the main part of the split button opens the same drop-down as its arrow.
        Artigos.ShowDropDown()
    End Sub

    ''' <summary>
    ''' The three Artigos items act as radio options; the Checked guard means clicking the option
    ''' already chosen neither rebuilds the title nor clears the filter.
    ''' </summary>
    Private Sub ArtigosObjecto_Click(sender As Object, e As EventArgs) Handles ArtigosObjecto.Click
        If ArtigosObjecto.Checked = False Then

            ' Exactly one of the three options is left checked, and the button caption copies its
            ' text; the title is F0232, then F1943 for ArtigosArmazem or F1949 otherwise, then
            ' that caption.
            ArtigosObjecto.Checked = True
            ArtigosOT.Checked = False
            ArtigosTodos.Checked = False

            'botão
            Artigos.Text = ArtigosObjecto.Text

            ' Titulo do Form
            Text = Funções.LoadString("F0232") & " - " & Funções.LoadString(If(Tag = "ArtigosArmazem", "F1943", "F1949")) & " - " & Artigos.Text

            'Botão e menu item Lista Principal
            ListaPrincipal.Enabled = False
            ' In object mode the main list and set-filter commands are disabled, on both the
            ' toolbar and the menu.
            Conjunto.Enabled = False
            ListaPrincipalMenuItem.Enabled = False
            ConjuntoMenuItem.Enabled = False

            ' Botão Objecto
            Objecto.Enabled = True
            ' Only object mode enables the object picker and its code box.
            CodObjecto.Enabled = True

            ' Quando muda o modo de visualização Limpa Filtro
            LimparFiltro()
        End If
    End Sub

    ''' <summary>
    ''' OT mode disables the main list, the set filter and the object picker alike.
    ''' </summary>
    Private Sub ArtigosOT_Click(sender As Object, e As EventArgs) Handles ArtigosOT.Click
        If ArtigosOT.Checked = False Then

            ArtigosObjecto.Checked = False
            ArtigosOT.Checked = True
            ArtigosTodos.Checked = False

            'botão
            Artigos.Text = ArtigosOT.Text

            ' Titulo do Form
            Text = Funções.LoadString("F0232") & " - " & Funções.LoadString(If(Tag = "ArtigosArmazem", "F1943", "F1949")) & " - " & Artigos.Text

            'Botão e menu item Lista Principal
            ListaPrincipal.Enabled = False
            ' Same disabling as object mode, on both the toolbar and the menu.
            Conjunto.Enabled = False
            ListaPrincipalMenuItem.Enabled = False
            ConjuntoMenuItem.Enabled = False

            ' Botão Objecto
            Objecto.Enabled = False
            ' Unlike object mode, the object code box stays disabled here.
            CodObjecto.Enabled = False

            ' Quando muda o modo de visualização Limpa Filtro
            LimparFiltro()
        End If
    End Sub

    ''' <summary>
    ''' "All" mode is the only Artigos option that enables the main list and set filter, and it
    ''' disables the object picker.
    ''' </summary>
    Private Sub ArtigosTodos_Click(sender As Object, e As EventArgs) Handles ArtigosTodos.Click
        If ArtigosTodos.Checked = False Then

            ArtigosObjecto.Checked = False
            ArtigosOT.Checked = False
            ArtigosTodos.Checked = True

            'botão
            Artigos.Text = ArtigosTodos.Text

            ' Titulo do Form
            Text = Funções.LoadString("F0232") & " - " & Funções.LoadString(If(Tag = "ArtigosArmazem", "F1943", "F1949")) & " - " & Artigos.Text

            'Botão e menu item Lista Principal
            ListaPrincipal.Enabled = True
            Conjunto.Enabled = True
            ListaPrincipalMenuItem.Enabled = True
            ConjuntoMenuItem.Enabled = True

            ' Botão Objecto
            Objecto.Enabled = False
            CodObjecto.Enabled = False

            ' Quando muda o modo de visualização Limpa Filtro
            LimparFiltro()
        End If
    End Sub

    ''' <summary>
    ''' The checks are independent If blocks, but the Tag holds one value, so at most one loader
    ''' runs; an unknown Tag loads nothing.
    ''' </summary>
    Private Sub CarregaDadosMenuItem_Click(sender As Object, e As EventArgs) Handles CarregaDadosMenuItem.Click

        If Tag = "ArtigosArmazem" Then
            CarregarDadosArmazem()
        End If

        If Tag = "DocumentosCusto" Then
            CarregarDadosDocumentosCusto()
        End If

        If Tag = "DocumentosEntrada" Then
            CarregarDadosDocumentosEntrada()
        End If

        If Tag = "Encomendas" Then
            CarregarDadosEncomendas()
        End If

        If Tag = "Ferramentas" Then
            CarregarDadosFerramentas()
        End If

        If Tag = "FMP" Then
            CarregarDadosFMP()
        End If

        ' Both employee Tags share one loader.
        If Tag = "Funcionarios" Or Tag = "FuncionariosOT" Then
            CarregarDadosFuncionarios()
        End If

        If Tag = "NormaMateriais" Then
            CarregarDadosMateriais()
        End If

        If Tag = "Objectos" Then
            CarregarDadosObjectos()
        End If

        If Tag = "OT" Then
            CarregarDadosOT()
        End If

        If Tag = "OTProjecto" Then
            CarregarDadosOTProjecto()
        End If

    End Sub

    ''' <summary>
    ''' Switching the article tree mode rebuilds the tree, then empties both lists so no rows from
    ''' the previous grouping remain, then reloads the article list.
    ''' </summary>
    Private Sub CMTVParamArtigosObjeto_Click(sender As Object, e As EventArgs) Handles CMTVParamArtigosObjeto.Click
        If ModoVisualizacaoArtigosTV <> "ArtigosObjeto" Then

            ModoVisualizacaoArtigosTV = "ArtigosObjeto"

            ' Carrega Tree View
            CarregarTreeViewArtigos()

            ' Limpa ListView
            LVParam.Items.Clear()
            LVSubstitutos.Items.Clear()

            ' Recarrega LV
            CarregarListViewArtigos()

            ' The status text is cleared because it described the previous contents.
            StatusLabel.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as the object grouping above, for the material-norm grouping.
    ''' </summary>
    Private Sub CMTVParamNormaMateriais_Click(sender As Object, e As EventArgs) Handles CMTVParamNormaMateriais.Click
        If ModoVisualizacaoArtigosTV <> "NormaMateriais" Then

            ModoVisualizacaoArtigosTV = "NormaMateriais"

            ' Carrega Tree View
            CarregarTreeViewArtigos()

            ' Limpa ListView
            LVParam.Items.Clear()
            LVSubstitutos.Items.Clear()

            ' Recarrega LV
            CarregarListViewArtigos()

            StatusLabel.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' For the object tree only LVParam is cleared, and it is left empty rather than reloaded;
    ''' choosing the current grouping again does nothing.
    ''' </summary>
    Private Sub CMTVParqueCenCusto_Click(sender As Object, e As EventArgs) Handles CMTVParqueCenCusto.Click
        If ModoVisualizacaoObjectosTV <> "CenCusto" Then

            ModoVisualizacaoObjectosTV = "CenCusto"

            ' Carrega Tree View
            CarregarTreeViewObjectos()

            ' Limpa ListView
            LVParam.Items.Clear()

            StatusLabel.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as the cost-centre grouping.
    ''' </summary>
    Private Sub CMTVParqueClientes_Click(sender As Object, e As EventArgs) Handles CMTVParqueClientes.Click
        If ModoVisualizacaoObjectosTV <> "Clientes" Then

            ModoVisualizacaoObjectosTV = "Clientes"

            ' Carrega Tree View
            CarregarTreeViewObjectos()

            ' Limpa ListView
            LVParam.Items.Clear()

            StatusLabel.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as the cost-centre grouping.
    ''' </summary>
    Private Sub CMTVParqueLocalizacoes_Click(sender As Object, e As EventArgs) Handles CMTVParqueLocalizacoes.Click
        If ModoVisualizacaoObjectosTV <> "Localizacoes" Then

            ModoVisualizacaoObjectosTV = "Localizacoes"

            ' Carrega Tree View
            CarregarTreeViewObjectos()

            ' Limpa ListView
            LVParam.Items.Clear()

            StatusLabel.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as the cost-centre grouping.
    ''' </summary>
    Private Sub CMTVParqueSistemas_Click(sender As Object, e As EventArgs) Handles CMTVParqueSistemas.Click
        If ModoVisualizacaoObjectosTV <> "Sistemas" Then

            ModoVisualizacaoObjectosTV = "Sistemas"

            ' Carrega Tree View
            CarregarTreeViewObjectos()

            ' Limpa ListView
            LVParam.Items.Clear()

            StatusLabel.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' F4 opens a picker, and the one code box serves two Tags: objects for NormaMateriais and
    ''' warehouses for ArtigosArmazem.
    ''' </summary>
    Private Sub CodObjecto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodObjecto.KeyDown

        If e.KeyCode = Keys.F4 Then
            If Tag = "NormaMateriais" Then
                SeleccionarObjecto()
            ElseIf Tag = "ArtigosArmazem" Then
                SeleccionarArmazem()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Keeps CodObjecto.Tag as the code: empty text clears it, text that still starts with the
    ''' stored code keeps it, and any other text replaces it.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(sender As Object, e As EventArgs) Handles CodObjecto.LostFocus
        If CodObjecto.Text = "" Then
            CodObjecto.Tag = ""
        Else
            If CodObjecto.Tag <> "" Then
                ' Example: with Tag "A01", text "A01 Central" keeps "A01", while text "B02" sets
                ' Tag to "B02".
                If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then CodObjecto.Tag = CodObjecto.Text
            Else
                CodObjecto.Tag = CodObjecto.Text
            End If
        End If

        ' The entry is reloaded from the stored code on every focus loss, even when the text is
        ' unchanged.
        If Tag = "NormaMateriais" Then
            CarregarObjecto()
        ElseIf Tag = "ArtigosArmazem" Then
            CarregarArmazem()
        End If
    End Sub

    Private Sub CMArvore_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CMArvore.Opening, CMListagem.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        ' The Static flag lives across calls and is shared by both menus, since one handler serves
        ' CMArvore and CMListagem.
        If NoRato Then Exit Sub
        NoRato = True
        ' The menu is always reshown at the current mouse position, wherever it was first asked to
        ' open.
        DirectCast(sender, ContextMenuStrip).Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    ''' <summary>
    ''' Opens the filter dialog that matches the Tag and, when it returns OK, reloads the list with
    ''' the condition that dialog produced.
    ''' </summary>
    Private Sub Conjunto_Click(sender As Object, e As EventArgs) Handles Conjunto.Click, ConjuntoMenuItem.Click

        If Tag = "ArtigosArmazem" Then
            ' A warehouse code must already be stored in CodObjecto.Tag; otherwise the user is
            ' told and focus returns to the code box.
            If ((Not String.IsNullOrEmpty(CodObjecto.Tag))) Then
                ' The dialog receives the current tree mode and the chosen warehouse code and text
                ' before it is shown.
                With FiltroMateriaisArmazem
                    ' Modo de Visualização do Treeview
                    .ModoVisualizacaoArtigosTV = ModoVisualizacaoArtigosTV

                    ' Armazens para Filtro
                    .RegArmazem.CodArmazem = CodObjecto.Tag
                    .RegArmazem.Texto = CodObjecto.Text

                    If .ShowDialog() = DialogResult.OK Then
                        CarregarArtigosArmazem(CondiçãoMateriaisArmazem)
                    End If
                End With
            Else
                MsgBox(Funções.LoadString("F1942"), vbInformation, Funções.LoadString("F0020"))
                CodObjecto.Focus()
            End If
        End If

        ' The cost-document filter always starts from the user's login condition, which is passed
        ' on unchanged when the dialog adds no condition.
        If Tag = "DocumentosCusto" Then
            If FiltroDocCusto.ShowDialog() = DialogResult.OK Then

                ' Condição geral de Login do utilizador
                Dim condLogin As String = FiltroLogin.FiltroLoginDocCusto(False)

                If FiltroDocCusto.Condicao <> "" Then
                    ' If the login condition has no "WHERE", the filter condition is appended
                    ' whole; otherwise its first five characters are dropped and "AND " is put
                    ' before it. For example, a condition " WHERE X=1 " becomes "AND X=1 ". A
                    ' clause for documents with StaDocCst 'N' that meet the same trimmed condition
                    ' is always added, so Condicao needs at least five characters.
                    condLogin += If(Not condLogin.Contains("WHERE"), FiltroDocCusto.Condicao, "AND " & FiltroDocCusto.Condicao.Substring(5)) & "OR (Gastos.StaDocCst = 'N' AND " & FiltroDocCusto.Condicao.Substring(5) & ") "
                End If

                ' Carrega Doc de Custo 
                CarregarDocumentosCusto(condLogin)

            End If
        End If

        If Tag = "NormaMateriais" Then
            ' The dialog gets the current tree mode before it opens.
            FiltroMateriaisMestreArtigos.ModoVisualizacaoArtigosTV = ModoVisualizacaoArtigosTV

            If FiltroMateriaisMestreArtigos.ShowDialog() = DialogResult.OK Then
                CarregarArtigosMestreArtigos(CondiçãoMateriaisMestreArtigos)
            End If

        End If

        If Tag = "Objectos" Then
            If FiltroObjectos.ShowDialog() = DialogResult.OK Then
                CarregarObjectos(CondiçãoObjecto)
            End If
        End If

        If Tag = "OT" Then
            ' The six work-order state toggles are copied into the dialog; on OK they are copied
            ' back to both the toolbar items and the menu items, so the two stay in step.
            With FiltroTrabalhos
                ' Preenche variáveis do Filtro
                .OTProgramada.Checked = EstadoOTProgramada.Checked
                .OTCurso.Checked = EstadoOTEmCurso.Checked
                .OTExecutada.Checked = EstadoOTExecutada.Checked
                .OTAprovada.Checked = EstadoOTAprovada.Checked
                .OTTerminada.Checked = EstadoOTTerminada.Checked
                .OTNaoRealizada.Checked = EstadoOTNaoRealizada.Checked

                If .ShowDialog() = DialogResult.OK Then
                    EstadoOTProgramada.Checked = .OTProgramada.Checked
                    EstadoOTProgramadaMenuItem.Checked = .OTProgramada.Checked
                    EstadoOTEmCurso.Checked = .OTCurso.Checked
                    EstadoOTEmCursoMenuItem.Checked = .OTCurso.Checked
                    EstadoOTExecutada.Checked = .OTExecutada.Checked
                    EstadoOTExecutadaMenuItem.Checked = .OTExecutada.Checked
                    EstadoOTAprovada.Checked = .OTAprovada.Checked
                    EstadoOTAprovadaMenuItem.Checked = .OTAprovada.Checked
                    EstadoOTTerminada.Checked = .OTTerminada.Checked
                    EstadoOTTerminadaMenuItem.Checked = .OTTerminada.Checked
                    EstadoOTNaoRealizada.Checked = .OTNaoRealizada.Checked
                    EstadoOTNaoRealizadaMenuItem.Checked = .OTNaoRealizada.Checked

                    ' Carrega as OT
                    CarregarOT(CondAbrirOT)
                End If

            End With
        End If

    End Sub

    Private Sub Disponibilidade_Click(sender As Object, e As EventArgs) Handles Disponibilidade.Click, DisponibilidadeMenuItem.Click
        ' Availability applies only to the FuncionariosOT Tag, which is passed on to the new form
        ' as its Tag.
        If Tag = "FuncionariosOT" Then
            If LVParam.SelectedItems.Count Then
                ' Cria Formulário
                Dim regForm As New RegFuncDisponibilidade With {.Tag = Tag}

                ' Dados do Funcionário
                regForm.LBFuncionario.Tag = LVParam.SelectedItems(0).Text
                regForm.LBFuncionario.Text = LVParam.SelectedItems(0).SubItems(1).Text

                ' Abre o Form
                regForm.ShowDialog()

                ' Carrega Funcionários
                CarregarFuncionariosOT(CondFuncionario)
            Else
                MsgBox(Funções.LoadString("F0366"), vbInformation, Funções.LoadString("F0020"))
            End If
        End If

        ' Focus goes back to the list in every case, including for other Tags and when nothing was
        ' selected.
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Private Sub EstadoEnc_Click(sender As Object, e As EventArgs) Handles EstadoEnc.Click
        ' Clicking the button opens its drop-down rather than toggling anything.
        EstadoEnc.ShowDropDown()
    End Sub

    ''' <summary>
    ''' Button and menu item share this handler; each is negated on its own, so they stay equal only
    ''' if they were equal before. Every click reloads the orders.
    ''' </summary>
    Private Sub EstadoEncEmitida_Click(sender As Object, e As EventArgs) Handles EstadoEncEmitida.Click, EstadoEncEmitidaMenuItem.Click
        EstadoEncEmitida.Checked = Not EstadoEncEmitida.Checked
        EstadoEncEmitidaMenuItem.Checked = Not EstadoEncEmitidaMenuItem.Checked
        CarregarDadosEncomendas()
    End Sub

    Private Sub EstadoEncPreparacao_Click(sender As Object, e As EventArgs) Handles EstadoEncPreparacao.Click, EstadoEncPreparacaoMenuItem.Click
        EstadoEncPreparacao.Checked = Not EstadoEncPreparacao.Checked
        EstadoEncPreparacaoMenuItem.Checked = Not EstadoEncPreparacaoMenuItem.Checked
        CarregarDadosEncomendas()
    End Sub

    Private Sub EstadoEncPreparada_Click(sender As Object, e As EventArgs) Handles EstadoEncPreparada.Click, EstadoEncPreparadaMenuItem.Click
        EstadoEncPreparada.Checked = Not EstadoEncPreparada.Checked
        EstadoEncPreparadaMenuItem.Checked = Not EstadoEncPreparadaMenuItem.Checked
        CarregarDadosEncomendas()
    End Sub

    Private Sub EstadoEncRecPar_Click(sender As Object, e As EventArgs) Handles EstadoEncRecPar.Click, EstadoEncRecParMenuItem.Click
        EstadoEncRecPar.Checked = Not EstadoEncRecPar.Checked
        EstadoEncRecParMenuItem.Checked = Not EstadoEncRecParMenuItem.Checked
        CarregarDadosEncomendas()
    End Sub

    Private Sub EstadoEncRecTot_Click(sender As Object, e As EventArgs) Handles EstadoEncRecTot.Click, EstadoEncRecTotMenuItem.Click
        EstadoEncRecTot.Checked = Not EstadoEncRecTot.Checked
        EstadoEncRecTotMenuItem.Checked = Not EstadoEncRecTotMenuItem.Checked
        CarregarDadosEncomendas()
    End Sub

    Private Sub EstadoOT_Click(sender As Object, e As EventArgs) Handles EstadoOT.Click
        ' Clicking the button opens its drop-down rather than toggling anything.
        EstadoOT.ShowDropDown()
    End Sub

    ''' <summary>
    ''' Flips the button and its menu item, then reloads the work orders, as the other states do.
    ''' </summary>
    Private Sub EstadoOTAprovada_Click(sender As Object, e As EventArgs) Handles EstadoOTAprovada.Click
        EstadoOTAprovada.Checked = Not EstadoOTAprovada.Checked
        EstadoOTAprovadaMenuItem.Checked = Not EstadoOTAprovadaMenuItem.Checked
        CarregarDadosOT()
    End Sub

    Private Sub EstadoOTEmCurso_Click(sender As Object, e As EventArgs) Handles EstadoOTEmCurso.Click, EstadoOTEmCursoMenuItem.Click
        EstadoOTEmCurso.Checked = Not EstadoOTEmCurso.Checked
        EstadoOTEmCursoMenuItem.Checked = Not EstadoOTEmCursoMenuItem.Checked
        CarregarDadosOT()
    End Sub

    Private Sub EstadoOTExecutada_Click(sender As Object, e As EventArgs) Handles EstadoOTExecutada.Click
        EstadoOTExecutada.Checked = Not EstadoOTExecutada.Checked
        EstadoOTExecutadaMenuItem.Checked = Not EstadoOTExecutadaMenuItem.Checked
        CarregarDadosOT()
    End Sub

    Private Sub EstadoOTNaoRealizada_Click(sender As Object, e As EventArgs) Handles EstadoOTNaoRealizada.Click, EstadoOTNaoRealizadaMenuItem.Click
        EstadoOTNaoRealizada.Checked = Not EstadoOTNaoRealizada.Checked
        EstadoOTNaoRealizadaMenuItem.Checked = Not EstadoOTNaoRealizadaMenuItem.Checked
        CarregarDadosOT()
    End Sub

    ''' <summary>
    ''' The only state handler that reloads project work orders when the Tag is OTProjecto; the
    ''' others always reload plain work orders.
    ''' </summary>
    Private Sub EstadoOTProgramada_Click(sender As Object, e As EventArgs) Handles EstadoOTProgramada.Click, EstadoOTProgramadaMenuItem.Click
        EstadoOTProgramada.Checked = Not EstadoOTProgramada.Checked
        EstadoOTProgramadaMenuItem.Checked = Not EstadoOTProgramadaMenuItem.Checked
        If Tag = "OT" Then
            CarregarDadosOT()
        ElseIf Tag = "OTProjecto" Then
            CarregarDadosOTProjecto()
        End If
    End Sub

    Private Sub EstadoOTTerminada_Click(sender As Object, e As EventArgs) Handles EstadoOTTerminada.Click, EstadoOTTerminadaMenuItem.Click
        EstadoOTTerminada.Checked = Not EstadoOTTerminada.Checked
        EstadoOTTerminadaMenuItem.Checked = Not EstadoOTTerminadaMenuItem.Checked
        CarregarDadosOT()
    End Sub

    Private Sub Estatisticas_Click(sender As Object, e As EventArgs) Handles Estatisticas.Click, EstatisticasMenuItem.Click
        ' Acts on whichever list has focus and a selection, checking LVParam first; the
        ' substitutes list is used only when it holds the focus.
        If LVParam.Focused And LVParam.SelectedItems.Count <> 0 Then
            EstatisticasArtigo()
        ElseIf LVSubstitutos.Focused And LVSubstitutos.SelectedItems.Count <> 0 Then
            EstatisticasArtigo()
        Else
            MsgBox(Funções.LoadString("F0427"), vbInformation, Funções.LoadString("F0020"))
        End If
    End Sub

    Private Sub Excluir_Click(sender As Object, e As EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click
        ' Deleting is possible only under the NormaMateriais Tag and after the access check for
        ' code MAT001 passes.
        If Tag = "NormaMateriais" Then If Funções.VerificarAcesso(Utilizador, "MAT001", True) Then ExcluirArtigo()
    End Sub

    Private Sub ExpandirMenuItem_Click(sender As Object, e As EventArgs) Handles ExpandirMenuItem.Click
        If TVParam.SelectedNode IsNot Nothing Then
            ' ExpandAll on a large subtree can take a while, so the wait cursor is shown until it
            ' finishes.
            Cursor = Cursors.WaitCursor
            TVParam.SelectedNode.ExpandAll()
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub Fornecedores_Click(sender As Object, e As EventArgs) Handles Fornecedores.Click, FornecedoresMenuItem.Click
        ' Uses the same focus-and-selection rule as statistics, with LVParam checked before the
        ' substitutes list.
        If LVParam.Focused And LVParam.SelectedItems.Count <> 0 Then
            FornecedoresArtigos()
        ElseIf LVSubstitutos.Focused And LVSubstitutos.SelectedItems.Count <> 0 Then
            FornecedoresArtigos()
        Else
            MsgBox(Funções.LoadString("F0427"), vbInformation, Funções.LoadString("F0020"))
        End If
    End Sub

    Private Sub Incluir_Click(sender As Object, e As EventArgs) Handles Incluir.Click, IncluirMenuItem.Click
        ' Adding needs the same MAT001 access as deleting.
        If Tag = "NormaMateriais" Then If Funções.VerificarAcesso(Utilizador, "MAT001", True) Then IncluirArtigoNormaMateriais()
    End Sub

    Private Sub LBTVView_MouseEnter(sender As Object, e As EventArgs) Handles LBTVView.MouseEnter
        ' Hover highlight that makes the label look clickable; the leave handler restores the
        ' normal colour.
        LBTVView.BackColor = Color.Silver
    End Sub

    Private Sub LBTVView_MouseLeave(sender As Object, e As EventArgs) Handles LBTVView.MouseLeave
        LBTVView.BackColor = SystemColors.Control
    End Sub

    Private Sub LBTVView_MouseUp(sender As Object, e As MouseEventArgs) Handles LBTVView.MouseUp
        ' The menu opens just below LBTVParam, with its right edge 40 pixels past the label's
        ' right edge: x = left + width + 40 − menu width. For example, a left of 100, a width of
        ' 200 and a menu width of 180 give x = 160.
        Dim PontoIniciallbl As Point = LBTVParam.PointToScreen(LBTVParam.Bounds.Location)
        If Tag = "ArtigosArmazem" Or Tag = "NormaMateriais" Then
            CMTVParam.Show(PontoIniciallbl.X + LBTVParam.Bounds.Width + 40 - CMTVParam.Bounds.Width, PontoIniciallbl.Y + LBTVParam.Bounds.Height)
        ElseIf Tag = "Objectos" Then
            CMTVParque.Show(PontoIniciallbl.X + LBTVParam.Bounds.Width + 40 - CMTVParque.Bounds.Width, PontoIniciallbl.Y + LBTVParam.Bounds.Height)
        End If
    End Sub

    ''' <summary>
    ''' Clears the filter through the same routine used when the Artigos view mode changes.
    ''' </summary>
    Private Sub Limpar_Click(sender As Object, e As EventArgs) Handles Limpar.Click, LimparMenuItem.Click
        LimparFiltro()
    End Sub

    ''' <summary>
    ''' Reloads the main list with the last condition for the current Tag; when there is nothing to
    ''' reload, the filter is cleared and F1090 is shown.
    ''' </summary>
    Private Sub ListaPrincipal_Click(sender As Object, e As EventArgs) Handles ListaPrincipal.Click, ListaPrincipalMenuItem.Click
        If Tag = "ArtigosArmazem" Then
            If LVArtigosArmazem IsNot Nothing Then
                ' The warehouse code is reset to the default warehouse from Propriedades before
                ' the warehouse and its articles are reloaded.
                CodObjecto.Tag = Propriedades.Armazem
                CarregarArmazem()
                CarregarArtigosArmazem(CondiçãoMateriaisArmazem)
            Else
                LimparFiltro()
                MsgBox(Funções.LoadString("F1090"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

        If Tag = "DocumentosCusto" Then
            ' And evaluates both sides, so LVDocCusto is checked even when the condition is empty.
            If Not String.IsNullOrEmpty(CondiçãoDocCusto) And LVDocCusto IsNot Nothing Then
                CarregarDocumentosCusto(CondiçãoDocCusto)
            Else
                LimparFiltro()
                MsgBox(Funções.LoadString("F1090"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

        If Tag = "NormaMateriais" Then
            If LVArtigosMestreArtigos IsNot Nothing Then
                CarregarArtigosMestreArtigos(CondiçãoMateriaisMestreArtigos)
            Else
                LimparFiltro()
                MsgBox(Funções.LoadString("F1090"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

        If Tag = "Objectos" Then
            ' And and Or evaluate every operand, so TVObj.Nodes.Item(0) is read even when the
            ' condition is empty, and TVObj must therefore have a root node.
            If (Not String.IsNullOrEmpty(CondiçãoObjecto) And (LVObjectos IsNot Nothing Or TVObj.Nodes.Item(0).Nodes.Count <> 0)) Then
                CarregarObjectos(CondiçãoObjecto)
            Else
                LimparFiltro()
                MsgBox(Funções.LoadString("F1090"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

        If Tag = "OT" Then
            ' And does not short-circuit, so LVOTS.Count is read even when CondAbrirOT is empty.
            If Not String.IsNullOrEmpty(CondAbrirOT) And LVOTS.Count <> 0 Then
                CarregarOT(CondAbrirOT)
            Else
                LimparFiltro()
                MsgBox(Funções.LoadString("F1090"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If
    End Sub

End Class
