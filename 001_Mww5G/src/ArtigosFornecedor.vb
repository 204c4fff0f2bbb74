' Shows a supplier's article records: rows from Art_Fcd, joined to the article master and the
' supplier table, for either the supplier currently chosen in Principal.SelFornecedor.LVParam or a
' filter set returned by the ConjuntoFornecedoresArtigo dialog. On load, AbrirFornecedor picks the
' current supplier index Reg and calls CarregarFornecedor, which looks up the supplier, builds the
' report condition and filter text, and calls CarregarRegistos to query and fill LVArtigos.
' NFornecedores separates the two modes: while it is True, the list holds a filter set and
' CarregarFornecedor only updates the supplier box without reloading rows. The navigation buttons
' step Reg through the main supplier list. The shared CondImprimir and FiltroArtigoFornecedor
' strings and OrdemImprimir are handed to the Imprimir report dialog.
Imports CrystalDecisions.Shared
Imports ObsaRen

Public Class ArtigosFornecedor
    ''' <summary>
    ''' One sorter instance serves every sort: LVArtigos_ColumnClick changes its column, order and
    ''' comparison flags, and CarregarRegistos detaches and then reattaches it around each reload.
    ''' </summary>
    Private ReadOnly CSListagem As New ListViewSorter
    Private ReadOnly DscParam As New DscParametros
    Private ReadOnly Funções As New Functions With {
        .Produto = Principal.Produto
    }
    Private ReadOnly Propriedades As New ObsaRen.Properties With {
        .Produto = Principal.Produto
    }
    Private ReadOnly FConjuntoFornecedoresArtigo As New ConjuntoFornecedoresArtigo
    ''' <summary>
    ''' Overwritten on Load from Propriedades.Idioma, and passed to DscParam to pick the description
    ''' column in the query and in each row.
    ''' </summary>
    Private Idioma As Integer = 2
    ''' <summary>
    ''' When True, the list shows a filter set, or the supplier box fell back to its previous text,
    ''' so CarregarFornecedor only refreshes the supplier box and LVArtigos_SelectedIndexChanged
    ''' loads the supplier of the selected row.
    ''' </summary>
    Private NFornecedores As Boolean = False
    ''' <summary>
    ''' Reused buffer: CarregarFornecedor sets its CodFornecedor, Funções.CarregarFornecedor fills
    ''' it, and its CodFornecedor and Texto are read back into the supplier box.
    ''' </summary>
    Private RegFornecedor As Functions.Fornecedor
    ''' <summary>
    ''' Zero-based index into Principal.SelFornecedor.LVParam, while TotalReg is that list's count
    ''' taken in AbrirFornecedor; Registo shows Reg + 1 over TotalReg, so Reg 0 of 5 reads "1 / 5".
    ''' </summary>
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' Supplier box text saved on focus, restored on LostFocus when the box is emptied or the
    ''' lookup leaves it empty.
    ''' </summary>
    Private Texto As String = String.Empty
    ''' <summary>
    ''' Table and field the report sorts by, kept in step with the list's sort column and direction.
    ''' </summary>
    Public OrdemImprimir As Functions.OrdemImp
    ''' <summary>
    ''' Shared so other forms can reach the list and the current report filter; CondImprimir holds
    ''' report-formula conditions in {Table.Field} form, each starting with AND.
    ''' </summary>
    Public Shared ListView As System.Windows.Forms.ListView
    Public Shared CondImprimir As String = String.Empty
    Public Shared FiltroArtigoFornecedor As String = String.Empty

    Private Sub ArtigosFornecedor_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form, returning OK.
        If e.KeyCode = Keys.Escape Then DialogResult = DialogResult.OK
    End Sub

    Private Sub ArtigosFornecedor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Read before the columns and the first query, both of which depend on the language.
        Idioma = Propriedades.Idioma

        With Funções
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.RegArtigo)
            Text = .LoadString("F2197")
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
            Fornecedor.Text = .LoadString("F0013")
            Fornecedor.Enabled = False
            IncluirMenuItem.Text = .LoadString("F0047")
            AbrirMenuItem.Text = .LoadString("F0086")
            ExcluirMenuItem.Text = .LoadString("F0089")
            ImprimirMenuItem.Text = .LoadString("F0074")
            ConjuntoMenuItem.Text = .LoadString("F0190")
            LimparFiltroMenuItem.Text = .LoadString("F0002")
        End With

        ' Publishes this form's list through the shared field.
        ListView = LVArtigos

        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False
        ' The shared filters outlive earlier instances of the form, so they are reset on each
        ' load.
        CondImprimir = ""
        FiltroArtigoFornecedor = ""


        ' Starting report order matches the starting list sort, column 3 (description), ascending.
        With OrdemImprimir
            .Tabela = "MestreArtigos"
            .Campo = "DscArtigo"
            .Ordem = SortDirection.AscendingOrder
        End With

        With LVArtigos
            .View = View.Details
            ' Column order must match the SubItems order in CarregarRegistos and the indexes used
            ' in LVArtigos_ColumnClick and ExcluirArtigoFornecedor: 0 supplier, 1 warehouse, 2
            ' article code, 3 description, 5 date, 6 and 7 numbers.
            .Columns.Add(Funções.LoadString("F0013"), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F1943"), 75, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0164"), 110, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0167"), 170, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2183"), 170, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2184"), 120, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2185"), 100, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F2186"), 120, HorizontalAlignment.Right)

            ' Plain text comparison on the description column; the list is still empty, so this
            ' mainly attaches the sorter.
            CSListagem.Numeric = False
            CSListagem.Data = False
            CSListagem.SortColumn = 3
            CSListagem.Order = SortOrder.Ascending
            .ListViewItemSorter = CSListagem
            .Sort()
            .Select()
        End With

        ' Fills the list for the supplier selected in the main supplier list, or clears it when
        ' that list is empty.
        AbrirFornecedor()

        ' Adapts the shared set dialog to this use, hiding controls this form does not use and
        ' moving and resizing the rest to close the gaps.
        With FConjuntoFornecedoresArtigo
            .CBListaArtigos.Visible = False
            .LBLocalizacao.Visible = False
            .Localizacao.Visible = False
            .LBUndArtigo.Location = New Point(445, 180)
            .UndArtigo.Location = New Point(448, 196)
            .DscArtigo.Size = New Size(426, 20)
            .CBArtigosMinimo.Visible = False
            .GBArtigo.Size = New Size(522, 230)
            .GBFornecedor.Location = New Point(12, 274)
            .Size = New Size(562, 498)
        End With
    End Sub

    Private Sub ArtigosFornecedor_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Refits the column widths to the new form size.
        Funções.RedimListView(LVArtigos)
    End Sub

    Private Sub Abrir_Click(sender As Object, e As EventArgs) Handles Abrir.Click, AbrirMenuItem.Click
        If LVArtigos.SelectedItems.Count = 0 Then
            ' Opening needs a selected row; otherwise an information message is shown.
            MsgBox(Funções.LoadString("F0427"), vbInformation, Funções.LoadString("F0020"))
        Else
            AbrirArtigoFornecedor()
        End If
    End Sub

    Private Sub CMListagem_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CMListagem.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        CMListagem.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    Private Sub CodFornecedor_GotFocus(sender As Object, e As EventArgs) Handles CodFornecedor.GotFocus
        ' Kept so LostFocus can put the text back.
        Texto = CodFornecedor.Text
    End Sub

    Private Sub CodFornecedor_KeyDown(sender As Object, e As KeyEventArgs) Handles CodFornecedor.KeyDown
        ' Clearing Texto makes LostFocus, which fires when focus moves to the list, treat any
        ' non-empty text as changed, so Enter always re-runs the lookup and reloads in
        ' single-supplier mode.
        If e.KeyCode = Keys.Enter Then
            Texto = ""
            NFornecedores = False
            LVArtigos.Select()
        End If
    End Sub

    Private Sub CodFornecedor_LostFocus(sender As Object, e As EventArgs) Handles CodFornecedor.LostFocus
        ' An emptied box gets its old text back. Changed text is looked up: Tag keeps the current
        ' code while the text still starts with it, otherwise the typed text becomes the code. For
        ' example, typing "F02" over "F01" has TextChanged clear Tag, so Tag becomes "F02".
        If CodFornecedor.Text = "" Then
            CodFornecedor.Text = Texto
        Else
            If CodFornecedor.Text <> Texto Then
                If CodFornecedor.Tag <> "" Then
                    If Not CodFornecedor.Text.StartsWith(CodFornecedor.Tag) Then CodFornecedor.Tag = CodFornecedor.Text
                Else
                    CodFornecedor.Tag = CodFornecedor.Text
                End If
                NFornecedores = False
                VerificarFornecedor()
                ' The lookup found nothing, so the old text returns and the form switches to set
                ' mode, leaving the rows as loaded.
                If CodFornecedor.Text = "" Then
                    CodFornecedor.Text = Texto
                    NFornecedores = True
                End If
            End If
        End If
    End Sub

    Private Sub CodFornecedor_TextChanged(sender As Object, e As EventArgs) Handles CodFornecedor.TextChanged
        ' Once the text no longer starts with the stored code, Tag is cleared, so LostFocus treats
        ' the typed text as a new code.
        If CodFornecedor.Tag IsNot Nothing AndAlso Not CodFornecedor.Text.StartsWith(CodFornecedor.Tag) Then CodFornecedor.Tag = ""
    End Sub

    Private Sub Conjunto_Click(sender As Object, e As EventArgs) Handles Conjunto.Click, ConjuntoMenuItem.Click
        CarregarConjunto()
    End Sub

    Private Sub Excluir_Click(sender As Object, e As EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click
        ' Deleting requires the same access right that Incluir checks, and a selected row.
        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) Then
            If LVArtigos.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F0427"), vbInformation, Funções.LoadString("F0020"))
            Else
                ExcluirArtigoFornecedor()
            End If
        End If
    End Sub

    Private Sub Imprimir_Click(sender As Object, e As EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click
        ' Printing is refused while the list is empty.
        If LVArtigos.Items.Count = 0 Then
            MsgBox(Funções.LoadString("F2198"), vbInformation, Funções.LoadString("F0020"))
        Else
            ImprimirArtigoFornecedor()
        End If
    End Sub

    Private Sub Incluir_Click(sender As Object, e As EventArgs) Handles Incluir.Click, IncluirMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) Then IncluirArtigoFornecedor()
    End Sub

    Private Sub LimparFiltro_Click(sender As Object, e As EventArgs) Handles LimparFiltro.Click, LimparFiltroMenuItem.Click
        ' Drops the set filter and returns to single-supplier mode on the current Reg of the main
        ' list, or clears everything when that list is empty. Navigation is enabled only when that
        ' list has items.
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False
        NFornecedores = False
        CondImprimir = ""
        FiltroArtigoFornecedor = ""
        If Principal.SelFornecedor.LVParam.Items.Count <> 0 Then
            CarregarFornecedor(Principal.SelFornecedor.LVParam.Items(Reg).Text)
        Else
            CodFornecedor.Tag = ""
            CodFornecedor.Text = ""
            LVArtigos.Items.Clear()
        End If
        MoveFirst.Enabled = Principal.SelFornecedor.LVParam.Items.Count <> 0
        MoveLast.Enabled = Principal.SelFornecedor.LVParam.Items.Count <> 0
        MoveNext.Enabled = Principal.SelFornecedor.LVParam.Items.Count <> 0
        MovePrevious.Enabled = Principal.SelFornecedor.LVParam.Items.Count <> 0
        Registo.Enabled = Principal.SelFornecedor.LVParam.Items.Count <> 0
    End Sub

    Private Sub LVArtigos_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVArtigos.ColumnClick
        ' Each column sets the sorter's comparison mode (date for column 5, numeric for 6 and 7,
        ' text otherwise) and the matching report table and field.
        Select Case e.Column
            Case 0
                CSListagem.Data = False
                CSListagem.Numeric = False
                OrdemImprimir.Tabela = "Art_Fcd"
                OrdemImprimir.Campo = "CodForNcd"

            Case 1
                CSListagem.Data = False
                CSListagem.Numeric = False
                OrdemImprimir.Tabela = "Art_Fcd"
                OrdemImprimir.Campo = "CodArmaze"

            Case 2
                CSListagem.Data = False
                CSListagem.Numeric = False
                OrdemImprimir.Tabela = "Art_Fcd"
                OrdemImprimir.Campo = "CodArtigo"

            Case 3
                CSListagem.Data = False
                CSListagem.Numeric = False
                OrdemImprimir.Tabela = "MestreArtigos"
                OrdemImprimir.Campo = "DscArtigo"

            Case 4
                CSListagem.Data = False
                CSListagem.Numeric = False
                OrdemImprimir.Tabela = "Art_Fcd"
                OrdemImprimir.Campo = "CodArtFcd"

            Case 5
                CSListagem.Data = True
                CSListagem.Numeric = False
                OrdemImprimir.Tabela = "Art_Fcd"
                OrdemImprimir.Campo = "UltCmpArt"

            Case 6
                CSListagem.Data = False
                CSListagem.Numeric = True
                OrdemImprimir.Tabela = "Art_Fcd"
                OrdemImprimir.Campo = "UltCstArt"

            Case 7
                CSListagem.Data = False
                CSListagem.Numeric = True
                OrdemImprimir.Tabela = "Art_Fcd"
                OrdemImprimir.Campo = "PzoEntrga"
        End Select

        ' Clicking the sorted column again reverses both the list and report order; a new column
        ' starts both ascending, so print order follows what is on screen.
        If e.Column = CSListagem.SortColumn Then
            CSListagem.Order = If(CSListagem.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
            OrdemImprimir.Ordem = If(OrdemImprimir.Ordem = SortDirection.AscendingOrder, SortDirection.DescendingOrder, SortDirection.AscendingOrder)
        Else
            CSListagem.SortColumn = e.Column
            CSListagem.Order = SortOrder.Ascending
            OrdemImprimir.Ordem = SortDirection.AscendingOrder
        End If
        LVArtigos.ListViewItemSorter = CSListagem
        LVArtigos.Sort()
    End Sub

    Private Sub LVArtigos_DoubleClick(sender As Object, e As EventArgs) Handles LVArtigos.DoubleClick
        If LVArtigos.SelectedItems.Count <> 0 Then AbrirArtigoFornecedor()
    End Sub

    Private Sub LVArtigos_KeyDown(sender As Object, e As KeyEventArgs) Handles LVArtigos.KeyDown
        If LVArtigos.SelectedItems.Count <> 0 Then
            If e.KeyCode = Keys.Enter Then AbrirArtigoFornecedor()
        End If
    End Sub

    Private Sub LVArtigos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVArtigos.SelectedIndexChanged
        ' Only in set mode: picking a row shows that row's supplier in the box, and
        ' CarregarFornecedor does not reload the list because NFornecedores stays True.
        If NFornecedores AndAlso LVArtigos.SelectedItems.Count <> 0 Then CarregarFornecedor(LVArtigos.SelectedItems(0).Text)
    End Sub

    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click
        ' Each move button beeps at its boundary; otherwise it leaves set mode, reloads the list
        ' for the new supplier and selects that supplier in the main list. For example, MoveNext
        ' from Reg 3 with TotalReg 5 goes to Reg 4, showing "5 / 5", and the next press beeps.
        If Reg = 0 Then
            Beep()
        Else
            Reg = 0
            With Principal.SelFornecedor.LVParam
                NFornecedores = False
                LimparFiltro.Enabled = False
                LimparFiltroMenuItem.Enabled = False
                CarregarFornecedor(.Items(Reg).Text)
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
            End With
            Registo.Text = Reg + 1 & " / " & TotalReg
        End If
    End Sub

    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click
        If Reg = TotalReg - 1 Then
            Beep()
        Else
            Reg = TotalReg - 1
            With Principal.SelFornecedor.LVParam
                NFornecedores = False
                LimparFiltro.Enabled = False
                LimparFiltroMenuItem.Enabled = False
                CarregarFornecedor(.Items(Reg).Text)
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
            End With
            Registo.Text = Reg + 1 & " / " & TotalReg
        End If
    End Sub

    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click
        If Reg = TotalReg - 1 Then
            Beep()
        Else
            Reg += 1
            With Principal.SelFornecedor.LVParam
                NFornecedores = False
                LimparFiltro.Enabled = False
                LimparFiltroMenuItem.Enabled = False
                CarregarFornecedor(.Items(Reg).Text)
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
            End With
            Registo.Text = Reg + 1 & " / " & TotalReg
        End If
    End Sub

    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click
        If Reg = 0 Then
            Beep()
        Else
            Reg -= 1
            With Principal.SelFornecedor.LVParam
                NFornecedores = False
                LimparFiltro.Enabled = False
                LimparFiltroMenuItem.Enabled = False
                CarregarFornecedor(.Items(Reg).Text)
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
            End With
            Registo.Text = Reg + 1 & " / " & TotalReg
        End If
    End Sub

    Public Sub AbrirArtigoFornecedor()
        ' Opens the record dialog in view mode with warehouse "<-->", then returns focus to the
        ' list; the list is not reloaded here.
        Dim RegArtigoFornecedor As New RegFornecedorArtigo With {
            .Tag = "AbrirArtigoFornecedor",
            .CodArmaze = "<-->"
        }
        RegArtigoFornecedor.ShowDialog()
        RegArtigoFornecedor.Dispose()
        LVArtigos.Select()
        LVArtigos.Focus()
    End Sub

    Public Sub AbrirFornecedor()
        With Principal.SelFornecedor.LVParam
            ' TotalReg is taken here only. A selected main-list item sets Reg; otherwise the item
            ' at the current Reg, which is 0 on first load, is selected.
            TotalReg = .Items.Count
            If TotalReg <> 0 Then
                If .SelectedItems.Count <> 0 Then
                    Reg = .SelectedItems.Item(0).Index
                Else
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End If
                Registo.Text = Reg + 1 & " / " & TotalReg
                CarregarFornecedor(.Items(Reg).Text)
            Else
                CodFornecedor.Tag = ""
                CodFornecedor.Text = ""
                LVArtigos.Items.Clear()
                ' With Reg still 0 this shows "0 / 0", and all navigation is disabled.
                Registo.Text = Reg & " / " & TotalReg
                MoveFirst.Enabled = False
                MoveLast.Enabled = False
                MoveNext.Enabled = False
                MovePrevious.Enabled = False
                Registo.Enabled = False
            End If
        End With
    End Sub

    Public Sub CarregarConjunto()
        ' Acts only when the set dialog returns OK. The supplier box is cleared and the report
        ' condition comes from the dialog, then gets a warehouse OR-group for users other than
        ' CYBEREN.
        Dim listaArmazens As New List(Of String)
        FConjuntoFornecedoresArtigo.Tag = "ArtigosFornecedor"
        If FConjuntoFornecedoresArtigo.ShowDialog = DialogResult.OK Then
            LVArtigos.Items.Clear()

            CodFornecedor.Tag = ""
            CodFornecedor.Text = ""
            If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                listaArmazens.AddRange(Funções.CarregarUtilizadorArmazens(Principal.Utilizador))
            End If
            CondImprimir = FConjuntoFornecedoresArtigo.CondImprimir
            FiltroArtigoFornecedor = FConjuntoFornecedoresArtigo.FiltroFornecedoresArtigo
            If Principal.Utilizador.CodFuncionario <> "CYBEREN" AndAlso listaArmazens.Count <> 0 Then
                CondImprimir &= " AND ("
                For Each Armazem As String In listaArmazens
                    ' The first term has no OR prefix because the text still ends with "AND (";
                    ' for warehouses A and B the group tests A, then B, then "<-->", and closes
                    ' the parenthesis.
                    CondImprimir &= If(CondImprimir.EndsWith("AND ("), "", "OR ") & "{Art_Fcd.CodArmaze} = '" & Funções.FixString(Armazem) & "' "
                Next
                CondImprimir = CondImprimir.Trim & "OR {Art_Fcd.CodArmaze} = '<-->')"
            End If

            ' Set mode must be on before CarregarRegistos and CarregarFornecedor, so the supplier
            ' lookup below does not replace the filtered rows.
            NFornecedores = True
            ' The dialog's condition is appended after the query's WHERE clause, so it must begin
            ' with AND.
            CarregarRegistos(FConjuntoFornecedoresArtigo.Condição)
            With LVArtigos
                ' A non-zero count is True: the first row is selected and its supplier shown.
                If .Items.Count Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                    CarregarFornecedor(.Items(0).Text)
                End If
            End With
            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True
            ' Supplier navigation does not apply to a filter set.
            MoveFirst.Enabled = False
            MoveLast.Enabled = False
            MoveNext.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False
        End If
    End Sub

    Public Sub CarregarFornecedor(Fornecedor As String)
        ' Tag receives the code as returned by the lookup, and the box shows the supplier text in
        ' upper case.
        With RegFornecedor
            .CodFornecedor = Fornecedor
            Funções.CarregarFornecedor(RegFornecedor)
            CodFornecedor.Tag = .CodFornecedor
            CodFornecedor.Text = .Texto.ToUpper
        End With
        ' In single-supplier mode the report condition and filter text are rebuilt for this
        ' supplier, then the rows are reloaded.
        If Not NFornecedores Then
            If CodFornecedor.Tag <> "" Then
                CondImprimir = "AND {Art_fcd.CodForNcd} = '" & Funções.FixString(CodFornecedor.Tag) & "' "
                ' As the list, a user other than CYBEREN sees only his warehouses and "<-->".
                If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                    ' With warehouses A and B this appends "AND ({Art_Fcd.CodArmaze} = 'A' OR
                    ' {Art_Fcd.CodArmaze} = 'B' OR {Art_Fcd.CodArmaze} = '<-->') "; with no
                    ' warehouses only the "<-->" test remains.
                    CondImprimir &= "AND (" & String.Concat(Funções.CarregarUtilizadorArmazens(Principal.Utilizador).Select(Function(X) "{Art_Fcd.CodArmaze} = '" & Funções.FixString(X) & "' OR ")) &
                        "{Art_Fcd.CodArmaze} = '<-->') "
                End If
                FiltroArtigoFornecedor = Funções.LoadString("F2208") & " " & CodFornecedor.Text
            End If
            ' SQL uses plain Table.Field names, while the report condition above uses braces.
            CarregarRegistos("AND Art_Fcd.CodForNcd = '" & Funções.FixString(CodFornecedor.Tag) & "'")
        End If
    End Sub

    Public Sub CarregarRegistos(Condicao As String)
        Dim SQL As String = String.Empty
        Dim listaArmazens As New List(Of String)
        Dim listaItems As New List(Of ListViewItem)
        Dim Flag As Boolean = False

        ' The sorter is detached so items are not sorted while they are added, and DoEvents
        ' repaints the cleared list and status before the query runs.
        Cursor = Cursors.WaitCursor
        LVArtigos.Items.Clear()
        LVArtigos.ListViewItemSorter = Nothing
        StatusLabel.Text = ""
        Application.DoEvents()

        ' The user's warehouses are loaded once per call for the row filter below.
        If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
            listaArmazens.AddRange(Funções.CarregarUtilizadorArmazens(Principal.Utilizador))
        End If

        ' DISTINCT with LEFT JOINs; only suppliers whose CodTipEnt is 'F' are kept. Condicao is
        ' appended right after "WHERE ... 'F' ", so it must start with AND. When NroNormaMateriais
        ' is non-zero, rows are further limited to ARQ03Func entries of this user, matched on the
        ' article's class, family and subfamily.
        SQL = "SELECT DISTINCT Art_Fcd.CodForNCd, Art_Fcd.CodArmaze, Art_Fcd.CodArtigo," & DscParam.DscMestreArtigos(Idioma) & ", Art_Fcd.CodArtFcd, Art_Fcd.UltCmpArt, Art_Fcd.UltCstArt, Art_Fcd.PzoEntrga FROM (((Art_Fcd LEFT JOIN MestreArtigos ON Art_Fcd.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN Forneced ON Art_Fcd.CodForNcd = Forneced.CodForNcd) LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) WHERE Forneced.CodTipEnt = 'F' " & Condicao & If(Principal.Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "")

        ' The Using block disposes the dataset; a non-zero table count is True.
        Using DsArtFor As DataSet = Funções.BDSelect(SQL)
            If DsArtFor.Tables.Count Then
                Try
                    For Each RowArtFornecedor As DataRow In DsArtFor.Tables(0).Rows
                        ' Warehouse rights are applied here rather than in the SQL. Users other
                        ' than "CYBEREN" see rows stored with "<-->" or with a warehouse in their
                        ' list. A null or empty warehouse is never shown to them.
                        If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                            Flag = False
                            If Not RowArtFornecedor.IsNull("CodArmaze") AndAlso RowArtFornecedor("CodArmaze") = "<-->" Then
                                Flag = True
                            Else
                                If Not RowArtFornecedor.IsNull("CodArmaze") AndAlso RowArtFornecedor("CodArmaze") <> "" AndAlso listaArmazens.FirstOrDefault(Function(X) X = RowArtFornecedor("CodArmaze")) IsNot Nothing Then Flag = True
                            End If
                        Else
                            Flag = True
                        End If
                        If Flag Then
                            ' Item text is the supplier code, and subitems follow column order.
                            ' "<-->" shows as an empty warehouse, the date uses
                            ' Propriedades.DateFormat plus hours and minutes, cost has three
                            ' decimals with grouping (1234.5 gives 1,234.500 under a
                            ' comma-grouping culture), and lead time is two digits (7 gives 07).
                            Dim ItemArtigo As New ListViewItem With {.Text = If(Not RowArtFornecedor.IsNull("CodForNcd"), RowArtFornecedor("CodForNcd"), "")}
                            With ItemArtigo.SubItems
                                .Add(If(Not RowArtFornecedor.IsNull("CodArmaze"), Replace(RowArtFornecedor("CodArmaze"), "<-->", ""), ""))
                                .Add(If(Not RowArtFornecedor.IsNull("CodArtigo"), RowArtFornecedor("CodArtigo"), ""))
                                .Add(DscParam.DscMestreArtigos(RowArtFornecedor, Idioma, False))
                                .Add(If(Not RowArtFornecedor.IsNull("CodArtFcd"), RowArtFornecedor("CodArtFcd"), ""))
                                .Add(If(RowArtFornecedor.IsNull("UltCmpArt"), "", CDate(RowArtFornecedor("UltCmpArt")).ToString(Propriedades.DateFormat & " HH:mm")))
                                .Add(CDbl(If(Not RowArtFornecedor.IsNull("UltCstArt"), RowArtFornecedor("UltCstArt"), 0)).ToString("#,##0.000"))
                                .Add(CDbl(If(Not RowArtFornecedor.IsNull("PzoEntrga"), RowArtFornecedor("PzoEntrga"), 0)).ToString("00"))
                            End With
                            listaItems.Add(ItemArtigo)
                        End If
                    Next
                    ' Items are added in one batch, so if an error occurs in the loop, none of the
                    ' collected rows reach the list.
                    LVArtigos.Items.AddRange(listaItems.ToArray)
                Catch EX As Exception
                    ' Any error while building rows is shown in the Erro dialog with its message.
                    Dim RegErro As New Erro With {
                        .Produto = Principal.Produto
                    }
                    RegErro.CodErro.Text = EX.Message
                    RegErro.ShowDialog()
                    RegErro.Dispose()
                End Try
            End If
            DsArtFor.Clear()
        End Using

        With LVArtigos
            ' The sorter is reattached and applied with the current column and order, then the
            ' first row is selected and the count shown.
            .ListViewItemSorter = CSListagem
            .Sort()
            If .Items.Count Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0431"), "")
            .Select()
            .Focus()
        End With

        ' Columns are refitted to the newly loaded content.
        Funções.RedimListView(LVArtigos)
        Cursor = Cursors.Default

    End Sub

    Public Sub ExcluirArtigoFornecedor()
        Dim SQL As String = String.Empty

        With LVArtigos
            ' The confirmation shows supplier, article code, description and, only when present,
            ' the warehouse; vbDefaultButton2 makes No the default.
            If MsgBox(Funções.LoadString("F0410") & " " & .SelectedItems.Item(0).Text & " " & Funções.LoadString("F1788") & " " & .SelectedItems.Item(0).SubItems.Item(2).Text & " - " & .SelectedItems.Item(0).SubItems.Item(3).Text & " " & If(.SelectedItems.Item(0).SubItems.Item(1).Text <> "", Funções.LoadString("F2960") & " " & .SelectedItems.Item(0).SubItems.Item(1).Text, "") & "?", vbYesNo + vbQuestion + vbDefaultButton2, Funções.LoadString("F0020")) = vbYes Then
                ' The key is article, warehouse and supplier; an empty displayed warehouse maps
                ' back to the stored "<-->".
                SQL = "DELETE FROM Art_Fcd WHERE CodArtigo = '" & Funções.FixString(.SelectedItems.Item(0).SubItems.Item(2).Text) & "' AND CodArmaze = '" & Funções.FixString(If(.SelectedItems.Item(0).SubItems.Item(1).Text <> "", .SelectedItems.Item(0).SubItems.Item(1).Text, "<-->")) & "' AND CodForNcd = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "' "
                If Funções.BDDelete(SQL) Then
                    Dim RegIndex As Integer = .SelectedItems.Item(0).Index
                    ' After removal the same index is selected, or the last row when the removed
                    ' row was last: deleting index 4 of 5 leaves 4 rows and selects index 3.
                    .Items.RemoveAt(RegIndex)
                    If .Items.Count Then
                        If .Items.Count <= RegIndex Then
                            RegIndex = .Items.Count - 1
                        End If
                        .Items(RegIndex).Selected = True
                        .Items(RegIndex).Focused = True
                        .Items(RegIndex).EnsureVisible()
                    End If
                    StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0431"), "")
                End If
            End If
            .Select()
            .Focus()
        End With
    End Sub

    Public Sub ImprimirArtigoFornecedor()
        With New Imprimir With {
            .Tag = "ArtigosFornecedor",
            .Condição = CondImprimir & If(Principal.Utilizador.NroNormaMateriais <> 0, "AND {ARQ03Func.CodFunCnr} = '" & Funções.FixString(
                                                                                             Principal.Utilizador.CodFuncionario) & "' ", ""),
            .Filtro = FiltroArtigoFornecedor,
            .OrdImprimir = OrdemImprimir
            }
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Opens the record dialog in insert mode, pre-filled with the current supplier code through
    ''' its CodFornecedor.Tag.
    ''' </summary>
    Public Sub IncluirArtigoFornecedor()
        With New RegFornecedorArtigo With {
            .Tag = "IncluirArtigoFornecedor",
            .CodArmaze = "<-->"
        }
            .CodFornecedor.Tag = CodFornecedor.Tag
            .ShowDialog()
            .Dispose()
        End With
        ' The list is not reloaded here, only the count text is refreshed.
        StatusLabel.Text = If(LVArtigos.Items.Count <> 0, LVArtigos.Items.Count & " " & Funções.LoadString("F0431"), "")
        LVArtigos.Select()
        LVArtigos.Focus()
    End Sub

    Public Sub VerificarFornecedor()
        With Principal.SelFornecedor.LVParam
            If .Items.Count <> 0 Then
                ' FindItemWithText matches by prefix, so the ElseIf below checks for an exact
                ' match: with Tag "F1" and only "F10" in the list, the supplier counts as not
                ' found.
                Dim item As ListViewItem = .FindItemWithText(CodFornecedor.Tag)

                If item Is Nothing Then
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False
                    LimparFiltro.Enabled = True
                    LimparFiltroMenuItem.Enabled = True
                ElseIf item.Text = CodFornecedor.Tag Then
                    ' Exact match: Reg follows the found item and navigation is enabled, while
                    ' Limpar Filtro is disabled.
                    Reg = item.Index
                    Registo.Text = Reg + 1 & " / " & TotalReg
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    MoveFirst.Enabled = True
                    MoveLast.Enabled = True
                    MoveNext.Enabled = True
                    MovePrevious.Enabled = True
                    Registo.Enabled = True
                    LimparFiltro.Enabled = False
                    LimparFiltroMenuItem.Enabled = False
                Else
                    ' A prefix-only match is treated like no match: navigation is off and Limpar
                    ' Filtro is on.
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False
                    LimparFiltro.Enabled = True
                    LimparFiltroMenuItem.Enabled = True
                End If
            Else
                LimparFiltro.Enabled = True
                LimparFiltroMenuItem.Enabled = True
            End If
        End With
        ' Runs in every case, loading the supplier and, outside set mode, its rows.
        CarregarFornecedor(CodFornecedor.Tag)
    End Sub
End Class
