' Shows the stock of one article code in each warehouse, with a total and a weighted average cost,
' plus the article's substitutes, and lets the user step through the articles of a list held by
' another form. Before Load the caller sets Tag, and for some modes TipoMaterial; Load picks the
' matching Abrir routine, which reads that list, sets Reg and TotalReg and calls CarregarArtigo.
' CarregarArtigo resolves the code through Funções, fills the warehouse list through
' CarregarRegistos and the substitutes through CarregarArtigosSubstitutos, and stores the shared
' print condition and caption that ImprimirStocks later passes on. The CodArtigo box keeps the
' loaded code in its Tag and the display text in its Text, and the navigation buttons move Reg and
' reload. In the two request modes, a confirmed Substituir closes the form with OK while a
' substitute is selected, and LV1 points at that list.
Imports GalteTra
Imports ObsaRen
Imports System.ComponentModel
Imports WindowsControl
Imports CrystalDecisions.Shared

Public Class StockArmazens

    ' Paramêtros
    Private ReadOnly DscParam As New DscParametros
    ''' <summary>
    ''' Sorter for the warehouse list. Its SortColumn and Order outlive each reload, because
    ''' CarregarRegistos detaches it while filling and attaches it again afterwards, so a sort
    ''' picked by a column click carries over to the next article.
    ''' </summary>
    Private ReadOnly CSArmazens As New ListViewSorter
    ''' <summary>
    ''' Sorter for the substitutes list; CarregarArtigosSubstitutos detaches and reattaches it the
    ''' same way, so the chosen column and direction survive reloads.
    ''' </summary>
    Private ReadOnly CSSubstitutos As New ListViewSorter
    ''' <summary>
    ''' Both helpers are built for the product held by Principal; Funções supplies text by key,
    ''' database selects, quote escaping, column fitting and article loading, and Propriedades
    ''' supplies language, material parameters, warehouse and database engine.
    ''' </summary>
    Private ReadOnly Funções As New ObsaRen.Functions() With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New ObsaRen.Properties() With {.Produto = Principal.Produto}

    ''' <summary>
    ''' Shared across all instances and overwritten by each CarregarArtigo call, so the print dialog
    ''' always receives the selection formula of the last article loaded in any instance.
    ''' </summary>
    Public Shared CondImprimir As String = String.Empty
    ''' <summary>
    ''' Caption for the printout: a keyed label, a colon and the displayed code text, also set in
    ''' CarregarArtigo and read by ImprimirStocks.
    ''' </summary>
    Public Shared FiltroStock As String = String.Empty

    ''' <summary>
    ''' Caret positions at which CodArtigo_KeyUp appends a dot. They stay 0 unless Load finds
    ''' PontosAutoCodArtigo set, and KeyUp checks the same flag.
    ''' </summary>
    Private NClasse As Integer = 0
    Private NFamilia As Integer = 0
    Private NSubFamilia As Integer = 0
    ''' <summary>
    ''' Holds 2 only until Load copies Propriedades.Idioma; passed to DscParam.DscMestreArtigos to
    ''' pick the description used in the substitutes query and rows.
    ''' </summary>
    Private Idioma As Integer = 2

    ''' <summary>
    ''' Replaced in Load by the properties' copy; its segment digit counts drive the dot positions.
    ''' </summary>
    Private MateriaisParam As New MateriaisParam
    ''' <summary>
    ''' Name of the list that last received focus, set by the two GotFocus handlers;
    ''' SCStocks_MouseUp uses it to give focus back after a splitter drag. It is empty until either
    ''' list has been focused.
    ''' </summary>
    Private ObjPrincipal As String = String.Empty

    ''' <summary>
    ''' Reg is the zero-based index of the current article in the caller's list and TotalReg that
    ''' list's count taken when the form opened; the counter shows Reg + 1 over TotalReg.
    ''' </summary>
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' Code box text captured on focus. LostFocus reloads only when the text differs from it and
    ''' restores it when the box is emptied; Enter sets it to "" to force a reload.
    ''' </summary>
    Private Texto As String = String.Empty

    ''' <summary>
    ''' Passed to Funções.CarregarArtigo, which fills it; its CodArtigo and Texto then set the code
    ''' box Tag and Text.
    ''' </summary>
    Private RegArtigo As ObsaRen.Functions.Artigo

    ' Variáveis Públicas

    Public CodIntPedidoMat As Integer
    ''' <summary>
    ''' Index of the current row in PedidosMat.ListView for PedidoArmazemArtigo mode; -1 when that
    ''' list has no rows.
    ''' </summary>
    Public SelRegisto As Integer
    ''' <summary>
    ''' Set by the caller. Navigation and AbrirArtigoSeleccionar test for "ArtigosArmazem" and
    ''' "NormaMateriais", while SeleccionarArtigo tests for "Armazem" and "MestreArtigos"; any other
    ''' value makes those branches do nothing.
    ''' </summary>
    Public TipoMaterial As String
    ''' <summary>
    ''' Assigned LVSubstitutos in Load, so the substitutes list, and the item selected when
    ''' Substituir returns OK, can be reached through this public field.
    ''' </summary>
    Public LV1 As ListView
    ''' <summary>
    ''' Table, field and direction for the printed report. Load and LVArmazens_ColumnClick keep it
    ''' in step with the warehouse list's sort, and ImprimirStocks passes it to the print dialog.
    ''' </summary>
    Public OrdemImprimir As ObsaRen.Functions.OrdemImp

    ''' <summary>
    ''' The loaders use ImageIndex 0 to 4 for these five images by position: 0 to 2 for stock above
    ''' the minimum, between safety stock and minimum, and at or below safety stock; 3 when no
    ''' minimum is set; 4 when FlgArtIna is set.
    ''' </summary>
    Public Sub New()

        InitializeComponent()

        ' Verificação do Picture Box
        With ImageList
            .Images.Add("0", My.Resources.ArtigoVerde)
            .Images.Add("1", My.Resources.ArtigoAmarelo)
            .Images.Add("2", My.Resources.ArtigoVermelho)
            .Images.Add("3", My.Resources.RegArtigo)
            .Images.Add("4", My.Resources.RegArtigoBloq)
        End With

    End Sub

