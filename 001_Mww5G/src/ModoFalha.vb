''' <summary>
''' Shows a four-level tree of object type, a level keyed by UltAptOrg, symptom (Fmea01) and cause
''' (Fmea02) beside a list of the selected cause's Fmea action rows, and lets the user add, delete,
''' reorder, open and print them. The tree fills lazily: expanding a node loads symptoms or causes
''' one level ahead, and every selection reloads the list through CarregarAccoes. Tag "Principal"
''' enables editing with single selection; "OT" narrows the tree to the public codes, disables
''' editing and can return a selection with OK. Toolbar commands act on the focused control, which
''' the GotFocus handlers record and the splitter MouseUp restores.
''' </summary>
Public Class ModoFalha

    'Variaveis ao Nivel do Modulo

    Private ReadOnly CSAccoes As New ObsaRen.ListViewSorter

    ''' <summary>
    ''' Builds the language-dependent description column expressions used in the SELECT statements
    ''' and reads those descriptions back out of the result rows.
    ''' </summary>
    Private ReadOnly DscParam As New ObsaRen.DscParametros
    ''' <summary>
    ''' Helper for localised strings, database access, access checks and list sizing, tied to
    ''' Principal.Produto when the form is created.
    ''' </summary>
    Private ReadOnly Funções As New ObsaRen.Functions With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Read in Load for the language and in CarregarAccoes for the database engine, which decides
    ''' how the active flag is written in SQL.
    ''' </summary>
    Private ReadOnly Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}

    ''' <summary>
    ''' Crystal Reports selection formula for the current cause's actions; rebuilt by CarregarAccoes
    ''' and handed to the print dialog by ImprimirAccoes.
    ''' </summary>
    Private CondicaoImp As String = String.Empty
    ''' <summary>
    ''' Language index passed to every description lookup; the initial 2 holds only until Load
    ''' copies Propriedades.Idioma.
    ''' </summary>
    Private Idioma As Integer = 2
    ''' <summary>
    ''' Name of the last of the three main controls to receive focus, used by SC1_MouseUp to give
    ''' focus back after a splitter is released.
    ''' </summary>
    Private ObjPrincipal As String = String.Empty
    ''' <summary>
    ''' Report sort (table, field, direction) kept in step with the list's sort column so the
    ''' printout follows the on-screen order.
    ''' </summary>
    Private OrdImprimir As ObsaRen.Functions.OrdemImp

    'Variaveis ao nivel da Class

    Public CodTipoObjecto As String
    ''' <summary>
    ''' Set by the caller before showing the form with Tag "OT": Load walks the tree along these
    ''' codes, the lazy loaders filter by CodSintoma and CodCausa, and ImprimirArvore uses all four
    ''' as the report filter. CodOrgao is matched against node text, the others against node tags.
    ''' </summary>
    Public CodOrgao As String
    Public CodSintoma As String
    Public CodCausa As String

    ''' <summary>
    ''' Task texts of the listed actions keyed by their UltAptFma value; being Shared, every
    ''' instance of the form uses this one list, which CarregarAccoes empties on each reload.
    ''' </summary>
    Public Shared TrfPrep As New List(Of TarefasPrep)
    ''' <summary>
    ''' Shared reference that Load points at this form's action list, so code outside the instance
    ''' can reach it.
    ''' </summary>
    Public Shared LV1 As New ListView

    ''' <summary>
    ''' Registers the node images before any node exists; the order of Add fixes their indexes, so
    ''' the ImageIndex 2 of symptom nodes and 3 of cause nodes depend on it.
    ''' </summary>
    Public Sub New()

        InitializeComponent()

        With ImageList
            .Images.Add("0", My.Resources.Sintomas)
            .Images.Add("1", My.Resources.TipObjecto)
            .Images.Add("2", My.Resources.Sintomas)
            .Images.Add("3", My.Resources.Causas)
        End With

    End Sub

    ''' <summary>
    ''' Escape sets DialogResult to Cancel, which closes the form when it is shown modally.
    ''' </summary>
    Private Sub ModoFalha_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '
        If e.KeyCode = Keys.Escape Then
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If
        '
    End Sub

    ''' <summary>
    ''' Configures the form by mode, localises captions, builds the tree, sets up the action columns
    ''' and sorter and resets printing and splitter state. The column order here must match the
    ''' sub-items added in CarregarAccoes and IncluirAccao and the cases in LVAccoes_ColumnClick.
    ''' </summary>
    Private Sub ModoFalha_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '(Croacia)
        Idioma = Propriedades.Idioma
        '(Fim)
        'Visibilidade de Botões e afins
        If Me.Tag = "Principal" Then
            VaiPara.Visible = False
            Sep5.Visible = False
            AbrirLVMenuItem.Font = New Font(AbrirLVMenuItem.Font, FontStyle.Bold)
            Sep4LVMenuItem.Visible = False
            VaiParaMenuItem.Visible = False
            LVAccoes.MultiSelect = False
        Else
            Incluir.Enabled = False
            Excluir.Enabled = False
            PrepCima.Enabled = False
            PrepBaixo.Enabled = False
            ExcluirTVMenuItem.Enabled = False
            IncluirLVMenuItem.Enabled = False
            ExcluirLVMenuItem.Enabled = False
            PrepCimaLVMenuItem.Enabled = False
            PrepBaixoLVMenuItem.Enabled = False
            LVAccoes.MultiSelect = True
        End If
        'Aparencia
        With Funções
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Sintomas)
            Me.Text = .LoadString("F2868")
            Incluir.Text = .LoadString("F0047")
            Abrir.Text = .LoadString("F0086")
            Excluir.Text = .LoadString("F0089")
            PrepCima.Text = .LoadString("F2525")
            PrepBaixo.Text = .LoadString("F2526")
            Imprimir.Text = .LoadString("F0074")
            Ver.Text = .LoadString("F0508")
            VerTarefas.Text = .LoadString("F0284")
            VaiPara.Text = .LoadString("F0307")
            LBFmea.Text = .LoadString("F2869")
            LBAccoes.Text = .LoadString("F2870")
            LBTarefa.Text = .LoadString("F0284") & ":"
            IncluirTVMenuItem.Text = .LoadString("F0047")
            ExcluirTVMenuItem.Text = .LoadString("F0089")
            ImprimirTVMenuItem.Text = .LoadString("F0074")
            ExpandirTVMenuItem.Text = .LoadString("F0308")
            FecharTVMenuItem.Text = .LoadString("F1435")
            IncluirLVMenuItem.Text = .LoadString("F0047")
            AbrirLVMenuItem.Text = .LoadString("F0086")
            ExcluirLVMenuItem.Text = .LoadString("F0089")
            PrepCimaLVMenuItem.Text = .LoadString("F2525")
            PrepBaixoLVMenuItem.Text = .LoadString("F2526")
            ImprimirLVMenuItem.Text = .LoadString("F0074")
            VerLVMenuItem.Text = .LoadString("F0508")
            VerTarefasLVMenuItem.Text = .LoadString("F0284")
            VaiParaMenuItem.Text = .LoadString("F0307")
        End With
        'Carregar Arvore FMEA
        With TVFmea
            .Nodes.Clear()
            ' Principal loads the whole tree with empty filters and sorts it; OT loads it for the
            ' given object type and CodOrgao. Any other Tag leaves the tree empty.
            If Me.Tag = "Principal" Then
                .Nodes.Add(Funções.CarregarArvoreFMEA("", ""))
                .Sort()
                ' Expanding the root only shows the object types; AfterExpand does nothing at
                ' level 0, so loading starts when an object type is expanded.
                .Nodes(0).Expand()
            ElseIf Me.Tag = "OT" Then
                .Nodes.Add(Funções.CarregarArvoreFMEA(Me.CodTipoObjecto, Me.CodOrgao))
                ' The root is selected first so the walk below starts from it.
                .SelectedNode = .Nodes(0)
                ' Descends one level per code, selecting the matching child each time; the walk
                ' stops at the first empty code or the first level without a match, leaving the
                ' deepest match selected. Example: with CodTipoObjecto matched but no child whose
                ' text equals CodOrgao, the object-type node stays selected.
                If CodTipoObjecto <> "" Then
                    Dim N = (From X As TreeNode In .SelectedNode.Nodes
                             Where X.Tag.ToString.ToUpper = Me.CodTipoObjecto.ToUpper).FirstOrDefault
                    If Not N Is Nothing Then
                        .SelectedNode = N
                        If CodOrgao <> "" Then
                            N = (From X As TreeNode In .SelectedNode.Nodes
                                 Where X.Text.ToUpper = Me.CodOrgao.ToUpper).FirstOrDefault
                            If Not N Is Nothing Then
                                .SelectedNode = N
                                If CodSintoma <> "" Then
                                    N = (From X As TreeNode In .SelectedNode.Nodes
                                         Where X.Tag.ToString.ToUpper = Me.CodSintoma.ToUpper).FirstOrDefault
                                    If Not N Is Nothing Then
                                        .SelectedNode = N
                                        If CodCausa <> "" Then
                                            N = (From X As TreeNode In .SelectedNode.Nodes
                                                 Where X.Tag.ToString.ToUpper = Me.CodCausa.ToUpper).FirstOrDefault
                                            If Not N Is Nothing Then
                                                .SelectedNode = N
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                ' Expanding everything also raises AfterExpand on each node, which loads the
                ' symptoms and causes filtered by the OT codes.
                .Nodes(0).ExpandAll()
            End If
        End With
        'Configuração ListView das Acções Correctivas
        LV1 = LVAccoes
        With LVAccoes
            .View = View.Details
            ' Six columns: display number, plan code, description, and three right-aligned figures
            ' from TdmPlnFma, NroHH_Fma and CstTotFma.
            .Columns.Add(Funções.LoadString("F0926"), 65, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 190, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0296"), 75, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0286"), 75, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0128"), 100, HorizontalAlignment.Right)
            '
            CSAccoes.SortColumn = 0
            ' The initial sort is ascending text on column 0; text order works there because the
            ' numbers are zero-padded to three digits, so "009" sorts before "010".
            CSAccoes.Data = False
            CSAccoes.Numeric = False
            CSAccoes.Order = SortOrder.Ascending
            .ListViewItemSorter = CSAccoes
            '
            .Sort()
        End With
        'Inicializar condição de impressão
        CondicaoImp = ""
        ' The default report order follows Fmea.NroPlnMan, the stored sequence behind column 0.
        With OrdImprimir
            .Tabela = "Fmea"
            .Campo = "NroPlnMan"
            .Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End With
        'Splitters
        SC1.Panel1MinSize = 225
        SC1.Panel2MinSize = 225
        SCTarefas.Panel2Collapsed = True
    End Sub

    ''' <summary>
    ''' Lets Funções.RedimListView refit the action list after the form size changes.
    ''' </summary>
    Private Sub ModoFalha_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Funções.RedimListView(LVAccoes)
    End Sub

    Private Sub Abrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abrir.Click, AbrirLVMenuItem.Click
        AbrirAccao()
    End Sub

    ''' <summary>
    ''' NoRato is Static, so it keeps its value between calls; the outer call re-shows the menu at
    ''' the mouse position, so the menu appears where the pointer is.
    ''' </summary>
    Private Sub CMArvore_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMArvore.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        DirectCast(sender, ContextMenuStrip).Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    ''' <summary>
    ''' Dispatches by focus: with the tree focused it deletes a symptom (level 3) or a cause (level
    ''' 4) and refuses other levels with a message; with the action list or task text focused it
    ''' deletes the selected action. With none of them focused nothing happens.
    ''' </summary>
    Private Sub Excluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Excluir.Click
        If TVFmea.Focused Then
            ' Each editing path runs only when Funções.VerificarAcesso returns True for the
            ' current user and the code "MAN009".
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN009", True) Then
                If Not TVFmea.SelectedNode Is Nothing AndAlso TVFmea.SelectedNode.Level = 3 Then
                    ExcluirSintoma()
                ElseIf Not TVFmea.SelectedNode Is Nothing AndAlso TVFmea.SelectedNode.Level = 4 Then
                    ExcluirCausa()
                Else
                    MsgBox(Funções.LoadString("F2871"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If
            End If
        ElseIf LVAccoes.Focused Or Tarefa.Focused Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN009", True) Then
                ExcluirAccao()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The list menu always targets the action list, so no focus test is needed.
    ''' </summary>
    Private Sub ExcluirLVMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcluirLVMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN009", True) Then
            ExcluirAccao()
        End If
    End Sub

    ''' <summary>
    ''' Same level rules as the tree branch of Excluir_Click, without the focus test.
    ''' </summary>
    Private Sub ExcluirTVMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcluirTVMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN009", True) Then
            If Not TVFmea.SelectedNode Is Nothing AndAlso TVFmea.SelectedNode.Level = 3 Then
                ExcluirSintoma()
            ElseIf Not TVFmea.SelectedNode Is Nothing AndAlso TVFmea.SelectedNode.Level = 4 Then
                ExcluirCausa()
            Else
                MsgBox(Funções.LoadString("F2871"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' ExpandAll raises AfterExpand for every node beneath, and each can run database queries,
    ''' hence the wait cursor.
    ''' </summary>
    Private Sub ExpandirTVMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpandirTVMenuItem.Click
        Me.Cursor = Cursors.WaitCursor
        If Not TVFmea.SelectedNode Is Nothing Then
            TVFmea.SelectedNode.ExpandAll()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Collapses only the selected node; children already loaded stay in the tree and are not
    ''' queried again.
    ''' </summary>
    Private Sub FecharTVMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FecharTVMenuItem.Click
        Me.Cursor = Cursors.WaitCursor
        If Not TVFmea.SelectedNode Is Nothing Then
            TVFmea.SelectedNode.Collapse()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Prints the tree or the action list depending on which has focus; with neither focused
    ''' nothing happens.
    ''' </summary>
    Private Sub Imprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Imprimir.Click
        If TVFmea.Focused Then
            ImprimirArvore()
        ElseIf LVAccoes.Focused Or Tarefa.Focused Then
            ImprimirAccoes()
        End If
    End Sub

    Private Sub ImprimirLVMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImprimirLVMenuItem.Click
        ImprimirAccoes()
    End Sub

    Private Sub ImprimirTVMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImprimirTVMenuItem.Click
        ImprimirArvore()
    End Sub

    ''' <summary>
    ''' The level decides what is added: under a level-2 node a symptom, under a symptom a cause,
    ''' under a cause an action. At levels 0 and 1 the user gets a message and the node is expanded
    ''' and scrolled into view to lead them downward.
    ''' </summary>
    Private Sub Incluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Incluir.Click
        If TVFmea.Focused Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN009", True) Then
                If Not TVFmea.SelectedNode Is Nothing Then
                    If TVFmea.SelectedNode.Level >= 2 Then
                        If TVFmea.SelectedNode.Level = 2 Then
                            IncluirSintoma()
                        ElseIf TVFmea.SelectedNode.Level = 3 Then
                            IncluirCausa()
                        ElseIf TVFmea.SelectedNode.Level = 4 Then
                            IncluirAccao()
                        End If
                    Else
                        MsgBox(Funções.LoadString("F1641"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                        TVFmea.SelectedNode.Expand()
                        TVFmea.SelectedNode.EnsureVisible()
                        Exit Sub
                    End If
                Else
                    MsgBox(Funções.LoadString("F1641"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If
            End If
        ElseIf LVAccoes.Focused Or Tarefa.Focused Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN009", True) Then
                ' Actions can be added from the list only when a cause node is selected, because
                ' IncluirAccao takes its four key codes from that node and its ancestors.
                If Not TVFmea.SelectedNode Is Nothing AndAlso TVFmea.SelectedNode.Level = 4 Then
                    IncluirAccao()
                Else
                    MsgBox(Funções.LoadString("F1623"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the list branch of Incluir_Click; on refusal focus moves to the tree so the
    ''' user can pick a cause.
    ''' </summary>
    Private Sub IncluirLVMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncluirLVMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN009", True) Then
            If Not TVFmea.SelectedNode Is Nothing AndAlso TVFmea.SelectedNode.Level = 4 Then
                IncluirAccao()
            Else
                MsgBox(Funções.LoadString("F1623"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                TVFmea.Select()
                TVFmea.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tree-menu version of Incluir_Click's tree branch; it has no cause-level case because
    ''' AfterSelect disables this item while a cause is selected.
    ''' </summary>
    Private Sub IncluirTVMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncluirTVMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN009", True) Then
            If Not TVFmea.SelectedNode Is Nothing Then
                If TVFmea.SelectedNode.Level >= 2 Then
                    If TVFmea.SelectedNode.Level = 2 Then
                        IncluirSintoma()
                    ElseIf TVFmea.SelectedNode.Level = 3 Then
                        IncluirCausa()
                    End If
                Else
                    MsgBox(Funções.LoadString("F1641"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    TVFmea.SelectedNode.Expand()
                    TVFmea.SelectedNode.EnsureVisible()
                    Exit Sub
                End If
            Else
                MsgBox(Funções.LoadString("F1641"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps the clicked column to both the comparer's mode (text or numeric) and the report's table
    ''' and field, then toggles the direction when the same column is clicked again or starts
    ''' ascending on a new column. Example: clicking column 4 twice sorts NroHH_Fma numerically
    ''' descending on screen and in print.
    ''' </summary>
    Private Sub LVAccoes_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVAccoes.ColumnClick
        Select Case e.Column
            Case 0
                CSAccoes.Data = False
                CSAccoes.Numeric = False
                OrdImprimir.Tabela = "Fmea"
                OrdImprimir.Campo = "NroPlnMan"
            Case 1
                CSAccoes.Data = False
                CSAccoes.Numeric = False
                OrdImprimir.Tabela = "Fmea"
                OrdImprimir.Campo = "CodPlnMan"
            Case 2
                CSAccoes.Data = False
                CSAccoes.Numeric = False
                OrdImprimir.Tabela = "Biblioteca"
                OrdImprimir.Campo = "DscPlnMan"
            Case 3
                CSAccoes.Data = False
                CSAccoes.Numeric = True
                OrdImprimir.Tabela = "Fmea"
                OrdImprimir.Campo = "TdmPlnFma"
            Case 4
                CSAccoes.Data = False
                CSAccoes.Numeric = True
                OrdImprimir.Tabela = "Fmea"
                OrdImprimir.Campo = "NroHH_Fma"
            Case 5
                CSAccoes.Data = False
                CSAccoes.Numeric = True
                OrdImprimir.Tabela = "Fmea"
                OrdImprimir.Campo = "CstTotFma"
        End Select
        If e.Column = CSAccoes.SortColumn Then
            If CSAccoes.Order = SortOrder.Ascending Then
                CSAccoes.Order = SortOrder.Descending
                OrdImprimir.Ordem = CrystalDecisions.Shared.SortDirection.DescendingOrder
            Else
                CSAccoes.Order = SortOrder.Ascending
                OrdImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
            End If
        Else
            CSAccoes.SortColumn = e.Column
            CSAccoes.Order = SortOrder.Ascending
            OrdImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End If
        ' Reassigning the sorter and calling Sort applies the updated settings at once.
        LVAccoes.ListViewItemSorter = CSAccoes
        LVAccoes.Sort()
    End Sub

    ''' <summary>
    ''' Double-click and Enter open the action only when one is selected, so AbrirAccao's
    ''' empty-selection message does not appear for them.
    ''' </summary>
    Private Sub LVAccoes_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVAccoes.DoubleClick
        If LVAccoes.SelectedItems.Count <> 0 Then
            AbrirAccao()
        End If
    End Sub

    Private Sub LVAccoes_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVAccoes.GotFocus
        ObjPrincipal = LVAccoes.Name
    End Sub

    Private Sub LVAccoes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVAccoes.KeyDown
        If e.KeyCode = Keys.Enter Then
            If LVAccoes.SelectedItems.Count <> 0 Then
                AbrirAccao()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the task text of a single selected action, found in TrfPrep by the item's Tag; with
    ''' zero or several selected the pane and label are reset. The label carries the display number,
    ''' e.g. "(003):", when the item text is not empty.
    ''' </summary>
    Private Sub LVAccoes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LVAccoes.SelectedIndexChanged
        If LVAccoes.SelectedItems.Count = 1 Then
            LBTarefa.Text = Funções.LoadString("F0284") & If(Not String.IsNullOrEmpty(LVAccoes.SelectedItems(0).Text), " (" & LVAccoes.SelectedItems(0).Text & "):", "")
            Dim Trf = (From X In TrfPrep
                       Where X.CodIntPrep = LVAccoes.SelectedItems(0).Tag).FirstOrDefault
            If Not Trf Is Nothing Then
                Tarefa.Text = Trf.TxtPlnMan
            End If
        Else
            LBTarefa.Text = Funções.LoadString("F0284") & ":"
            Tarefa.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Moves the first selected action one place down by swapping its stored NroPlnMan with the
    ''' next item. Example: with five items and "003" selected, the item shown "004" is written as 3
    ''' and renamed "003", then the selected one is written as 4 and renamed "004", and Sort
    ''' reorders the rows.
    ''' </summary>
    Private Sub PrepBaixo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrepBaixo.Click, PrepBaixoLVMenuItem.Click
        With LVAccoes
            If .SelectedItems.Count <> 0 AndAlso IsNumeric(.SelectedItems(0).Text) Then
                Dim UltAptPln = CInt(.SelectedItems(0).Text)
                ' Display numbers run from 1 to Items.Count, so an item whose number equals the
                ' count is already last and only beeps.
                If UltAptPln < .Items.Count Then
                    Dim I = (From X As ListViewItem In LVAccoes.Items
                             Where X.Text = (UltAptPln + 1).ToString("000")).FirstOrDefault
                    Dim P(0) As ObsaRen.Functions.Param
                    If Not I Is Nothing Then
                        P(0).Campo = "NroPlnMan"
                        P(0).Tipo = DbType.Double
                        P(0).Valor = UltAptPln
                        ' Rows are addressed by UltAptFma, held in each item's Tag; the item text
                        ' changes only if its database update succeeds.
                        If Funções.BDActualizar("Fmea", P, "UltAptFma = " & I.Tag) Then
                            I.Text = UltAptPln.ToString("000")
                        End If
                    End If
                    P(0).Valor = UltAptPln + 1
                    If Funções.BDActualizar("Fmea", P, "UltAptFma = " & .SelectedItems(0).Tag) Then
                        .SelectedItems(0).Text = (UltAptPln + 1).ToString("000")
                    End If
                    .Sort()
                Else
                    Beep()
                End If
            Else
                MsgBox(Funções.LoadString("F2873"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            ' Focus returns to the list so keyboard use and the focus-based toolbar dispatch keep
            ' targeting it.
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Mirror of PrepBaixo_Click: swaps with the item numbered one lower, e.g. with "002" selected
    ''' the old "001" becomes 2 and the selection becomes 1. Item "001" cannot move up and only
    ''' beeps.
    ''' </summary>
    Private Sub PrepCima_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrepCima.Click, PrepCimaLVMenuItem.Click
        With LVAccoes
            If .SelectedItems.Count <> 0 AndAlso IsNumeric(.SelectedItems(0).Text) Then
                Dim UltAptPln = CInt(.SelectedItems(0).Text)
                If UltAptPln - 1 > 0 Then
                    Dim I = (From X As ListViewItem In LVAccoes.Items
                             Where X.Text = (UltAptPln - 1).ToString("000")).FirstOrDefault
                    Dim P(0) As ObsaRen.Functions.Param
                    If Not I Is Nothing Then
                        P(0).Campo = "NroPlnMan"
                        P(0).Tipo = DbType.Double
                        P(0).Valor = UltAptPln
                        If Funções.BDActualizar("Fmea", P, "UltAptFma = " & I.Tag) Then
                            I.Text = UltAptPln.ToString("000")
                        End If
                    End If
                    P(0).Valor = UltAptPln - 1
                    If Funções.BDActualizar("Fmea", P, "UltAptFma = " & .SelectedItems(0).Tag) Then
                        .SelectedItems(0).Text = (UltAptPln - 1).ToString("000")
                    End If
                    .Sort()
                Else
                    Beep()
                End If
            Else
                MsgBox(Funções.LoadString("F2873"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' After a mouse-up on either splitter, focus goes back to the control recorded by the GotFocus
    ''' handlers, or to the action list when none is recorded, so the focus-based Incluir, Excluir
    ''' and Imprimir act on the control the user was working in.
    ''' </summary>
    Private Sub SC1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SC1.MouseUp, SCTarefas.MouseUp
        If ObjPrincipal = LVAccoes.Name Then
            LVAccoes.Select()
            LVAccoes.Focus()
        ElseIf ObjPrincipal = TVFmea.Name Then
            TVFmea.Select()
            TVFmea.Focus()
        ElseIf ObjPrincipal = Tarefa.Name Then
            Tarefa.Select()
            Tarefa.Focus()
        Else
            LVAccoes.Select()
            LVAccoes.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Column widths are refitted whenever either splitter moves.
    ''' </summary>
    Private Sub SC1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SC1.SplitterMoved, SCTarefas.SplitterMoved
        Funções.RedimListView(LVAccoes)
    End Sub

    Private Sub Tarefa_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tarefa.GotFocus
        ObjPrincipal = Tarefa.Name
    End Sub

    ''' <summary>
    ''' Loads one level ahead: expanding an object type fills symptoms under its level-2 children,
    ''' and expanding a level-2 node fills causes under its symptoms, so child nodes already exist
    ''' before the user opens them.
    ''' </summary>
    Private Sub TVFmea_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVFmea.AfterExpand
        If e.Node.Level = 1 Then
            CarregarSintomas(e.Node)
        ElseIf e.Node.Level = 2 Then
            CarregarCausas(e.Node)
        End If
    End Sub

    ''' <summary>
    ''' Including from the tree menu is allowed only in Principal mode and never at cause level,
    ''' where actions are added from the list instead. Every selection change reloads the action
    ''' list.
    ''' </summary>
    Private Sub TVFmea_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVFmea.AfterSelect
        If Not TVFmea.SelectedNode Is Nothing AndAlso TVFmea.SelectedNode.Level = 4 Then
            IncluirTVMenuItem.Enabled = False
        Else
            IncluirTVMenuItem.Enabled = If(Me.Tag = "Principal", True, False)
        End If
        CarregarAccoes()
    End Sub

    Private Sub TVFmea_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TVFmea.GotFocus
        ObjPrincipal = TVFmea.Name
    End Sub

    ''' <summary>
    ''' Selects the node under the pointer so the context menu acts on the clicked node; a click on
    ''' empty space sets Nothing, which the menu handlers check for.
    ''' </summary>
    Private Sub TVFmea_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TVFmea.MouseUp
        TVFmea.SelectedNode = TVFmea.GetNodeAt(e.X, e.Y)
    End Sub

    ''' <summary>
    ''' OK is set only with an action selected, so the caller never receives OK with an empty
    ''' selection.
    ''' </summary>
    Private Sub VaiPara_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VaiPara.Click, VaiParaMenuItem.Click
        If LVAccoes.SelectedItems.Count <> 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            MsgBox(Funções.LoadString("F2873"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

    ''' <summary>
    ''' Opens the Ver drop-down when the button itself is clicked.
    ''' </summary>
    Private Sub Ver_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ver.Click
        Ver.ShowDropDown()
    End Sub

    ''' <summary>
    ''' Keeps the toolbar and menu check marks in step and shows or hides the task text pane,
    ''' whichever of the two items was clicked.
    ''' </summary>
    Private Sub VerTarefas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerTarefas.Click, VerTarefasLVMenuItem.Click
        If VerTarefas.Checked Then
            VerTarefas.Checked = False
            VerTarefasLVMenuItem.Checked = False
            SCTarefas.Panel2Collapsed = True
        Else
            VerTarefas.Checked = True
            VerTarefasLVMenuItem.Checked = True
            SCTarefas.Panel2Collapsed = False
        End If
    End Sub

    ''' <summary>
    ''' Opens RegPlanManut modally with Tag "AbrirAccao" and disposes it once it closes; with
    ''' nothing selected a message is shown instead.
    ''' </summary>
    Public Sub AbrirAccao()
        If LVAccoes.SelectedItems.Count <> 0 Then
            Dim RPM As New RegPlanManut With {.Tag = "AbrirAccao"}
            RPM.ShowDialog()
            RPM.Dispose()
            RPM = Nothing
        Else
            MsgBox(Funções.LoadString("F2873"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the action list and TrfPrep for the selected node; only a cause node yields rows,
    ''' any other selection leaves both empty. The sorter is detached and drawing suspended during
    ''' the fill so items are not re-sorted one by one, and both are restored at the end.
    ''' </summary>
    Public Sub CarregarAccoes()
        Dim SQL As String = String.Empty
        Dim I As Integer = 1
        Dim LVI As New List(Of ListViewItem)
        LVAccoes.Items.Clear()
        LVAccoes.ListViewItemSorter = Nothing
        LVAccoes.BeginUpdate()
        TrfPrep.Clear()
        LBTarefa.Text = Funções.LoadString("F0284") & ":"
        Tarefa.Text = ""
        ' The four keys come from the path: the great-grandparent's tag is the object type, the
        ' grandparent's tag the numeric UltAptOrg (written unquoted), the parent's tag the symptom
        ' and the node's own tag the cause.
        If Not TVFmea.SelectedNode Is Nothing AndAlso TVFmea.SelectedNode.Level = 4 Then
            ' CondicaoImp repeats the same filter in Crystal Reports formula syntax, with
            ' {Table.Field} names, for ImprimirAccoes.
            CondicaoImp = "{Fmea.CodTipObj} = '" & Funções.FixString(CStr(TVFmea.SelectedNode.Parent.Parent.Parent.Tag)) & "' AND {Fmea.UltAptOrg} = " & TVFmea.SelectedNode.Parent.Parent.Tag & " " &
                          "AND {Fmea.CodSintom} = '" & Funções.FixString(CStr(TVFmea.SelectedNode.Parent.Tag)) & "' " &
                          "AND {Fmea.CodCausa_} = '" & Funções.FixString(CStr(TVFmea.SelectedNode.Tag)) & "' " &
                          "AND {Fmea.FlgActivo} = True "
            ' The active flag is compared with True for JET and with 1 for SQL; with any other
            ' engine no active filter is added.
            If Propriedades.MotorBD = "JET" Then
                SQL = "AND Fmea.FlgActivo = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                SQL = "AND Fmea.FlgActivo = 1 "
            End If
            SQL = "SELECT Fmea.UltAptFma, Fmea.CodPlnMan, " & DscParam.DscBiblioteca(Idioma) & ", Fmea.TdmPlnFma, Fmea.TxtPlnFma, Fmea.NroHH_Fma, Fmea.CstTotFma " & _
                  "FROM (Fmea LEFT JOIN Biblioteca ON Fmea.CodPlnMan = Biblioteca.CodPlnMan) " & _
                  "WHERE Fmea.CodTipObj = '" & Funções.FixString(CStr(TVFmea.SelectedNode.Parent.Parent.Parent.Tag)) & "' AND Fmea.UltAptOrg = " & TVFmea.SelectedNode.Parent.Parent.Tag & " " & _
                  "AND Fmea.CodSintom = '" & Funções.FixString(CStr(TVFmea.SelectedNode.Parent.Tag)) & "' " & _
                  "AND Fmea.CodCausa_ = '" & Funções.FixString(CStr(TVFmea.SelectedNode.Tag)) & "' " & _
                  SQL & _
                  "ORDER BY Fmea.NroPlnMan"
            ' Display numbers are assigned 1, 2, 3 in NroPlnMan order rather than copied from it;
            ' e.g. stored values 1, 2, 5 appear as 001, 002, 003. Rows with a null UltAptFma are
            ' skipped and use no number.
            Using DsAccoes = Funções.BDSelect(SQL)
                If DsAccoes.Tables.Count <> 0 Then
                    Try
                        Dim Row As DataRow
                        For Each Row In DsAccoes.Tables(0).Rows
                            If Not Row.IsNull("UltAptFma") Then
                                ' The Tag holds UltAptFma, the key every reorder, delete and
                                ' TrfPrep lookup uses.
                                Dim LVIPln As New ListViewItem With {.Tag = Row("UltAptFma"), .Text = I.ToString("000")}
                                LVIPln.SubItems.Add(If(Not Row.IsNull("CodPlnMan"), Row("CodPlnMan"), ""))
                                LVIPln.SubItems.Add(DscParam.DscBiblioteca(Row, Idioma, False))
                                LVIPln.SubItems.Add(CDbl(If(Not Row.IsNull("TdmPlnFma"), Row("TdmPlnFma"), 0)).ToDecimal)
                                LVIPln.SubItems.Add(CDbl(If(Not Row.IsNull("NroHH_Fma"), Row("NroHH_Fma"), 0)).ToDecimal)
                                LVIPln.SubItems.Add(CDbl(If(Not Row.IsNull("CstTotFma"), Row("CstTotFma"), 0)).ToDecimal)
                                LVI.Add(LVIPln)
                                ' One TrfPrep entry per listed row keeps the task text for
                                ' LVAccoes_SelectedIndexChanged.
                                TrfPrep.Add(New TarefasPrep With {.CodIntPrep = Row("UltAptFma"),
                                                                 .TxtPlnMan = If(Not Row.IsNull("TxtPlnFma"), Row("TxtPlnFma"), "")})
                                I += 1
                            End If
                        Next
                        ' Items are added in one AddRange after the loop, so if any row throws,
                        ' none of this load's items appear, while TrfPrep keeps the entries
                        ' already added.
                        LVAccoes.Items.AddRange(LVI.ToArray)
                    Catch EX As Exception
                        Dim Frm As New ObsaRen.Erro With {.Produto = Principal.Produto}
                        Frm.CodErro.Text = EX.Message
                        Frm.ShowDialog()
                        Frm = Nothing
                    End Try
                End If
                DsAccoes.Clear()
            End Using
        End If
        With LVAccoes
            .ListViewItemSorter = CSAccoes
            .Sort()
            .EndUpdate()
            ' The status shows the item count followed by a localised word, or nothing when the
            ' list is empty.
            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F2870"), "")
        End With
        Funções.RedimListView(LVAccoes)
    End Sub

    ''' <summary>
    ''' Fills causes under each symptom of a level-2 node that has no children yet, so expanding
    ''' again never duplicates them. In OT mode only the cause in CodCausa is loaded.
    ''' </summary>
    Public Sub CarregarCausas(ByVal TNode As TreeNode)
        Dim SQL As String = String.Empty
        For Each Nodo As TreeNode In TNode.Nodes
            If Nodo.Nodes.Count = 0 Then
                If Me.Tag = "Principal" Then
                    SQL = "WHERE Fmea02.CodTipObj = '" & Funções.FixString(CStr(Nodo.Parent.Parent.Tag)) & "' AND Fmea02.UltAptOrg = " & Nodo.Parent.Tag & " " & _
                          "AND Fmea02.CodSintom = '" & Funções.FixString(CStr(Nodo.Tag)) & "' " & _
                          "ORDER BY Fmea02.CodCausa_"
                ElseIf Me.Tag = "OT" Then
                    SQL = "WHERE Fmea02.CodTipObj = '" & Funções.FixString(CStr(Nodo.Parent.Parent.Tag)) & "' AND Fmea02.UltAptOrg = " & Nodo.Parent.Tag & " " & _
                          "AND Fmea02.CodSintom = '" & Funções.FixString(CStr(Nodo.Tag)) & "' " & _
                          "AND Fmea02.CodCausa_ = '" & Funções.FixString(Me.CodCausa) & "' " & _
                          "ORDER BY Fmea02.CodCausa_"
                End If
                SQL = "SELECT Fmea02.CodCausa_, " & DscParam.DscCausa(Idioma) & " " & _
                      "FROM (Fmea02 LEFT JOIN Causas ON Fmea02.CodCausa_ = Causas.CodCausa_) " & _
                      SQL
                Using DsCausas = Funções.BDSelect(SQL)
                    If DsCausas.Tables.Count <> 0 Then
                        Try
                            Dim Row As DataRow
                            For Each Row In DsCausas.Tables(0).Rows
                                ' Null and empty cause codes are skipped; the Tag keeps the bare
                                ' code, which ExcluirCausa, IncluirAccao and the OT walk compare
                                ' against.
                                If Not Row.IsNull("CodCausa_") AndAlso Row("CodCausa_") <> "" Then
                                    Nodo.Nodes.Add(New TreeNode With {.ForeColor = Color.SteelBlue, .Tag = Row("CodCausa_"), .Text = Row("CodCausa_") & DscParam.DscCausa(Row, Idioma, True), .ImageIndex = 3, .SelectedImageIndex = 3})
                                End If
                            Next
                        Catch EX As Exception
                            Dim Frm As New ObsaRen.Erro With {.Produto = Principal.Produto}
                            Frm.CodErro.Text = EX.Message
                            Frm.ShowDialog()
                            Frm = Nothing
                        End Try
                    End If
                    DsCausas.Clear()
                End Using
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same pattern one level up: for each level-2 child of an object-type node that has no
    ''' children yet, loads its symptoms from Fmea01, limited in OT mode to CodSintoma. The child's
    ''' tag is the numeric UltAptOrg and its parent's tag the object type.
    ''' </summary>
    Public Sub CarregarSintomas(ByVal TNode As TreeNode)
        Dim SQL As String = String.Empty
        For Each Nodo As TreeNode In TNode.Nodes
            If Nodo.Nodes.Count = 0 Then
                If Me.Tag = "Principal" Then
                    SQL = "WHERE Fmea01.CodTipObj = '" & Funções.FixString(CStr(Nodo.Parent.Tag)) & "' AND Fmea01.UltAptOrg = " & Nodo.Tag & " " & _
                          "ORDER BY Fmea01.CodSintom"
                ElseIf Me.Tag = "OT" Then
                    SQL = "WHERE Fmea01.CodTipObj = '" & Funções.FixString(CStr(Nodo.Parent.Tag)) & "' AND Fmea01.UltAptOrg = " & Nodo.Tag & " " & _
                          "AND Fmea01.CodSintom = '" & Funções.FixString(CodSintoma) & "' " & _
                          "ORDER BY Fmea01.CodSintom"
                End If
                SQL = "SELECT Fmea01.CodSintom, " & DscParam.DscSintoma(Idioma) & " " & _
                      "FROM (Fmea01 LEFT JOIN Sintomas ON Fmea01.CodSintom = Sintomas.CodSintom) " & _
                      SQL
                Using DsSintomas = Funções.BDSelect(SQL)
                    If DsSintomas.Tables.Count <> 0 Then
                        Try
                            Dim Row As DataRow
                            For Each Row In DsSintomas.Tables(0).Rows
                                If Not Row.IsNull("CodSintom") AndAlso Row("CodSintom") <> "" Then
                                    Nodo.Nodes.Add(New TreeNode With {.ForeColor = Color.Blue, .Tag = Row("CodSintom"), .Text = Row("CodSintom") & DscParam.DscSintoma(Row, Idioma, True), .ImageIndex = 2, .SelectedImageIndex = 2})
                                End If
                            Next
                        Catch EX As Exception
                            Dim Frm As New ObsaRen.Erro With {.Produto = Principal.Produto}
                            Frm.CodErro.Text = EX.Message
                            Frm.ShowDialog()
                            Frm = Nothing
                        End Try
                    End If
                    DsSintomas.Clear()
                End Using
            End If
        Next
    End Sub

    ''' <summary>
    ''' Deletes the first selected action after confirmation, then its PrevisaoFmea and LinksFmea
    ''' rows, but only when the Fmea delete succeeds. The selection moves to the item now at the
    ''' same index, or to the last item when the deleted one was last.
    ''' </summary>
    Public Sub ExcluirAccao()
        With LVAccoes
            If .SelectedItems.Count <> 0 Then
                If MsgBox(Funções.LoadString("F2874") & " " & .SelectedItems(0).SubItems(1).Text & " " &
                          "- " & .SelectedItems(0).SubItems(2).Text & " ?",
                          MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    ' A non-numeric display number yields 0, which skips the renumbering below.
                    Dim UltAptPln = If(IsNumeric(.SelectedItems(0).Text), CInt(.SelectedItems(0).Text), 0)
                    If Funções.BDDelete("DELETE FROM Fmea WHERE UltAptFma = " & .SelectedItems(0).Tag) Then
                        Funções.BDDelete("DELETE FROM PrevisaoFmea WHERE UltAptFma = " & .SelectedItems(0).Tag)
                        Funções.BDDelete("DELETE FROM LinksFmea WHERE UltAptFma = " & .SelectedItems(0).Tag)
                        Dim Ind = .SelectedItems(0).Index
                        .Items.RemoveAt(Ind)
                        If .Items.Count <> 0 Then
                            If .Items.Count <= Ind Then Ind = .Items.Count - 1
                            .Items(Ind).Selected = True
                            .Items(Ind).Focused = True
                        End If
                        StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F2870"), "")
                        'Actualizar Items
                        If UltAptPln <> 0 Then
                            For Each L As ListViewItem In LVAccoes.Items
                                If IsNumeric(L.Text) AndAlso CInt(L.Text) > UltAptPln Then
                                    Dim P(0) As ObsaRen.Functions.Param
                                    P(0).Campo = "NroPlnMan"
                                    P(0).Tipo = DbType.Double
                                    P(0).Valor = CInt(L.Text) - 1
                                    If Funções.BDActualizar("Fmea", P, "UltAptFma = " & L.Tag) Then
                                        L.Text = (CInt(L.Text) - 1).ToString("000")
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F2873"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Deletes the selected cause from Fmea02 only when no Fmea action row exists for its four
    ''' keys; otherwise it shows a message and stops before asking.
    ''' </summary>
    Public Sub ExcluirCausa()
        Dim SQL As String = String.Empty
        Dim EncontradoErro As Boolean = False
        With TVFmea
            SQL = "SELECT UltAptFma FROM Fmea " & _
                  "WHERE CodTipObj = '" & Funções.FixString(CStr(.SelectedNode.Parent.Parent.Parent.Tag)) & "' AND UltAptOrg = " & .SelectedNode.Parent.Parent.Tag & " " & _
                  "AND CodSintom = '" & Funções.FixString(CStr(.SelectedNode.Parent.Tag)) & "' " & _
                  "AND CodCausa_ = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'"
            Using DsSelect = Funções.BDSelect(SQL)
                If DsSelect.Tables.Count <> 0 Then
                    If DsSelect.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F2875"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                        EncontradoErro = True
                    End If
                End If
                DsSelect.Clear()
            End Using
            If Not EncontradoErro Then
                If MsgBox(Funções.LoadString("F1629") & " " & .SelectedNode.Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    SQL = "DELETE FROM Fmea02 " & _
                          "WHERE CodTipObj = '" & Funções.FixString(CStr(.SelectedNode.Parent.Parent.Parent.Tag)) & "' AND UltAptOrg = " & .SelectedNode.Parent.Parent.Tag & " " & _
                          "AND CodSintom = '" & Funções.FixString(CStr(.SelectedNode.Parent.Tag)) & "' " & _
                          "AND CodCausa_ = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'"
                    If Funções.BDDelete(SQL) Then
                        ' Chooses the node to select after removal. Example: removing index 2
                        ' selects the node that slid into index 2 if the parent still has more
                        ' than two children, or index 1, the new last, if exactly two remain;
                        ' removing index 0 picks the new first child, or the parent when none
                        ' remain.
                        Dim Ind As Integer = .SelectedNode.Index
                        Dim NdParent As TreeNode = .SelectedNode.Parent
                        .SelectedNode.Remove()
                        If Ind <> 0 Then
                            .SelectedNode = NdParent.Nodes(Ind - If(NdParent.GetNodeCount(False) > Ind, 0, 1))
                        Else
                            .SelectedNode = If(NdParent.GetNodeCount(False) <> 0, NdParent.Nodes(0), NdParent)
                        End If
                    End If
                End If
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Deletes the selected symptom from Fmea01 only when it has no child nodes. A symptom is
    ''' visible only after its level-2 parent has been expanded, and that expansion is what loads
    ''' its causes, so the child count reflects them.
    ''' </summary>
    Public Sub ExcluirSintoma()
        Dim SQL As String = String.Empty
        With TVFmea
            If .SelectedNode.GetNodeCount(False) <> 0 Then
                MsgBox(Funções.LoadString("F2872"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                .SelectedNode.Expand()
            ElseIf MsgBox(Funções.LoadString("F1637") & " " & .SelectedNode.Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                SQL = "DELETE FROM Fmea01 " & _
                      "WHERE CodTipObj = '" & Funções.FixString(CStr(.SelectedNode.Parent.Parent.Tag)) & "' AND UltAptOrg = " & .SelectedNode.Parent.Tag & " " & _
                      "AND CodSintom = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'"
                If Funções.BDDelete(SQL) Then
                    ' The selection after removal follows the same rule as in ExcluirCausa.
                    Dim Ind As Integer = .SelectedNode.Index
                    Dim NdParent As New TreeNode
                    NdParent = .SelectedNode.Parent
                    .SelectedNode.Remove()
                    If Ind <> 0 Then
                        .SelectedNode = NdParent.Nodes(Ind - If(NdParent.GetNodeCount(False) > Ind, 0, 1))
                    Else
                        .SelectedNode = If(NdParent.GetNodeCount(False) <> 0, NdParent.Nodes(0), NdParent)
                    End If
                End If
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Prints only when the list has rows, passing the filter and sort order built for the current
    ''' cause and sort column.
    ''' </summary>
    Public Sub ImprimirAccoes()
        If LVAccoes.Items.Count <> 0 Then
            Dim Frm As New Imprimir With {.Tag = "ACorrectivas", .Condição = CondicaoImp, .OrdImprimir = OrdImprimir}
            Frm.ShowDialog()
            Frm = Nothing
        Else
            MsgBox(Funções.LoadString("F2876"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

    ''' <summary>
    ''' Prints the whole tree in Principal mode; in OT mode the report is limited to the four codes
    ''' the caller supplied, with CodOrgao matched against Orgaos.CodOrgao_.
    ''' </summary>
    Public Sub ImprimirArvore()
        Dim Frm As New Imprimir With {.Tag = "ArvFmea"}
        If Me.Tag = "OT" Then
            Frm.Condição = "{Fmea02.CodTipObj} = '" & Funções.FixString(Me.CodTipoObjecto) & "' AND " & _
                           "{Orgaos.CodOrgao_} = '" & Funções.FixString(Me.CodOrgao) & "' AND " & _
                           "{Fmea02.CodSintom} = '" & Funções.FixString(Me.CodSintoma) & "' AND " & _
                           "{Fmea02.CodCausa_} = '" & Funções.FixString(Me.CodCausa) & "' "
        End If
        Frm.ShowDialog()
        Frm = Nothing
    End Sub

    ''' <summary>
    ''' Adds library plans chosen in the SelBiblioPlanManut dialog as actions of the selected cause.
    ''' For each plan it inserts an Fmea row, copies its resource rows to PrevisaoFmea and its
    ''' document links to LinksFmea, then rewrites the Fmea row with summed figures and appends a
    ''' list item. A cause node must be selected.
    ''' </summary>
    Public Sub IncluirAccao()
        Dim SQL As String = String.Empty
        Dim UltAptBibPln As String = String.Empty
        Dim DsSeleccionadas As New DataSet
        Dim DsBiblioteca As New DataSet
        Dim DsConexos As New DataSet
        Dim DsHumanos As New DataSet
        Dim Ignorar As Boolean = False
        Dim CodTipReg As String = String.Empty
        Dim NroHora As Double = 0
        Dim NroHoras As Double = 0
        Dim CustoTotal As Double = 0
        Dim Frm As Param2 = Principal.SelBiblioPlanManut
        '
        If LVAccoes.SelectedItems.Count <> 0 Then Frm.Item = LVAccoes.SelectedItems(0).SubItems(1).Text
        '
        Frm.Parametrização = False
        ' Multiple selection is enabled and the dialog is limited to the cause's object type; the
        ' code of the action selected in the list, if any, has already been passed as Item.
        Frm.MultiBiblioPlanManut = True
        Frm.TipoObjecto = CStr(TVFmea.SelectedNode.Parent.Parent.Parent.Tag)
        Frm.TipoObjectoFlg = True
        '
        If Frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            '
            Me.Cursor = Cursors.WaitCursor
            '
            SQL = "SELECT UltAptFma, CodPlnMan FROM Fmea WHERE CodTipObj = '" & Funções.FixString(CStr(TVFmea.SelectedNode.Parent.Parent.Parent.Tag)) & "' AND UltAptOrg = " & TVFmea.SelectedNode.Parent.Parent.Tag & " " & _
                  "AND CodSintom = '" & Funções.FixString(CStr(TVFmea.SelectedNode.Parent.Tag)) & "' " & _
                  "AND CodCausa_ = '" & Funções.FixString(CStr(TVFmea.SelectedNode.Tag)) & "' " & _
                  "AND CodTipPrp = 'B'"
            ' Existing actions of this cause with CodTipPrp 'B', used below to skip plans already
            ' present.
            DsSeleccionadas = Funções.BDSelect(SQL)
            '
            For Each Lvi As ListViewItem In Frm.LVParam.SelectedItems
                ' Joins the chosen plans' tags into the list for the IN clauses below; e.g. tags
                ' 12 and 15 give "12, 15".
                UltAptBibPln &= If(UltAptBibPln <> "", ", ", "") & Lvi.Tag
            Next Lvi
            SQL = "SELECT UltPlnMan, TdmPlnMan, TxtPlnMan, FlgActivo FROM Biblioteca WHERE UltPlnMan IN (" & UltAptBibPln & ")"
            DsBiblioteca = Funções.BDSelect(SQL)
            SQL = "SELECT UltPlnMan, CodTipReg, CodEspCld, NroHorPrv, CstEspCld, CodArtigo, QtdArtigo, CstArtigo, CodSrvico, DscSrvico, CodForNcd, ValAptPrv, CodConta_ FROM PrevisaoBiblio WHERE UltPlnMan IN (" & UltAptBibPln & ")"
            DsHumanos = Funções.BDSelect(SQL)
            SQL = "SELECT UltPlnMan, NomDocMto FROM LinksBiblio WHERE UltPlnMan IN (" & UltAptBibPln & ")"
            ' The three lookups are read once for all chosen plans and then filtered per plan with
            ' DataTable.Select.
            DsConexos = Funções.BDSelect(SQL)
            For Each Lvi As ListViewItem In Frm.LVParam.SelectedItems
                '
                Ignorar = False
                'Ignora se for plano desactivado
                If DsBiblioteca.Tables.Count <> 0 Then
                    Dim Rws As DataRow() = DsBiblioteca.Tables(0).Select("UltPlnMan = " & Lvi.Tag)
                    If Rws.Length <> 0 Then
                        ' A plan whose FlgActivo is False is reported with its code and
                        ' description and skipped; a null flag counts as active.
                        If Not Rws(0).IsNull("FlgActivo") AndAlso Not CBool(Rws(0)("FlgActivo")) Then
                            '(Croacia)
                            MsgBox(Funções.LoadString("F4196") & Environment.NewLine & Environment.NewLine & " - " & Lvi.SubItems(1).Text & " - " & Lvi.SubItems(2).Text, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            '(Fim)
                            Ignorar = True
                        End If
                    End If
                End If
                'Ignora se já implementado
                If Not Ignorar Then
                    Try
                        If DsSeleccionadas.Tables.Count <> 0 Then
                            For Each Row As DataRow In DsSeleccionadas.Tables(0).Rows
                                ' A plan counts as already present when an existing row has the
                                ' same CodPlnMan as the chosen item and that row is also in the
                                ' current list. An error ends the check with whatever result it
                                ' had reached.
                                If Not Row.IsNull("UltAptFma") AndAlso Not Row.IsNull("CodPlnMan") AndAlso (From X As ListViewItem In LVAccoes.Items Where X.Tag = Row("UltAptFma")).FirstOrDefault IsNot Nothing AndAlso Row("CodPlnMan") = Lvi.Text Then
                                    Ignorar = True
                                    Exit For
                                End If
                            Next
                        End If
                    Catch EX As Exception
                    End Try
                End If
                'Inclui
                If Not Ignorar Then
                    Dim Trf As New TarefasPrep
                    NroHora = 0
                    NroHoras = 0
                    CustoTotal = 0
                    If DsBiblioteca.Tables.Count <> 0 Then
                        Try
                            Dim Rws As DataRow() = DsBiblioteca.Tables(0).Select("UltPlnMan = " & Lvi.Tag)
                            If Rws.Length <> 0 Then
                                ' The plan's TdmPlnMan becomes the TdmPlnFma figure and its
                                ' TxtPlnMan the task text; if the plan row is missing they stay 0
                                ' and unset.
                                CustoTotal = If(Not Rws(0).IsNull("TdmPlnMan"), Rws(0)("TdmPlnMan"), 0)
                                'Descrição a Incluir na Tabela
                                Trf.TxtPlnMan = If(Not Rws(0).IsNull("TxtPlnMan"), Rws(0)("TxtPlnMan"), "")
                            End If
                        Catch EX As Exception
                        End Try
                    End If
                    'Incluir Plano de Manutenção na Tabela/Limbo Fmea
                    Dim P(11) As ObsaRen.Functions.Param
                    P(0).Campo = "CodTipObj"
                    P(0).Tipo = DbType.String
                    P(0).Valor = TVFmea.SelectedNode.Parent.Parent.Parent.Tag
                    P(1).Campo = "UltAptOrg"
                    P(1).Tipo = DbType.Double
                    P(1).Valor = TVFmea.SelectedNode.Parent.Parent.Tag
                    P(2).Campo = "CodSintom"
                    P(2).Tipo = DbType.String
                    P(2).Valor = TVFmea.SelectedNode.Parent.Tag
                    P(3).Campo = "CodCausa_"
                    P(3).Tipo = DbType.String
                    P(3).Valor = TVFmea.SelectedNode.Tag
                    P(4).Campo = "NroPlnMan"
                    P(4).Tipo = DbType.Double
                    ' The new action goes to the end of the sequence: with three items listed,
                    ' NroPlnMan is 4, matching the display number given to the new item below.
                    P(4).Valor = LVAccoes.Items.Count + 1
                    P(5).Campo = "CodTipPrp"
                    P(5).Tipo = DbType.String
                    P(5).Valor = "B"
                    P(6).Campo = "CodPlnMan"
                    P(6).Tipo = DbType.String
                    P(6).Valor = Lvi.Text
                    P(7).Campo = "FlgActivo"
                    P(7).Tipo = DbType.Boolean
                    P(7).Valor = True
                    P(8).Campo = "TdmPlnFma"
                    P(8).Tipo = DbType.Double
                    P(8).Valor = CustoTotal
                    P(9).Campo = "TxtPlnFma"
                    P(9).Tipo = DbType.String
                    P(9).Valor = Trf.TxtPlnMan
                    P(10).Campo = "NroHH_Fma"
                    P(10).Tipo = DbType.Double
                    ' Both totals start at 0 and are filled by the BDActualizar that follows the
                    ' copying of the resource rows.
                    P(10).Valor = 0
                    P(11).Campo = "CstTotFma"
                    P(11).Tipo = DbType.Double
                    P(11).Valor = 0
                    '
                    If Funções.BDInserir("Fmea", P) Then
                        ' The new row's UltAptFma comes from Funções.CalcularCódigoModoFalha after
                        ' the insert; it keys the TrfPrep entry, the PrevisaoFmea and LinksFmea
                        ' rows and the later update.
                        Dim UltAptPln As Integer = Funções.CalcularCódigoModoFalha()
                        '
                        Trf.CodIntPrep = UltAptPln
                        TrfPrep.Add(Trf)
                        If DsHumanos.Tables.Count <> 0 Then
                            Try
                                Dim Rws As DataRow() = DsHumanos.Tables(0).Select("UltPlnMan = " & Lvi.Tag)
                                If Rws.Length <> 0 Then
                                    For Each Rw In Rws
                                        CodTipReg = If(Not Rw.IsNull("CodTipReg"), Rw("CodTipReg").ToString.ToUpper, "")
                                        ' Only resource rows of type H, M or O, compared in upper
                                        ' case, are copied; others are ignored.
                                        If CodTipReg = "H" Or CodTipReg = "M" Or CodTipReg = "O" Then
                                            Dim P1(12) As ObsaRen.Functions.Param
                                            '
                                            P1(0).Campo = "UltAptFma"
                                            P1(0).Tipo = DbType.Double
                                            P1(0).Valor = UltAptPln
                                            '
                                            P1(1).Campo = "CodTipReg"
                                            P1(1).Tipo = DbType.String
                                            P1(1).Valor = CodTipReg
                                            '
                                            P1(2).Campo = "CodEspCld"
                                            P1(2).Tipo = DbType.String
                                            P1(2).Valor = If(Not Rw.IsNull("CodEspCld"), Rw("CodEspCld"), "")
                                            '
                                            P1(3).Campo = "NroHorPrv"
                                            P1(3).Tipo = DbType.Double
                                            P1(3).Valor = If(Not Rw.IsNull("NroHorPrv"), Rw("NroHorPrv"), "")
                                            ' NroHora sums NroHorPrv and NroHoras sums ValAptPrv
                                            ' over the copied rows. Example: rows with 2 and 1.5
                                            ' hours and values 40 and 30 give NroHH_Fma 3.5 and
                                            ' CstTotFma 70.
                                            NroHora += If(Not Rw.IsNull("NroHorPrv"), Rw("NroHorPrv"), 0)
                                            '
                                            P1(4).Campo = "CstEspCld"
                                            P1(4).Tipo = DbType.Double
                                            P1(4).Valor = If(Not Rw.IsNull("CstEspCld"), Rw("CstEspCld"), "")
                                            '
                                            P1(5).Campo = "CodArtigo"
                                            P1(5).Tipo = DbType.String
                                            P1(5).Valor = If(Not Rw.IsNull("CodArtigo"), Rw("CodArtigo"), "")
                                            '
                                            P1(6).Campo = "QtdArtigo"
                                            P1(6).Tipo = DbType.Double
                                            P1(6).Valor = If(Not Rw.IsNull("QtdArtigo"), Rw("QtdArtigo"), "")
                                            '
                                            P1(7).Campo = "CstArtigo"
                                            P1(7).Tipo = DbType.Double
                                            P1(7).Valor = If(Not Rw.IsNull("CstArtigo"), Rw("CstArtigo"), "")
                                            '
                                            P1(8).Campo = "CodSrvico"
                                            P1(8).Tipo = DbType.String
                                            P1(8).Valor = If(Not Rw.IsNull("CodSrvico"), Rw("CodSrvico"), "")
                                            '
                                            P1(9).Campo = "DscSrvico"
                                            P1(9).Tipo = DbType.String
                                            P1(9).Valor = If(Not Rw.IsNull("DscSrvico"), Rw("DscSrvico"), "")
                                            '
                                            P1(10).Campo = "CodForNcd"
                                            P1(10).Tipo = DbType.String
                                            P1(10).Valor = If(Not Rw.IsNull("CodForNcd"), Rw("CodForNcd"), "")
                                            '
                                            P1(11).Campo = "ValAptPrv"
                                            P1(11).Tipo = DbType.Double
                                            P1(11).Valor = If(Not Rw.IsNull("ValAptPrv"), Rw("ValAptPrv"), "")
                                            NroHoras += If(Not Rw.IsNull("ValAptPrv"), Rw("ValAptPrv"), 0)
                                            '
                                            P1(12).Campo = "CodConta_"
                                            P1(12).Tipo = DbType.String
                                            P1(12).Valor = If(Not Rw.IsNull("CodConta_"), Rw("CodConta_"), "")
                                            '
                                            Funções.BDInserir("PrevisaoFmea", P1)
                                        End If
                                    Next
                                End If
                            Catch EX As Exception
                                Dim FormErro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                                FormErro.CodErro.Text = EX.Message
                                FormErro.ShowDialog()
                                FormErro = Nothing
                            End Try
                        End If
                        If DsConexos.Tables.Count <> 0 Then
                            Try
                                Dim Rws As DataRow() = DsConexos.Tables(0).Select("UltPlnMan = " & Lvi.Tag)
                                If Rws.Length <> 0 Then
                                    For Each Rw In Rws
                                        ' Only non-empty document names are copied.
                                        If Not Rw.IsNull("NomDocMto") AndAlso Rw("NomDocMto") <> "" Then
                                            Dim P2(1) As ObsaRen.Functions.Param
                                            P2(0).Campo = "UltAptFma"
                                            P2(0).Tipo = DbType.Double
                                            P2(0).Valor = UltAptPln
                                            '
                                            P2(1).Campo = "NomDocMto"
                                            P2(1).Tipo = DbType.String
                                            P2(1).Valor = Rw("NomDocMto")
                                            '
                                            Funções.BDInserir("LinksFmea", P2)
                                        End If
                                    Next
                                End If
                            Catch EX As Exception
                                Dim FormErro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                                FormErro.CodErro.Text = EX.Message
                                FormErro.ShowDialog()
                                FormErro = Nothing
                            End Try
                        End If
                        ' The update resends all twelve fields with the totals filled in, keyed by
                        ' the new UltAptFma.
                        P(10).Valor = NroHora
                        P(11).Valor = NroHoras
                        If Funções.BDActualizar("Fmea", P, "UltAptFma = " & UltAptPln) Then
                            'Incluir Plano de Manutenção na Listagem
                            Dim LVIPln As New ListViewItem With {.Tag = UltAptPln, .Text = (LVAccoes.Items.Count + 1).ToString("000")}
                            LVIPln.SubItems.Add(Lvi.Text)
                            LVIPln.SubItems.Add(Lvi.SubItems(1).Text)
                            LVIPln.SubItems.Add(CustoTotal.ToDecimal)
                            LVIPln.SubItems.Add(NroHora.ToDecimal)
                            LVIPln.SubItems.Add(NroHoras.ToDecimal)
                            LVIPln = LVAccoes.Items.Add(LVIPln)
                            '
                            If Not LVIPln Is Nothing Then
                                LVIPln.Selected = True
                                LVIPln.Focused = True
                                LVIPln.EnsureVisible()
                            End If
                        End If
                    End If
                End If
            Next
            DsSeleccionadas.Clear()
            DsBiblioteca.Clear()
            DsHumanos.Clear()
            DsConexos.Clear()
            Me.Cursor = Cursors.Default
        End If
        Frm = Nothing
    End Sub

    ''' <summary>
    ''' Adds a cause chosen in SelCausas under the selected symptom; the object type comes from the
    ''' grandparent and UltAptOrg from the parent. A cause already under the symptom is not inserted
    ''' again, and either way the resulting node is selected, expanded and scrolled into view.
    ''' </summary>
    Public Sub IncluirCausa()
        Dim Frm As Param2 = Principal.SelCausas
        Frm.Parametrização = False
        Frm.TipoObjecto = CStr(TVFmea.SelectedNode.Parent.Parent.Tag)
        If Frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Only the first chosen row is used, and it is compared with the bare code held in
            ' each child's Tag.
            Dim Nd = (From X As TreeNode In TVFmea.SelectedNode.Nodes
                      Where X.Tag = Frm.LVParam.SelectedItems(0).Text).FirstOrDefault
            If Nd Is Nothing Then
                Dim P(3) As ObsaRen.Functions.Param
                P(0).Campo = "CodTipObj"
                P(0).Tipo = DbType.String
                P(0).Valor = TVFmea.SelectedNode.Parent.Parent.Tag
                P(1).Campo = "UltAptOrg"
                P(1).Tipo = DbType.Double
                P(1).Valor = TVFmea.SelectedNode.Parent.Tag
                P(2).Campo = "CodSintom"
                P(2).Tipo = DbType.String
                P(2).Valor = TVFmea.SelectedNode.Tag
                P(3).Campo = "CodCausa_"
                P(3).Tipo = DbType.String
                P(3).Valor = Frm.LVParam.SelectedItems(0).Text
                If Funções.BDInserir("Fmea02", P) Then
                    Nd = New TreeNode With {.ForeColor = Color.SteelBlue, .ImageIndex = 3, .SelectedImageIndex = 3}
                    Nd.Tag = Frm.LVParam.SelectedItems(0).Text
                    Nd.Text = Frm.LVParam.SelectedItems(0).Text & " - " & Frm.LVParam.SelectedItems(0).SubItems(1).Text
                    TVFmea.SelectedNode.Nodes.Add(Nd)
                    ' Sorting the tree places the new node among its siblings, as Load does in
                    ' Principal mode.
                    TVFmea.Sort()
                End If
            End If
            If Not Nd Is Nothing Then
                TVFmea.SelectedNode = Nd
                TVFmea.SelectedNode.Expand()
                TVFmea.SelectedNode.EnsureVisible()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as IncluirCausa one level up: the selected node is a level-2 node whose tag is
    ''' UltAptOrg, its parent's tag is the object type, and the chosen symptom is inserted into
    ''' Fmea01.
    ''' </summary>
    Public Sub IncluirSintoma()
        Dim Frm As Param2 = Principal.SelSintomas
        Frm.Parametrização = False
        Frm.TipoObjecto = CStr(TVFmea.SelectedNode.Parent.Tag)
        If Frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim Nd = (From X As TreeNode In TVFmea.SelectedNode.Nodes
                      Where X.Tag = Frm.LVParam.SelectedItems(0).Text).FirstOrDefault
            If Nd Is Nothing Then
                Dim P(2) As ObsaRen.Functions.Param
                P(0).Campo = "CodTipObj"
                P(0).Tipo = DbType.String
                P(0).Valor = TVFmea.SelectedNode.Parent.Tag
                P(1).Campo = "UltAptOrg"
                P(1).Tipo = DbType.Double
                P(1).Valor = TVFmea.SelectedNode.Tag
                P(2).Campo = "CodSintom"
                P(2).Tipo = DbType.String
                P(2).Valor = Frm.LVParam.SelectedItems(0).Text
                If Funções.BDInserir("Fmea01", P) Then
                    Nd = New TreeNode With {.ForeColor = Color.Blue, .ImageIndex = 2, .SelectedImageIndex = 2}
                    Nd.Tag = Frm.LVParam.SelectedItems(0).Text
                    Nd.Text = Frm.LVParam.SelectedItems(0).Text & " - " & Frm.LVParam.SelectedItems(0).SubItems(1).Text
                    Nd.ImageIndex = 2
                    Nd.SelectedImageIndex = 2
                    TVFmea.SelectedNode.Nodes.Add(Nd)
                    TVFmea.Sort()
                End If
            End If
            If Not Nd Is Nothing Then
                TVFmea.SelectedNode = Nd
                TVFmea.SelectedNode.Expand()
                TVFmea.SelectedNode.EnsureVisible()
            End If
        End If
    End Sub

    ''' <summary>
    ''' One entry per listed action: CodIntPrep holds the row's UltAptFma, matched against the list
    ''' item's Tag, and TxtPlnMan the task text shown in the Tarefa pane.
    ''' </summary>
    Public Class TarefasPrep

        Private _CodIntPrep As Integer
        Public Property CodIntPrep() As Integer
            Get
                Return Me._CodIntPrep
            End Get
            Set(ByVal value As Integer)
                Me._CodIntPrep = value
            End Set
        End Property

        Private _TxtPlnMan As String
        Public Property TxtPlnMan() As String
            Get
                Return Me._TxtPlnMan
            End Get
            Set(ByVal value As String)
                Me._TxtPlnMan = value
            End Set
        End Property

    End Class

End Class
