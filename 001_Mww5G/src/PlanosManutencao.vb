' Lists the rows of the Fichas table either for one object at a time or for a filtered set of
' objects, and lets the user browse objects in step with the main window's object list or tree and
' open, add, repeat, delete or print those rows. On load the form translates its captions, builds
' the columns and sorter, and then calls AbrirObjecto to pick the main window's current object.
' CarregarObjecto caches that object's record and sets the header; unless NObjectos is set, it
' builds a WHERE clause and calls CarregarFMP, which runs the query and fills the list. Reg and
' TotalReg track the object's position in the main window, and the Move buttons step through it.
' CondImprimir, FiltroFMP and OrdemImprimir hold the current filter and sort in report form for
' the print dialog.
Imports System.Windows.Forms
Imports ObsaRen
Public Class PlanosManutencao
    Inherits System.Windows.Forms.Form

#Region "Variáveis locais"
    ''' <summary>
    ''' Report record-selection fragment, made of clauses that each begin with AND, which
    ''' ImprimirFMP hands to the print dialog. It is shared, so it keeps its value across form
    ''' instances until Load resets it. CarregarConjunto and CarregarObjecto rebuild it, and
    ''' LimparFiltro clears it.
    ''' </summary>
    Public Shared CondImprimir As String = String.Empty
    ''' <summary>
    ''' Caption describing the active filter, passed to the print dialog. It comes from the set
    ''' dialog, or from a translated label joined to the current object's text.
    ''' </summary>
    Public Shared FiltroFMP As String = String.Empty
    ''' <summary>
    ''' Sorter for the list. Column clicks change its SortColumn, Order and Numeric flags. It is
    ''' reattached before every Sort, so a reload keeps the user's chosen order.
    ''' </summary>
    Private ReadOnly CSPlanosManutencao As New ListViewSorter
    Private ReadOnly DscParam As New DscParametros
    Private ReadOnly Funções As New Functions
    Private ReadOnly Parque As New Parque
    Private ReadOnly Propriedades As New Properties

    ''' <summary>
    ''' One instance lives as long as the form, so the set-filter dialog keeps its state between
    ''' openings. Its Condicao, CondicaoImp and FiltroFMP are read only after it returns OK.
    ''' </summary>
    Private ReadOnly FConjuntoPlanosManutencao As New ConjuntoPlanosManutencao

    ''' <summary>
    ''' Language index passed to DscParam to choose the description column and its text. Load
    ''' replaces the default with the value from Propriedades.
    ''' </summary>
    Private Idioma As Integer = 2
    ''' <summary>
    ''' True while the list is not simply the active rows of the header object, as after a set
    ''' filter or a record dialog. While true, CarregarObjecto only refreshes the header and skips
    ''' the query, and selecting a row moves the header to that row's object.
    ''' </summary>
    Private NObjectos As Boolean = False
    ''' <summary>
    ''' Cached object record. CarregarObjecto reloads it only when the requested code differs from
    ''' the cached one, so repeated calls for the same object skip the loader.
    ''' </summary>
    Private RegObjecto As Functions.Objecto
    ''' <summary>
    ''' Tree node of the current object when the main window shows objects as a tree.
    ''' </summary>
    Private Node As TreeNode
    ''' <summary>
    ''' Zero-based position of the current object among the main window's list items, or among the
    ''' siblings of the selected tree node. Registo shows this value plus one.
    ''' </summary>
    Private Reg As Integer = 0
    ''' <summary>
    ''' Number of positions Reg can take, so valid values run from 0 to TotalReg - 1.
    ''' </summary>
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' Text the object field held when it gained focus. It is restored if the user leaves the field
    ''' empty, and compared on leaving to skip work when nothing changed.
    ''' </summary>
    Private Texto As String = String.Empty

    ''' <summary>
    ''' Table, field and direction passed to the print dialog. Column clicks keep these in step with
    ''' the list's sort, so the report comes out in the order shown.
    ''' </summary>
    Public OrdemImprimir As Functions.OrdemImp
    ''' <summary>
    ''' Shared reference to this form's list view, set on Load.
    ''' </summary>
    Public Shared ListView As ListView
#End Region

