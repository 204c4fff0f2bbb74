' Shows and maintains the movement history of one object, or of a filtered set of objects, read
' from MoviObj joined to Objectos. Reg and TotalReg walk the objects of the main window's list or
' tree, and each step calls CarregarObjecto. CarregarObjecto fills the header and, while NObjectos
' is False, reloads the history through CarregarHistUtilizacao. CarregarConjunto loads a filtered
' set instead and sets NObjectos, so picking a row then only updates the header. Condicao,
' CondImprimir, FiltroHistUtilizacao and OrdemImprimir follow every load and column click, so a
' printout reproduces the list. CalcularHistorico turns movements into per-field periods and
' writes them to RelMoviObj.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports WindowsControl
Imports ObsaRen
Imports GalteTra
Imports Microsoft.VisualBasic.Information
Imports Microsoft.VisualBasic.Strings
Imports Microsoft.VisualBasic.Interaction
Imports Microsoft.VisualBasic.Conversion
Imports Microsoft.VisualBasic.DateAndTime
Public Class HistUtilizacao
    ''' <summary>
    ''' Kept as a field so column clicks can change its column, order and Data/Numeric flags and
    ''' apply it again. CarregarHistUtilizacao detaches it before each fill and reattaches it
    ''' afterwards.
    ''' </summary>
    Private CSHistUtilizacao As New ListViewSorter
    ''' <summary>
    ''' The three helpers are built with the global Produto, so their strings and lookups follow the
    ''' running product.
    ''' </summary>
    Private Funções As New Functions With {.Produto = Produto}
    Private Parque As New Parque With {.Produto = Produto}
    Private Propriedades As New Properties With {.Produto = Produto}
    ''' <summary>
    ''' Record-selection fragment for the printout, in the report's {Table.Field} formula syntax,
    ''' with every piece starting with AND. It is Shared, so one value serves all instances; Load
    ''' and LimparFiltro reset it.
    ''' </summary>
    Public Shared CondImprimir As String = String.Empty
    ''' <summary>
    ''' SQL WHERE clause of the rows currently listed, passed to the printout as Condição1 next to
    ''' CondImprimir. CarregarObjecto builds it for one object and CarregarConjunto for a set.
    ''' </summary>
    Private Condicao As String = String.Empty
    ''' <summary>
    ''' The filter dialog is created once per form, so its choices carry over between
    ''' CarregarConjunto calls. Load presets its cost centre and client controls from the login.
    ''' </summary>
    Private FConjuntoHistUtilizacao As New ConjuntoHistUtilizacao
    ''' <summary>
    ''' Caption describing the active filter, handed to the printout with the conditions.
    ''' </summary>
    Public Shared FiltroHistUtilizacao As String = String.Empty
    ''' <summary>
    ''' End date for periods that are still open in CalcularHistorico. Date.MinValue means none was
    ''' chosen, and those periods then end at Now. CarregarObjecto resets it and CarregarConjunto
    ''' takes it from the filter dialog.
    ''' </summary>
    Public Shared DataFimHistUtilizacao As Date = Date.MinValue
    ''' <summary>
    ''' True while the list holds a filtered set (after CarregarConjunto or IncluirHistUtilizacao),
    ''' when selecting a row only refreshes the object header. False means the list is one object's
    ''' history, which CarregarObjecto reloads on every call.
    ''' </summary>
    Private NObjectos As Boolean = False
    Private Node As TreeNode
    ''' <summary>
    ''' Reg is the zero-based position of the current object among the main window's list items or
    ''' the selected tree node's siblings, and TotalReg is their count. Together they drive the Move
    ''' buttons and the "n / total" text in Registo.
    ''' </summary>
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' Text of CodObjecto when it gained focus. LostFocus restores it when the box is left empty
    ''' and compares against it to detect an edit.
    ''' </summary>
    Private Texto As String = String.Empty
    ''' <summary>
    ''' Filled by Funções.CarregarObjecto; its CodObjecto, Texto and Activo members feed the header
    ''' box.
    ''' </summary>
    Private RegObjecto As Functions.Objecto
    Public OrdemImprimir As Functions.OrdemImp
    ''' <summary>
    ''' Shared reference to LVHistUtilizacao, set on Load so the list can be reached through the
    ''' class; the form loaded last owns it.
    ''' </summary>
    Public Shared ListView As System.Windows.Forms.ListView
    Private Sub HistUtilizacao_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape closes the form with an OK result.
        If e.KeyCode = Keys.Escape Then DialogResult = DialogResult.OK
    End Sub
    Private Sub HistUtilizacao_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The clear-filter commands stay off until CarregarConjunto or VerificarObjecto leaves the
        ' list outside plain navigation.
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False
        With Funções
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.OTTerminada)
            Text = .LoadString("F2277")
            Incluir.Text = .LoadString("F0047")
            Abrir.Text = .LoadString("F0086")
            Excluir.Text = .LoadString("F0089")
            Imprimir.Text = .LoadString("F0074")
            MoveFirst.Text = .LoadString("F0186")
            MovePrevious.Text = .LoadString("F0187")
            MoveNext.Text = .LoadString("F0188")
            MoveLast.Text = .LoadString("F0189")
            Conjunto.Text = .LoadString("F0190")
            LimparFiltro.Text = .LoadString("F0002")
            Objecto.Text = .LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051"))
            IncluirMenuItem.Text = .LoadString("F0047")
            AbrirMenuItem.Text = .LoadString("F0086")
            ExcluirMenuItem.Text = .LoadString("F0089")
            ImprimirMenuItem.Text = .LoadString("F0074")
            ConjuntoMenuItem.Text = .LoadString("F0190")
            LimparFiltroMenuItem.Text = .LoadString("F0002")
        End With
        ' Shared filter values left by an earlier instance are cleared. The default print order
        ' set next, movement date descending, matches the list's initial sort on column 1
        ' descending, so an unsorted printout follows the screen.
        CondImprimir = ""
        FiltroHistUtilizacao = ""
        With OrdemImprimir
            .Tabela = "MoviObj"
            .Campo = "DatMovMto"
            .Ordem = CrystalDecisions.Shared.SortDirection.DescendingOrder
        End With
        ' A login bound to a cost centre or client with a code fixes that entity in the filter
        ' dialog. Its checkbox is checked and locked, and its code box shows the login value with
        ' the code in Tag. The other entity type is locked off. Without a code, both types are
        ' offered unchecked with empty boxes. Any other login tag leaves the dialog as designed.
        With FConjuntoHistUtilizacao
            If LoginEntidade.Tag = "CenCusto" Then
                If LoginEntidade.CodeText <> "" Then
                    .CBCentroCusto.Enabled = False
                    .CBCentroCusto.Checked = True
                    .CenCusto.Enabled = True
                    .CodCenCusto.Enabled = True
                    .CodCenCusto.Tag = LoginEntidade.CodeText
                    .CodCenCusto.Text = LoginEntidade.ValueText
                    .CBCliente.Enabled = False
                    .CBCliente.Checked = False
                    .Cliente.Enabled = False
                    .CodCliente.Enabled = False
                    .CodCliente.Tag = ""
                    .CodCliente.Text = ""
                Else
                    .CBCentroCusto.Enabled = True
                    .CBCentroCusto.Checked = False
                    .CenCusto.Enabled = False
                    .CodCenCusto.Enabled = False
                    .CodCenCusto.Tag = ""
                    .CodCenCusto.Text = ""
                    .CBCliente.Enabled = True
                    .CBCliente.Checked = False
                    .Cliente.Enabled = False
                    .CodCliente.Enabled = False
                    .CodCliente.Tag = ""
                    .CodCliente.Text = ""
                End If
            ElseIf LoginEntidade.Tag = "Cliente" Then
                If LoginEntidade.CodeText <> "" Then
                    .CBCentroCusto.Enabled = False
                    .CBCentroCusto.Checked = False
                    .CenCusto.Enabled = False
                    .CodCenCusto.Enabled = False
                    .CodCenCusto.Tag = ""
                    .CodCenCusto.Text = ""
                    .CBCliente.Enabled = False
                    .CBCliente.Checked = True
                    .Cliente.Enabled = True
                    .CodCliente.Enabled = True
                    .CodCliente.Tag = LoginEntidade.CodeText
                    .CodCliente.Text = LoginEntidade.ValueText
                Else
                    .CBCentroCusto.Enabled = True
                    .CBCentroCusto.Checked = False
                    .CenCusto.Enabled = False
                    .CodCenCusto.Enabled = False
                    .CodCenCusto.Tag = ""
                    .CodCenCusto.Text = ""
                    .CBCliente.Enabled = True
                    .CBCliente.Checked = False
                    .Cliente.Enabled = False
                    .CodCliente.Enabled = False
                    .CodCliente.Tag = ""
                    .CodCliente.Text = ""
                End If
            End If
        End With
        ' Eleven columns, in the order CarregarHistUtilizacao adds sub-items and
        ' LVHistUtilizacao_ColumnClick maps columns to print fields; the first and seventh headers
        ' depend on Produto. Adding or moving a column means changing all three places together.
        ListView = LVHistUtilizacao
        With LVHistUtilizacao
            .View = View.Details
            .Columns.Add(Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0104"), 120, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2853"), 95, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0528"), 95, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0105"), 95, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F4092"), 95, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F0115", "F0300")), 95, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0162"), 95, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0095"), 75, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0112"), 75, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0166"), 35, HorizontalAlignment.Left)
            ' Initial sort is column 1, the movement date, descending, with the sorter's Data flag
            ' set for that column as the column click handler also does.
            CSHistUtilizacao.SortColumn = 1
            CSHistUtilizacao.Data = True
            CSHistUtilizacao.Numeric = False
            CSHistUtilizacao.Order = SortOrder.Descending
            .ListViewItemSorter = CSHistUtilizacao
            .Sort()
            .SetSortIcon(CSHistUtilizacao.SortColumn, CSHistUtilizacao.Order)
        End With
        ' Runs last so that the columns and the sorter exist before rows arrive. It positions on
        ' the main window's current object and loads its history.
        AbrirObjecto()
    End Sub
    Private Sub HistUtilizacao_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Column widths are recomputed by RedimListView on every resize, and again after each
        ' fill.
        Funções.RedimListView(LVHistUtilizacao)
    End Sub
    Private Sub Abrir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Abrir.Click, AbrirMenuItem.Click
        With LVHistUtilizacao
            ' Opening needs a selected movement; without one, a notice is shown and nothing opens.
            If .SelectedItems.Count <> 0 Then AbrirHistUtilizacao() Else MsgBox(Funções.LoadString("F0792"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End With
    End Sub
    Private Sub CMHistUtilizacao_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMHistUtilizacao.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        ' Reopens the menu at the mouse pointer, however the menu was triggered.
        CMHistUtilizacao.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub
    Private Sub CodObjecto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.GotFocus
        Texto = CodObjecto.Text
    End Sub
    ''' <summary>
    ''' Enter clears Texto and moves focus to the list. The LostFocus that follows then sees the
    ''' text differ from the now empty Texto and runs VerificarObjecto, so Enter always re-checks
    ''' the typed code. F4 opens the object picker instead.
    ''' </summary>
    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.Enter Then
            Texto = ""
            NObjectos = False
            LVHistUtilizacao.Select()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarObjecto()
        End If
    End Sub
    ''' <summary>
    ''' An emptied box gets its previous text back. Changed text decides the code in Tag: if the
    ''' text still starts with the current code it is kept, otherwise the whole text becomes the
    ''' code. Example: Tag "B12" and text "B12 - PUMP" edited to "B12 - PUMP 2" keep "B12"; typing
    ''' "C7" makes "C7" the code. Either way NObjectos is cleared and VerificarObjecto looks the
    ''' code up and reloads.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus
        If CodObjecto.Text = "" Then
            CodObjecto.Text = Texto
        Else
            If CodObjecto.Text <> Texto Then
                If CodObjecto.Tag <> "" Then
                    If CodObjecto.Text.StartsWith(CodObjecto.Tag) = False Then
                        CodObjecto.Tag = CodObjecto.Text
                    End If
                Else
                    CodObjecto.Tag = CodObjecto.Text
                End If
                NObjectos = False
                VerificarObjecto()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Tag holds the code behind the displayed "code - description" text. Once the text no longer
    ''' starts with it, the code is dropped, so LostFocus treats the text as a newly typed code.
    ''' </summary>
    Private Sub CodObjecto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.TextChanged
        If Not CodObjecto.Tag Is Nothing Then
            If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then
                CodObjecto.Tag = ""
            End If
        End If
    End Sub
    Private Sub Conjunto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Conjunto.Click, ConjuntoMenuItem.Click
        CarregarConjunto()
    End Sub
    Private Sub Excluir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click
        ' Deleting and inserting both need the PAR015 permission checked by VerificarAcesso;
        ' opening and printing do not.
        If Funções.VerificarAcesso(Utilizador, "PAR015", True) Then
            With LVHistUtilizacao
                If .SelectedItems.Count <> 0 Then ExcluirHistUtilizacao() Else MsgBox(Funções.LoadString("F0792"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End With
        End If
    End Sub
    Private Sub Imprimir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click
        ' Printing needs at least one listed row; otherwise one of two product-dependent notices
        ' is shown.
        If LVHistUtilizacao.Items.Count <> 0 Then
            ImprimirHistUtilizacao()
        Else
            If Produto = "AWW" Or Produto = "AWWE" Then
                MsgBox(Funções.LoadString("F2279"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Else
                MsgBox(Funções.LoadString("F2278"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If
    End Sub
    Private Sub Incluir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Incluir.Click, IncluirMenuItem.Click
        If Funções.VerificarAcesso(Utilizador, "PAR015", True) Then IncluirHistUtilizacao()
    End Sub
    Private Sub LimparFiltro_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimparFiltro.Click, LimparFiltroMenuItem.Click
        ' Drops the set filter and returns to the navigation object: the list item at Reg in list
        ' mode, or the selected tree node in tree mode, with navigation enabled again. With no
        ' such object, the header is emptied and navigation disabled. NObjectos is False, so the
        ' closing CarregarObjecto reloads that object's history, and that call also rebuilds
        ' Condicao, CondImprimir and the caption.
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False
        NObjectos = False
        Condicao = ""
        CondImprimir = ""
        FiltroHistUtilizacao = ""
        DataFimHistUtilizacao = Date.MinValue
        If ModoVisualizacaoObjectos = "Lista" Then
            With Principal.ListView
                If .Items.Count <> 0 Then
                    ' Main list items carry the code in Text and its description in sub-item 1.
                    ' The header shows "code - description" and keeps the bare code in Tag for
                    ' CarregarObjecto.
                    CodObjecto.Tag = .Items(Reg).Text
                    CodObjecto.Text = .Items(Reg).Text & " - " & .Items(Reg).SubItems(1).Text
                    CodObjecto.ForeColor = .Items(Reg).ForeColor
                    MoveFirst.Enabled = True
                    MoveLast.Enabled = True
                    MoveNext.Enabled = True
                    MovePrevious.Enabled = True
                    Registo.Enabled = True
                Else
                    CodObjecto.Tag = ""
                    CodObjecto.Text = ""
                    CodObjecto.ForeColor = SystemColors.WindowText
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False
                End If
            End With
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            With TVObj
                ' Level 0 is a root node and does not stand for an object, so only a deeper
                ' selected node is taken.
                If Not .SelectedNode Is Nothing AndAlso .SelectedNode.Level <> 0 Then
                    CodObjecto.Tag = .SelectedNode.Tag
                    CodObjecto.Text = .SelectedNode.Text
                    MoveFirst.Enabled = True
                    MoveLast.Enabled = True
                    MoveNext.Enabled = True
                    MovePrevious.Enabled = True
                    Registo.Enabled = True
                Else
                    CodObjecto.Tag = ""
                    CodObjecto.Text = ""
                    CodObjecto.ForeColor = SystemColors.WindowText
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False
                End If
            End With
        End If
        CarregarObjecto(CodObjecto.Tag)
    End Sub
    Private Sub LVHistUtilizacao_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVHistUtilizacao.ColumnClick
        ' Each column sets the sorter's parsing flags and the table and field the printout sorts
        ' on. Only column 1 parses as a date and only column 9 as a number. Column 10 sorts the
        ' report on Objectos.ObjRegUnd, and the others on MoviObj fields. An index above 10 keeps
        ' the previous flags and field.
        Select Case e.Column
            Case 0
                CSHistUtilizacao.Data = False
                CSHistUtilizacao.Numeric = False
                OrdemImprimir.Tabela = "MoviObj"
                OrdemImprimir.Campo = "CodObjeto"
            Case 1
                CSHistUtilizacao.Data = True
                CSHistUtilizacao.Numeric = False
                OrdemImprimir.Tabela = "MoviObj"
                OrdemImprimir.Campo = "DatMovMto"
            Case 2
                CSHistUtilizacao.Data = False
                CSHistUtilizacao.Numeric = False
                OrdemImprimir.Tabela = "MoviObj"
                OrdemImprimir.Campo = "CodPaiObj"
            Case 3
                CSHistUtilizacao.Data = False
                CSHistUtilizacao.Numeric = False
                OrdemImprimir.Tabela = "MoviObj"
                OrdemImprimir.Campo = "CodSistem"
            Case 4
                CSHistUtilizacao.Data = False
                CSHistUtilizacao.Numeric = False
                OrdemImprimir.Tabela = "MoviObj"
                OrdemImprimir.Campo = "Entidade"
            Case 5
                CSHistUtilizacao.Data = False
                CSHistUtilizacao.Numeric = False
                OrdemImprimir.Tabela = "MoviObj"
                OrdemImprimir.Campo = "CodLocObj"
            Case 6
                CSHistUtilizacao.Data = False
                CSHistUtilizacao.Numeric = False
                OrdemImprimir.Tabela = "MoviObj"
                OrdemImprimir.Campo = "CodFunCnr"
            Case 7
                CSHistUtilizacao.Data = False
                CSHistUtilizacao.Numeric = False
                OrdemImprimir.Tabela = "MoviObj"
                OrdemImprimir.Campo = "CodFmlObj"
            Case 8
                CSHistUtilizacao.Data = False
                CSHistUtilizacao.Numeric = False
                OrdemImprimir.Tabela = "MoviObj"
                OrdemImprimir.Campo = "FlgActivo"
            Case 9
                CSHistUtilizacao.Data = False
                CSHistUtilizacao.Numeric = True
                OrdemImprimir.Tabela = "MoviObj"
                OrdemImprimir.Campo = "ObjRegAtu"
            Case 10
                CSHistUtilizacao.Data = False
                CSHistUtilizacao.Numeric = False
                OrdemImprimir.Tabela = "Objectos"
                OrdemImprimir.Campo = "ObjRegUnd"
        End Select
        ' Clicking the sorted column flips its order, and a new column starts ascending. Example:
        ' sorted on column 1 descending, a click on column 1 gives ascending, and a later click on
        ' column 3 gives column 3 ascending. OrdemImprimir.Ordem is changed in step so the
        ' printout keeps the screen order.
        If e.Column = CSHistUtilizacao.SortColumn Then
            If CSHistUtilizacao.Order = SortOrder.Ascending Then
                CSHistUtilizacao.Order = SortOrder.Descending
                OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.DescendingOrder
            Else
                CSHistUtilizacao.Order = SortOrder.Ascending
                OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
            End If
        Else
            CSHistUtilizacao.SortColumn = e.Column
            CSHistUtilizacao.Order = SortOrder.Ascending
            OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End If
        ' Reassigning the sorter and calling Sort re-order the items; SetSortIcon moves the header
        ' arrow to the sorted column and direction.
        With LVHistUtilizacao
            .ListViewItemSorter = CSHistUtilizacao
            .Sort()
            .SetSortIcon(CSHistUtilizacao.SortColumn, CSHistUtilizacao.Order)
        End With
    End Sub
    Private Sub LVHistUtilizacao_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVHistUtilizacao.DoubleClick
        With LVHistUtilizacao
            ' Double click opens the selected movement, like the Abrir command, but does nothing
            ' without a selection.
            If .SelectedItems.Count <> 0 Then AbrirHistUtilizacao()
        End With
    End Sub
    Private Sub LVHistUtilizacao_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVHistUtilizacao.KeyDown
        With LVHistUtilizacao
            If .SelectedItems.Count <> 0 Then
                ' Enter opens the selected movement.
                If e.KeyCode = Keys.Enter Then
                    AbrirHistUtilizacao()
                End If
            End If
        End With
    End Sub
    Private Sub LVHistUtilizacao_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVHistUtilizacao.SelectedIndexChanged
        ' Only in set mode does picking a row change the header object. CarregarObjecto then skips
        ' the reload because NObjectos is True, so the set stays listed.
        If NObjectos Then
            With LVHistUtilizacao
                If .SelectedItems.Count <> 0 Then CarregarObjecto(.SelectedItems(0).Text)
            End With
        End If
    End Sub
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        ' Jumps to the first object and beeps when already there. Like every Move handler, it
        ' clears NObjectos and disables LimparFiltro, so CarregarObjecto replaces any listed set
        ' with the new object's history. It selects the object in the main list or tree and
        ' updates Registo: Reg 0 of 12 shows "1 / 12".
        If Reg <> 0 Then
            Reg = 0
            NObjectos = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False
            If ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    CarregarObjecto(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                With TVObj
                    ' In tree mode the navigation range is the siblings of the selected node, so
                    ' this relies on the selected node having a parent.
                    Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            Registo.Text = (Reg + 1) & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub
    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        ' Jumps to index TotalReg - 1 and beeps when already there; with 12 objects, Reg becomes
        ' 11 and Registo shows "12 / 12".
        If Reg <> TotalReg - 1 Then
            Reg = TotalReg - 1
            NObjectos = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False
            If ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    CarregarObjecto(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                With TVObj
                    Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            Registo.Text = (Reg + 1) & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub
    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        ' Advances one object, staying within the range Reg < TotalReg; at the last object it
        ' beeps instead.
        If Reg <> TotalReg - 1 Then
            Reg = Reg + 1
            NObjectos = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False
            If ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    CarregarObjecto(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                With TVObj
                    Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            Registo.Text = (Reg + 1) & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub
    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        ' Steps back one object, and at Reg 0 it beeps instead.
        If Reg <> 0 Then
            Reg = Reg - 1
            NObjectos = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False
            If ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    CarregarObjecto(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                With TVObj
                    Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            Registo.Text = (Reg + 1) & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub
    Private Sub Objecto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Objecto.Click
        ' The Objecto button opens the same picker as F4 in the code box.
        SeleccionarObjecto()
    End Sub
    ''' <summary>
    ''' Opens the movement dialog in view mode. It receives no row directly, and only its Tag
    ''' separates this from IncluirHistUtilizacao. Focus returns to the list afterwards.
    ''' </summary>
    Public Sub AbrirHistUtilizacao()
        Dim RegHistUtilizacao As New RegHistUtilizacao With {.Tag = "AbrirHistUtilizacao"}
        RegHistUtilizacao.ShowDialog()
        LVHistUtilizacao.Select()
        LVHistUtilizacao.Focus()
    End Sub
    ''' <summary>
    ''' Sets Reg and TotalReg from the main window and loads the current object. In list mode
    ''' TotalReg is the item count; an existing selection sets Reg, otherwise the item at the
    ''' current Reg is selected. In tree mode the range is the siblings of a selected non-root node,
    ''' otherwise the children of the first root, whose child Reg is then selected. With no objects,
    ''' the header and list are emptied, Registo shows the current Reg and TotalReg ("0 / 0" on a
    ''' fresh form), and navigation is disabled.
    ''' </summary>
    Public Sub AbrirObjecto()
        If ModoVisualizacaoObjectos = "Lista" Then
            With Principal.ListView
                If .Items.Count <> 0 Then TotalReg = .Items.Count
                ' TotalReg is an Integer used as a condition, so any non-zero count is True. It is
                ' assigned only from a non-zero count, so an empty list keeps its earlier value.
                If TotalReg Then
                    If .SelectedItems.Count <> 0 Then Reg = .SelectedItems(0).Index Else .Items(Reg).Selected = True : .Items(Reg).Focused = True : .Items(Reg).EnsureVisible()
                    Registo.Text = (Reg + 1) & " / " & TotalReg
                    CarregarObjecto(.Items(Reg).Text)
                Else
                    CodObjecto.Tag = ""
                    CodObjecto.Text = ""
                    CodObjecto.ForeColor = SystemColors.WindowText
                    LVHistUtilizacao.Items.Clear()
                    Registo.Text = Reg & " / " & TotalReg
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False
                End If
            End With
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            With TVObj
                If Not .SelectedNode Is Nothing AndAlso .SelectedNode.Level <> 0 Then
                    If .SelectedNode.Parent.Nodes.Count Then TotalReg = .SelectedNode.Parent.Nodes.Count
                Else
                    ' Tree mode expects a root at TVObj.Nodes(0); when nothing deeper is selected,
                    ' its children form the navigation range.
                    If .Nodes(0).Nodes.Count Then TotalReg = .Nodes(0).Nodes.Count
                End If
                If TotalReg Then
                    If Not .SelectedNode Is Nothing AndAlso .SelectedNode.Level <> 0 Then
                        Node = .SelectedNode
                        Reg = .SelectedNode.Index
                    Else
                        .SelectedNode = .Nodes(0).Nodes(Reg)
                        .SelectedNode.EnsureVisible()
                        Node = .SelectedNode
                    End If
                    Registo.Text = (Reg + 1) & " / " & TotalReg
                    CarregarObjecto(.SelectedNode.Tag)
                Else
                    CodObjecto.Tag = ""
                    CodObjecto.Text = ""
                    CodObjecto.ForeColor = SystemColors.WindowText
                    LVHistUtilizacao.Items.Clear()
                    Registo.Text = Reg & " / " & TotalReg
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' One period of an object during which the grouped field kept one value, built by
    ''' CalcularHistorico and written as one RelMoviObj row. DataInicio and RegInicio come from the
    ''' movement that opened the period. DataFim and RegFim come from the movement that closed it
    ''' or, for a still-open period, from DataFimHistUtilizacao or Now and from CalcularRegObjecto.
    ''' CalcRegistos, DataObjecto and FMD are filled only for open periods, as CalcularRegObjecto's
    ''' inputs.
    ''' </summary>
    Public Class ResHistorico
        Private _CalcRegistos As Boolean
        Private _CodObjeto As String
        Private _CodEntidade As String
        Private _DscEntidade As String
        Private _DataInicio As Date
        Private _DataFim As Date
        Private _DataObjecto As Date
        ''' <summary>
        ''' Per-day rate that CalcularRegObjecto multiplies by elapsed days.
        ''' </summary>
        Private _FMD As Double
        Private _RegInicio As Double
        Private _RegFim As Double
        Private _Tempo As Double
        Public Property CalcRegistos() As Boolean
            Get
                Return _CalcRegistos
            End Get
            Set(ByVal value As Boolean)
                _CalcRegistos = value
            End Set
        End Property
        Public Property CodObjeto() As String
            Get
                Return _CodObjeto
            End Get
            Set(ByVal value As String)
                _CodObjeto = value
            End Set
        End Property
        Public Property CodEntidade() As String
            Get
                Return _CodEntidade
            End Get
            Set(ByVal value As String)
                _CodEntidade = value
            End Set
        End Property
        Public Property DscEntidade() As String
            Get
                Return _DscEntidade
            End Get
            Set(ByVal value As String)
                _DscEntidade = value
            End Set
        End Property
        Public Property DataInicio() As Date
            Get
                Return _DataInicio
            End Get
            Set(ByVal value As Date)
                _DataInicio = value
            End Set
        End Property
        Public Property DataFim() As Date
            Get
                Return _DataFim
            End Get
            Set(ByVal value As Date)
                _DataFim = value
            End Set
        End Property
        Public Property DataObjecto() As Date
            Get
                Return _DataObjecto
            End Get
            Set(ByVal value As Date)
                _DataObjecto = value
            End Set
        End Property
        Public Property FMD() As Double
            Get
                Return _FMD
            End Get
            Set(ByVal value As Double)
                _FMD = value
            End Set
        End Property
        Public Property RegInicio() As Double
            Get
                Return _RegInicio
            End Get
            Set(ByVal value As Double)
                _RegInicio = value
            End Set
        End Property
        Public Property RegFim() As Double
            Get
                Return _RegFim
            End Get
            Set(ByVal value As Double)
                _RegFim = value
            End Set
        End Property
        Public Property Tempo() As Double
            Get
                Return _Tempo
            End Get
            Set(ByVal value As Double)
                _Tempo = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Splits each object's movements into periods of constant value in the field named by Campo:
    ''' CodSistem, CodCenCst, CodCliNte, CodFunCnr, CodFmlObj or CodLocObj. It inserts one
    ''' RelMoviObj row per period under a new code from CalcularCódigoRelMoviObj and returns that
    ''' code. It returns -1 when no period was found, which includes any other Campo, since no case
    ''' then matches. CondHistorico is placed verbatim before ORDER BY, so it must be empty or a
    ''' WHERE clause ending in a space.
    ''' </summary>
    Public Function CalcularHistorico(ByVal Campo As String, ByVal CondHistorico As String) As Integer
        Dim CodUltMovObjecto As Integer = -1
        Dim SQL As String = String.Empty
        Dim DREntidade As DataRow() = Nothing
        Dim Entidades As New List(Of String)
        Dim Param(8) As Functions.Param
        Dim ResHistorico As New List(Of ResHistorico)
        With Funções
            .Produto = Produto
            ' The constant '' AS Res column is a per-row marker. A row set to "OK" has been
            ' consumed by a period, either as its opener or as a later movement with the same
            ' value, and cannot open another. Rows come sorted by object, then by ascending date.
            SQL = "SELECT MoviObj.DatMovMto, MoviObj.ObjRegAtu, MoviObj.CodObjeto, MoviObj.CodSistem, MoviObj.DscSistem, MoviObj.FlgTipEnt, MoviObj.CodCenCst, MoviObj.DscCenCst, MoviObj.CodCliNte, MoviObj.NomFtsFcd, MoviObj.CodFunCnr, MoviObj.NomFunCnr, MoviObj.CodFmlObj, MoviObj.DscFmlObj, MoviObj.CodLocObj, MoviObj.DscLocObj, '' AS Res, Objectos.FlgCalcul, Objectos.DatObjeto, Objectos.ObjFunDia " & _
                  "FROM (MoviObj LEFT JOIN Objectos ON MoviObj.CodObjeto = Objectos.CodObjeto) " & CondHistorico & "ORDER BY MoviObj.CodObjeto, MoviObj.DatMovMto"
            Using DS As DataSet = .BDSelect(SQL)
                If DS.Tables.Count <> 0 Then
                    Try
                        ' The first pass collects each distinct non-empty object code once; rows
                        ' with a null or empty code never enter a period.
                        For Each DRMoviObj As DataRow In DS.Tables(0).Rows
                            If Not DRMoviObj.IsNull("CodObjeto") AndAlso DRMoviObj("CodObjeto") <> "" AndAlso Entidades.IndexOf(DRMoviObj("CodObjeto")) = -1 Then
                                Entidades.Add(DRMoviObj("CodObjeto"))
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If
                ' Entidades holds object codes. Each code is processed on its own subset of rows,
                ' selected by a filter with the code passed through FixString inside quotes.
                Entidades.Sort()
                For Each Entidade As String In Entidades
                    If DS.Tables.Count <> 0 Then
                        ' An exception while pairing one object's rows ends that object's
                        ' processing. Periods already added are kept, and the next object
                        ' continues.
                        Try
                            DREntidade = DS.Tables(0).Select("CodObjeto = '" & .FixString(Entidade) & "'")
                            If DREntidade.Length <> 0 Then
                                For Each DRMoviObj As DataRow In DREntidade
                                    Select Case Campo
                                        ' This block and the five after it share one scheme. A
                                        ' period opens at the first unconsumed row with a
                                        ' non-empty value. The scan then runs over the object's
                                        ' rows from the top, marking each as consumed, until it
                                        ' reaches an unconsumed row with a different value, whose
                                        ' date and reading close the period. That closing row
                                        ' stays unmarked, so the outer loop later opens the next
                                        ' period from it. A null value is skipped by the scan,
                                        ' while an empty one closes the period without opening
                                        ' another.
                                        Case "CodSistem" : If DRMoviObj("Res") = "" AndAlso Not DRMoviObj.IsNull("CodSistem") AndAlso DRMoviObj("CodSistem") <> "" Then
                                                DRMoviObj("Res") = "OK"
                                                Dim ResHist As New ResHistorico With {.CodObjeto = Entidade, .CodEntidade = DRMoviObj("CodSistem"), .DscEntidade = If(Not DRMoviObj.IsNull("DscSistem"), DRMoviObj("DscSistem"), ""), .DataInicio = If(Not DRMoviObj.IsNull("DatMovMto"), DRMoviObj("DatMovMto"), Date.MinValue), .DataFim = Date.MaxValue, .RegInicio = If(Not DRMoviObj.IsNull("ObjRegAtu"), DRMoviObj("ObjRegAtu"), 0)}
                                                ' Example: rows of day 1 system A reading 100, day 5
                                                ' A 150, day 10 B 200. Day 1 opens A; the scan marks
                                                ' days 1 and 5 and stops at day 10, giving A from
                                                ' day 1 to day 10 with readings 100 to 200. Day 10
                                                ' then opens B. The scan finds no different
                                                ' unconsumed row, so B is left open.
                                                For Each DR As DataRow In DREntidade
                                                    If DR("Res") = "" AndAlso Not DR.IsNull("CodSistem") AndAlso DR("CodSistem") <> ResHist.CodEntidade Then
                                                        ResHist.DataFim = If(Not DR.IsNull("DatMovMto"), DR("DatMovMto"), Date.MinValue)
                                                        ResHist.RegFim = If(Not DR.IsNull("ObjRegAtu"), DR("ObjRegAtu"), 0)
                                                        ResHistorico.Add(ResHist) : Exit For
                                                    End If
                                                    DR("Res") = "OK"
                                                Next
                                                ' A period with no closing movement is still open.
                                                ' It ends at the filter's end date, or Now when none
                                                ' was set. Its end reading is estimated by
                                                ' CalcularRegObjecto from the Objectos data joined
                                                ' on the opening row.
                                                If ResHist.DataFim = Date.MaxValue Then
                                                    If DataFimHistUtilizacao <> Date.MinValue Then
                                                        ResHist.DataFim = DataFimHistUtilizacao
                                                    Else
                                                        ResHist.DataFim = Now
                                                    End If
                                                    ResHist.DataObjecto = If(Not DRMoviObj.IsNull("DatObjeto"), DRMoviObj("DatObjeto"), Date.MinValue)
                                                    ResHist.CalcRegistos = If(Not DRMoviObj.IsNull("FlgCalcul"), DRMoviObj("FlgCalcul"), False)
                                                    ResHist.FMD = If(Not DRMoviObj.IsNull("ObjFunDia"), DRMoviObj("ObjFunDia"), 0)
                                                    ResHist.RegFim = CalcularRegObjecto(ResHist)
                                                    ResHistorico.Add(ResHist)
                                                End If
                                            End If
                                        ' Cost-centre periods only count movements whose FlgTipEnt
                                        ' is "I". A row of another type is marked consumed by the
                                        ' scan without closing the period, so a move to a client
                                        ' does not end a cost-centre period.
                                        Case "CodCenCst" : If DRMoviObj("Res") = "" AndAlso Not DRMoviObj.IsNull("FlgTipEnt") AndAlso DRMoviObj("FlgTipEnt").ToString.ToUpper = "I" AndAlso Not DRMoviObj.IsNull("CodCenCst") AndAlso DRMoviObj("CodCenCst") <> "" Then
                                                DRMoviObj("Res") = "OK"
                                                Dim ResHist As New ResHistorico With {.CodObjeto = Entidade, .CodEntidade = DRMoviObj("CodCenCst"), .DscEntidade = If(Not DRMoviObj.IsNull("DscCenCst"), DRMoviObj("DscCenCst"), ""), .DataInicio = If(Not DRMoviObj.IsNull("DatMovMto"), DRMoviObj("DatMovMto"), Date.MinValue), .DataFim = Date.MaxValue, .RegInicio = If(Not DRMoviObj.IsNull("ObjRegAtu"), DRMoviObj("ObjRegAtu"), 0)}
                                                For Each DR As DataRow In DREntidade
                                                    If DR("Res") = "" AndAlso Not DR.IsNull("FlgTipEnt") AndAlso DR("FlgTipEnt").ToString.ToUpper = "I" AndAlso Not DR.IsNull("CodCenCst") AndAlso DR("CodCenCst") <> ResHist.CodEntidade Then
                                                        ResHist.DataFim = If(Not DR.IsNull("DatMovMto"), DR("DatMovMto"), Date.MinValue)
                                                        ResHist.RegFim = If(Not DR.IsNull("ObjRegAtu"), DR("ObjRegAtu"), 0)
                                                        ResHistorico.Add(ResHist) : Exit For
                                                    End If
                                                    DR("Res") = "OK"
                                                Next
                                                If ResHist.DataFim = Date.MaxValue Then
                                                    If DataFimHistUtilizacao <> Date.MinValue Then
                                                        ResHist.DataFim = DataFimHistUtilizacao
                                                    Else
                                                        ResHist.DataFim = Now
                                                    End If
                                                    ResHist.DataObjecto = If(Not DRMoviObj.IsNull("DatObjeto"), DRMoviObj("DatObjeto"), Date.MinValue)
                                                    ResHist.CalcRegistos = If(Not DRMoviObj.IsNull("FlgCalcul"), DRMoviObj("FlgCalcul"), False)
                                                    ResHist.FMD = If(Not DRMoviObj.IsNull("ObjFunDia"), DRMoviObj("ObjFunDia"), 0)
                                                    ResHist.RegFim = CalcularRegObjecto(ResHist)
                                                    ResHistorico.Add(ResHist)
                                                End If
                                            End If
                                        ' Client periods mirror the cost-centre ones, with
                                        ' FlgTipEnt "E" and the name in NomFtsFcd as description.
                                        Case "CodCliNte" : If DRMoviObj("Res") = "" AndAlso Not DRMoviObj.IsNull("FlgTipEnt") AndAlso DRMoviObj("FlgTipEnt").ToString.ToUpper = "E" AndAlso Not DRMoviObj.IsNull("CodCliNte") AndAlso DRMoviObj("CodCliNte") <> "" Then
                                                DRMoviObj("Res") = "OK"
                                                Dim ResHist As New ResHistorico With {.CodObjeto = Entidade, .CodEntidade = DRMoviObj("CodCliNte"), .DscEntidade = If(Not DRMoviObj.IsNull("NomFtsFcd"), DRMoviObj("NomFtsFcd"), ""), .DataInicio = If(Not DRMoviObj.IsNull("DatMovMto"), DRMoviObj("DatMovMto"), Date.MinValue), .DataFim = Date.MaxValue, .RegInicio = If(Not DRMoviObj.IsNull("ObjRegAtu"), DRMoviObj("ObjRegAtu"), 0)}
                                                For Each DR As DataRow In DREntidade
                                                    If DR("Res") = "" AndAlso Not DR.IsNull("FlgTipEnt") AndAlso DR("FlgTipEnt").ToString.ToUpper = "E" AndAlso Not DR.IsNull("CodCliNte") AndAlso DR("CodCliNte") <> ResHist.CodEntidade Then
                                                        ResHist.DataFim = If(Not DR.IsNull("DatMovMto"), DR("DatMovMto"), Date.MinValue)
                                                        ResHist.RegFim = If(Not DR.IsNull("ObjRegAtu"), DR("ObjRegAtu"), 0)
                                                        ResHistorico.Add(ResHist) : Exit For
                                                    End If
                                                    DR("Res") = "OK"
                                                Next
                                                If ResHist.DataFim = Date.MaxValue Then
                                                    If DataFimHistUtilizacao <> Date.MinValue Then
                                                        ResHist.DataFim = DataFimHistUtilizacao
                                                    Else
                                                        ResHist.DataFim = Now
                                                    End If
                                                    ResHist.DataObjecto = If(Not DRMoviObj.IsNull("DatObjeto"), DRMoviObj("DatObjeto"), Date.MinValue)
                                                    ResHist.CalcRegistos = If(Not DRMoviObj.IsNull("FlgCalcul"), DRMoviObj("FlgCalcul"), False)
                                                    ResHist.FMD = If(Not DRMoviObj.IsNull("ObjFunDia"), DRMoviObj("ObjFunDia"), 0)
                                                    ResHist.RegFim = CalcularRegObjecto(ResHist)
                                                    ResHistorico.Add(ResHist)
                                                End If
                                            End If
                                        ' Periods keyed on CodFunCnr, with NomFunCnr as
                                        ' description and no entity-type condition.
                                        Case "CodFunCnr" : If DRMoviObj("Res") = "" AndAlso Not DRMoviObj.IsNull("CodFunCnr") AndAlso DRMoviObj("CodFunCnr") <> "" Then
                                                DRMoviObj("Res") = "OK"
                                                Dim ResHist As New ResHistorico With {.CodObjeto = Entidade, .CodEntidade = DRMoviObj("CodFunCnr"), .DscEntidade = If(Not DRMoviObj.IsNull("NomFunCnr"), DRMoviObj("NomFunCnr"), ""), .DataInicio = If(Not DRMoviObj.IsNull("DatMovMto"), DRMoviObj("DatMovMto"), Date.MinValue), .DataFim = Date.MaxValue, .RegInicio = If(Not DRMoviObj.IsNull("ObjRegAtu"), DRMoviObj("ObjRegAtu"), 0)}
                                                For Each DR As DataRow In DREntidade
                                                    If DR("Res") = "" AndAlso Not DR.IsNull("CodFunCnr") AndAlso DR("CodFunCnr") <> ResHist.CodEntidade Then
                                                        ResHist.DataFim = If(Not DR.IsNull("DatMovMto"), DR("DatMovMto"), Date.MinValue)
                                                        ResHist.RegFim = If(Not DR.IsNull("ObjRegAtu"), DR("ObjRegAtu"), 0)
                                                        ResHistorico.Add(ResHist) : Exit For
                                                    End If
                                                    DR("Res") = "OK"
                                                Next
                                                If ResHist.DataFim = Date.MaxValue Then
                                                    If DataFimHistUtilizacao <> Date.MinValue Then
                                                        ResHist.DataFim = DataFimHistUtilizacao
                                                    Else
                                                        ResHist.DataFim = Now
                                                    End If
                                                    ResHist.DataObjecto = If(Not DRMoviObj.IsNull("DatObjeto"), DRMoviObj("DatObjeto"), Date.MinValue)
                                                    ResHist.CalcRegistos = If(Not DRMoviObj.IsNull("FlgCalcul"), DRMoviObj("FlgCalcul"), False)
                                                    ResHist.FMD = If(Not DRMoviObj.IsNull("ObjFunDia"), DRMoviObj("ObjFunDia"), 0)
                                                    ResHist.RegFim = CalcularRegObjecto(ResHist)
                                                    ResHistorico.Add(ResHist)
                                                End If
                                            End If
                                        ' Periods keyed on CodFmlObj, with DscFmlObj as
                                        ' description.
                                        Case "CodFmlObj" : If DRMoviObj("Res") = "" AndAlso Not DRMoviObj.IsNull("CodFmlObj") AndAlso DRMoviObj("CodFmlObj") <> "" Then
                                                DRMoviObj("Res") = "OK"
                                                Dim ResHist As New ResHistorico With {.CodObjeto = Entidade, .CodEntidade = DRMoviObj("CodFmlObj"), .DscEntidade = If(Not DRMoviObj.IsNull("DscFmlObj"), DRMoviObj("DscFmlObj"), ""), .DataInicio = If(Not DRMoviObj.IsNull("DatMovMto"), DRMoviObj("DatMovMto"), Date.MinValue), .DataFim = Date.MaxValue, .RegInicio = If(Not DRMoviObj.IsNull("ObjRegAtu"), DRMoviObj("ObjRegAtu"), 0)}
                                                For Each DR As DataRow In DREntidade
                                                    If DR("Res") = "" AndAlso Not DR.IsNull("CodFmlObj") AndAlso DR("CodFmlObj") <> ResHist.CodEntidade Then
                                                        ResHist.DataFim = If(Not DR.IsNull("DatMovMto"), DR("DatMovMto"), Date.MinValue)
                                                        ResHist.RegFim = If(Not DR.IsNull("ObjRegAtu"), DR("ObjRegAtu"), 0)
                                                        ResHistorico.Add(ResHist) : Exit For
                                                    End If
                                                    DR("Res") = "OK"
                                                Next
                                                If ResHist.DataFim = Date.MaxValue Then
                                                    If DataFimHistUtilizacao <> Date.MinValue Then
                                                        ResHist.DataFim = DataFimHistUtilizacao
                                                    Else
                                                        ResHist.DataFim = Now
                                                    End If
                                                    ResHist.DataObjecto = If(Not DRMoviObj.IsNull("DatObjeto"), DRMoviObj("DatObjeto"), Date.MinValue)
                                                    ResHist.CalcRegistos = If(Not DRMoviObj.IsNull("FlgCalcul"), DRMoviObj("FlgCalcul"), False)
                                                    ResHist.FMD = If(Not DRMoviObj.IsNull("ObjFunDia"), DRMoviObj("ObjFunDia"), 0)
                                                    ResHist.RegFim = CalcularRegObjecto(ResHist)
                                                    ResHistorico.Add(ResHist)
                                                End If
                                            End If
                                        Case "CodLocObj"
                                            ' Periods keyed on CodLocObj, with DscLocObj as
                                            ' description, under the same opening and closing
                                            ' rules as the other fields.
                                            If DRMoviObj("Res") = "" AndAlso Not DRMoviObj.IsNull("CodLocObj") AndAlso DRMoviObj("CodLocObj") <> "" Then
                                                DRMoviObj("Res") = "OK"
                                                Dim ResHist As New ResHistorico With {.CodObjeto = Entidade, .CodEntidade = DRMoviObj("CodLocObj"), .DscEntidade = If(Not DRMoviObj.IsNull("DscLocObj"), DRMoviObj("DscLocObj"), ""), .DataInicio = If(Not DRMoviObj.IsNull("DatMovMto"), DRMoviObj("DatMovMto"), Date.MinValue), .DataFim = Date.MaxValue, .RegInicio = If(Not DRMoviObj.IsNull("ObjRegAtu"), DRMoviObj("ObjRegAtu"), 0)}
                                                For Each DR As DataRow In DREntidade
                                                    If DR("Res") = "" AndAlso Not DR.IsNull("CodLocObj") AndAlso DR("CodLocObj") <> ResHist.CodEntidade Then
                                                        ResHist.DataFim = If(Not DR.IsNull("DatMovMto"), DR("DatMovMto"), Date.MinValue)
                                                        ResHist.RegFim = If(Not DR.IsNull("ObjRegAtu"), DR("ObjRegAtu"), 0)
                                                        ResHistorico.Add(ResHist) : Exit For
                                                    End If
                                                    DR("Res") = "OK"
                                                Next
                                                If ResHist.DataFim = Date.MaxValue Then
                                                    If DataFimHistUtilizacao <> Date.MinValue Then
                                                        ResHist.DataFim = DataFimHistUtilizacao
                                                    Else
                                                        ResHist.DataFim = Now
                                                    End If
                                                    ResHist.DataObjecto = If(Not DRMoviObj.IsNull("DatObjeto"), DRMoviObj("DatObjeto"), Date.MinValue)
                                                    ResHist.CalcRegistos = If(Not DRMoviObj.IsNull("FlgCalcul"), DRMoviObj("FlgCalcul"), False)
                                                    ResHist.FMD = If(Not DRMoviObj.IsNull("ObjFunDia"), DRMoviObj("ObjFunDia"), 0)
                                                    ResHist.RegFim = CalcularRegObjecto(ResHist)
                                                    ResHistorico.Add(ResHist)
                                                End If
                                            End If
                                    End Select
                                Next
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                Next
                DS.Clear()
            End Using
            ' No period means nothing is written and -1 is returned.
            If ResHistorico.Count = 0 Then
                Entidades.Clear()
                CalcularHistorico = -1
            Else
                ' All rows of one run share this code. Param is reused across periods, and each
                ' element is overwritten for every insert.
                CodUltMovObjecto = .CalcularCódigoRelMoviObj
                For Each Res As ResHistorico In ResHistorico
                    Param(0).Campo = "UltMovObj" : Param(0).Tipo = DbType.Double : Param(0).Valor = CodUltMovObjecto
                    Param(1).Campo = "CodObjeto" : Param(1).Tipo = DbType.String : Param(1).Valor = Res.CodObjeto
                    Param(2).Campo = "DatMovIni" : Param(2).Tipo = DbType.DateTime : Param(2).Valor = Res.DataInicio
                    Param(3).Campo = "DatMovFim" : Param(3).Tipo = DbType.DateTime : Param(3).Valor = Res.DataFim
                    ' TmpMovMto is the period length in days with fraction: day 1 to day 10 gives
                    ' 9, and 06:00 to 18:00 on the same day gives 0.5.
                    Param(4).Campo = "TmpMovMto" : Param(4).Tipo = DbType.Double : Param(4).Valor = (Res.DataFim - Res.DataInicio).TotalDays
                    ' Param 5 and 6 carry the grouped code and its description under that field's
                    ' own column names, so each run writes only the pair for its Campo.
                    Select Case Campo
                        Case "CodSistem" : Param(5).Campo = "CodSistem" : Param(5).Tipo = DbType.String : Param(5).Valor = Res.CodEntidade : Param(6).Campo = "DscSistem" : Param(6).Tipo = DbType.String : Param(6).Valor = Res.DscEntidade
                        Case "CodCenCst" : Param(5).Campo = "CodCenCst" : Param(5).Tipo = DbType.String : Param(5).Valor = Res.CodEntidade : Param(6).Campo = "DscCenCst" : Param(6).Tipo = DbType.String : Param(6).Valor = Res.DscEntidade
                        Case "CodCliNte" : Param(5).Campo = "CodCliNte" : Param(5).Tipo = DbType.String : Param(5).Valor = Res.CodEntidade : Param(6).Campo = "NomFtsFcd" : Param(6).Tipo = DbType.String : Param(6).Valor = Res.DscEntidade
                        Case "CodFunCnr" : Param(5).Campo = "CodFunCnr" : Param(5).Tipo = DbType.String : Param(5).Valor = Res.CodEntidade : Param(6).Campo = "NomFunCnr" : Param(6).Tipo = DbType.String : Param(6).Valor = Res.DscEntidade
                        Case "CodFmlObj" : Param(5).Campo = "CodFmlObj" : Param(5).Tipo = DbType.String : Param(5).Valor = Res.CodEntidade : Param(6).Campo = "DscFmlObj" : Param(6).Tipo = DbType.String : Param(6).Valor = Res.DscEntidade
                        Case "CodLocObj" : Param(5).Campo = "CodLocObj" : Param(5).Tipo = DbType.String : Param(5).Valor = Res.CodEntidade : Param(6).Campo = "DscLocObj" : Param(6).Tipo = DbType.String : Param(6).Valor = Res.DscEntidade
                    End Select
                    Param(7).Campo = "ObjRegIni" : Param(7).Tipo = DbType.Double : Param(7).Valor = Res.RegInicio
                    Param(8).Campo = "ObjRegFim" : Param(8).Tipo = DbType.Double : Param(8).Valor = Res.RegFim
                    ' The first failed insert stops the loop. Rows written before it stay, and the
                    ' code is still returned.
                    If Not .BDInserir("RelMoviObj", Param) Then Exit For
                Next
                Entidades.Clear()
                ResHistorico.Clear()
                CalcularHistorico = CodUltMovObjecto
            End If
        End With
    End Function
    ''' <summary>
    ''' Estimates the object's reading at ResObjecto.DataFim. With CalcRegistos it works from Cadap
    ''' records of type F or A; otherwise it uses the object's date and its daily rate FMD. It
    ''' returns 0 when no estimate applies, including with CalcRegistos set but no Cadap record for
    ''' the object.
    ''' </summary>
    Public Function CalcularRegObjecto(ByVal ResObjecto As ResHistorico) As Double
        Dim SQL As String = String.Empty
        Dim DataCalcAnt As Date = Date.MaxValue, DataCalcPost As Date = Date.MaxValue, DataCalc2Ant As Date = Date.MinValue
        Dim RegCalc2Ant As Double = 0, RegCalc2Post As Double = 0, RegCalcularInicio As Double = 0, RegDifCalc As Double = 0, SubFMD As Double = 0, TempoSub As New TimeSpan, Ganho As Double = 0
        If ResObjecto.CalcRegistos Then
            ' Latest record for the object, newest date first; its date and reading become
            ' DataCalc2Ant and Ganho.
            DataCalc2Ant = Date.MinValue : Ganho = 0 : SQL = "SELECT TOP 1 DatAptReg, ObjRegAtu FROM Cadap WHERE (CodTipReg = 'F' OR CodTipReg = 'A') AND CodObjeto = '" & Funções.FixString(ResObjecto.CodObjeto) & "' ORDER BY DatAptReg DESC"
            Using DS As DataSet = Funções.BDSelect(SQL)
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        With DS.Tables(0).Rows(0)
                            DataCalc2Ant = If(Not .IsNull("DatAptReg"), .Item("DatAptReg"), Date.MinValue) : Ganho = If(Not .IsNull("ObjRegAtu"), .Item("ObjRegAtu"), 0)
                        End With
                    Catch ex As Exception
                    End Try
                End If
                DS.Clear()
            End Using
            ' When DataFim is later than the latest record, the reading is extrapolated at FMD per
            ' day. Example: latest reading 1000, FMD 8, DataFim 5 days later gives 1000 + 5 × 8 =
            ' 1040.
            If DataCalc2Ant <> Date.MinValue And ResObjecto.DataFim > DataCalc2Ant Then
                TempoSub = ResObjecto.DataFim - DataCalc2Ant : RegCalcularInicio = Ganho + (TempoSub.TotalDays * ResObjecto.FMD)
            ElseIf DataCalc2Ant <> Date.MinValue Then
                ' When DataFim is on or before the latest record, the reading is interpolated.
                ' This query takes the nearest record at or before DataFim, preferring the higher
                ' reading on equal dates. The next query takes the nearest record at or after it,
                ' preferring the lower.
                DataCalcAnt = Date.MinValue : RegCalc2Ant = 0 : SQL = "SELECT TOP 1 DatAptReg, ObjRegAtu FROM Cadap WHERE (CodTipReg = 'F' OR CodTipReg = 'A') AND CodObjeto = '" & Funções.FixString(ResObjecto.CodObjeto) & "' AND DatAptReg <= " & Funções.FData(ResObjecto.DataFim) & " ORDER BY DatAptReg DESC, ObjRegAtu DESC"
                Using DS As DataSet = Funções.BDSelect(SQL)
                    If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                        Try
                            With DS.Tables(0).Rows(0)
                                DataCalcAnt = If(Not .IsNull("DatAptReg"), .Item("DatAptReg"), Date.MaxValue) : RegCalc2Ant = If(Not .IsNull("ObjRegAtu"), .Item("ObjRegAtu"), 0)
                            End With
                        Catch ex As Exception
                        End Try
                    End If
                    DS.Clear()
                End Using
                DataCalcPost = Date.MinValue : RegCalc2Post = 0 : SQL = "SELECT TOP 1 DatAptReg, ObjRegAtu FROM Cadap WHERE (CodTipReg = 'F' OR CodTipReg = 'A') AND CodObjeto = '" & Funções.FixString(ResObjecto.CodObjeto) & "' AND DatAptReg >= " & Funções.FData(ResObjecto.DataFim) & " ORDER BY DatAptReg, ObjRegAtu"
                Using DS As DataSet = Funções.BDSelect(SQL)
                    If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                        Try
                            With DS.Tables(0).Rows(0)
                                DataCalcPost = If(Not .IsNull("DatAptReg"), .Item("DatAptReg"), Date.MaxValue) : RegCalc2Post = If(Not .IsNull("ObjRegAtu"), .Item("ObjRegAtu"), 0)
                            End With
                        Catch ex As Exception
                        End Try
                    End If
                    DS.Clear()
                End Using
                ' Example: 1000 on day 0 and 1100 on day 10 give a rate of 100 / 10 = 10 per day,
                ' and DataFim on day 4 gives 1000 + 4 × 10 = 1040. A found record with a null date
                ' sets MaxValue, and the latest reading Ganho is used instead.
                If DataCalcAnt <> Date.MaxValue And DataCalcPost <> Date.MaxValue Then
                    TempoSub = DataCalcPost - DataCalcAnt : SubFMD = (RegCalc2Post - RegCalc2Ant) / TempoSub.TotalDays
                    TempoSub = ResObjecto.DataFim - DataCalcAnt : RegDifCalc = RegCalc2Ant + TempoSub.TotalDays * SubFMD
                Else
                    RegDifCalc = Ganho
                End If
                CalcularRegObjecto = RegDifCalc
                ' The interpolated value is returned at once, skipping the final assignment.
                Exit Function
            End If
        Else
            ' Without calculated readings, the estimate is the days from DataObjecto to DataFim
            ' times FMD: 30 days at 2 per day gives 60. A missing DataObjecto, or one after
            ' DataFim, gives 0.
            If ResObjecto.DataObjecto <> Date.MinValue AndAlso ResObjecto.DataObjecto <= ResObjecto.DataFim Then
                TempoSub = ResObjecto.DataFim - ResObjecto.DataObjecto : RegCalcularInicio = TempoSub.TotalDays * ResObjecto.FMD
            Else
                RegCalcularInicio = 0
            End If
        End If
        CalcularRegObjecto = RegCalcularInicio
    End Function
    ''' <summary>
    ''' Shows the filter dialog and, on OK, replaces the list with every movement of the matching
    ''' objects, newest first. An object subquery restricts Objectos by view mode, login entity, the
    ''' user's entities and the user's systems, and the dialog's own Condicao is appended after it.
    ''' The SQL text and CondImprimir are built in parallel, the first for the query and the second
    ''' in {Table.Field} formulas for the printout.
    ''' </summary>
    Public Sub CarregarConjunto()
        Dim Condição As String = String.Empty
        FConjuntoHistUtilizacao.ShowDialog()
        If FConjuntoHistUtilizacao.DialogResult = DialogResult.OK Then
            ' The dialog is closed by now; pending paint messages are processed before the slow
            ' reload starts.
            Application.DoEvents()
            LVHistUtilizacao.Items.Clear()
            CodObjecto.Tag = ""
            CodObjecto.Text = ""
            CodObjecto.ForeColor = SystemColors.WindowText
            ' Only a valid date string from the dialog is used, passed through DiaCompleto.
            ' Otherwise MinValue is kept, and CalcularHistorico ends open periods at Now.
            If Not String.IsNullOrEmpty(FConjuntoHistUtilizacao.DataFim.DateValue) AndAlso IsDate(FConjuntoHistUtilizacao.DataFim.DateValue) Then
                DataFimHistUtilizacao = Funções.DiaCompleto(FConjuntoHistUtilizacao.DataFim.DateValue)
            Else
                DataFimHistUtilizacao = Date.MinValue
            End If
            ' The view mode selects active objects and, for DMM and Viatura, a second flag. The
            ' SQL text writes True for JET and 1 for SQL, while the report condition always uses
            ' True.
            If ModoVisualizacao = "DMM" Then
                If Propriedades.MotorBD = "JET" Then
                    Condição = "WHERE FlgActivo = True AND ObjEime__ = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição = "WHERE FlgActivo = 1 AND ObjEime__ = 1 "
                End If
                CondImprimir = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjEime__} = True "
            ElseIf ModoVisualizacao = "Parque" Then
                If Propriedades.MotorBD = "JET" Then
                    Condição = "WHERE FlgActivo = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição = "WHERE FlgActivo = 1 "
                End If
                CondImprimir = "AND {Objectos.FlgActivo} = True "
            ElseIf ModoVisualizacao = "Viatura" Then
                If Propriedades.MotorBD = "JET" Then
                    Condição = "WHERE FlgActivo = True AND ObjFrota_ = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição = "WHERE FlgActivo = 1 AND ObjFrota_ = 1 "
                End If
                CondImprimir = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjFrota_} = True "
            End If
            ' A cost-centre login limits objects to that centre's code, or to the LIKE pattern
            ' ToChildTree builds from the code followed by a dot. A client login limits them to
            ' that client. Otherwise a user with NroEntidades set is limited by TipoEntidade I, E
            ' or A to the cost centres or clients linked to the user's employee code.
            If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                Condição = Condição & "AND FlgTipEnt = 'I' AND (CodCenCst = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR CodCenCst LIKE '" & Funções.FixString(LoginEntidade.CodeText & ".").ToChildTree & "') "
                CondImprimir = CondImprimir & "AND {Objectos.FlgTipEnt} = 'I' AND ({Objectos.CodCenCst} = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR {Objectos.CodCenCst} LIKE '" & Funções.FixString(LoginEntidade.CodeText & ".").ToChildTreePrint & "') "
            ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                Condição = Condição & "AND FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
                CondImprimir = CondImprimir & "AND {Objectos.FlgTipEnt} = 'E' AND {Objectos.CodCliNte} = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
            ElseIf Utilizador.NroEntidades Then
                ' Problema: Se o utilizador for nomeado como responsável de um cliente e não tiver acesso a todos os clientes
                ' Na listagem vai mostrar todos os movimentos dos objectos desse cliente
                If Utilizador.TipoEntidade = "I" Then
                    Condição = Condição & "AND FlgTipEnt = 'I' AND CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    CondImprimir = CondImprimir & "AND {Objectos.FlgTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
                ElseIf Utilizador.TipoEntidade = "E" Then
                    Condição = Condição & "AND FlgTipEnt = 'E' AND CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    CondImprimir = CondImprimir & "AND {Objectos.FlgTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
                ElseIf Utilizador.TipoEntidade = "A" Then
                    Condição = Condição & "AND (CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) "
                    CondImprimir = CondImprimir & "AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' OR {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                End If
            End If
            ' NroSistemas limits objects to the systems linked to the employee in SistemasFunc.
            If Utilizador.NroSistemas Then
                Condição = Condição & "AND CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                CondImprimir = CondImprimir & "AND ({SistemasFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
            End If
            ' Condição, with cedilla and tilde, is a local distinct from the field Condicao. The
            ' local becomes first the object subquery and then the full query, while Condicao
            ' keeps only the WHERE clause for the printout.
            Condição = "SELECT CodObjeto FROM Objectos " & Condição
            Condicao = "WHERE MoviObj.CodObjeto IN (" & Condição & ") " & FConjuntoHistUtilizacao.Condicao
            Condição = "SELECT MoviObj.CodObjeto, MoviObj.DatMovMto, MoviObj.CodPaiObj, MoviObj.DscPaiObj, MoviObj.CodSistem, MoviObj.DscSistem, MoviObj.FlgTipEnt, MoviObj.CodCenCst, MoviObj.DscCenCst, MoviObj.CodCliNte, MoviObj.NomFtsFcd, MoviObj.CodLocObj, MoviObj.DscLocObj, MoviObj.CodFunCnr, MoviObj.NomFunCnr, MoviObj.CodFmlObj, MoviObj.DscFmlObj, MoviObj.FlgActivo, MoviObj.ObjRegAtu, Objectos.ObjRegUnd " & _
                    "FROM (MoviObj LEFT JOIN Objectos ON MoviObj.CodObjeto = Objectos.CodObjeto) WHERE MoviObj.CodObjeto IN (" & Condição & ") " & FConjuntoHistUtilizacao.Condicao & "ORDER BY MoviObj.DatMovMto DESC"
            CondImprimir = CondImprimir & FConjuntoHistUtilizacao.CondImprimir : FiltroHistUtilizacao = FConjuntoHistUtilizacao.FiltroHistUtilizacao
            CarregarHistUtilizacao(Condição)
            ' NObjectos must be True before CarregarObjecto runs on the first row, or that call
            ' would replace the set with one object's history. Navigation stays disabled while a
            ' set is listed, until LimparFiltro ends it.
            NObjectos = True
            With LVHistUtilizacao
                If .Items.Count <> 0 Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                    CarregarObjecto(.Items(0).Text)
                End If
            End With
            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True
            MoveFirst.Enabled = False
            MoveLast.Enabled = False
            MoveNext.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Runs Command and fills the list with one row per movement. Command must return every column
    ''' read here, as the queries in CarregarObjecto and CarregarConjunto do. Afterwards the list is
    ''' re-sorted, its first row selected, and the row count shown in StatusLabel.
    ''' </summary>
    Public Sub CarregarHistUtilizacao(ByVal Command As String)
        Dim ListOfItems As New List(Of ListViewItem)
        Dim EntidadeTexto As String = String.Empty
        Cursor = Cursors.WaitCursor
        LVHistUtilizacao.Items.Clear()
        ' Detaching the sorter and BeginUpdate keep the list from re-sorting and redrawing as each
        ' row is built; AddRange then adds all rows in one call.
        LVHistUtilizacao.ListViewItemSorter = Nothing
        LVHistUtilizacao.BeginUpdate()
        StatusLabel.Text = ""
        Application.DoEvents()
        Using DS As DataSet = Funções.BDSelect(Command)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each DRHistUtilizacao As DataRow In DS.Tables(0).Rows
                        Dim LviItem As New ListViewItem With {.Text = If(Not DRHistUtilizacao.IsNull("CodObjeto"), DRHistUtilizacao("CodObjeto"), "")}
                        ' Tag keeps the raw movement date. Together with the code in Text, it
                        ' identifies the row for ExcluirHistUtilizacao's check and delete.
                        LviItem.Tag = If(Not DRHistUtilizacao.IsNull("DatMovMto"), DRHistUtilizacao("DatMovMto"), "")
                        LviItem.SubItems.Add(If(DRHistUtilizacao.IsNull("DatMovMto"), "", CDate(DRHistUtilizacao("DatMovMto")).ToString(Propriedades.DateFormat & " HH:mm")))
                        EntidadeTexto = ""
                        ' Each code column shows "code - description", only the code when the
                        ' description is empty, and nothing when the code is null or empty.
                        If Not DRHistUtilizacao.IsNull("CodPaiObj") AndAlso DRHistUtilizacao("CodPaiObj") <> "" Then
                            EntidadeTexto = DRHistUtilizacao("CodPaiObj")
                            If Not DRHistUtilizacao.IsNull("DscPaiObj") AndAlso DRHistUtilizacao("DscPaiObj") <> "" Then EntidadeTexto = EntidadeTexto & " - " & DRHistUtilizacao("DscPaiObj")
                        End If
                        LviItem.SubItems.Add(EntidadeTexto)
                        EntidadeTexto = ""
                        If Not DRHistUtilizacao.IsNull("CodSistem") AndAlso DRHistUtilizacao("CodSistem") <> "" Then
                            EntidadeTexto = DRHistUtilizacao("CodSistem")
                            If Not DRHistUtilizacao.IsNull("DscSistem") AndAlso DRHistUtilizacao("DscSistem") <> "" Then EntidadeTexto = EntidadeTexto & " - " & DRHistUtilizacao("DscSistem")
                        End If
                        LviItem.SubItems.Add(EntidadeTexto)
                        EntidadeTexto = ""
                        ' The entity column shows the cost centre for type I, the client for type
                        ' E, and nothing for any other or null type.
                        If Not DRHistUtilizacao.IsNull("FlgTipEnt") AndAlso DRHistUtilizacao("FlgTipEnt").ToString.ToUpper = "I" Then
                            If Not DRHistUtilizacao.IsNull("CodCenCst") AndAlso DRHistUtilizacao("CodCenCst") <> "" Then
                                EntidadeTexto = DRHistUtilizacao("CodCenCst")
                                If Not DRHistUtilizacao.IsNull("DscCenCst") AndAlso DRHistUtilizacao("DscCenCst") <> "" Then EntidadeTexto = EntidadeTexto & " - " & DRHistUtilizacao("DscCenCst")
                            End If
                        ElseIf Not DRHistUtilizacao.IsNull("FlgTipEnt") AndAlso DRHistUtilizacao("FlgTipEnt").ToString.ToUpper = "E" Then
                            If Not DRHistUtilizacao.IsNull("CodCliNte") AndAlso DRHistUtilizacao("CodCliNte") <> "" Then
                                EntidadeTexto = DRHistUtilizacao("CodCliNte")
                                If Not DRHistUtilizacao.IsNull("NomFtsFcd") AndAlso DRHistUtilizacao("NomFtsFcd") <> "" Then EntidadeTexto = EntidadeTexto & " - " & DRHistUtilizacao("NomFtsFcd")
                            End If
                        End If
                        LviItem.SubItems.Add(EntidadeTexto)
                        EntidadeTexto = ""
                        If Not DRHistUtilizacao.IsNull("CodLocObj") AndAlso DRHistUtilizacao("CodLocObj") <> "" Then
                            EntidadeTexto = DRHistUtilizacao("CodLocObj")
                            If Not DRHistUtilizacao.IsNull("DscLocObj") AndAlso DRHistUtilizacao("DscLocObj") <> "" Then EntidadeTexto = EntidadeTexto & " - " & DRHistUtilizacao("DscLocObj")
                        End If
                        LviItem.SubItems.Add(EntidadeTexto)
                        EntidadeTexto = ""
                        If Not DRHistUtilizacao.IsNull("CodFunCnr") AndAlso DRHistUtilizacao("CodFunCnr") <> "" Then
                            EntidadeTexto = DRHistUtilizacao("CodFunCnr")
                            If Not DRHistUtilizacao.IsNull("NomFunCnr") AndAlso DRHistUtilizacao("NomFunCnr") <> "" Then EntidadeTexto = EntidadeTexto & " - " & DRHistUtilizacao("NomFunCnr")
                        End If
                        LviItem.SubItems.Add(EntidadeTexto)
                        EntidadeTexto = ""
                        If Not DRHistUtilizacao.IsNull("CodFmlObj") AndAlso DRHistUtilizacao("CodFmlObj") <> "" Then
                            EntidadeTexto = DRHistUtilizacao("CodFmlObj")
                            If Not DRHistUtilizacao.IsNull("DscFmlObj") AndAlso DRHistUtilizacao("DscFmlObj") <> "" Then EntidadeTexto = EntidadeTexto & " - " & DRHistUtilizacao("DscFmlObj")
                        End If
                        LviItem.SubItems.Add(EntidadeTexto)
                        ' A null FlgActivo shows the same text as True.
                        If Not DRHistUtilizacao.IsNull("FlgActivo") AndAlso DRHistUtilizacao("FlgActivo") Then
                            LviItem.SubItems.Add(Funções.LoadString("F0954"))
                        ElseIf Not DRHistUtilizacao.IsNull("FlgActivo") AndAlso CBool(DRHistUtilizacao("FlgActivo")) = False Then
                            LviItem.SubItems.Add(Funções.LoadString("F0703"))
                        Else
                            LviItem.SubItems.Add(Funções.LoadString("F0954"))
                        End If
                        LviItem.SubItems.Add(If(Not DRHistUtilizacao.IsNull("ObjRegAtu"), Funções.FormatarNumero(DRHistUtilizacao("ObjRegAtu")), ""))
                        LviItem.SubItems.Add(If(Not DRHistUtilizacao.IsNull("ObjRegUnd"), DRHistUtilizacao("ObjRegUnd"), ""))
                        ListOfItems.Add(LviItem)
                    Next
                    LVHistUtilizacao.Items.AddRange(ListOfItems.ToArray)
                Catch ex As Exception
                    Dim Erro As New Erro With {.Produto = Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
            End If
            DS.Clear()
        End Using
        With LVHistUtilizacao
            .ListViewItemSorter = CSHistUtilizacao
            .Sort()
            .EndUpdate()
            ' Items.Count is used as a condition, so any non-zero count selects the first row.
            If .Items.Count Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F0198")
            Else
                StatusLabel.Text = ""
            End If
            .Focus()
            .Select()
        End With
        Funções.RedimListView(LVHistUtilizacao)
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Loads object Objecto into the header through Funções.CarregarObjecto. The lookup is scoped
    ''' to the login's cost centre (I) or client (E) code, otherwise to the user. The header shows
    ''' the upper-cased text, gray when the object is inactive. With NObjectos False, it also clears
    ''' the end date, sets the print filter, and reloads the list with this object's movements,
    ''' newest first.
    ''' </summary>
    Public Sub CarregarObjecto(ByVal Objecto As String)
        Dim SQL As String = String.Empty
        With RegObjecto
            .CodObjecto = Objecto
            If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "I", LoginEntidade.CodeText)
            ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "E", LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjecto, Utilizador)
            End If
            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            If .Activo = True Then CodObjecto.ForeColor = SystemColors.WindowText Else CodObjecto.ForeColor = Color.Gray
        End With
        If NObjectos = False Then
            DataFimHistUtilizacao = Date.MinValue
            SQL = "SELECT MoviObj.CodObjeto, MoviObj.DatMovMto, MoviObj.CodPaiObj, MoviObj.DscPaiObj, MoviObj.CodSistem, MoviObj.DscSistem, MoviObj.FlgTipEnt, MoviObj.CodCenCst, MoviObj.DscCenCst, MoviObj.CodCliNte, MoviObj.NomFtsFcd, MoviObj.CodLocObj, MoviObj.DscLocObj, MoviObj.CodFunCnr, MoviObj.NomFunCnr, MoviObj.CodFmlObj, MoviObj.DscFmlObj, MoviObj.FlgActivo, MoviObj.ObjRegAtu, Objectos.ObjRegUnd " & _
                  "FROM (MoviObj LEFT JOIN Objectos ON MoviObj.CodObjeto = Objectos.CodObjeto) WHERE MoviObj.CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' ORDER BY MoviObj.DatMovMto DESC"
            ' Condicao always names the object. CondImprimir and the caption are set only for a
            ' non-empty code, with the caption key depending on Produto.
            Condicao = "WHERE MoviObj.CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' "
            If CodObjecto.Tag <> "" Then
                CondImprimir = "AND {MoviObj.CodObjeto} = '" & Funções.FixString(CodObjecto.Tag) & "' "
                If Produto = "AWW" Or Produto = "AWWE" Then
                    FiltroHistUtilizacao = Funções.LoadString("F2281") & ": " & CodObjecto.Text
                Else
                    FiltroHistUtilizacao = Funções.LoadString("F2280") & ": " & CodObjecto.Text
                End If
            End If
            CarregarHistUtilizacao(SQL)
        End If
    End Sub
    ''' <summary>
    ''' Deletes the selected movement, identified by the object code in Text and the raw date in
    ''' Tag; every MoviObj row matching both is deleted. It refuses with a warning when FlgUser__ is
    ''' null or False, while a movement the query does not find gives no warning. The confirmation
    ''' defaults to No.
    ''' </summary>
    Public Sub ExcluirHistUtilizacao()
        ' This Reg is a local that shadows the navigation field, so a delete leaves object
        ' navigation untouched.
        Dim Cmd As String = String.Empty, Reg As Integer = 0, SemAcesso As Boolean = False
        Dim Resposta As MsgBoxResult
        With LVHistUtilizacao
            If .SelectedItems.Count Then
                Cmd = "SELECT FlgUser__ FROM MoviObj WHERE CodObjeto = '" & Funções.FixString(.SelectedItems(0).Text) & "' AND DatMovMto = " & Funções.FData(.SelectedItems(0).Tag)
                Using DS As DataSet = Funções.BDSelect(Cmd)
                    If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                        Try
                            With DS.Tables(0).Rows(0)
                                If .IsNull("FlgUser__") OrElse CBool(.Item("FlgUser__")) = False Then MsgBox(Funções.LoadString("F3023"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : SemAcesso = True
                            End With
                        Catch ex As Exception
                        End Try
                    End If
                    DS.Clear()
                End Using
                If SemAcesso = False Then
                    If Produto = "AWW" Or Produto = "AWWE" Then
                        Resposta = MsgBox(Funções.LoadString("F3025") & " " & .SelectedItems(0).Text & " ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020"))
                    Else
                        Resposta = MsgBox(Funções.LoadString("F3024") & " " & .SelectedItems(0).Text & " ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020"))
                    End If
                    If Resposta = MsgBoxResult.Yes Then
                        Cmd = "DELETE FROM MoviObj WHERE CodObjeto = '" & Funções.FixString(.SelectedItems(0).Text) & "' AND DatMovMto = " & Funções.FData(.SelectedItems(0).Tag)
                        If Funções.BDDelete(Cmd) Then
                            Reg = .SelectedItems(0).Index
                            .Items.RemoveAt(Reg)
                            If .Items.Count Then
                                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F0198")
                                ' After removal the same index is selected again, or the new last
                                ' row: deleting index 4 of 5 leaves 4 rows and selects index 3.
                                If .Items.Count <= Reg Then Reg = .Items.Count - 1
                                .Items(Reg).Selected = True
                                .Items(Reg).Focused = True
                            Else
                                StatusLabel.Text = ""
                            End If
                        End If
                    End If
                End If
            End If
            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Hands the printout the current report condition, the SQL WHERE clause, the caption and the
    ''' sort order, all of which follow the last load and column click.
    ''' </summary>
    Public Sub ImprimirHistUtilizacao()
        Dim Imprimir As New Imprimir With {.Tag = "HistUtilizacao", .Condição = CondImprimir, .Condição1 = Condicao, .Filtro = FiltroHistUtilizacao, .OrdImprimir = OrdemImprimir}
        Imprimir.ShowDialog()
    End Sub
    ''' <summary>
    ''' Opens the movement dialog in insert mode with the header's code preset. Afterwards NObjectos
    ''' is True, so the following CarregarObjecto only refreshes the header from the selected row,
    ''' and the list is not reloaded here.
    ''' </summary>
    Public Sub IncluirHistUtilizacao()
        Dim RegHistUtilizacao As New RegHistUtilizacao With {.Tag = "IncluirHistUtilizacao"}
        RegHistUtilizacao.CodObjecto.Tag = CodObjecto.Tag
        RegHistUtilizacao.ShowDialog() : Application.DoEvents()
        NObjectos = True
        With LVHistUtilizacao
            If .SelectedItems.Count Then CarregarObjecto(.SelectedItems(0).Text)
            If .Items.Count Then
                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F0198")
            Else
                StatusLabel.Text = ""
            End If
        End With
    End Sub
    ''' <summary>
    ''' Single-object picker. CarregarObjecto first puts the picked code in CodObjecto.Tag.
    ''' NObjectos is then cleared, so VerificarObjecto finds the code in the main list or tree and
    ''' its CarregarObjecto call reloads the history.
    ''' </summary>
    Public Sub SeleccionarObjecto()
        With SelObjectos
            .MultiObjectos = False
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = DialogResult.OK Then
                CarregarObjecto(.LVParam.SelectedItems(0).Text)
                NObjectos = False
                VerificarObjecto()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Aligns navigation with the code in CodObjecto.Tag and ends with CarregarObjecto; both
    ''' callers clear NObjectos first, so that call reloads the history. If the code is found, Reg
    ''' is set, the item or node is selected, navigation is enabled and LimparFiltro disabled. If it
    ''' is not found, or there are no objects, navigation is disabled and LimparFiltro enabled for
    ''' the way back.
    ''' </summary>
    Public Sub VerificarObjecto()
        If ModoVisualizacaoObjectos = "Lista" Then
            With Principal.ListView
                If .Items.Count Then
                    Dim SearchText As New ListViewItem
                    ' The item whose text is the whole code is taken, not one that only begins with it.
                    SearchText = .FindItemWithText(CodObjecto.Tag, False, 0, False)
                    If SearchText Is Nothing Then
                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False
                        LimparFiltro.Enabled = True
                        LimparFiltroMenuItem.Enabled = True
                    Else
                        ' In list mode TotalReg keeps its value from AbrirObjecto; only the
                        ' position changes.
                        Reg = SearchText.Index
                        Registo.Text = (Reg + 1) & " / " & TotalReg
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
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
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            With TVObj
                If .Nodes(0).Nodes.Count Then
                    Dim SearchText As New TreeNode
                    ' LocalizarPaiObjeto searches under the first root. The node it returns and
                    ' its parent's children become the new navigation position and range.
                    SearchText = Parque.LocalizarPaiObjeto(.Nodes(0), CodObjecto.Tag)
                    If SearchText Is Nothing Then
                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False
                        LimparFiltro.Enabled = True
                        LimparFiltroMenuItem.Enabled = True
                    Else
                        Reg = SearchText.Index
                        TotalReg = SearchText.Parent.Nodes.Count
                        Registo.Text = (Reg + 1) & " / " & TotalReg
                        .SelectedNode = SearchText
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
End Class