#Region "SubProcedimentos"

    ''' <summary>
    ''' Setting DialogResult on a form shown with ShowDialog closes it, so Escape cancels the form.
    ''' </summary>
    Private Sub StockArmazens_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then
            DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If

    End Sub

    ''' <summary>
    ''' Order matters here: properties are read first because the dot positions and the substitutes
    ''' query depend on them; columns and sorters are set up before the Abrir routines, because the
    ''' loaders reattach the sorters and refit the columns; the Tag dispatch comes last.
    ''' </summary>
    Private Sub StockArmazens_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Idioma
        Idioma = Propriedades.Idioma

        ' Parametros
        MateriaisParam = Propriedades.MateriaisParam

        ' Localização do Texto dos Objectos
        With Funções

            ' Texto do Form
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Armazem)
            Text = .LoadString("F1973")

            ' Barra de Ferramentas
            Imprimir.Text = .LoadString("F0074")
            MoveFirst.Text = .LoadString("F0186")
            MovePrevious.Text = .LoadString("F0187")
            MoveNext.Text = .LoadString("F0188")
            MoveLast.Text = .LoadString("F0189")
            Artigo.Text = .LoadString("F0045")

            LBExistencia.Text = .LoadString("F1951") + ":"
            LBCustoMedio.Text = .LoadString("F1959") + ":"

            ImprimirMenuItem.Text = .LoadString("F0074")

        End With

        ' Parametrizações de acordo com o ficheiro de propriedades
        If Propriedades.PontosAutoCodArtigo Then
            ' Each later position adds 1 for the dot typed before its segment. Example: class 2,
            ' family 3 and subfamily 2 digits give NClasse 2, NFamilia 2 + 1 + 3 = 6 and
            ' NSubFamilia 6 + 1 + 2 = 9, which is where "AB.CDE.FG" reaches each boundary.
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If

        ' Colunas da Listagem de Armazens
        With LVArmazens
            .View = View.Details
            ' Column order must match the order in which CarregarRegistos adds CodArmaze,
            ' DscArmaze, LocLzcArt, SldExsArt, UndArtigo and CstMedArt, and the case numbers in
            ' LVArmazens_ColumnClick.
            .Columns.Add(Funções.LoadString("F0181"), 110, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 205, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2018"), 205, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F1951"), 100, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0166"), 40, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F1959"), 100, HorizontalAlignment.Right)
            ' The first sort is on column 0 ascending with both flags off; LVArmazens_ColumnClick
            ' turns Numeric on for the two number columns.
            CSArmazens.Data = False
            CSArmazens.Numeric = False
            CSArmazens.SortColumn = 0
            CSArmazens.Order = SortOrder.Ascending
            .ListViewItemSorter = CSArmazens
            .Sort()
            .Select()
            .SetSortIcon(CSArmazens.SortColumn, CSArmazens.Order)
            Funções.RedimListView(LVArmazens)
        End With

        ' Colunas da Listagem de Artigos Substitutos
        LV1 = LVSubstitutos

        With LVSubstitutos
            .View = View.Details
            ' Column order must match the order in which CarregarArtigosSubstitutos adds
            ' CodArtSbs, the description, TxtArtSbs, CodArmaze, SldExsArt, UndArtigo and
            ' CstMedArt, and the cases in LVSubstitutos_ColumnClick.
            .Columns.Add(Funções.LoadString("F3161"), 110, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 180, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F3160"), 170, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F1943"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F1951"), 80, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0166"), 40, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0200"), 100, HorizontalAlignment.Right)
            CSSubstitutos.SortColumn = 0
            CSSubstitutos.Data = False
            CSSubstitutos.Numeric = False
            CSSubstitutos.Order = SortOrder.Ascending
            .ListViewItemSorter = CSSubstitutos
            .Sort()
            .SetSortIcon(CSSubstitutos.SortColumn, CSSubstitutos.Order)
            Funções.RedimListView(LVSubstitutos)
        End With

        ' Matches the warehouse list's starting sort on column 0 ascending, so a printout made
        ' before any column click has the same order as the screen.
        With OrdemImprimir
            .Tabela = "Artigos"
            .Campo = "CodArmaze"
            .Ordem = SortDirection.AscendingOrder
        End With

        ' In every mode except the two request modes the Substituir button, menu item and
        ' separators are hidden. In every mode except EcraPrincipal the code box and selector
        ' button are disabled, so the article changes only through navigation.
        If Tag = "ArtigosAplicados" Then
            Substituir.Visible = False
            Sep1.Visible = False
            SubstituirMenuItem.Visible = False
            Sep1MenuItem.Visible = False
            Artigo.Enabled = False
            CodArtigo.Enabled = False
            AbrirArtigoAplicado()
        End If

        ' The code box stays enabled here because VerificarArtigoEcraPrincipal matches a typed
        ' code against Principal.ListView, the same list this mode navigates.
        If Tag = "EcraPrincipal" Then
            Substituir.Visible = False
            Sep1.Visible = False
            SubstituirMenuItem.Visible = False
            Sep1MenuItem.Visible = False
            AbrirArtigoEcraPrincipal()
        End If

        If Tag = "ObjectosAplicados" Then
            Substituir.Visible = False
            Sep1.Visible = False
            SubstituirMenuItem.Visible = False
            Sep1MenuItem.Visible = False
            Artigo.Enabled = False
            CodArtigo.Enabled = False
            AbrirArtigoObjectoAplicado()
        End If

        ' Substituir stays visible in the request modes; CarregarArtigo enables it per article
        ' from VerificarArtigoSubstituir.
        If Tag = "PedidoArmazem" Then
            Artigo.Enabled = False
            CodArtigo.Enabled = False
            AbrirArtigoPedidoArmazem()
        End If

        If Tag = "PedidoArmazemArtigo" Then
            Artigo.Enabled = False
            CodArtigo.Enabled = False
            AbrirArtigoPedidoArmazemArtigo()
        End If

        ' AbrirArtigoSeleccionar branches on TipoMaterial, so the caller must set it before
        ' showing the form in this mode.
        If Tag = "SeleccionarArtigo" Then
            Substituir.Visible = False
            Sep1.Visible = False
            SubstituirMenuItem.Visible = False
            Sep1MenuItem.Visible = False
            Artigo.Enabled = False
            CodArtigo.Enabled = False
            AbrirArtigoSeleccionar()
        End If

    End Sub

    ''' <summary>
    ''' Refits the columns of both lists to their new widths.
    ''' </summary>
    Private Sub StockArmazens_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Funções.RedimListView(LVArmazens)
        Funções.RedimListView(LVSubstitutos)
    End Sub

    Private Sub Artigo_Click(sender As Object, e As EventArgs) Handles Artigo.Click
        SeleccionarArtigo()
    End Sub

    Private Sub CMListagem_Opening(sender As Object, e As CancelEventArgs) Handles CMListagem.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        ' MousePosition is in screen coordinates, so the menu opens at the pointer however the
        ' opening was raised.
        CMListagem.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    Private Sub CodArtigo_GotFocus(sender As Object, e As EventArgs) Handles CodArtigo.GotFocus

        ' Keeps the text present on entry, so LostFocus can detect a change or an emptied box.
        Texto = CodArtigo.Text

    End Sub

    Private Sub CodArtigo_KeyDown(sender As Object, e As KeyEventArgs) Handles CodArtigo.KeyDown
        ' Clearing Texto makes any non-empty text count as changed, and moving focus to the
        ' warehouse list raises LostFocus, so Enter reloads the typed code even when it was not
        ' edited.
        If e.KeyCode = Keys.Enter Then
            Texto = ""
            LVArmazens.Select()
        ElseIf e.KeyCode = Keys.F4 Then
            ' F4 opens the same article selector as the toolbar button.
            SeleccionarArtigo()
        End If
    End Sub

    Private Sub CodArtigo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodArtigo.KeyPress
        ' A typed dot clears the Tag, so the next LostFocus takes the whole typed text as the
        ' code. Dots added by KeyUp set Text directly and do not pass through here.
        If e.KeyChar = "." Then
            CodArtigo.Tag = ""
        End If
    End Sub

    Private Sub CodArtigo_KeyUp(sender As Object, e As KeyEventArgs) Handles CodArtigo.KeyUp

        ' A dot is added only when the caret sits at the end of the text exactly on a segment
        ' boundary, and never after Back, Left or Right, so deleting a dot does not bring it back
        ' at once. Example with NClasse 2: typing the second character of "AB" leaves the caret at
        ' 2 with length 2, and the text becomes "AB.".
        If Propriedades.PontosAutoCodArtigo Then
            If (e.KeyCode <> Keys.Back) And (e.KeyCode <> Keys.Left) And (e.KeyCode <> Keys.Right) Then
                If CodArtigo.SelectionStart = NClasse And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    CodArtigo.Text = CodArtigo.Text & "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                ElseIf CodArtigo.SelectionStart = NFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    CodArtigo.Text = CodArtigo.Text & "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                ElseIf CodArtigo.SelectionStart = NSubFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    CodArtigo.Text = CodArtigo.Text & "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Empty text restores the text from focus time. Otherwise a change decides which code to load:
    ''' the Tag is kept while the text still starts with it, and is replaced by the text when it is
    ''' empty or no longer a prefix. Example: Tag "AB1" and typed text "XY" give Tag "XY", and that
    ''' code is then looked up and loaded.
    ''' </summary>
    Private Sub CodArtigo_LostFocus(sender As Object, e As EventArgs) Handles CodArtigo.LostFocus

        ' Campo ficou vazio
        If CodArtigo.Text = "" Then
            CodArtigo.Text = Texto
        Else
            If CodArtigo.Text <> Texto Then
                If CodArtigo.Tag <> "" Then
                    If Not CodArtigo.Text.StartsWith(CodArtigo.Tag) Then
                        CodArtigo.Tag = CodArtigo.Text
                    End If
                Else
                    CodArtigo.Tag = CodArtigo.Text
                End If
                VerificarArtigoEcraPrincipal()
                ' CarregarArtigo replaces the text with the loaded article's text, so an empty
                ' result here brings back what the box showed before editing.
                If CodArtigo.Text = "" Then
                    CodArtigo.Text = Texto
                End If
            End If
        End If

    End Sub

    Private Sub CodArtigo_TextChanged(sender As Object, e As EventArgs) Handles CodArtigo.TextChanged
        ' Once the text stops starting with the loaded code, the Tag is dropped, and LostFocus
        ' then uses the typed text as the new code.
        If Not String.IsNullOrEmpty(CodArtigo.Tag) Then
            If Not CodArtigo.Text.StartsWith(CodArtigo.Tag) Then
                CodArtigo.Tag = ""
            End If
        End If
    End Sub

    Private Sub CustoMedio_Paint(sender As Object, e As PaintEventArgs) Handles CustoMedio.Paint, Existencia.Paint

        ' Handles the paint of both the average cost and stock panels; subtracting 1 from width
        ' and height keeps the right and bottom edges of the rectangle inside the panel.
        Dim Quadrado As New Rectangle(0, 0, sender.width - 1, sender.height - 1)

        e.Graphics.DrawRectangle(Pens.CadetBlue, Quadrado)

    End Sub

    Private Sub Imprimir_Click(sender As Object, e As EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click

        ' Printing runs only when the current article has at least one warehouse row; otherwise a
        ' keyed message is shown.
        If LVArmazens.Items.Count <> 0 Then
            ImprimirStocks()
        Else
            MsgBox(Funções.LoadString("F2020"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
        End If

    End Sub

    Private Sub LVArmazens_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVArmazens.ColumnClick
        ' Each column chooses both the comparison mode for the screen sort and the table and field
        ' for the report order, so the printout sorts like the screen; only columns 3 and 5, stock
        ' and average cost, compare as numbers.
        Select Case e.Column
            Case 0
                CSArmazens.Data = False
                CSArmazens.Numeric = False
                OrdemImprimir.Tabela = "Artigos"
                OrdemImprimir.Campo = "CodArmaze"
            Case 1
                CSArmazens.Data = False
                CSArmazens.Numeric = False
                OrdemImprimir.Tabela = "Armazem"
                OrdemImprimir.Campo = "DscArmaze"
            Case 2
                CSArmazens.Data = False
                CSArmazens.Numeric = False
                OrdemImprimir.Tabela = "Artigos"
                OrdemImprimir.Campo = "LocLzcArt"
            Case 3
                CSArmazens.Data = False
                CSArmazens.Numeric = True
                OrdemImprimir.Tabela = "Artigos"
                OrdemImprimir.Campo = "SldExsArt"
            Case 4
                CSArmazens.Data = False
                CSArmazens.Numeric = False
                OrdemImprimir.Tabela = "MestreArtigos"
                OrdemImprimir.Campo = "UndArtigo"
            Case 5
                CSArmazens.Data = False
                CSArmazens.Numeric = True
                OrdemImprimir.Tabela = "Artigos"
                OrdemImprimir.Campo = "CstMedArt"
        End Select

        ' Clicking the current column flips the screen order and the report direction together;
        ' another column starts both ascending. Example: a first click on column 3 while sorted on
        ' 0 gives ascending, and a second click on column 3 gives descending.
        If e.Column = CSArmazens.SortColumn Then
            CSArmazens.Order = If(CSArmazens.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
            OrdemImprimir.Ordem = If(OrdemImprimir.Ordem = SortDirection.AscendingOrder, SortDirection.DescendingOrder, SortDirection.AscendingOrder)
        Else
            CSArmazens.SortColumn = e.Column
            CSArmazens.Order = SortOrder.Ascending
            OrdemImprimir.Ordem = SortDirection.AscendingOrder
        End If
        ' The sorter is reassigned before Sort so the changed flags and column take effect, and
        ' the header icon follows the new state.
        LVArmazens.ListViewItemSorter = CSArmazens
        LVArmazens.Sort()
        LVArmazens.SetSortIcon(CSArmazens.SortColumn, CSArmazens.Order)

    End Sub

    Private Sub LVArmazens_GotFocus(sender As Object, e As EventArgs) Handles LVArmazens.GotFocus
        ' Records this list for SCStocks_MouseUp. In the request modes the Substituir menu item
        ' and its separator are hidden while this list has focus, so the context menu offers it
        ' only over substitutes.
        ObjPrincipal = LVArmazens.Name

        If Tag = "PedidoArmazem" Or Tag = "PedidoArmazemArtigo" Then
            SubstituirMenuItem.Visible = False
            Sep1MenuItem.Visible = False
        End If
    End Sub

    Private Sub LVSubstitutos_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVSubstitutos.ColumnClick
        ' Only columns 4 and 6, stock and the last value column, compare as numbers. This list's
        ' sort does not change OrdemImprimir.
        Select Case e.Column
            Case 0
                CSSubstitutos.Data = False
                CSSubstitutos.Numeric = False
            Case 1
                CSSubstitutos.Data = False
                CSSubstitutos.Numeric = False
            Case 2
                CSSubstitutos.Data = False
                CSSubstitutos.Numeric = False
            Case 3
                CSSubstitutos.Data = False
                CSSubstitutos.Numeric = False
            Case 4
                CSSubstitutos.Data = False
                CSSubstitutos.Numeric = True
            Case 5
                CSSubstitutos.Data = False
                CSSubstitutos.Numeric = False
            Case 6
                CSSubstitutos.Data = False
                CSSubstitutos.Numeric = True
        End Select

        ' Same toggle rule as the warehouse list: the same column flips the direction, and a new
        ' column starts ascending.
        If e.Column = CSSubstitutos.SortColumn Then
            CSSubstitutos.Order = If(CSSubstitutos.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSSubstitutos.SortColumn = e.Column
            CSSubstitutos.Order = SortOrder.Ascending
        End If
        LVSubstitutos.ListViewItemSorter = CSSubstitutos
        LVSubstitutos.Sort()
        LVSubstitutos.SetSortIcon(CSSubstitutos.SortColumn, CSSubstitutos.Order)
    End Sub

    ''' <summary>
    ''' Records this list for SCStocks_MouseUp and, in the request modes, shows the Substituir menu
    ''' item again.
    ''' </summary>
    Private Sub LVSubstitutos_GotFocus(sender As Object, e As EventArgs) Handles LVSubstitutos.GotFocus
        ObjPrincipal = LVSubstitutos.Name

        If Tag = "PedidoArmazem" Or Tag = "PedidoArmazemArtigo" Then
            SubstituirMenuItem.Visible = True
            Sep1MenuItem.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Moves to index 0 and reloads from the caller's list chosen by Tag, selecting and scrolling
    ''' to that row there as well so both forms stay in step; when already on the first row it only
    ''' beeps. MoveLast, MoveNext and MovePrevious repeat the same per-Tag steps.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click

        If Reg <> 0 Then
            Reg = 0
            ' In ArtigosAplicados the code is the text of the row's second column; in
            ' EcraPrincipal and ObjectosAplicados it is the row's own text.
            If Tag = "ArtigosAplicados" Then
                With ArtigosAplicados.ListView
                    CarregarArtigo(.Items(Reg).SubItems.Item(1).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            End If
            If Tag = "EcraPrincipal" Then
                With Principal.ListView
                    CarregarArtigo(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            End If
            If Tag = "ObjectosAplicados" Then
                With ObjectosAplicados.ListView
                    CarregarArtigo(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            End If
            ' In PedidoArmazem the code is in the Tag of the second column; a row without one
            ' closes the form with Cancel instead of loading.
            If Tag = "PedidoArmazem" Then
                With RegPedidoMat.LVArtReq
                    If Not String.IsNullOrEmpty(.Items(Reg).SubItems.Item(1).Tag) Then
                        CarregarArtigo(.Items(Reg).SubItems.Item(1).Tag)
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    Else
                        DialogResult = System.Windows.Forms.DialogResult.Cancel
                    End If
                End With
            End If
            ' SelRegisto and CodIntPedidoMat are set before CarregarArtigo because CarregarArtigo
            ' calls VerificarArtigoSubstituir, which filters on CodIntPedidoMat. The code comes
            ' from the Tag of the fourth column.
            If Tag = "PedidoArmazemArtigo" Then
                With PedidosMat.ListView
                    If Not String.IsNullOrEmpty(.Items(Reg).SubItems.Item(3).Tag) Then
                        SelRegisto = Reg
                        CodIntPedidoMat = .Items(Reg).Tag
                        CarregarArtigo(.Items(Reg).SubItems.Item(3).Tag)
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    Else
                        DialogResult = System.Windows.Forms.DialogResult.Cancel
                    End If
                End With
            End If
            ' The selector's ObjPrincipal picks the list to follow: LVParam rows carry the code in
            ' their Tag, and LVSubstitutos rows in their text. NormaMateriais follows
            ' Principal.SelArtigos.LVParam by Tag.
            If Tag = "SeleccionarArtigo" Then
                If TipoMaterial = "ArtigosArmazem" Then
                    If Principal.SelArtigosArmazem.ObjPrincipal = Principal.SelArtigosArmazem.LVParam.Name Then
                        With Principal.SelArtigosArmazem.LVParam
                            CarregarArtigo(.Items(Reg).Tag)
                            .Items(Reg).Selected = True
                            .Items(Reg).Focused = True
                            .Items(Reg).EnsureVisible()
                        End With
                    ElseIf Principal.SelArtigosArmazem.ObjPrincipal = Principal.SelArtigosArmazem.LVSubstitutos.Name Then
                        With Principal.SelArtigosArmazem.LVSubstitutos
                            CarregarArtigo(.Items(Reg).Text)
                            .Items(Reg).Selected = True
                            .Items(Reg).Focused = True
                            .Items(Reg).EnsureVisible()
                        End With
                    End If
                ElseIf TipoMaterial = "NormaMateriais" Then
                    With Principal.SelArtigos.LVParam
                        CarregarArtigo(.Items(Reg).Tag)
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End With
                End If
            End If
            ' One-based counter. Example: Reg 0 of 5 rows shows "1 / 5".
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Jumps to the last index and reloads with the same per-Tag steps as MoveFirst. Example:
    ''' TotalReg 5 gives Reg 4 and "5 / 5". When already on the last row it beeps.
    ''' </summary>
    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click

        ' When the list was empty the Abrir routines disabled these buttons, so the TotalReg - 1
        ' of -1 is not reached through them.
        If Reg <> TotalReg - 1 Then
            Reg = TotalReg - 1
            If Tag = "ArtigosAplicados" Then
                With ArtigosAplicados.ListView
                    CarregarArtigo(.Items(Reg).SubItems.Item(1).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            End If
            If Tag = "EcraPrincipal" Then
                With Principal.ListView
                    CarregarArtigo(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            End If
            If Tag = "ObjectosAplicados" Then
                With ObjectosAplicados.ListView
                    CarregarArtigo(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            End If
            If Tag = "PedidoArmazem" Then
                With RegPedidoMat.LVArtReq
                    If Not String.IsNullOrEmpty(.Items(Reg).SubItems.Item(1).Tag) Then
                        CarregarArtigo(.Items(Reg).SubItems.Item(1).Tag)
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    Else
                        DialogResult = System.Windows.Forms.DialogResult.Cancel
                    End If
                End With
            End If
            If Tag = "PedidoArmazemArtigo" Then
                With PedidosMat.ListView
                    If Not String.IsNullOrEmpty(.Items(Reg).SubItems.Item(3).Tag) Then
                        SelRegisto = Reg
                        CodIntPedidoMat = .Items(Reg).Tag
                        CarregarArtigo(.Items(Reg).SubItems.Item(3).Tag)
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    Else
                        DialogResult = System.Windows.Forms.DialogResult.Cancel
                    End If
                End With
            End If
            If Tag = "SeleccionarArtigo" Then
                If TipoMaterial = "ArtigosArmazem" Then
                    If Principal.SelArtigosArmazem.ObjPrincipal = Principal.SelArtigosArmazem.LVParam.Name Then
                        With Principal.SelArtigosArmazem.LVParam
                            CarregarArtigo(.Items(Reg).Tag)
                            .Items(Reg).Selected = True
                            .Items(Reg).Focused = True
                            .Items(Reg).EnsureVisible()
                        End With
                    ElseIf Principal.SelArtigosArmazem.ObjPrincipal = Principal.SelArtigosArmazem.LVSubstitutos.Name Then
                        With Principal.SelArtigosArmazem.LVSubstitutos
                            CarregarArtigo(.Items(Reg).Text)
                            .Items(Reg).Selected = True
                            .Items(Reg).Focused = True
                            .Items(Reg).EnsureVisible()
                        End With
                    End If
                ElseIf TipoMaterial = "NormaMateriais" Then
                    With Principal.SelArtigos.LVParam
                        CarregarArtigo(.Items(Reg).Tag)
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End With
                End If
            End If
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Advances one row while not on the last row, reloading with the same per-Tag steps as
    ''' MoveFirst; on the last row it beeps.
    ''' </summary>
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click

        If Reg <> TotalReg - 1 Then
            Reg += 1
            If Tag = "ArtigosAplicados" Then
                With ArtigosAplicados.ListView
                    CarregarArtigo(.Items(Reg).SubItems.Item(1).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            End If
            If Tag = "EcraPrincipal" Then
                With Principal.ListView
                    CarregarArtigo(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            End If
            If Tag = "ObjectosAplicados" Then
                With ObjectosAplicados.ListView
                    CarregarArtigo(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            End If
            If Tag = "PedidoArmazem" Then
                With RegPedidoMat.LVArtReq
                    If Not String.IsNullOrEmpty(.Items(Reg).SubItems.Item(1).Tag) Then
                        CarregarArtigo(.Items(Reg).SubItems.Item(1).Tag)
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    Else
                        DialogResult = System.Windows.Forms.DialogResult.Cancel
                    End If
                End With
            End If
            If Tag = "PedidoArmazemArtigo" Then
                With PedidosMat.ListView
                    If Not String.IsNullOrEmpty(.Items(Reg).SubItems.Item(3).Tag) Then
                        SelRegisto = Reg
                        CodIntPedidoMat = .Items(Reg).Tag
                        CarregarArtigo(.Items(Reg).SubItems.Item(3).Tag)
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    Else
                        DialogResult = System.Windows.Forms.DialogResult.Cancel
                    End If
                End With
            End If
            If Tag = "SeleccionarArtigo" Then
                If TipoMaterial = "ArtigosArmazem" Then
                    If Principal.SelArtigosArmazem.ObjPrincipal = Principal.SelArtigosArmazem.LVParam.Name Then
                        With Principal.SelArtigosArmazem.LVParam
                            CarregarArtigo(.Items(Reg).Tag)
                            .Items(Reg).Selected = True
                            .Items(Reg).Focused = True
                            .Items(Reg).EnsureVisible()
                        End With
                    ElseIf Principal.SelArtigosArmazem.ObjPrincipal = Principal.SelArtigosArmazem.LVSubstitutos.Name Then
                        With Principal.SelArtigosArmazem.LVSubstitutos
                            CarregarArtigo(.Items(Reg).Text)
                            .Items(Reg).Selected = True
                            .Items(Reg).Focused = True
                            .Items(Reg).EnsureVisible()
                        End With
                    End If
                ElseIf TipoMaterial = "NormaMateriais" Then
                    With Principal.SelArtigos.LVParam
                        CarregarArtigo(.Items(Reg).Tag)
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End With
                End If
            End If
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Steps back one row unless on the first row, reloading with the same per-Tag steps as
    ''' MoveFirst; on the first row it beeps.
    ''' </summary>
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click

        If Reg <> 0 Then
            Reg -= 1
            If Tag = "ArtigosAplicados" Then
                With ArtigosAplicados.ListView
                    CarregarArtigo(.Items(Reg).SubItems.Item(1).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            End If
            If Tag = "EcraPrincipal" Then
                With Principal.ListView
                    CarregarArtigo(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            End If
            If Tag = "ObjectosAplicados" Then
                With ObjectosAplicados.ListView
                    CarregarArtigo(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            End If
            If Tag = "PedidoArmazem" Then
                With RegPedidoMat.LVArtReq
                    If Not String.IsNullOrEmpty(.Items(Reg).SubItems.Item(1).Tag) Then
                        CarregarArtigo(.Items(Reg).SubItems.Item(1).Tag)
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    Else
                        DialogResult = System.Windows.Forms.DialogResult.Cancel
                    End If
                End With
            End If
            If Tag = "PedidoArmazemArtigo" Then
                With PedidosMat.ListView
                    If Not String.IsNullOrEmpty(.Items(Reg).SubItems.Item(3).Tag) Then
                        SelRegisto = Reg
                        CodIntPedidoMat = .Items(Reg).Tag
                        CarregarArtigo(.Items(Reg).SubItems.Item(3).Tag)
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    Else
                        DialogResult = System.Windows.Forms.DialogResult.Cancel
                    End If
                End With
            End If
            If Tag = "SeleccionarArtigo" Then
                If TipoMaterial = "ArtigosArmazem" Then
                    If Principal.SelArtigosArmazem.ObjPrincipal = Principal.SelArtigosArmazem.LVParam.Name Then
                        With Principal.SelArtigosArmazem.LVParam
                            CarregarArtigo(.Items(Reg).Tag)
                            .Items(Reg).Selected = True
                            .Items(Reg).Focused = True
                            .Items(Reg).EnsureVisible()
                        End With
                    ElseIf Principal.SelArtigosArmazem.ObjPrincipal = Principal.SelArtigosArmazem.LVSubstitutos.Name Then
                        With Principal.SelArtigosArmazem.LVSubstitutos
                            CarregarArtigo(.Items(Reg).Text)
                            .Items(Reg).Selected = True
                            .Items(Reg).Focused = True
                            .Items(Reg).EnsureVisible()
                        End With
                    End If
                ElseIf TipoMaterial = "NormaMateriais" Then
                    With Principal.SelArtigos.LVParam
                        CarregarArtigo(.Items(Reg).Tag)
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End With
                End If
            End If
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' After the splitter is released, focus goes back to the list recorded in ObjPrincipal, or to
    ''' the warehouse list when none has been recorded.
    ''' </summary>
    Private Sub SCStocks_MouseUp(sender As Object, e As MouseEventArgs) Handles SCStocks.MouseUp

        If ObjPrincipal = LVArmazens.Name Then
            LVArmazens.Select()
            LVArmazens.Focus()
        ElseIf ObjPrincipal = LVSubstitutos.Name Then
            LVSubstitutos.Select()
            LVSubstitutos.Focus()
        Else
            LVArmazens.Select()
            LVArmazens.Focus()
        End If

    End Sub

    Private Sub SCStocks_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SCStocks.SplitterMoved

        Funções.RedimListView(LVArmazens)
        Funções.RedimListView(LVSubstitutos)

    End Sub

    ''' <summary>
    ''' Requires a selected substitute. The question shows the current code and the substitute's
    ''' code and description; DefaultButton2 makes No the default, and only Yes sets OK, which
    ''' closes the form for the caller.
    ''' </summary>
    Private Sub Substituir_Click(sender As Object, e As EventArgs) Handles Substituir.Click, SubstituirMenuItem.Click

        If LVSubstitutos.SelectedItems.Count <> 0 Then
            If MsgBox(Funções.LoadString("F3940") & Environment.NewLine & _
                      Environment.NewLine & _
                      " - " & CodArtigo.Text & Environment.NewLine & _
                      Environment.NewLine & _
                      Funções.LoadString("F3941") & Environment.NewLine & _
                      Environment.NewLine & _
                      " - " & LVSubstitutos.SelectedItems.Item(0).Text & " - " & LVSubstitutos.SelectedItems.Item(0).SubItems.Item(1).Text, _
                      MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        Else
            MsgBox(Funções.LoadString("F3162"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

    End Sub

#End Region

#Region "Funções"

    ''' <summary>
    ''' Loads the article behind the caller's current row in ArtigosAplicados, where the code is the
    ''' second column's text. A selected row sets Reg; with none, the row at Reg, 0 on a fresh form,
    ''' is selected there instead.
    ''' </summary>
    Public Sub AbrirArtigoAplicado()

        Dim RegArtigos As ListView

        ' Numero de Registo
        RegArtigos = ArtigosAplicados.ListView
        TotalReg = RegArtigos.Items.Count

        ' Preencher os dados, dependendo se existirem registo ou não
        If TotalReg <> 0 Then   ' Carregar a informação

            ' Regista a actual contagem
            If RegArtigos.SelectedItems.Count <> 0 Then
                Reg = RegArtigos.SelectedItems.Item(0).Index
            Else
                With RegArtigos
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            End If

            ' Regista a actual contagem
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

            CarregarArtigo(RegArtigos.Items(Reg).SubItems.Item(1).Text)

        Else    ' Não existe registos

            ' With no rows, the code box and warehouse list are cleared, the counter shows Reg
            ' over 0, and navigation is disabled; the substitutes list is left as it is.
            CodArtigo.Tag = ""
            CodArtigo.Text = ""

            LVArmazens.Items.Clear()

            ' Regista a actual contagem
            Registo.Text = CStr(Reg) & " / " & CStr(TotalReg)

            ' Desliga os butões da Barra de Ferramentas
            MoveFirst.Enabled = False
            MoveLast.Enabled = False
            MoveNext.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Same opening steps as AbrirArtigoAplicado, following Principal.ListView and taking the code
    ''' from the row's own text.
    ''' </summary>
    Public Sub AbrirArtigoEcraPrincipal()

        Dim RegArtigos As ListView

        ' Numero de Registo
        RegArtigos = Principal.ListView
        TotalReg = RegArtigos.Items.Count

        ' Preencher os dados, dependendo se existirem registo ou não
        If TotalReg <> 0 Then   ' Carregar a informação

            ' Regista a actual contagem
            If RegArtigos.SelectedItems.Count <> 0 Then
                Reg = RegArtigos.SelectedItems.Item(0).Index
            Else
                With RegArtigos
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            End If

            ' Regista a actual contagem
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

            CarregarArtigo(RegArtigos.Items(Reg).Text)

        Else    ' Não existe registos

            CodArtigo.Tag = ""
            CodArtigo.Text = ""

            LVArmazens.Items.Clear()

            ' Regista a actual contagem
            Registo.Text = CStr(Reg) & " / " & CStr(TotalReg)

            ' Desliga os butões da Barra de Ferramentas
            MoveFirst.Enabled = False
            MoveLast.Enabled = False
            MoveNext.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Same opening steps as AbrirArtigoAplicado, following ObjectosAplicados.ListView and taking
    ''' the code from the row's own text.
    ''' </summary>
    Public Sub AbrirArtigoObjectoAplicado()

        Dim RegArtigos As ListView

        RegArtigos = ObjectosAplicados.ListView
        TotalReg = RegArtigos.Items.Count

        If TotalReg <> 0 Then

            If RegArtigos.SelectedItems.Count <> 0 Then
                Reg = RegArtigos.SelectedItems.Item(0).Index
            Else
                With RegArtigos
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            End If

            ' Regista a actual contagem
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

            CarregarArtigo(RegArtigos.Items(Reg).Text)

        Else

            CodArtigo.Tag = ""
            CodArtigo.Text = ""

            LVArmazens.Items.Clear()

            ' Regista a actual contagem
            Registo.Text = CStr(Reg) & " / " & CStr(TotalReg)

            ' Desliga os butões da Barra de Ferramentas
            MoveFirst.Enabled = False
            MoveLast.Enabled = False
            MoveNext.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Same opening steps, following RegPedidoMat.LVArtReq and taking the code from the Tag of the
    ''' row's second column.
    ''' </summary>
    Public Sub AbrirArtigoPedidoArmazem()

        Dim RegArtigos As ListView

        ' Numero de Registo
        RegArtigos = RegPedidoMat.LVArtReq
        TotalReg = RegArtigos.Items.Count

        ' Preencher os dados, dependendo se existirem registo ou não
        If TotalReg <> 0 Then   ' Carregar a informação

            ' Regista a actual contagem
            If RegArtigos.SelectedItems.Count <> 0 Then
                Reg = RegArtigos.SelectedItems.Item(0).Index
            Else
                With RegArtigos
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            End If

            ' Regista a actual contagem
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

            CarregarArtigo(RegArtigos.Items(Reg).SubItems.Item(1).Tag)

        Else    ' Não existe registos

            CodArtigo.Tag = ""
            CodArtigo.Text = ""

            LVArmazens.Items.Clear()

            ' Regista a actual contagem
            Registo.Text = CStr(Reg) & " / " & CStr(TotalReg)

            ' Desliga os butões da Barra de Ferramentas
            MoveFirst.Enabled = False
            MoveLast.Enabled = False
            MoveNext.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Besides Reg, records the row index and the row's Tag as SelRegisto and CodIntPedidoMat
    ''' before CarregarArtigo, because the Substituir check inside CarregarArtigo depends on
    ''' CodIntPedidoMat.
    ''' </summary>
    Public Sub AbrirArtigoPedidoArmazemArtigo()

        Dim RegArtigos As ListView

        ' Numero de Registo
        RegArtigos = PedidosMat.ListView
        TotalReg = RegArtigos.Items.Count

        ' Preencher os dados, dependendo se existirem registo ou não
        If TotalReg <> 0 Then   ' Carregar a informação

            ' Regista a actual contagem
            If RegArtigos.SelectedItems.Count <> 0 Then
                Reg = RegArtigos.SelectedItems.Item(0).Index
                SelRegisto = RegArtigos.SelectedItems.Item(0).Index
                CodIntPedidoMat = RegArtigos.SelectedItems.Item(0).Tag
            Else
                SelRegisto = Reg
                CodIntPedidoMat = RegArtigos.Items(Reg).Tag
                With RegArtigos
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            End If

            ' Regista a actual contagem
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

            CarregarArtigo(RegArtigos.Items(Reg).SubItems.Item(3).Tag)

        Else    ' Não existe registos

            CodArtigo.Tag = ""
            CodArtigo.Text = ""

            LVArmazens.Items.Clear()

            ' Regista a actual contagem
            Registo.Text = CStr(Reg) & " / " & CStr(TotalReg)

            ' -1 marks that there is no current request row.
            SelRegisto = -1
            CodIntPedidoMat = -1

            ' Desliga os butões da Barra de Ferramentas
            MoveFirst.Enabled = False
            MoveLast.Enabled = False
            MoveNext.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' For ArtigosArmazem the source is whichever selector list currently has focus; if neither has
    ''' it, nothing is loaded and TotalReg keeps its value. LVParam rows give the code from their
    ''' Tag and LVSubstitutos rows from their text.
    ''' </summary>
    Public Sub AbrirArtigoSeleccionar()

        Dim RegArtigos As ListView

        If TipoMaterial = "ArtigosArmazem" Then

            If Principal.SelArtigosArmazem.LVParam.Focused Then

                ' Numero de Registo
                RegArtigos = Principal.SelArtigosArmazem.LVParam
                TotalReg = RegArtigos.Items.Count

                ' Preencher os dados, dependendo se existirem registo ou não
                If TotalReg <> 0 Then   ' Carregar a informação

                    ' Regista a actual contagem
                    If RegArtigos.SelectedItems.Count <> 0 Then
                        Reg = RegArtigos.SelectedItems.Item(0).Index
                    Else
                        With RegArtigos
                            .Items(Reg).Selected = True
                            .Items(Reg).Focused = True
                            .Items(Reg).EnsureVisible()
                        End With
                    End If

                    ' Regista a actual contagem
                    Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

                    CarregarArtigo(RegArtigos.Items(Reg).Tag)

                Else    ' Não existe registos

                    CodArtigo.Tag = ""
                    CodArtigo.Text = ""

                    LVArmazens.Items.Clear()

                    ' Regista a actual contagem
                    Registo.Text = CStr(Reg) & " / " & CStr(TotalReg)

                    ' Desliga os butões da Barra de Ferramentas
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False

                End If

            ElseIf Principal.SelArtigosArmazem.LVSubstitutos.Focused Then

                ' Numero de Registo
                RegArtigos = Principal.SelArtigosArmazem.LVSubstitutos
                TotalReg = RegArtigos.Items.Count

                ' Preencher os dados, dependendo se existirem registo ou não
                If TotalReg <> 0 Then   ' Carregar a informação

                    ' Regista a actual contagem
                    If RegArtigos.SelectedItems.Count <> 0 Then
                        Reg = RegArtigos.SelectedItems.Item(0).Index
                    Else
                        With RegArtigos
                            .Items(Reg).Selected = True
                            .Items(Reg).Focused = True
                            .Items(Reg).EnsureVisible()
                        End With
                    End If

                    ' Regista a actual contagem
                    Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

                    CarregarArtigo(RegArtigos.Items(Reg).Text)

                Else    ' Não existe registos

                    CodArtigo.Tag = ""
                    CodArtigo.Text = ""

                    LVArmazens.Items.Clear()

                    ' Regista a actual contagem
                    Registo.Text = CStr(Reg) & " / " & CStr(TotalReg)

                    ' Desliga os butões da Barra de Ferramentas
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False

                End If

            End If

        ElseIf TipoMaterial = "NormaMateriais" Then

            ' Numero de Registo
            RegArtigos = Principal.SelArtigos.LVParam
            ' NormaMateriais always follows Principal.SelArtigos.LVParam, taking the code from
            ' each row's Tag.
            TotalReg = RegArtigos.Items.Count

            ' Preencher os dados, dependendo se existirem registo ou não
            If TotalReg <> 0 Then   ' Carregar a informação

                ' Regista a actual contagem
                If RegArtigos.SelectedItems.Count <> 0 Then
                    Reg = RegArtigos.SelectedItems.Item(0).Index
                Else
                    With RegArtigos
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End With
                End If

                ' Regista a actual contagem
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

                CarregarArtigo(RegArtigos.Items(Reg).Tag)

            Else    ' Não existe registos

                CodArtigo.Tag = ""
                CodArtigo.Text = ""

                LVArmazens.Items.Clear()

                ' Regista a actual contagem
                Registo.Text = CStr(Reg) & " / " & CStr(TotalReg)

                ' Desliga os butões da Barra de Ferramentas
                MoveFirst.Enabled = False
                MoveLast.Enabled = False
                MoveNext.Enabled = False
                MovePrevious.Enabled = False
                Registo.Enabled = False

            End If

        End If

    End Sub

    ''' <summary>
    ''' Central reload called by every opening, navigation and lookup path: it resolves the code,
    ''' rebuilds both lists and the print settings, and in the request modes decides whether
    ''' Substituir is enabled.
    ''' </summary>
    Public Sub CarregarArtigo(Artigo As String)

        ' Toda a linha de comando foi fraccionada para evitar mais de 1024 carateres de fimite da MS.
        Dim Command As String = String.Empty

        ' Carregar o novo Artigo
        With RegArtigo
            .CodArtigo = Artigo
            ' The load fills RegArtigo from the code and the current user; everything below reads
            ' the filled fields, not the argument.
            Funções.CarregarArtigo(RegArtigo, Principal.Utilizador)

            ' From here on the Tag holds the resolved code and the Text only displays it in upper
            ' case; the query, the print formula, the substitutes and the Substituir check all use
            ' the Tag.
            CodArtigo.Tag = .CodArtigo
            ' The query below returns one row per Artigos row of this code, with the warehouse
            ' description and master unit joined in. CarregarRegistos reads the columns by these
            ' names, so a renamed column must change in both places.
            CodArtigo.Text = .Texto.ToUpper

            ' Criar o Novo Comando
            ' Definição do Command
            Command = "SELECT Artigos.CodArmaze, Armazem.DscArmaze, Artigos.LocLzcArt, Artigos.SldExsArt, " & _
                "MestreArtigos.UndArtigo, Artigos.CstMedArt, Artigos.SitMinArt, Artigos.StkSegArt, Artigos.FlgArtIna " & _
                "FROM ((Artigos LEFT JOIN Armazem ON Artigos.CodArmaze = Armazem.CodArmaze) " & _
                "LEFT JOIN MestreArtigos ON Artigos.CodArtigo = MestreArtigos.CodArtigo) " & _
                "WHERE Artigos.CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "'"

            ' Filtro de Impressão
            CondImprimir = "{Artigos.CodArtigo} = '" & Funções.FixString(CodArtigo.Tag) & "' "
            ' The preceding CondImprimir is a Crystal Reports selection formula on the same
            ' escaped code; both it and this caption stay in the shared fields until the next
            ' load.
            FiltroStock = Funções.LoadString("F2019") & ": " & CodArtigo.Text

            ' Carrega os dados
            CarregarRegistos(Command)

            ' Carrega os Substitutos
            CarregarArtigosSubstitutos()

            ' Only the request modes use Substituir; elsewhere it stays hidden and its enabled
            ' state is left alone.
            If Tag = "PedidoArmazem" Or Tag = "PedidoArmazemArtigo" Then
                If VerificarArtigoSubstituir() Then
                    Substituir.Enabled = True
                    SubstituirMenuItem.Enabled = True
                Else
                    Substituir.Enabled = False
                    SubstituirMenuItem.Enabled = False
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Rebuilds the substitutes of the code in CodArtigo.Tag, with the same stock icon rules as the
    ''' warehouse list, then reapplies the current sort and selects the first row.
    ''' </summary>
    Public Sub CarregarArtigosSubstitutos()

        ' Toda a linha de comando foi fraccionada para evitar mais de 1024 carateres de fimite da MS.
        Dim Command As String = String.Empty

        ' Rows are collected here and added with one AddRange, which avoids adding to the list one
        ' row at a time.
        Dim ListaItems As New List(Of ListViewItem)
        Dim Item As ListViewItem
        Dim Existencia As Double = 0
        Dim SitMinExistencia As Double = 0
        Dim StkSegExistencia As Double = 0

        ' Crição dos Items Segundo o Comando
        With LVSubstitutos
            ' Elimina os Objectos da Base de Dados
            .Items.Clear()
            ' The sorter is removed while rows are added and restored after the load.
            .ListViewItemSorter = Nothing

            ' Apresentação da Informação
            SLArtigosSubstitutos.Text = ""

            ' Actualizar o ecran
            Application.DoEvents()

            ' LEFT JOINs keep a substitute that has no Artigos or MestreArtigos row; its missing
            ' fields become blanks and zeros below. A substitute with several Artigos rows, one
            ' per warehouse, appears once per row.
            Command = "SELECT Substitutos.CodArtSbs, " & _
                DscParam.DscMestreArtigos(Idioma) & ", Substitutos.TxtArtSbs, MestreArtigos.UndArtigo, Artigos.CodArmaze, Artigos.SldExsArt, Artigos.CstMedArt, Artigos.SitMinArt, Artigos.StkSegArt, Artigos.FlgArtIna " & _
                "FROM ((Substitutos LEFT JOIN Artigos ON Substitutos.CodArtSbs = Artigos.CodArtigo) LEFT JOIN MestreArtigos ON Substitutos.CodArtSbs = MestreArtigos.CodArtigo) " & _
                "WHERE Substitutos.CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "' " & _
                "ORDER BY Substitutos.CodArtSbs"

            ' Only the first table is read; a select that returns no table leaves the list empty.
            Using DS As DataSet = Funções.BDSelect(Command)
                If DS.Tables.Count <> 0 Then
                    Try
                        For Each Registo As DataRow In DS.Tables.Item(0).Rows

                            Item = New ListViewItem()
                            ' Every field falls back to "" or 0 when null, so rows from the outer
                            ' joins still build complete items.
                            Item.Text = If(Registo.IsNull("CodArtSbs") = False, Registo.Item("CodArtSbs"), "")
                            Item.SubItems.Add(DscParam.DscMestreArtigos(Registo, Idioma, False))
                            Item.SubItems.Add(If(Registo.IsNull("TxtArtSbs") = False, Registo.Item("TxtArtSbs"), ""))
                            Item.SubItems.Add(If(Registo.IsNull("CodArmaze") = False, Registo.Item("CodArmaze"), ""))
                            ' Stock, minimum and safety stock are kept as numbers for the icon
                            ' choice below, and the stock is shown with two decimals.
                            Existencia = If(Registo.IsNull("SldExsArt") = False, Registo.Item("SldExsArt"), 0)
                            Item.SubItems.Add(Existencia.ToString("#,##0.00"))
                            SitMinExistencia = If(Registo.IsNull("SitMinArt") = False, Registo.Item("SitMinArt"), 0)
                            StkSegExistencia = If(Registo.IsNull("StkSegArt") = False, Registo.Item("StkSegArt"), 0)
                            Item.SubItems.Add(If(Registo.IsNull("UndArtigo") = False, Registo.Item("UndArtigo"), ""))
                            ' Average cost is shown with three decimals, or 0.000 when null.
                            Item.SubItems.Add(If(Registo.IsNull("CstMedArt") = False, CDbl(Registo.Item("CstMedArt")), CDbl(0)).ToString("#,##0.000"))

                            ' Colocar a Imagem Verde Artigos
                            If Not Registo.IsNull("FlgArtIna") AndAlso Registo.Item("FlgArtIna") Then
                                Item.ForeColor = Color.Gray
                                Item.ImageIndex = 4
                            Else
                                Item.ForeColor = SystemColors.WindowText
                                If SitMinExistencia = 0 Then
                                    Item.ImageIndex = 3
                                ElseIf Existencia > SitMinExistencia Then
                                    Item.ImageIndex = 0
                                ElseIf Existencia <= SitMinExistencia And Existencia > StkSegExistencia Then
                                    Item.ImageIndex = 1
                                ElseIf Existencia <= StkSegExistencia Then
                                    Item.ImageIndex = 2
                                End If
                            End If
                            ListaItems.Add(Item)
                        Next Registo
                        ' AddRange sits inside the Try, so an error on any row leaves the list
                        ' empty rather than partly filled.
                        .Items.AddRange(ListaItems.ToArray)
                    Catch ex As Exception
                        ' The error text is shown in a modal error form, and loading continues
                        ' with the sort and labels.
                        Dim FrmErro As New Erro With {.Produto = Principal.Produto}
                        FrmErro.CodErro.Text = ex.Message
                        FrmErro.ShowDialog()
                    End Try
                End If
                DS.Clear()
            End Using

            ' Organizar a ListView de Artigos Substitutos
            .ListViewItemSorter = CSSubstitutos
            ' Sorting with the restored sorter brings back the column and direction chosen
            ' earlier.
            .Sort()

            ' Colocar o Artigo com o código mais baixo em primeiro
            If .Items.Count <> 0 Then
                ' Selects whichever row comes first under the current sorter.
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If

            ' The status label shows the count with a keyed suffix, or nothing when there are no
            ' substitutes.
            SLArtigosSubstitutos.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F3159"), "")

            ' Sort
            .SetSortIcon(CSSubstitutos.SortColumn, CSSubstitutos.Order)

            Funções.RedimListView(LVSubstitutos)
        End With

    End Sub

    ''' <summary>
    ''' Fills the warehouse list from the given query, which must return the column names used
    ''' below, and computes the total stock and the stock-weighted average cost shown in the two
    ''' panels.
    ''' </summary>
    Public Sub CarregarRegistos(Command As String)

        ' Variáveis Locais
        Dim CustoMedioGlobal As Double = 0
        ' TotalExistência sums the stock of all rows; CustoMedioGlobal first sums stock × cost and
        ' is divided by the total after the loop.
        Dim TotalExistência As Double = 0
        Dim ListaItems As New List(Of ListViewItem)
        Dim Item As ListViewItem
        Dim ExistenciaArtigo As Double = 0
        Dim SitMinExistencia As Double = 0
        Dim StkSegExistencia As Double = 0

        ' Wait cursor for the duration of the load; it is set back to Default at the end.
        Cursor = Cursors.WaitCursor

        ' Crição dos Items Segundo o Comando
        With LVArmazens
            ' Elimina os Objectos da Base de Dados
            .Items.Clear()
            .ListViewItemSorter = Nothing

            ' The totals are blanked before the query, so an empty result leaves them blank.
            Existencia.Text = ""
            CustoMedio.Text = ""

            ' Apresentação da Informação
            SLArmazens.Text = ""
            ' The substitutes label is cleared as well; CarregarArtigosSubstitutos runs next and
            ' sets it again.
            SLArtigosSubstitutos.Text = ""

            ' Actualizar o ecran
            Application.DoEvents()

            ' DataSet com a informação completa
            Using DS As DataSet = Funções.BDSelect(Command)
                If DS.Tables.Count <> 0 Then
                    Try
                        For Each Registo As DataRow In DS.Tables.Item(0).Rows

                            Item = New ListViewItem()
                            Item.Text = If(Registo.IsNull("CodArmaze") = False, Registo.Item("CodArmaze"), "")
                            Item.SubItems.Add(If(Registo.IsNull("DscArmaze") = False, Registo.Item("DscArmaze"), ""))
                            Item.SubItems.Add(If(Registo.IsNull("LocLzcArt") = False, Registo.Item("LocLzcArt"), ""))
                            If Registo.IsNull("SldExsArt") = False Then
                                ' Skipping zero stock does not change the sum; negative stock is
                                ' added as it stands.
                                ExistenciaArtigo = CDbl(Registo.Item("SldExsArt"))
                                If CDbl(Registo.Item("SldExsArt")) <> 0 Then
                                    TotalExistência += CDbl(Registo.Item("SldExsArt"))
                                End If
                                Item.SubItems.Add(CDbl(Registo.Item("SldExsArt")).ToDecimal)
                            Else
                                ExistenciaArtigo = 0
                                Item.SubItems.Add(CDbl(0).ToDecimal)
                            End If
                            SitMinExistencia = If(Registo.IsNull("SitMinArt") = False, Registo.Item("SitMinArt"), 0)
                            StkSegExistencia = If(Registo.IsNull("StkSegArt") = False, Registo.Item("StkSegArt"), 0)
                            Item.SubItems.Add(If(Registo.IsNull("UndArtigo") = False, Registo.Item("UndArtigo"), ""))
                            If Registo.IsNull("CstMedArt") = False Then
                                ' Only rows that have both a cost and a non-zero stock add to the
                                ' weighted sum. A row with stock but no cost still adds to the
                                ' total used as the divisor.
                                If Registo.IsNull("SldExsArt") = False AndAlso CDbl(Registo.Item("SldExsArt")) <> 0 Then
                                    CustoMedioGlobal += CDbl(Registo.Item("SldExsArt")) * CDbl(Registo.Item("CstMedArt"))
                                End If
                                Item.SubItems.Add(CDbl(Registo.Item("CstMedArt")).ToString("#,##0.000"))
                            Else
                                Item.SubItems.Add(CDbl(0).ToString("#,##0.000"))
                            End If

                            ' Colocar a Imagem Verde Artigos
                            If Not Registo.IsNull("FlgArtIna") AndAlso Registo.Item("FlgArtIna") Then
                                Item.ForeColor = Color.Gray
                                Item.ImageIndex = 4
                            Else
                                Item.ForeColor = SystemColors.WindowText
                                If SitMinExistencia = 0 Then
                                    Item.ImageIndex = 3
                                ElseIf ExistenciaArtigo > SitMinExistencia Then
                                    Item.ImageIndex = 0
                                ElseIf ExistenciaArtigo <= SitMinExistencia And ExistenciaArtigo > StkSegExistencia Then
                                    Item.ImageIndex = 1
                                ElseIf ExistenciaArtigo <= StkSegExistencia Then
                                    Item.ImageIndex = 2
                                End If
                            End If
                            ListaItems.Add(Item)
                        Next Registo
                        ' As in the substitutes list, an error on any row leaves the list empty,
                        ' since AddRange is inside the Try.
                        .Items.AddRange(ListaItems.ToArray)
                    Catch ex As Exception
                        Dim FrmErro As New Erro With {.Produto = Principal.Produto}
                        FrmErro.CodErro.Text = ex.Message
                        FrmErro.ShowDialog()
                    End Try
                End If
                DS.Clear()
            End Using

            ' Organizar a ListView
            .ListViewItemSorter = CSArmazens
            .Sort()

            ' Colocar o Artigo com o código mais baixo em primeiro
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
                ' Turns the weighted sum into an average. Example: 10 units at 2.000 and 30 at
                ' 3.000 give (20 + 90) / 40 = 2.750. When the total is zero the sum is shown
                ' undivided.
                If TotalExistência <> 0 Then
                    CustoMedioGlobal = CustoMedioGlobal / TotalExistência
                End If
            End If

            ' Existencia e Custo Médio Global
            Existencia.Text = If(.Items.Count <> 0, TotalExistência.ToDecimal, "")
            ' Both panels stay blank when the article has no warehouse rows.
            CustoMedio.Text = If(.Items.Count <> 0, CustoMedioGlobal.ToString("#,##0.000"), "")

            ' Número de Registos
            SLArmazens.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F1941"), "")

            ' Focus goes to the warehouse list after every load, which also makes it the list that
            ' ObjPrincipal records.
            .Select()
            .Focus()

            ' Sort
            .SetSortIcon(CSArmazens.SortColumn, CSArmazens.Order)

            Funções.RedimListView(LVArmazens)

            Cursor = Cursors.Default

        End With

    End Sub

    ''' <summary>
    ''' Opens the print dialog with the Tag "StockArmazens" and the shared condition, caption and
    ''' order left by the last CarregarArtigo and column clicks.
    ''' </summary>
    Public Sub ImprimirStocks()

        With New Imprimir With {.Tag = "StockArmazens", .Condição = CondImprimir, .Filtro = FiltroStock, .OrdImprimir = OrdemImprimir}
            .ShowDialog()
        End With

    End Sub

    ''' <summary>
    ''' Opens the selector that matches TipoMaterial and, on OK, puts the chosen code in
    ''' CodArtigo.Tag and loads it through VerificarArtigoEcraPrincipal; other TipoMaterial values
    ''' do nothing.
    ''' </summary>
    Public Sub SeleccionarArtigo()

        If TipoMaterial = "Armazem" Then
            ' Selecao do Artigo por codigo
            With Principal.SelArtigosArmazem
                ' The warehouse selector is set up for a single article from the configured
                ' warehouse, with its other code fields blanked.
                .Armazem = Propriedades.Armazem
                .SelArmazem = False
                .MultiArtigos = False
                .CodigoOT = ""
                .CódigoObjecto = ""
                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    If .ObjPrincipal = .LVParam.Name Then
                        ' The chosen code comes from whichever selector list was last active: a
                        ' LVParam row's Tag or a LVSubstitutos row's text.
                        CodArtigo.Tag = .LVParam.SelectedItems.Item(0).Tag
                    ElseIf .ObjPrincipal = .LVSubstitutos.Name Then
                        CodArtigo.Tag = .LVSubstitutos.SelectedItems.Item(0).Text
                    End If
                    VerificarArtigoEcraPrincipal()
                End If
            End With
        ElseIf TipoMaterial = "MestreArtigos" Then
            ' Selecao do Artigo por codigo
            With Principal.SelArtigos
                .MultiArtigos = False
                .CodigoOT = ""
                .CodObjecto.Tag = ""
                .CodObjecto.Text = ""
                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    ' In the MestreArtigos selector the code is the Tag of the selected LVParam
                    ' row.
                    CodArtigo.Tag = .LVParam.SelectedItems.Item(0).Tag
                    VerificarArtigoEcraPrincipal()
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Looks up CodArtigo.Tag in Principal.ListView to place navigation on it, then always loads
    ''' the code, so a code outside that list is still shown but with navigation disabled. When that
    ''' list is empty the buttons keep their state.
    ''' </summary>
    Public Sub VerificarArtigoEcraPrincipal()

        ' Preencher os dados, dependendo se existirem registo ou não
        With Principal.ListView
            If .Items.Count <> 0 Then   ' Encontrou registos
                ' Searches from the first row by whole text, so the first row whose text matches
                ' is found.
                Dim Encontrado As ListViewItem = .FindItemWithText(CodArtigo.Tag, False, 0, False)
                If Encontrado Is Nothing Then
                    ' Desliga os butões da Barra de Ferramentas
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False
                Else
                    ' FindItemWithText takes the whole code but ignores case. This exact test keeps
                    ' a code differing in case from being taken as the record.
                    If Encontrado.Text = CodArtigo.Tag Then
                        ' Navigation continues from the found row. Example: a match at index 3
                        ' shows "4 / TotalReg", where TotalReg was counted when the form opened.
                        Reg = Encontrado.Index
                        Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        ' Liga os butões da Barra de Ferramentas
                        MoveFirst.Enabled = True
                        MoveLast.Enabled = True
                        MoveNext.Enabled = True
                        MovePrevious.Enabled = True
                        Registo.Enabled = True
                    Else
                        ' Desliga os butões da Barra de Ferramentas
                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False
                    End If
                End If
            End If
        End With

        ' Runs whether or not the code was found in the list.
        CarregarArtigo(CodArtigo.Tag)

    End Sub

    ''' <summary>
    ''' True when the current request (CodIntPedidoMat) has a line for the current code with nothing
    ''' ordered on purchase, nothing supplied and FlgArtFim not set; CarregarArtigo enables
    ''' Substituir only in that case.
    ''' </summary>
    Public Function VerificarArtigoSubstituir() As Boolean

        Dim Command As String = String.Empty

        ' The FlgArtFim filter is written per engine, False for JET and 0 for SQL; for any other
        ' engine the fragment stays empty and that filter is left out. The variable is then reused
        ' for the full query with the fragment added at the end.
        If Propriedades.MotorBD = "JET" Then
            Command = "AND (It_Req_Saida.FlgArtFim IS NULL OR It_Req_Saida.FlgArtFim = False)"
        ElseIf Propriedades.MotorBD = "SQL" Then
            Command = "AND (It_Req_Saida.FlgArtFim IS NULL OR It_Req_Saida.FlgArtFim = 0)"
        End If

        Command = "SELECT It_Req_Saida.CodArtigo " & _
                  "FROM (It_Req_Saida LEFT JOIN ItReqCompra ON It_Req_Saida.UltReqInt = ItReqCompra.UltReqInt AND It_Req_Saida.CodArtigo = ItReqCompra.CodArtigo) " & _
                  "WHERE It_Req_Saida.UltReqInt = " & CodIntPedidoMat & " AND It_Req_Saida.CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "' AND ((ItReqCompra.QtdArtEnc IS NULL OR ItReqCompra.QtdArtEnc = 0) AND (It_Req_Saida.QtdFornec IS NULL OR It_Req_Saida.QtdFornec = 0) " & Command & ")"

        ' Any returned row makes the result True; no table or no rows gives False.
        Using DS As DataSet = Funções.BDSelect(Command)
            If DS.Tables.Count <> 0 AndAlso DS.Tables.Item(0).Rows.Count <> 0 Then
                DS.Clear()
                Return True
            End If
            DS.Clear()
        End Using
        Return False

    End Function

#End Region

End Class