#Region "Inicializar Formulário"
    ''' <summary>
    ''' Escape ends the form by setting DialogResult, which closes the form when it is shown as a
    ''' dialog.
    ''' </summary>
    Private Sub PlanosManutencao_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' The product code is copied into the helper objects first, before any LoadString or database
    ''' call runs through them. Then captions are translated, the print order and columns are set
    ''' up, and the current object is loaded.
    ''' </summary>
    Private Sub PlanosManutencao_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim LerTradução As Functions = Funções

        Funções.Produto = Principal.Produto
        Parque.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        ' Read only after Propriedades.Produto has been set.
        Idioma = Propriedades.Idioma

        ' No set filter is active on opening, so the clear-filter commands start disabled.
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False

        With LerTradução
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.PlanManut)
            Text = .LoadString("F0226")
            Incluir.Text = .LoadString("F0047")
            Abrir.Text = .LoadString("F0086")
            Repetir.Text = .LoadString("F0361")
            RepFMP.Text = .LoadString("F0228")
            RepPlan.Text = .LoadString("F0226")
            Excluir.Text = .LoadString("F0089")
            Imprimir.Text = .LoadString("F0074")
            MoveFirst.Text = .LoadString("F0186")
            MovePrevious.Text = .LoadString("F0187")
            MoveNext.Text = .LoadString("F0188")
            MoveLast.Text = .LoadString("F0189")
            Conjunto.Text = .LoadString("F0190")
            LimparFiltro.Text = .LoadString("F0002")
            ' Two particular product codes select a different caption resource for the object
            ' label. The same choice appears in the first column header and in several messages
            ' below.
            Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
            IncluirMenuItem.Text = .LoadString("F0047")
            AbrirMenuItem.Text = .LoadString("F0086")
            RepetirMenuItem.Text = .LoadString("F0361")
            RepFMPMenuItem.Text = .LoadString("F0228")
            RepPlanMenuItem.Text = .LoadString("F0226")
            ExcluirMenuItem.Text = .LoadString("F0089")
            ImprimirMenuItem.Text = .LoadString("F0074")
            ConjuntoMenuItem.Text = .LoadString("F0190")
            LimparFiltroMenuItem.Text = .LoadString("F0002")
        End With

        ' The shared filter fields may still hold values from an earlier instance of this form, so
        ' they are reset here.
        CondImprimir = ""
        FiltroFMP = ""
        ' The default report order matches the initial list sort: column 1, which holds CodFicha_,
        ' in ascending order.
        With OrdemImprimir
            .Tabela = "Fichas"
            .Campo = "CodFicha_"
            .Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End With

        ListView = LVPlanosManutencao
        With LVPlanosManutencao
            .View = View.Details
            ' The column order is fixed: object code, plan code, description, time, periodicity
            ' text, hours, cost. ColumnClick maps indexes 0 to 6 to report fields, and CarregarFMP
            ' adds subitems in this same order, so all three must change together.
            .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0181"), 75, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 200, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0296"), 75, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0297"), 130, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0286"), 70, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0128"), 100, HorizontalAlignment.Right)

            ' Starts with a plain-text ascending sort on the plan-code column, which agrees with
            ' the OrdemImprimir default set above.
            CSPlanosManutencao.SortColumn = 1
            CSPlanosManutencao.Data = False
            CSPlanosManutencao.Numeric = False
            CSPlanosManutencao.Order = SortOrder.Ascending
            .ListViewItemSorter = CSPlanosManutencao
            .Sort()
            .SetSortIcon(CSPlanosManutencao.SortColumn, CSPlanosManutencao.Order)
        End With

        ' Runs only after the columns and sorter exist, because CarregarFMP sorts with
        ' CSPlanosManutencao and then lays out the columns.
        AbrirObjecto()

        Cursor = Cursors.Default
    End Sub

    Private Sub PlanosManutencao_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Re-lays out the list columns through the shared helper whenever the size changes.
        ' CarregarFMP makes the same call after every load.
        Funções.RedimListView(LVPlanosManutencao)
    End Sub
#End Region

#Region "Abrir"
    Private Sub Abrir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Abrir.Click, AbrirMenuItem.Click
        ' AbrirFMP reads SelectedItems(0) after its dialog closes, so a selected row is required
        ' first.
        If LVPlanosManutencao.SelectedItems.Count = 0 Then
            MsgBox(Funções.LoadString("F0429"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        Else
            AbrirFMP()
        End If
    End Sub

    Private Sub RepFMP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RepFMP.Click, RepFMPMenuItem.Click
        ' Adding, deleting and both repeat actions all go through the same access check with code
        ' PAR002. Passing True lets the helper handle a refusal itself, and the action is skipped.
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            If LVPlanosManutencao.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F0429"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Else
                RepetirFMP()
            End If
        End If
    End Sub
#End Region

#Region "Código do Objecto"
    Private Sub CodObjecto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.GotFocus
        ' Saves the text on entry so LostFocus can detect whether anything changed.
        Texto = CodObjecto.Text
    End Sub

    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        ' Clearing Texto makes the following LostFocus treat the text as changed, so the same code
        ' is looked up again. Resetting NObjectos makes that lookup reload the object's own rows.
        ' Moving the selection to the list is what raises LostFocus.
        If e.KeyCode = Keys.Enter Then
            Texto = ""
            NObjectos = False
            LVPlanosManutencao.Select()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarObjecto()
        End If
    End Sub

    Private Sub CodObjecto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus
        ' Tag holds the object code, and Text holds the display text. If the Tag is not empty and
        ' the typed text still starts with it, the code is kept; for example, Tag B12 and text B12
        ' - PUMP keep B12. Otherwise the whole typed text becomes the code, and VerificarObjecto
        ' looks it up.
        If CodObjecto.Text = "" Then
            CodObjecto.Text = Texto
        Else
            If CodObjecto.Text = Texto Then Exit Sub

            If CodObjecto.Tag <> "" Then
                If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then
                    CodObjecto.Tag = CodObjecto.Text
                End If
            Else
                CodObjecto.Tag = CodObjecto.Text
            End If

            NObjectos = False

            VerificarObjecto()
        End If
    End Sub

    Private Sub CodObjecto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.TextChanged
        ' Tag is Nothing until an object has been loaded.
        If CodObjecto.Tag Is Nothing Then Exit Sub

        ' Once the text no longer starts with the stored code, the code is cleared, so LostFocus
        ' adopts the typed text as the new code. An empty Tag matches any text, so it stays empty.
        If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then
            CodObjecto.Tag = ""
        End If
    End Sub
#End Region

#Region "Conjunto"
    Private Sub Conjunto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Conjunto.Click, ConjuntoMenuItem.Click
        CarregarConjunto()
    End Sub
#End Region

#Region "Menu de Contexto"
    Private Sub CMPlanosManutencao_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMPlanosManutencao.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        ' The flag is set before Show so the nested Opening returns at once, and it is cleared
        ' afterwards so the next real opening runs again.
        NoRato = True
        ' Shows the menu at the current pointer position.
        CMPlanosManutencao.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub
#End Region

#Region "Comuns"
    Private Sub Excluir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click
        ' Deleting needs the access right and a selected row. ExcluirFMP then checks for dependent
        ' rows before it deletes anything.
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            If LVPlanosManutencao.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F0429"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Else
                ExcluirFMP()
            End If
        End If
    End Sub

    Private Sub Imprimir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click
        ' Printing needs at least one listed row. The warning text depends on the product code,
        ' just like the captions.
        If LVPlanosManutencao.Items.Count = 0 Then
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1570", "F0763")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        Else
            ImprimirFMP()
        End If
    End Sub

    Private Sub Incluir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Incluir.Click, IncluirMenuItem.Click
        ' Adding needs only the access right and no selection, because IncluirFMP passes the
        ' header's object code to the dialog.
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            IncluirFMP()
        End If
    End Sub

#End Region

#Region "Limpar Filtro"
    ''' <summary>
    ''' Drops the set filter and returns to the main window's current object. In list mode that is
    ''' the item at Reg; in tree mode it is the selected node, provided it is not the root (level
    ''' 0). Navigation is enabled only when such an object exists. With NObjectos false, the final
    ''' call reloads that object's active rows.
    ''' </summary>
    Private Sub LimparFiltro_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimparFiltro.Click, LimparFiltroMenuItem.Click
        Dim ListView As ListView
        Dim TreeView As TreeView

        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False

        NObjectos = False
        CondImprimir = ""
        FiltroFMP = ""

        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            ListView = Principal.ListView

            ' Tag gets the item's first-column text, which is the code. Text shows that code
            ' joined by " - " to the item's second column.
            CodObjecto.Tag = If(ListView.Items.Count <> 0, ListView.Items.Item(Reg).Text, "")
            CodObjecto.Text = If(ListView.Items.Count <> 0, ListView.Items.Item(Reg).Text & " - " & ListView.Items.Item(Reg).SubItems(1).Text, "")
            CodObjecto.ForeColor = If(ListView.Items.Count <> 0, ListView.Items.Item(Reg).ForeColor, SystemColors.WindowText)
            MoveFirst.Enabled = If(ListView.Items.Count <> 0, True, False)
            MoveLast.Enabled = If(ListView.Items.Count <> 0, True, False)
            MoveNext.Enabled = If(ListView.Items.Count <> 0, True, False)
            MovePrevious.Enabled = If(ListView.Items.Count <> 0, True, False)
            Registo.Enabled = If(ListView.Items.Count <> 0, True, False)

            ListView = Nothing
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            TreeView = Principal.TVObj

            ' Tree nodes carry the object code in Tag and the display text in Text. A level-0 node
            ' is the root and stands for no object.
            CodObjecto.Tag = If(TreeView.SelectedNode IsNot Nothing AndAlso TreeView.SelectedNode.Level <> 0, TreeView.SelectedNode.Tag, "")
            CodObjecto.Text = If(TreeView.SelectedNode IsNot Nothing AndAlso TreeView.SelectedNode.Level <> 0, TreeView.SelectedNode.Text, "")
            CodObjecto.ForeColor = If(TreeView.SelectedNode IsNot Nothing AndAlso TreeView.SelectedNode.Level <> 0, TreeView.SelectedNode.ForeColor, SystemColors.WindowText)
            MoveFirst.Enabled = If(TreeView.SelectedNode IsNot Nothing AndAlso TreeView.SelectedNode.Level <> 0, True, False)
            MoveLast.Enabled = If(TreeView.SelectedNode IsNot Nothing AndAlso TreeView.SelectedNode.Level <> 0, True, False)
            MoveNext.Enabled = If(TreeView.SelectedNode IsNot Nothing AndAlso TreeView.SelectedNode.Level <> 0, True, False)
            MovePrevious.Enabled = If(TreeView.SelectedNode IsNot Nothing AndAlso TreeView.SelectedNode.Level <> 0, True, False)
            Registo.Enabled = If(TreeView.SelectedNode IsNot Nothing AndAlso TreeView.SelectedNode.Level <> 0, True, False)

            TreeView = Nothing
        End If

        CarregarObjecto(CodObjecto.Tag)
    End Sub
#End Region

#Region "LVPlanosManutencao"
    Private Sub LVPlanosManutencao_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVPlanosManutencao.ColumnClick
        ' Each column sets the sorter's type flags and the matching report field. Clicking the
        ' same column again reverses both the list order and the report order; clicking a new
        ' column starts ascending. For example, clicking column 3 twice sorts by Tempo_Fic
        ' numerically, first ascending and then descending.
        OrdemImprimir.Tabela = "Fichas"
        Select Case e.Column
            ' Columns 3, 5 and 6 sort as numbers, so 9 comes before 10. The periodicity column 4
            ' mixes numbers and words, so it sorts as text.
            Case 0 : CSPlanosManutencao.Data = False : CSPlanosManutencao.Numeric = False : OrdemImprimir.Campo = "CodObjeto"
            Case 1 : CSPlanosManutencao.Data = False : CSPlanosManutencao.Numeric = False : OrdemImprimir.Campo = "CodFicha_"
            Case 2 : CSPlanosManutencao.Data = False : CSPlanosManutencao.Numeric = False : OrdemImprimir.Campo = "DscFicha_"
            Case 3 : CSPlanosManutencao.Data = False : CSPlanosManutencao.Numeric = True : OrdemImprimir.Campo = "Tempo_Fic"
            Case 4 : CSPlanosManutencao.Data = False : CSPlanosManutencao.Numeric = False : OrdemImprimir.Campo = "Periodicidade"
            Case 5 : CSPlanosManutencao.Data = False : CSPlanosManutencao.Numeric = True : OrdemImprimir.Campo = "NroHH_Fic"
            Case 6 : CSPlanosManutencao.Data = False : CSPlanosManutencao.Numeric = True : OrdemImprimir.Campo = "CstTotFic"
        End Select

        If e.Column = CSPlanosManutencao.SortColumn Then
            ' Load sets the list order and the report order to ascending together, and they always
            ' flip together, so they stay matched.
            CSPlanosManutencao.Order = If(CSPlanosManutencao.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
            OrdemImprimir.Ordem = If(OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder, CrystalDecisions.Shared.SortDirection.DescendingOrder, CrystalDecisions.Shared.SortDirection.AscendingOrder)
        Else
            CSPlanosManutencao.SortColumn = e.Column
            CSPlanosManutencao.Order = SortOrder.Ascending
            OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End If

        ' The sorter is reattached before Sort so its new flags take effect.
        LVPlanosManutencao.ListViewItemSorter = CSPlanosManutencao
        LVPlanosManutencao.Sort()
        LVPlanosManutencao.SetSortIcon(CSPlanosManutencao.SortColumn, CSPlanosManutencao.Order)
    End Sub

    Private Sub LVPlanosManutencao_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVPlanosManutencao.DoubleClick
        ' Double-clicking empty space leaves no selection, and nothing happens.
        If LVPlanosManutencao.SelectedItems.Count = 0 Then Exit Sub

        AbrirFMP()
    End Sub

    Private Sub LVPlanosManutencao_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVPlanosManutencao.KeyDown
        If LVPlanosManutencao.SelectedItems.Count = 0 Then Exit Sub

        ' Enter opens the selected row, just like a double-click.
        If e.KeyCode = Keys.Enter Then
            AbrirFMP()
        End If
    End Sub

    Private Sub LVPlanosManutencao_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVPlanosManutencao.SelectedIndexChanged
        ' Only in multi-object mode does picking a row move the header to that row's object.
        ' CarregarObjecto then returns before querying because NObjectos is true. In single-object
        ' mode every row already belongs to the header object.
        If Not NObjectos Then Exit Sub
        If LVPlanosManutencao.SelectedItems.Count = 0 Then Exit Sub

        CarregarObjecto(LVPlanosManutencao.SelectedItems.Item(0).Text)
    End Sub
#End Region

#Region "Mudar Objecto"
    ''' <summary>
    ''' At position 0 the button only beeps. Otherwise it moves to the first object, returns to
    ''' single-object mode so the list reloads, and turns off the clear-filter commands. The main
    ''' window's selection follows, so both windows point at the same object.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        Dim ListView As ListView
        Dim TreeView As TreeView

        If Reg = 0 Then
            Beep()
            Exit Sub
        End If

        Reg = 0
        NObjectos = False
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False

        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            ListView = Principal.ListView

            ' In list mode the item is loaded first and then selected and scrolled into view in
            ' the main window.
            CarregarObjecto(ListView.Items.Item(Reg).Text)

            ListView.Items.Item(Reg).Selected = True
            ListView.Items.Item(Reg).Focused = True
            ListView.Items.Item(Reg).EnsureVisible()

            ListView = Nothing
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            TreeView = Principal.TVObj

            ' The range is the set of siblings of the currently selected node. That sibling is
            ' selected first, and its Tag supplies the code to load.
            Node = TreeView.SelectedNode.Parent.Nodes.Item(Reg)
            TreeView.SelectedNode = TreeView.SelectedNode.Parent.Nodes.Item(Reg)
            TreeView.SelectedNode.EnsureVisible()

            CarregarObjecto(TreeView.SelectedNode.Tag)

            TreeView = Nothing
        End If

        ' Shown one-based, so Reg 0 with 8 objects reads 1 / 8.
        Registo.Text = Reg + 1 & " / " & TotalReg
    End Sub

    ''' <summary>
    ''' Jumps to index TotalReg - 1. With 8 objects Reg becomes 7 and Registo shows 8 / 8, and a
    ''' second click only beeps.
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Dim ListView As ListView
        Dim TreeView As TreeView

        If Reg = TotalReg - 1 Then
            Beep()
            Exit Sub
        End If

        Reg = TotalReg - 1
        NObjectos = False
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False

        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            ListView = Principal.ListView

            CarregarObjecto(ListView.Items.Item(Reg).Text)

            ListView.Items.Item(Reg).Selected = True
            ListView.Items.Item(Reg).Focused = True
            ListView.Items.Item(Reg).EnsureVisible()

            ListView = Nothing
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            TreeView = Principal.TVObj

            Node = TreeView.SelectedNode.Parent.Nodes.Item(Reg)
            TreeView.SelectedNode = TreeView.SelectedNode.Parent.Nodes.Item(Reg)
            TreeView.SelectedNode.EnsureVisible()

            CarregarObjecto(TreeView.SelectedNode.Tag)

            TreeView = Nothing
        End If

        Registo.Text = Reg + 1 & " / " & TotalReg
    End Sub

    ''' <summary>
    ''' Moves one position forward, beeping at the last one. For example, Reg 2 with TotalReg 5
    ''' becomes 3 and Registo shows 4 / 5.
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        Dim ListView As ListView
        Dim TreeView As TreeView

        If Reg = TotalReg - 1 Then
            Beep()
            Exit Sub
        End If

        Reg += 1
        NObjectos = False
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False

        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            ListView = Principal.ListView

            CarregarObjecto(ListView.Items.Item(Reg).Text)

            ListView.Items.Item(Reg).Selected = True
            ListView.Items.Item(Reg).Focused = True
            ListView.Items.Item(Reg).EnsureVisible()

            ListView = Nothing
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            TreeView = Principal.TVObj

            Node = TreeView.SelectedNode.Parent.Nodes.Item(Reg)
            TreeView.SelectedNode = TreeView.SelectedNode.Parent.Nodes.Item(Reg)
            TreeView.SelectedNode.EnsureVisible()

            CarregarObjecto(TreeView.SelectedNode.Tag)

            TreeView = Nothing
        End If

        Registo.Text = Reg + 1 & " / " & TotalReg
    End Sub

    ''' <summary>
    ''' Moves one position back, beeping at position 0. The rest mirrors MoveNext.
    ''' </summary>
    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        Dim ListView As ListView
        Dim TreeView As TreeView

        If Reg = 0 Then
            Beep()
            Exit Sub
        End If

        Reg -= 1
        NObjectos = False
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False

        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            ListView = Principal.ListView

            CarregarObjecto(ListView.Items.Item(Reg).Text)

            ListView.Items.Item(Reg).Selected = True
            ListView.Items.Item(Reg).Focused = True
            ListView.Items.Item(Reg).EnsureVisible()

            ListView = Nothing
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            TreeView = Principal.TVObj

            Node = TreeView.SelectedNode.Parent.Nodes.Item(Reg)
            TreeView.SelectedNode = TreeView.SelectedNode.Parent.Nodes.Item(Reg)
            TreeView.SelectedNode.EnsureVisible()

            CarregarObjecto(TreeView.SelectedNode.Tag)

            TreeView = Nothing
        End If

        Registo.Text = Reg + 1 & " / " & TotalReg
    End Sub
#End Region

#Region "Objecto"
    Private Sub Objecto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Objecto.Click
        ' Opens the object picker, just like F4 in the code field.
        SeleccionarObjecto()
    End Sub
#End Region

#Region "Repetir"
    Private Sub Repetir_Click1(sender As Object, e As EventArgs) Handles Repetir.Click
        ' Clicking the button itself opens its drop-down, which holds the repeat-record and
        ' repeat-plan choices.
        Repetir.ShowDropDown()
    End Sub

    Private Sub RepPlan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RepPlan.Click, RepPlanMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            ' Repeating a plan needs the access right and a current object code in the Tag.
            ' RepetirPlan also requires listed rows.
            If String.IsNullOrEmpty(CodObjecto.Tag) Then
                MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Else
                RepetirPlan()
            End If
        End If
    End Sub
#End Region

#Region "Funções chamadas no formulário"
    ''' <summary>
    ''' Opens the record dialog in open mode. Afterwards it switches to multi-object mode, so
    ''' CarregarObjecto only refreshes the header from the still-selected row without querying
    ''' again. Callers must make sure a row is selected.
    ''' </summary>
    Public Sub AbrirFMP()
        With New RegFMP
            .Tag = "AbrirFMP"
            .ShowDialog()
        End With

        NObjectos = True
        CarregarObjecto(LVPlanosManutencao.SelectedItems.Item(0).Text)
        LVPlanosManutencao.Select()
        LVPlanosManutencao.Focus()
    End Sub

    ''' <summary>
    ''' Syncs with the main window. In list mode it uses the selected item's index, or else selects
    ''' the item at Reg, which is 0 on first use. In tree mode it uses the selected non-root node,
    ''' or else child Reg of the first root node. With no objects it clears the header and list and
    ''' disables navigation.
    ''' </summary>
    Public Sub AbrirObjecto()
        Dim ListView As ListView
        Dim TreeView As TreeView

        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            ListView = Principal.ListView
            ' The total is the item count of the main window's list, so Reg indexes that list.
            TotalReg = ListView.Items.Count

            If TotalReg <> 0 Then
                If ListView.SelectedItems.Count <> 0 Then
                    Reg = ListView.SelectedItems.Item(0).Index
                Else
                    ListView.Items.Item(Reg).Selected = True
                    ListView.Items.Item(Reg).Focused = True
                    ListView.Items.Item(Reg).EnsureVisible()
                End If
                Registo.Text = Reg + 1 & " / " & TotalReg

                CarregarObjecto(ListView.Items.Item(Reg).Text)
            Else
                CodObjecto.Tag = ""
                CodObjecto.Text = ""
                CodObjecto.ForeColor = System.Drawing.SystemColors.WindowText
                LVPlanosManutencao.Items.Clear()

                ' Reg is not incremented here, so on first opening an empty view reads 0 / 0.
                Registo.Text = Reg & " / " & TotalReg
                MoveFirst.Enabled = False
                MoveLast.Enabled = False
                MoveNext.Enabled = False
                MovePrevious.Enabled = False
                Registo.Enabled = False
            End If

            ListView = Nothing
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            TreeView = Principal.TVObj

            If TreeView.SelectedNode IsNot Nothing AndAlso TreeView.SelectedNode.Level <> 0 Then
                ' The count is assigned only when it is not zero. With no children, TotalReg keeps
                ' its previous value, which is 0 when called from Load.
                If TreeView.SelectedNode.Parent.Nodes.Count <> 0 Then TotalReg = TreeView.SelectedNode.Parent.Nodes.Count
            Else
                If TreeView.Nodes.Item(0).Nodes.Count <> 0 Then TotalReg = TreeView.Nodes.Item(0).Nodes.Count
            End If

            If TotalReg <> 0 Then
                If TreeView.SelectedNode IsNot Nothing AndAlso TreeView.SelectedNode.Level <> 0 Then
                    Node = TreeView.SelectedNode
                    Reg = TreeView.SelectedNode.Index
                Else
                    ' With no usable selection, the first root node's child at Reg is selected,
                    ' and the form loads that object.
                    TreeView.SelectedNode = TreeView.Nodes.Item(0).Nodes.Item(Reg)
                    TreeView.SelectedNode.EnsureVisible()
                    Node = TreeView.SelectedNode
                End If
                Registo.Text = Reg + 1 & " / " & TotalReg

                CarregarObjecto(TreeView.SelectedNode.Tag)
            Else
                CodObjecto.Tag = ""
                CodObjecto.Text = ""
                CodObjecto.ForeColor = System.Drawing.SystemColors.WindowText
                LVPlanosManutencao.Items.Clear()

                Registo.Text = Reg & " / " & TotalReg
                MoveFirst.Enabled = False
                MoveLast.Enabled = False
                MoveNext.Enabled = False
                MovePrevious.Enabled = False
                Registo.Enabled = False
            End If

            TreeView = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Shows the set dialog and, on OK, builds two parallel filters: an SQL condition for the list
    ''' and a report-syntax CondImprimir for printing. Both start from the view mode and then narrow
    ''' by login entity, the user's entities and the user's systems. The list then spans many
    ''' objects, so navigation is disabled and NObjectos is set.
    ''' </summary>
    Public Sub CarregarConjunto()
        Dim Condição As String = String.Empty

        If FConjuntoPlanosManutencao.ShowDialog = DialogResult.OK Then
            LVPlanosManutencao.Items.Clear()
            CodObjecto.Tag = ""
            CodObjecto.Text = ""
            CodObjecto.ForeColor = SystemColors.WindowText

            ' The view mode decides which object flag must hold besides FlgActivo. Each JET and
            ' SQL pair differs only in its boolean literal: True for JET and 1 for SQL.
            If Principal.ModoVisualizacao = "DMM" Then
                If Propriedades.MotorBD = "JET" Then
                    Condição = "WHERE FlgActivo = True AND ObjEime__ = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição = "WHERE FlgActivo = 1 AND ObjEime__ = 1 "
                End If
                CondImprimir = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjEime__} = True "
            ElseIf Principal.ModoVisualizacao = "Parque" Then
                If Propriedades.MotorBD = "JET" Then
                    Condição = "WHERE FlgActivo = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição = "WHERE FlgActivo = 1 "
                End If
                CondImprimir = "AND {Objectos.FlgActivo} = True "
            ElseIf Principal.ModoVisualizacao = "Viatura" Then
                If Propriedades.MotorBD = "JET" Then
                    Condição = "WHERE FlgActivo = True AND ObjFrota_ = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição = "WHERE FlgActivo = 1 AND ObjFrota_ = 1 "
                End If
                CondImprimir = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjFrota_} = True "
            End If

            ' A cost-centre login limits results to internal objects of that cost centre, plus
            ' those matching the LIKE pattern that ToChildTree builds from the code followed by a
            ' dot. The report version uses ToChildTreePrint for report syntax.
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Condição &= "AND FlgTipEnt = 'I' AND (CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR CodCenCst LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
                CondImprimir &= "AND {Objectos.FlgTipEnt} = 'I' AND ({Objectos.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Objectos.CodCenCst} LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTreePrint & "') "
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Condição &= "AND FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
                CondImprimir &= "AND {Objectos.FlgTipEnt} = 'E' AND {Objectos.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
            ElseIf Principal.Utilizador.NroEntidades <> 0 Then
                If Principal.Utilizador.TipoEntidade = "I" Then
                    Condição &= "AND FlgTipEnt = 'I' AND CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                    CondImprimir &= "AND {Objectos.FlgTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
                ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                    Condição &= "AND FlgTipEnt = 'E' AND CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                    CondImprimir &= "AND {Objectos.FlgTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
                ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                    Condição &= "AND (CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                    CondImprimir &= "AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' OR {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                End If
            End If

            ' A user tied to systems is further limited to objects whose CodSistem is linked to
            ' that employee.
            If Principal.Utilizador.NroSistemas <> 0 Then
                Condição &= "AND CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                CondImprimir &= "AND {SistemasFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
            End If
            ' The object conditions move into a subquery on Objectos, so the result reads WHERE
            ' Fichas.CodObjeto IN (SELECT CodObjeto FROM Objectos WHERE ...). The set dialog's own
            ' condition is appended after it.
            Condição = "WHERE Fichas.CodObjeto IN (SELECT CodObjeto FROM Objectos " & Condição & ") " & FConjuntoPlanosManutencao.Condicao

            ' The report filter gains the dialog's report condition, and the caption is replaced
            ' by the dialog's text.
            CondImprimir &= FConjuntoPlanosManutencao.CondicaoImp
            FiltroFMP = FConjuntoPlanosManutencao.FiltroFMP
            ' Set before loading, so the selection changes during the load and below only refresh
            ' the header instead of reloading a single object.
            NObjectos = True
            CarregarFMP(Condição)

            With LVPlanosManutencao
                If .Items.Count <> 0 Then
                    .Items.Item(0).Selected = True
                    .Items.Item(0).Focused = True
                    CarregarObjecto(.Items.Item(0).Text)
                End If
            End With

            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True
            ' Navigation is disabled because the list no longer follows a position in the main
            ' window.
            MoveFirst.Enabled = False
            MoveLast.Enabled = False
            MoveNext.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Condicao must be empty or a WHERE clause ending in a space, because ORDER BY is appended to
    ''' it directly. Rows are built into a separate list and added in one AddRange. Because that
    ''' AddRange follows the loop inside the Try, an error while building shows the error dialog and
    ''' adds no rows.
    ''' </summary>
    Public Sub CarregarFMP(ByVal Condicao As String)
        Dim Cmd As String = String.Empty
        Dim Lista As New List(Of ListViewItem)
        Dim PeriodicidadeFic As Integer = 0
        Dim PeriodicidadeTexto As String = String.Empty

        Me.Cursor = Cursors.WaitCursor

        With LVPlanosManutencao
            .Items.Clear()
            .BeginUpdate()
        End With
        StatusLabel.Text = ""
        ' Lets the cleared list, status text and wait cursor repaint before the query blocks.
        Application.DoEvents()

        ' The Calibra join can repeat a record once per matching calibration row. DISTINCT then
        ' removes rows that are duplicated in every selected column. The description column
        ' expression comes from DscParam and depends on the language.
        Cmd = "SELECT DISTINCT(Fichas.UltAptFic), Fichas.CodObjeto, Objectos.ObjRegUnd, Fichas.CodFicha_, " & DscParam.DscFMP(Idioma) & ", Fichas.Tempo_Fic, Fichas.PrdFicha_, Fichas.NroPrdReg, Fichas.NroPrdFic, Fichas.NroHH_Fic, Fichas.CstTotFic, Fichas.FlgActivo " &
              "FROM ((Fichas LEFT JOIN Objectos ON Fichas.CodObjeto = Objectos.CodObjeto) LEFT JOIN Calibra ON Fichas.CodFicha_ = Calibra.CodFicha_ AND Fichas.CodObjeto = Calibra.CodObjeto) " &
              Condicao &
              "ORDER BY Fichas.CodObjeto, Fichas.CodFicha_"

        Using Data As DataSet = Funções.BDSelect(Cmd)
            If Data.Tables.Count <> 0 Then
                Try
                    For Each Registo As DataRow In Data.Tables.Item(0).Rows
                        Dim ItemLista As New ListViewItem
                        With ItemLista
                            ' UltAptFic is the record key that ExcluirFMP uses for every delete.
                            .Tag = Registo.Item("UltAptFic") 'Último Apontador de Ficha
                            .Text = If(Not Registo.IsNull("CodObjeto"), Registo.Item("CodObjeto"), "") 'Código do Objecto
                            .SubItems.Add(If(Not Registo.IsNull("CodFicha_"), Registo.Item("CodFicha_"), "")) 'Código da Ficha
                            .SubItems.Add(DscParam.DscFMP(Registo, Idioma, False)) 'Descrição da Ficha

                            ' A null time becomes 0 before it is converted by ToDecimal.
                            .SubItems.Add(CDbl(If(Not Registo.IsNull("Tempo_Fic"), Registo.Item("Tempo_Fic"), 0)).ToDecimal) 'Tempo

                            'Periodicidade
                            PeriodicidadeFic = If(Not Registo.IsNull("PrdFicha_"), Registo.Item("PrdFicha_"), 0)
                            PeriodicidadeTexto = ""
                            ' Codes 3 and above start with NroPrdReg, spaced into digit groups,
                            ' followed by the object's ObjRegUnd unit when present.
                            If PeriodicidadeFic >= 3 Then
                                PeriodicidadeTexto = CDbl(If(Not Registo.IsNull("NroPrdReg"), Registo.Item("NroPrdReg"), 0)).ToString("### ### ###")
                                PeriodicidadeTexto &= If(Not Registo.IsNull("ObjRegUnd") AndAlso Registo.Item("ObjRegUnd") <> "", " " & Registo.Item("ObjRegUnd"), "")
                            End If
                            ' Codes other than 6 and -1 append the count NroPrdFic, after " / "
                            ' only when text already exists, and then a unit word. Codes 0 and 3
                            ' share one word, 1 and 4 another, 2 and 5 a third. For example, code
                            ' 1 with NroPrdFic 3 gives 3 plus the word for code 1. Code 6 shows
                            ' only the register part, and -1 shows nothing.
                            If PeriodicidadeFic <> 6 And PeriodicidadeFic <> -1 Then
                                If Not Registo.IsNull("NroPrdFic") Then PeriodicidadeTexto &= If(PeriodicidadeTexto <> "", " / ", "") & Registo.Item("NroPrdFic")
                                Select Case PeriodicidadeFic
                                    Case 0 : PeriodicidadeTexto &= " " & Funções.LoadString("F0686")
                                    Case 1 : PeriodicidadeTexto &= " " & Funções.LoadString("F0687")
                                    Case 2 : PeriodicidadeTexto &= " " & Funções.LoadString("F0688")
                                    Case 3 : PeriodicidadeTexto &= " " & Funções.LoadString("F0686")
                                    Case 4 : PeriodicidadeTexto &= " " & Funções.LoadString("F0687")
                                    Case 5 : PeriodicidadeTexto &= " " & Funções.LoadString("F0688")
                                End Select
                            End If
                            .SubItems.Add(PeriodicidadeTexto)

                            .SubItems.Add(CDbl(If(Not Registo.IsNull("NroHH_Fic"), Registo.Item("NroHH_Fic"), 0)).ToDecimal) 'Tempo Total Previsto
                            .SubItems.Add(CDbl(If(Not Registo.IsNull("CstTotFic"), Registo.Item("CstTotFic"), 0)).ToDecimal) 'Custo Total Previsto
                            ' Records whose FlgActivo is false are greyed. A null flag counts as
                            ' active.
                            .ForeColor = If(Not Registo.IsNull("FlgActivo") AndAlso Not CBool(Registo.Item("FlgActivo")), Color.Gray, SystemColors.WindowText)

                            Lista.Add(ItemLista)
                        End With
                    Next Registo
                    LVPlanosManutencao.Items.AddRange(Lista.ToArray)
                Catch ex As Exception
                    With New Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            Data.Clear()
        End Using

        With LVPlanosManutencao
            ' Re-sorting with the current sorter keeps the user's column choice after a reload.
            ' EndUpdate comes after the sort, so the list repaints once.
            .ListViewItemSorter = CSPlanosManutencao
            .Sort()
            .EndUpdate()
            If .Items.Count <> 0 Then
                ' Selecting the first row raises SelectedIndexChanged. In multi-object mode that
                ' only refreshes the header, and in single-object mode the handler exits, so no
                ' reload loop starts.
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
            End If
            ' Shows the row count with a translated suffix, or nothing when the list is empty.
            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0425"), "")
            .Focus()
            .Select()
        End With
        Funções.RedimListView(LVPlanosManutencao)

        Me.Cursor = Cursors.Default
    End Sub

    Public Sub CarregarObjecto(ByVal Objecto As String)
        Dim Condicao As String = String.Empty

        With RegObjecto
            If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> Objecto Then
                .CodObjecto = Objecto
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
                Else
                    Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
                End If
            End If

            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper()
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
        End With

        If Not NObjectos Then
            ' The condition has the form WHERE Fichas.CodObjeto = 'code' AND Fichas.FlgActivo = 1
            ' on the SQL engine, with True instead of 1 on JET.
            Condicao = "WHERE Fichas.CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' "
            If Propriedades.MotorBD = "JET" Then
                Condicao &= "AND Fichas.FlgActivo = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condicao &= "AND Fichas.FlgActivo = 1 "
            End If

            ' The report filter and caption are replaced only when there is a code. With an empty
            ' code, they keep their earlier values.
            If CodObjecto.Tag <> "" Then
                CondImprimir = "AND {Fichas.CodObjeto} = '" & Funções.FixString(CodObjecto.Tag) & "' AND {Fichas.FlgActivo} = True "
                FiltroFMP = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1588", "F0764")) & ": " & CodObjecto.Text
            End If

            CarregarFMP(Condicao)
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Checks three kinds of dependent rows in order, and the first that finds any shows them in
    ''' ApagarRegisto and cancels the delete. First come other records of this object whose
    ''' CodFicPrx names this record, then calibration rows, then requests. Only if none exist does
    ''' it ask for confirmation and delete by the UltAptFic key held in the row's Tag.
    ''' </summary>
    Public Sub ExcluirFMP()
        Dim Cmd As String = String.Empty
        Dim RegistosActuais As New RegAlteracoes
        Dim Apaga As Boolean = True

        Me.Cursor = Cursors.WaitCursor

        With LVPlanosManutencao
            If .SelectedItems.Count <> 0 Then
                ' Finds other records of the same object whose CodFicPrx is the selected record's
                ' code. The record itself is excluded by its own code.
                Cmd = "SELECT CodObjeto, CodFicha_, DscFicha_, Tempo_Fic, PrdFicha_, NroPrdReg, NroPrdFic, NroHH_Fic, CstTotFic " &
                      "FROM Fichas " &
                      "WHERE (CodObjeto = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "' AND CodFicha_ <> '" & Funções.FixString(.SelectedItems.Item(0).SubItems(1).Text) & "' AND CodFicPrx = '" & Funções.FixString(.SelectedItems.Item(0).SubItems(1).Text) & "') "

                Using Data As DataSet = Funções.BDSelect(Cmd)
                    If Data.Tables.Count <> 0 Then
                        If Data.Tables.Item(0).Rows.Count <> 0 Then
                            With New ApagarRegisto
                                .Tag = "Fichas"
                                .LBErro.Text = Funções.LoadString("F2394") & Environment.NewLine & Environment.NewLine & LVPlanosManutencao.SelectedItems.Item(0).SubItems(1).Text & " - " & LVPlanosManutencao.SelectedItems.Item(0).SubItems(2).Text
                                .DS = Data
                                .ShowDialog()

                                LVPlanosManutencao.Select()
                                LVPlanosManutencao.Focus()

                                Me.Cursor = Cursors.Default

                                Apaga = False
                            End With
                        End If
                    End If
                    Data.Clear()
                End Using

                If Apaga Then
                    ' The shared base query from Main is extended with AND conditions on Calibra,
                    ' so it must end where further conditions can follow.
                    Cmd = Main.ApagarRegistoCalibra & "AND Calibra.CodObjeto = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "' AND Calibra.CodFicha_ = '" & Funções.FixString(.SelectedItems.Item(0).SubItems(1).Text) & "'"

                    Using Data As DataSet = Funções.BDSelect(Cmd)
                        If Data.Tables.Count <> 0 Then
                            If Data.Tables.Item(0).Rows.Count <> 0 Then
                                With New ApagarRegisto
                                    .Tag = "Calibra"
                                    .LBErro.Text = Funções.LoadString("F0765") & Environment.NewLine & Environment.NewLine & LVPlanosManutencao.SelectedItems.Item(0).SubItems(1).Text & " - " & LVPlanosManutencao.SelectedItems.Item(0).SubItems(2).Text
                                    .DS = Data
                                    .ShowDialog()

                                    LVPlanosManutencao.Select()
                                    LVPlanosManutencao.Focus()

                                    Me.Cursor = Cursors.Default

                                    Apaga = False
                                End With
                            End If
                        End If
                        Data.Clear()
                    End Using
                End If

                If Apaga Then
                    ' Same pattern for requests, with conditions on the PTs columns appended to
                    ' the shared base query.
                    Cmd = Main.ApagarRegistoPedidosMan & "AND PTs.CodObjeto = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "' AND PTs.CodFicha_ = '" & Funções.FixString(.SelectedItems.Item(0).SubItems(1).Text) & "'"

                    Using Data As DataSet = Funções.BDSelect(Cmd)
                        If Data.Tables.Count <> 0 Then
                            If Data.Tables.Item(0).Rows.Count <> 0 Then
                                With New ApagarRegisto
                                    .Tag = "Pedidos"
                                    .LBErro.Text = Funções.LoadString("F2317") & Environment.NewLine & Environment.NewLine & LVPlanosManutencao.SelectedItems.Item(0).SubItems(1).Text & " - " & LVPlanosManutencao.SelectedItems.Item(0).SubItems(2).Text
                                    .DS = Data
                                    .ShowDialog()

                                    LVPlanosManutencao.Select()
                                    LVPlanosManutencao.Focus()

                                    Me.Cursor = Cursors.Default

                                    Apaga = False
                                End With
                            End If
                        End If
                        Data.Clear()
                    End Using
                End If

                Me.Cursor = Cursors.Default

                If Apaga Then
                    ' DefaultButton2 makes No the default answer, so pressing Enter does not
                    ' delete.
                    If MsgBox(Funções.LoadString("F0766") & " " & .SelectedItems.Item(0).SubItems(1).Text & " " & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1537", "F0594")) & " " & .SelectedItems.Item(0).Text & " ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        ' The child tables are cleared only after the main Fichas row is deleted
                        ' successfully. Every delete is keyed by the same UltAptFic value.
                        If Funções.BDDelete("DELETE FROM Fichas WHERE UltAptFic = " & .SelectedItems.Item(0).Tag, Principal.Utilizador) Then
                            Funções.BDDelete("DELETE FROM TarefasFicha WHERE UltAptFic = " & .SelectedItems.Item(0).Tag)
                            Funções.BDDelete("DELETE FROM PrevisaoFicha WHERE UltAptFic = " & .SelectedItems.Item(0).Tag)
                            Funções.BDDelete("DELETE FROM FerrFicha WHERE UltAptFic = " & .SelectedItems.Item(0).Tag)
                            Funções.BDDelete("DELETE FROM PontosFicha WHERE UltAptFic = " & .SelectedItems.Item(0).Tag)
                            Funções.BDDelete("DELETE FROM LinksFichas WHERE UltAptFic = " & .SelectedItems.Item(0).Tag)

                            ' When change logging is on, audit rows for this key that lack object
                            ' and plan codes get them filled in, so the log still names the
                            ' deleted record.
                            If Propriedades.RegAlteracoes.RegAlteracoes Then Funções.BDActualizar("UPDATE LogAuditFichas SET CodObjeto = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "', CodFicha_ = '" & Funções.FixString(.SelectedItems.Item(0).SubItems(1).Text) & "' WHERE UltAptFic = " & .SelectedItems.Item(0).Tag & " AND (CodFicha_ IS NULL OR CodFicha_ = '') AND (CodObjeto IS NULL OR CodObjeto = '')")

                            ' Keeps the selection near the removed row. For example, deleting
                            ' index 4 of 5 rows leaves 4 rows, and the index is clamped to 3.
                            Dim Indice As Integer = .SelectedItems.Item(0).Index
                            .Items.RemoveAt(Indice)
                            If .Items.Count <> 0 Then
                                If .Items.Count <= Indice Then Indice = .Items.Count - 1
                                .Items.Item(Indice).Selected = True
                                .Items.Item(Indice).Focused = True
                            End If

                            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0425"), "")
                        End If
                    End If
                End If
            End If

            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Passes the current report filter, caption and sort order to the print dialog.
    ''' </summary>
    Public Sub ImprimirFMP()
        With New Imprimir
            .Tag = "FMP"
            .Condição = CondImprimir
            .Filtro = FiltroFMP
            .OrdImprimir = OrdemImprimir
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Passes the header's object code to the new-record dialog. Afterwards it switches to
    ''' multi-object mode, so CarregarObjecto only refreshes the header from the selected row.
    ''' </summary>
    Public Sub IncluirFMP()
        With New RegFMP
            .Tag = "IncluirFMP"
            .CodObjecto.Tag = CodObjecto.Tag
            .ShowDialog()
        End With

        NObjectos = True

        With LVPlanosManutencao
            If .SelectedItems.Count <> 0 Then
                CarregarObjecto(.SelectedItems.Item(0).Text)
            End If
            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0425"), "")

            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Same flow as IncluirFMP, but no object code is passed to the dialog.
    ''' </summary>
    Public Sub RepetirFMP()
        With New RegFMP
            .Tag = "RepetirFMP"
            .ShowDialog()
        End With

        NObjectos = True

        With LVPlanosManutencao
            If .SelectedItems.Count <> 0 Then
                CarregarObjecto(.SelectedItems.Item(0).Text)
            End If
            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0425"), "")

            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' The whole-plan repeat needs listed rows and passes the header's code and display text to its
    ''' dialog.
    ''' </summary>
    Public Sub RepetirPlan()
        If LVPlanosManutencao.Items.Count = 0 Then
            MsgBox(Funções.LoadString("F0763"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Exit Sub
        End If

        With New RepetirPlanManut
            .Objecto.Tag = CodObjecto.Tag
            .Objecto.Text = CodObjecto.Text
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' On OK, it loads the picked object's header while the current mode still applies. It then
    ''' resets NObjectos, and VerificarObjecto places the object in the main window and reloads its
    ''' own rows.
    ''' </summary>
    Public Sub SeleccionarObjecto()
        ' Seleccionar um objecto
        With Principal.SelObjectos
            .MultiObjectos = False
            If .ShowDialog = DialogResult.OK Then
                CarregarObjecto(.LVParam.SelectedItems.Item(0).Text)

                NObjectos = False
                VerificarObjecto()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Looks up CodObjecto.Tag in the main window's view. If found, Reg and the selection follow it
    ''' and navigation is enabled. If not found, navigation is disabled and the clear-filter
    ''' commands let the user return. Either way, the object is reloaded at the end.
    ''' </summary>
    Public Sub VerificarObjecto()
        Dim TreeNode As TreeNode

        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            With Principal.ListView
                If .Items.Count <> 0 Then
                    ' Efectuar uma busca pela chave Codigo do Objecto
                    Dim SearchForCodigo As ListViewItem = .FindItemWithText(CodObjecto.Tag, False, 0, False)
                    If SearchForCodigo Is Nothing Then
                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False
                        LimparFiltro.Enabled = True
                        LimparFiltroMenuItem.Enabled = True
                    Else
                        ' Reg follows the found item, while TotalReg keeps the count set by
                        ' AbrirObjecto.
                        Reg = SearchForCodigo.Index
                        Registo.Text = Reg + 1 & " / " & TotalReg
                        .Items.Item(Reg).Selected = True
                        .Items.Item(Reg).Focused = True
                        MoveFirst.Enabled = True
                        MoveLast.Enabled = True
                        MoveNext.Enabled = True
                        MovePrevious.Enabled = True
                        Registo.Enabled = True
                        LimparFiltro.Enabled = False
                        LimparFiltroMenuItem.Enabled = False
                    End If
                Else
                    LimparFiltro.Enabled = True
                    LimparFiltroMenuItem.Enabled = True
                End If
            End With

            CarregarObjecto(CodObjecto.Tag)
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            With Principal.TVObj
                If .Nodes.Item(0).Nodes.Count <> 0 Then
                    ' Searches below the first root node. A found node's siblings set both Reg and
                    ' TotalReg.
                    TreeNode = Parque.LocalizarPaiObjeto(.Nodes.Item(0), CodObjecto.Tag)
                    If TreeNode Is Nothing Then
                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False
                        LimparFiltro.Enabled = True
                        LimparFiltroMenuItem.Enabled = True
                    Else
                        ' For example, the third of 7 siblings gives Reg 2 and Registo 3 / 7.
                        Reg = TreeNode.Index
                        TotalReg = TreeNode.Parent.Nodes.Count
                        Registo.Text = Reg + 1 & " / " & TotalReg
                        .SelectedNode = TreeNode
                        .SelectedNode.EnsureVisible()
                        MoveFirst.Enabled = True
                        MoveLast.Enabled = True
                        MoveNext.Enabled = True
                        MovePrevious.Enabled = True
                        Registo.Enabled = True
                        LimparFiltro.Enabled = False
                        LimparFiltroMenuItem.Enabled = False
                    End If
                Else
                    LimparFiltro.Enabled = True
                    LimparFiltroMenuItem.Enabled = True
                End If
            End With

            CarregarObjecto(CodObjecto.Tag)
        End If
    End Sub
#End Region

End Class
