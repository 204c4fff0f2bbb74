' Lists the Art_Fcd rows that link articles to suppliers, either for one article or for a set
' filtered in a dialog, and lets the user add, open, delete and print them. The form's Tag picks
' the mode: in "Principal" it follows the main list, and in "SelArtigosArmazem" it follows one of
' the article selection lists. An Armazem of "<-->" means there is no single warehouse.
' CarregarArtigo resolves a code, builds the report condition and, unless NArtigos is set, calls
' CarregarRegistos to rebuild the grid from SQL. The Move handlers step Reg through the source
' list, while CarregarConjunto replaces the grid with a set and turns navigation off.
Imports System.ComponentModel
Imports System.Data
Imports ObsaRen

Public Class FornecedoresArtigo

    ''' <summary>
    ''' Sorter shared by the grid and by the column click handler. Its SortColumn, Order, Numeric
    ''' and Data settings decide how rows compare, and CarregarRegistos attaches it again after each
    ''' fill.
    ''' </summary>
    Private ReadOnly CSListagem As New ObsaRen.ListViewSorter
    Private ReadOnly Funções As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' One set dialog lives as long as the form, so the layout changes made in Load stay in place
    ''' for every CarregarConjunto call.
    ''' </summary>
    Private ReadOnly FConjuntoFornecedoresArtigo As New ConjuntoFornecedoresArtigo
    'Variáveis Privadas
    Private NArtigos As Boolean = False
    ''' <summary>
    ''' These hold caret positions, not field widths, and stay 0 unless Load finds
    ''' PontosAutoCodArtigo on. Each position after the first also counts the dot before it.
    ''' </summary>
    Private NClasse As Integer = 0
    Private NFamilia As Integer = 0
    Private NSubFamilia As Integer = 0
    ''' <summary>
    ''' Replaced in Load by the value from Propriedades; the initial instance only avoids a Nothing
    ''' field before Load runs.
    ''' </summary>
    Private MateriaisParam As New ObsaRen.MateriaisParam
    ''' <summary>
    ''' Cached article record. CarregarArtigo loads it again only when the requested code differs
    ''' from the cached CodArtigo or that code is empty.
    ''' </summary>
    Private RegArtigo As ObsaRen.Functions.Artigo
    ''' <summary>
    ''' Reg is the zero-based index of the current record in the list that the mode and Armazem
    ''' point to. TotalReg is that list's count, set by the Abrir methods. The label shows Reg + 1
    ''' over TotalReg, so index 0 of 5 reads "1 / 5".
    ''' </summary>
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' Text of CodArtigo when the box got focus. LostFocus compares the new text with it and puts
    ''' it back when the box is left empty.
    ''' </summary>
    Private Texto As String = String.Empty
    'Variáveis Públicas
    Public Shared CondImprimir As String = String.Empty
    ''' <summary>
    ''' Shared, so one value serves every instance. It is the caption passed as Filtro to the print
    ''' dialog, and it is reset together with CondImprimir in Load and LimparFiltro.
    ''' </summary>
    Public Shared FiltroFornecedorArtigo As String = String.Empty
    ''' <summary>
    ''' Set by the caller before showing the form. "&lt;--&gt;" takes the master articles path and
    ''' drops the warehouse test from the SQL, and any other value restricts rows to that warehouse.
    ''' </summary>
    Public Armazem As String
    Public OrdemImprimir As ObsaRen.Functions.OrdemImp
    ''' <summary>
    ''' Shared reference that Load points at LVFornecedores, so the grid can be reached as
    ''' FornecedoresArtigo.ListView without an instance. It refers to the grid of the form loaded
    ''' last.
    ''' </summary>
    Public Shared ListView As ListView

    ''' <summary>
    ''' Setting DialogResult on a form shown with ShowDialog closes it, so Escape acts as Close.
    ''' </summary>
    Private Sub FornecedoresArtigo_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        ' Keys.Escape = Fechar Formulário
        If e.KeyCode = Keys.Escape Then DialogResult = DialogResult.OK

    End Sub

    ''' <summary>
    ''' The order of steps matters here. MateriaisParam must be read before the dot positions are
    ''' computed. OrdemImprimir must be seeded before any column click toggles it. The columns and
    ''' the sorter must exist before AbrirArtigo or the other Abrir methods fill rows.
    ''' </summary>
    Private Sub FornecedoresArtigo_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Propriedades
        MateriaisParam = Propriedades.MateriaisParam

        With Funções
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Fornecedores)
            Text = .LoadString("F2182")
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
            Artigo.Text = .LoadString("F0045")
            IncluirMenuItem.Text = .LoadString("F0047")
            AbrirMenuItem.Text = .LoadString("F0086")
            ExcluirMenuItem.Text = .LoadString("F0089")
            ImprimirMenuItem.Text = .LoadString("F0074")
            ConjuntoMenuItem.Text = .LoadString("F0190")
            LimparFiltroMenuItem.Text = .LoadString("F0002")
        End With

        ' From here on other forms can reach this grid through the shared field.
        ListView = LVFornecedores

        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False

        ' Example: with NroCodClasse 2, NroCodFamilia 3 and NroCodSubFamilia 2, the dot positions
        ' become 2, then 2 + 1 + 3 = 6, then 6 + 1 + 2 = 9.
        If Propriedades.PontosAutoCodArtigo Then
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If

        ' Shared filter state from an earlier instance is cleared so that printing never uses
        ' another form's condition.
        CondImprimir = ""

        FiltroFornecedorArtigo = ""

        ' These values match the grid's first sort on column 2, the supplier code, so the report
        ' starts in the same order as the screen.
        With OrdemImprimir
            .Tabela = "Art_Fcd"
            .Campo = "CodForNcd"
            .Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End With

        With LVFornecedores
            .View = View.Details
            ' Cabeçalho
            .Columns.Add(Funções.LoadString("F0164"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F1943"), 75, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0181"), 75, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0294"), 195, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2183"), 175, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2184"), 120, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2185"), 100, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F2186"), 120, HorizontalAlignment.Right)
            ' Add Column Sorter()
            CSListagem.Numeric = False
            CSListagem.Data = False
            ' Column 2 holds the supplier code. With Numeric and Data both False it is compared as
            ' text.
            CSListagem.SortColumn = 2
            CSListagem.Order = SortOrder.Ascending
            .ListViewItemSorter = CSListagem
            .SetSortIcon(CSListagem.SortColumn, CSListagem.Order)
            ' Sort
            .Sort()
            .Select()
        End With

        ' In Principal mode the form opens directly on the main list's selected row, or on index
        ' 0.
        If Me.Tag = "Principal" Then AbrirArtigo()

        ' In this mode the article comes from a selection form. Code entry, article choice and the
        ' set and filter controls are all disabled, so the user can only browse and edit rows.
        If Me.Tag = "SelArtigosArmazem" Then
            Conjunto.Enabled = False
            LimparFiltro.Enabled = False
            ConjuntoMenuItem.Enabled = False
            LimparFiltroMenuItem.Enabled = False
            Artigo.Enabled = False
            CodArtigo.Enabled = False
            If Armazem = "<-->" Then AbrirArtigoMestreArtigos() Else AbrirArtigoArmazem()
        End If

        ' Adjusts the shared set dialog. With "<-->" it hides the location and minimum controls,
        ' moves the unit fields and shrinks the article group, the supplier group position and the
        ' form by 20 pixels (250 to 230, 294 to 274, 498 to 478). The supplier list is hidden and
        ' the supplier fields are repositioned in either case.
        With FConjuntoFornecedoresArtigo
            .LBLocalizacao.Visible = Armazem <> "<-->"
            .Localizacao.Visible = Armazem <> "<-->"
            If Armazem = "<-->" Then
                .LBUndArtigo.Location = New Point(445, 180)
                .UndArtigo.Location = New Point(448, 196)
                .DscArtigo.Size = New Size(426, 20)
            End If
            .GBArtigo.Size = New Size(522, If(Armazem <> "<-->", 250, 230))
            .CBArtigosMinimo.Visible = Armazem <> "<-->"
            .CBListaFornecedores.Visible = False
            .LBCodFornecedor.Location = New Point(9, 24)
            .CodFornecedor.Location = New Point(12, 40)
            .LBNomeAbreviado.Location = New Point(135, 24)
            .NomeAbreviado.Location = New Point(138, 40)
            .LBLocal.Location = New Point(345, 24)
            .Local.Location = New Point(348, 40)
            .LBPais.Location = New Point(9, 64)
            .Pais.Location = New Point(12, 80)
            .LBCodArtigoFornecedor.Location = New Point(175, 64)
            .CodArtigoFornecedor.Location = New Point(178, 80)
            .LBDscArtigoFornecedor.Location = New Point(345, 64)
            .DscArtigoFornecedor.Location = New Point(348, 80)
            .Sector.Location = New Point(12, 113)
            .CodSector.Location = New Point(118, 115)
            .GBFornecedor.Location = New Point(12, If(Armazem <> "<-->", 294, 274))
            .GBFornecedor.Size = New Size(522, 153)
            .Size = New Size(562, If(Armazem <> "<-->", 498, 478))
        End With

    End Sub

    ''' <summary>
    ''' Column widths follow the form width through the shared helper.
    ''' </summary>
    Private Sub FornecedoresArtigo_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize

        ' Redimensionar Colunas
        Funções.RedimListView(LVFornecedores)

    End Sub

#Region "Controlos"

    ''' <summary>
    ''' The button and the menu item share this handler. Double-click and Enter on the grid make the
    ''' same selection check before AbrirFornecedorArtigo.
    ''' </summary>
    Private Sub Abrir_Click(sender As Object, e As EventArgs) Handles Abrir.Click, AbrirMenuItem.Click

        ' Existem Items selecionados?
        If LVFornecedores.SelectedItems.Count = 0 Then
            MsgBox(Funções.LoadString("F0398"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        Else
            AbrirFornecedorArtigo()
        End If

    End Sub

    Private Sub Artigo_Click(sender As Object, e As EventArgs) Handles Artigo.Click

        SeleccionarArtigo()

    End Sub

    ''' <summary>
    ''' The flag is Static, so it survives between events. It is reset once Show returns, so the
    ''' next right-click goes through the same path again.
    ''' </summary>
    Private Sub CMListagem_Opening(sender As Object, e As CancelEventArgs) Handles CMListagem.Opening

        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        CMListagem.Show(Control.MousePosition.X, Control.MousePosition.Y)
        NoRato = False

    End Sub

    ''' <summary>
    ''' Keeps the text the box had on entry so LostFocus can detect a change or restore it.
    ''' </summary>
    Private Sub CodArtigo_GotFocus(sender As Object, e As EventArgs) Handles CodArtigo.GotFocus

        Texto = CodArtigo.Text

    End Sub

    Private Sub CodArtigo_KeyDown(sender As Object, e As KeyEventArgs) Handles CodArtigo.KeyDown

        ' Keys.Enter = Enter
        If e.KeyCode = Keys.Enter Then
            ' Clearing Texto makes the LostFocus fired by moving focus to the grid treat the code
            ' as changed, even when it was typed unchanged. NArtigos False makes that reload
            ' rebuild the grid, so Enter always verifies and reloads.
            Texto = ""
            NArtigos = False
            LVFornecedores.Select()
            Exit Sub
        End If

        ' Keys.F4 = Seleccionar Artigo
        If e.KeyCode = Keys.F4 Then SeleccionarArtigo()

    End Sub

    ''' <summary>
    ''' A dot typed by hand clears the Tag, so LostFocus takes the whole text as the new code
    ''' instead of keeping the earlier match.
    ''' </summary>
    Private Sub CodArtigo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodArtigo.KeyPress

        ' Ponto ?
        If e.KeyChar = "." Then CodArtigo.Tag = ""

    End Sub

    ''' <summary>
    ''' KeyUp runs after the character is already in the box. When the caret sits at the end on a
    ''' boundary, a dot is appended. Back, Left and Right are skipped so that deleting or stepping
    ''' over a dot does not add it again. Example with boundaries 2, 6 and 9: typing "AB" gives
    ''' "AB.", then "CDE" gives "AB.CDE.".
    ''' </summary>
    Private Sub CodArtigo_KeyUp(sender As Object, e As KeyEventArgs) Handles CodArtigo.KeyUp

        ' Código Automático com Pontos?
        If Propriedades.PontosAutoCodArtigo Then

            ' Não, keys.Back, Keys.Left, Keys.Right
            If Not e.KeyCode = Keys.Back And Not e.KeyCode = Keys.Left And Not e.KeyCode = Keys.Right Then

                ' < Classe >
                If CodArtigo.SelectionStart = NClasse And CodArtigo.Text.Length = CodArtigo.SelectionStart Then

                    ' Colocar ponto automático e situar o cursor na posição actual
                    CodArtigo.Text &= "."
                    ' Assigning Text moves the caret to the start of a TextBox, so the caret is
                    ' put back at the end for typing to continue.
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                    Exit Sub
                End If

                ' < Família >
                If CodArtigo.SelectionStart = NFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then

                    ' Colocar ponto automático e situar o cursor na posição actual
                    CodArtigo.Text &= "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                    Exit Sub
                End If

                ' < SubFamília >
                If CodArtigo.SelectionStart = NSubFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then

                    ' Colocar ponto automático e situar o cursor na posição actual
                    CodArtigo.Text &= "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                    Exit Sub
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' The code is checked only when focus leaves the box, not on every keystroke.
    ''' </summary>
    Private Sub CodArtigo_LostFocus(sender As Object, e As EventArgs) Handles CodArtigo.LostFocus

        ' Artigo Branco?
        If CodArtigo.Text = "" Then
            CodArtigo.Text = Texto
            Exit Sub
        End If

        ' Artigo Alterado?
        If CodArtigo.Text <> Texto Then

            ' Primeira Congruência?
            If CodArtigo.Tag <> "" Then

                ' Analizar
                If Not CodArtigo.Text.StartsWith(CodArtigo.Tag) Then CodArtigo.Tag = CodArtigo.Text

            Else
                CodArtigo.Tag = CodArtigo.Text
            End If

            ' With NArtigos False, the CarregarArtigo call made by VerificarArtigo rebuilds the
            ' grid for the new code.
            NArtigos = False

            ' Verificar Artigo
            VerificarArtigo()

            ' Atribuir texto
            If CodArtigo.Text = "" Then
                CodArtigo.Text = Texto
                NArtigos = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Once the text no longer starts with the matched code, the Tag is cleared so that LostFocus
    ''' treats the entry as new.
    ''' </summary>
    Private Sub CodArtigo_TextChanged(sender As Object, e As EventArgs) Handles CodArtigo.TextChanged

        If CodArtigo.Tag IsNot Nothing AndAlso Not CodArtigo.Text.StartsWith(CodArtigo.Tag) Then CodArtigo.Tag = ""

    End Sub

    Private Sub Conjunto_Click(sender As Object, e As EventArgs) Handles Conjunto.Click, ConjuntoMenuItem.Click

        CarregarConjunto()

    End Sub

    ''' <summary>
    ''' Access to "MAT010" is checked before the selection, so a user without access gets no
    ''' further.
    ''' </summary>
    Private Sub Excluir_Click(sender As Object, e As EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click

        ' Verificar Acesso à Combinação "MAT010"
        If Funções.VerificarAcesso(Principal.Utilizador, "MAT010", True) Then
            ' Existem Items selecionados?
            If LVFornecedores.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F0398"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Exit Sub
            End If

            ExcluirFornecedorArtigo()
        End If

    End Sub

    ''' <summary>
    ''' Printing uses CondImprimir, FiltroFornecedorArtigo and OrdemImprimir as they were last set
    ''' by CarregarArtigo, CarregarConjunto and the column clicks.
    ''' </summary>
    Private Sub Imprimir_Click(sender As Object, e As EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click

        ' Existem Registos?
        If LVFornecedores.Items.Count = 0 Then
            MsgBox(Funções.LoadString("F2187"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Exit Sub
        End If

        ' Imprimir
        ImprimirFornecedorArtigo()

    End Sub

    Private Sub Incluir_Click(sender As Object, e As EventArgs) Handles Incluir.Click, IncluirMenuItem.Click

        ' Verificar Acesso à Combinação "MAT010"
        If Funções.VerificarAcesso(Principal.Utilizador, "MAT010", True) Then
            IncluirFornecedorArtigo()
        End If

    End Sub

    ''' <summary>
    ''' Ends a set or an unmatched code by clearing the report condition and caption. In Principal
    ''' mode it goes back to the record at Reg in the main list and enables navigation only if that
    ''' list has rows. In other modes only the flags change and the grid keeps its rows.
    ''' </summary>
    Private Sub LimparFiltro_Click(sender As Object, e As EventArgs) Handles LimparFiltro.Click, LimparFiltroMenuItem.Click

        ' Desactivar
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False
        NArtigos = False

        CondImprimir = ""

        FiltroFornecedorArtigo = ""

        If Me.Tag = "Principal" Then

            ' Principal
            If Principal.ListView.Items.Count <> 0 Then
                ' Reg still holds the main list position from before the set or search, so
                ' clearing returns to that record with NArtigos False, which rebuilds the grid.
                CarregarArtigo(Principal.ListView.Items(Reg).Text)
            Else
                CodArtigo.Tag = ""
                CodArtigo.Text = ""
                LVFornecedores.Items.Clear()
            End If

            MoveFirst.Enabled = (Principal.ListView.Items.Count <> 0)
            MoveLast.Enabled = (Principal.ListView.Items.Count <> 0)
            MoveNext.Enabled = (Principal.ListView.Items.Count <> 0)
            MovePrevious.Enabled = (Principal.ListView.Items.Count <> 0)
            Registo.Enabled = (Principal.ListView.Items.Count <> 0)

        End If

    End Sub

#End Region

#Region "ListView"

    ' Ordenação da ListView Listagem
    Private Sub LVFornecedores_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVFornecedores.ColumnClick

        ' Each column sets how the grid compares values and which report field sorts the printout.
        ' Column 3 uses Forneced because the supplier name comes from that table.
        Select Case e.Column

            Case 0 ' Artigo 
                CSListagem.Data = False
                CSListagem.Numeric = False
                OrdemImprimir.Tabela = "Art_Fcd"
                OrdemImprimir.Campo = "CodArtigo"
            Case 1 ' Armazém
                CSListagem.Data = False
                CSListagem.Numeric = False
                OrdemImprimir.Tabela = "Art_Fcd"
                OrdemImprimir.Campo = "CodArmaze"
            Case 2 ' Código do Fornecedor 
                CSListagem.Data = False
                CSListagem.Numeric = False
                OrdemImprimir.Tabela = "Art_Fcd"
                OrdemImprimir.Campo = "CodForNcd"
            Case 3 ' Designação Formatada
                CSListagem.Data = False
                CSListagem.Numeric = False
                OrdemImprimir.Tabela = "Forneced"
                OrdemImprimir.Campo = "NomFtsFcd"
            Case 4 ' Código Artigo Fornecedor 
                CSListagem.Data = False
                CSListagem.Numeric = False
                OrdemImprimir.Tabela = "Art_Fcd"
                OrdemImprimir.Campo = "CodArtFcd"
            Case 5 ' Última Compra 
                ' The dates are compared as dates because the cell text uses DateFormat, which
                ' need not sort correctly as text.
                CSListagem.Data = True
                CSListagem.Numeric = False
                OrdemImprimir.Tabela = "Art_Fcd"
                OrdemImprimir.Campo = "UltCmpArt"
            Case 6 ' Último Custo 
                CSListagem.Data = False
                CSListagem.Numeric = True
                OrdemImprimir.Tabela = "Art_Fcd"
                OrdemImprimir.Campo = "UltCstArt"
            Case 7 ' Prazo Médio de Entrega 
                CSListagem.Data = False
                CSListagem.Numeric = True
                OrdemImprimir.Tabela = "Art_Fcd"
                OrdemImprimir.Campo = "PzoEntrga"

        End Select

        ' Determinar a Ordem da Ordenação
        If e.Column = CSListagem.SortColumn Then
            CSListagem.Order = If(CSListagem.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
            OrdemImprimir.Ordem = If(OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder, CrystalDecisions.Shared.SortDirection.DescendingOrder, CrystalDecisions.Shared.SortDirection.AscendingOrder)
        Else
            CSListagem.SortColumn = e.Column
            CSListagem.Order = SortOrder.Ascending
            OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End If

        ' Definir a propriedade ListViewItemSorter
        LVFornecedores.ListViewItemSorter = CSListagem

        ' Set Sort Icon
        LVFornecedores.SetSortIcon(CSListagem.SortColumn, CSListagem.Order)

        ' Sort
        LVFornecedores.Sort()

    End Sub

    Private Sub LVFornecedores_DoubleClick(sender As Object, e As EventArgs) Handles LVFornecedores.DoubleClick

        If LVFornecedores.SelectedItems.Count <> 0 Then AbrirFornecedorArtigo()

    End Sub

    Private Sub LVFornecedores_KeyDown(sender As Object, e As KeyEventArgs) Handles LVFornecedores.KeyDown

        If LVFornecedores.SelectedItems.Count <> 0 Then

            ' Keys.Return = Editar
            If e.KeyCode = Keys.Enter Then AbrirFornecedorArtigo()
        End If

    End Sub

    ''' <summary>
    ''' When NArtigos is True the grid holds a set or the rows of several articles. Selecting a row
    ''' then only shows that row's article in the box, because CarregarArtigo skips the reload in
    ''' this state and leaves the grid as it is.
    ''' </summary>
    Private Sub LVFornecedores_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVFornecedores.SelectedIndexChanged

        If NArtigos AndAlso LVFornecedores.SelectedItems.Count <> 0 Then CarregarArtigo(LVFornecedores.SelectedItems(0).Text)

    End Sub

#End Region

#Region "BarraFerramentas/MenuBar"

    ''' <summary>
    ''' The four Move handlers differ only in how Reg changes and which bound beeps. Each then loads
    ''' the article at Reg from the list the mode points to, and selects the same index there so the
    ''' calling form's list follows this form.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click

        ' Primeiro Registo
        If Reg = 0 Then
            Beep()
            Exit Sub
        Else
            Reg = 0
        End If

        ' In Principal mode NArtigos is cleared so the grid is rebuilt for the new article. Limpar
        ' filtro is disabled because moving leaves any set or search.
        If Me.Tag = "Principal" Then

            ' Fornecedores Artigo
            With Principal.ListView
                ' Não permitir mudança de registo
                NArtigos = False
                LimparFiltro.Enabled = False
                LimparFiltroMenuItem.Enabled = False
                ' Carregrar Fornecedores Artigos
                CarregarArtigo(.Items(Reg).Text)
                ' Selecciona o Registo
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
            End With

        ElseIf Me.Tag = "SelArtigosArmazem" Then

            ' Armazéns Artigo
            If Armazem = "<-->" Then

                ' Mestre de Artigos
                With Principal.SelArtigos.LVParam
                    ' Carregrar Armazens Artigo
                    CarregarArtigo(.Items(Reg).Tag)
                    ' Selecciona o Registo
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            Else
                ' ObjPrincipal names the list the warehouse selection form last used. In LVParam,
                ' and in the master list above, the article code is in the item Tag, while
                ' LVSubstitutos keeps it in the item Text.
                If Principal.SelArtigosArmazem.ObjPrincipal = Principal.SelArtigosArmazem.LVParam.Name Then

                    ' Selecção de Armazém
                    With Principal.SelArtigosArmazem.LVParam
                        ' Carregrar Fornecedores Artigos
                        CarregarArtigo(.Items(Reg).Tag)
                        ' Selecciona o Registo
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End With
                ElseIf Principal.SelArtigosArmazem.ObjPrincipal = Principal.SelArtigosArmazem.LVSubstitutos.Name Then

                    ' Artigos Substituto
                    With Principal.SelArtigosArmazem.LVSubstitutos
                        ' Carregrar Fornecedores Artigos
                        CarregarArtigo(.Items(Reg).Text)
                        ' Selecciona o Registo
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End With
                End If
            End If

        End If

        ' Registo
        Registo.Text = Reg + 1 & " / " & TotalReg

    End Sub

    ''' <summary>
    ''' Jumps to the last index: with TotalReg 8, Reg becomes 7 and the label reads "8 / 8".
    ''' </summary>
    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click

        ' Último registo? 
        If Reg = TotalReg - 1 Then
            Beep()
            Exit Sub
        Else
            Reg = TotalReg - 1
        End If

        If Me.Tag = "Principal" Then

            ' Fornecedores Artigo
            With Principal.ListView
                ' Não permitir mudança de registo
                NArtigos = False
                LimparFiltro.Enabled = False
                LimparFiltroMenuItem.Enabled = False
                ' Carregrar Fornecedores Artigos
                CarregarArtigo(.Items(Reg).Text)
                ' Selecciona o Registo
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
            End With

        ElseIf Me.Tag = "SelArtigosArmazem" Then

            ' Armazéns Artigo
            If Armazem = "<-->" Then
                ' Mestre de Artigos
                With Principal.SelArtigos.LVParam
                    ' Carregrar Armazens Artigo
                    CarregarArtigo(.Items(Reg).Tag)
                    ' Selecciona o Registo
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            Else
                If Principal.SelArtigosArmazem.ObjPrincipal = Principal.SelArtigosArmazem.LVParam.Name Then
                    ' Selecção de Armazém
                    With Principal.SelArtigosArmazem.LVParam
                        ' Carregrar Fornecedores Artigos
                        CarregarArtigo(.Items(Reg).Tag)
                        ' Selecciona o Registo
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End With
                ElseIf Principal.SelArtigosArmazem.ObjPrincipal = Principal.SelArtigosArmazem.LVSubstitutos.Name Then
                    ' Artigos Substituto
                    With Principal.SelArtigosArmazem.LVSubstitutos
                        ' Carregrar Fornecedores Artigos
                        CarregarArtigo(.Items(Reg).Text)
                        ' Selecciona o Registo
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End With
                End If
            End If

        End If

        ' Registo
        Registo.Text = Reg + 1 & " / " & TotalReg

    End Sub

    ''' <summary>
    ''' Beeps at index TotalReg - 1 and otherwise moves forward by one, so reaching the end beeps
    ''' instead of stepping past it.
    ''' </summary>
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click

        ' Último registo? 
        If Reg = TotalReg - 1 Then
            Beep()
            Exit Sub
        Else
            Reg += 1
        End If

        If Me.Tag = "Principal" Then

            With Principal.ListView
                ' Não permitir mudança de registo
                NArtigos = False
                LimparFiltro.Enabled = False
                LimparFiltroMenuItem.Enabled = False
                ' Carregrar Fornecedores Artigos
                CarregarArtigo(.Items(Reg).Text)
                ' Selecciona o Registo
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
            End With

        ElseIf Me.Tag = "SelArtigosArmazem" Then

            ' Armazéns Artigo
            If Armazem = "<-->" Then
                ' Mestre de Artigos
                With Principal.SelArtigos.LVParam
                    ' Carregrar Armazens Artigo
                    CarregarArtigo(.Items(Reg).Tag)
                    ' Selecciona o Registo
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            Else
                If Principal.SelArtigosArmazem.ObjPrincipal = Principal.SelArtigosArmazem.LVParam.Name Then
                    ' Selecção de Armazém
                    With Principal.SelArtigosArmazem.LVParam
                        ' Carregrar Fornecedores Artigos
                        CarregarArtigo(.Items(Reg).Tag)
                        ' Selecciona o Registo
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End With
                ElseIf Principal.SelArtigosArmazem.ObjPrincipal = Principal.SelArtigosArmazem.LVSubstitutos.Name Then
                    ' Artigos Substituto
                    With Principal.SelArtigosArmazem.LVSubstitutos
                        ' Carregrar Fornecedores Artigos
                        CarregarArtigo(.Items(Reg).Text)
                        ' Selecciona o Registo
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End With
                End If
            End If

        End If

        ' Registo
        Registo.Text = Reg + 1 & " / " & TotalReg

    End Sub

    ''' <summary>
    ''' Beeps at index 0 and otherwise moves back by one. The reload and selection below mirror
    ''' MoveNext.
    ''' </summary>
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click

        ' Primeiro Registo?
        If Reg = 0 Then
            Beep()
            Exit Sub
        Else
            Reg -= 1
        End If

        If Me.Tag = "Principal" Then

            ' Fornecedores Artigo
            With Principal.ListView
                ' Não permitir mudança de registo
                NArtigos = False
                LimparFiltro.Enabled = False
                LimparFiltroMenuItem.Enabled = False
                ' Carregrar Fornecedores Artigos
                CarregarArtigo(.Items(Reg).Text)
                ' Selecciona o Registo
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
            End With

        ElseIf Me.Tag = "SelArtigosArmazem" Then

            ' Armazéns Artigo
            If Armazem = "<-->" Then
                ' Mestre de Artigos
                With Principal.SelArtigos.LVParam
                    ' Carregrar Fornecedores Artigos
                    CarregarArtigo(.Items(Reg).Tag)
                    ' Selecciona o Registo
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            Else
                If Principal.SelArtigosArmazem.ObjPrincipal = Principal.SelArtigosArmazem.LVParam.Name Then
                    ' Selecção de Armazém
                    With Principal.SelArtigosArmazem.LVParam
                        ' Carregrar Fornecedores Artigos
                        CarregarArtigo(.Items(Reg).Tag)
                        ' Selecciona o Registo
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End With
                ElseIf Principal.SelArtigosArmazem.ObjPrincipal = Principal.SelArtigosArmazem.LVSubstitutos.Name Then
                    ' Artigos Substituto
                    With Principal.SelArtigosArmazem.LVSubstitutos
                        ' Carregrar Fornecedores Artigos
                        CarregarArtigo(.Items(Reg).Text)
                        ' Selecciona o Registo
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End With
                End If
            End If

        End If

        ' Registo
        Registo.Text = Reg + 1 & " / " & TotalReg

    End Sub

#End Region

#Region "Funções Públicas"

    ''' <summary>
    ''' Takes the main list's first selected row as the current record. If no row is selected, it
    ''' selects the row at the current Reg, which is 0 on first open. It then shows the position
    ''' label and loads that article. With an empty list it clears the box and grid, shows Reg over
    ''' 0 and disables navigation.
    ''' </summary>
    Public Sub AbrirArtigo()

        With Principal.ListView

            ' Total de Itens
            TotalReg = .Items.Count

            If TotalReg <> 0 Then

                If .SelectedItems.Count <> 0 Then
                    ' Registo a Abrir
                    Reg = .SelectedItems(0).Index
                Else
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End If

                ' Número de Registos
                Registo.Text = Reg + 1 & " / " & TotalReg

                ' Carrega a Ficha
                CarregarArtigo(.Items(Reg).Text)

            Else

                ' Não existe Registos
                CodArtigo.Tag = ""
                CodArtigo.Text = ""
                LVFornecedores.Items.Clear()
                Registo.Text = Reg & " / " & TotalReg

                ' Desactiva
                MoveFirst.Enabled = False
                MoveLast.Enabled = False
                MoveNext.Enabled = False
                MovePrevious.Enabled = False
                Registo.Enabled = False

            End If

        End With

    End Sub

    ''' <summary>
    ''' The source is chosen by which list of the warehouse selection form has focus. LVParam items
    ''' carry the code in Tag and LVSubstitutos items in Text. If neither list has focus, nothing is
    ''' loaded and TotalReg keeps its earlier value.
    ''' </summary>
    Public Sub AbrirArtigoArmazem()

        ' Seleção de Artigo no Armazém
        If Principal.SelArtigosArmazem.LVParam.Focused Then

            With Principal.SelArtigosArmazem.LVParam

                ' Total de Itens
                TotalReg = .Items.Count

                If TotalReg <> 0 Then

                    If .SelectedItems.Count <> 0 Then
                        ' Registo a Abrir
                        Reg = .SelectedItems(0).Index
                    Else
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End If

                    ' Número de Registos
                    Registo.Text = Reg + 1 & " / " & TotalReg

                    ' Carrega a Ficha
                    CarregarArtigo(.Items(Reg).Tag)

                Else

                    ' Não existe Registos
                    CodArtigo.Tag = ""
                    CodArtigo.Text = ""
                    LVFornecedores.Items.Clear()
                    Registo.Text = Reg & " / " & TotalReg

                    ' Desactiva
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False

                End If

            End With

            ' Artigos Substitutos no Armazém
        ElseIf Principal.SelArtigosArmazem.LVSubstitutos.Focused Then

            With Principal.SelArtigosArmazem.LVSubstitutos

                ' Total de Itens
                TotalReg = .Items.Count

                If TotalReg <> 0 Then

                    If .SelectedItems.Count <> 0 Then
                        ' Registo a Abrir
                        Reg = .SelectedItems(0).Index
                    Else
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End If

                    ' Número de Registos
                    Registo.Text = Reg + 1 & " / " & TotalReg

                    ' Carrega a Ficha
                    CarregarArtigo(.Items(Reg).Text)

                Else

                    ' Não existe Registos
                    CodArtigo.Tag = ""
                    CodArtigo.Text = ""
                    LVFornecedores.Items.Clear()
                    Registo.Text = Reg & " / " & TotalReg

                    ' Desactiva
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
    ''' Same steps as AbrirArtigo, over the master selection list, whose items carry the article
    ''' code in Tag.
    ''' </summary>
    Public Sub AbrirArtigoMestreArtigos()

        With Principal.SelArtigos.LVParam

            ' Total de Itens
            TotalReg = .Items.Count

            If TotalReg <> 0 Then

                If .SelectedItems.Count <> 0 Then
                    ' Registo a Abrir
                    Reg = .SelectedItems(0).Index
                Else
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End If

                ' Número de Registos
                Registo.Text = Reg + 1 & " / " & TotalReg

                ' Carrega a Ficha
                CarregarArtigo(.Items(Reg).Tag)

            Else

                ' Não existe Registos
                CodArtigo.Tag = ""
                CodArtigo.Text = ""
                LVFornecedores.Items.Clear()
                Registo.Text = Reg & " / " & TotalReg

                ' Desactiva
                MoveFirst.Enabled = False
                MoveLast.Enabled = False
                MoveNext.Enabled = False
                MovePrevious.Enabled = False
                Registo.Enabled = False

            End If

        End With

    End Sub

    ''' <summary>
    ''' Opens the record dialog in edit mode for this warehouse, and in SelArtigosArmazem mode marks
    ''' the article as fixed. Afterwards NArtigos is set only when the selected row belongs to a
    ''' different article than CodArtigo.Tag. For a row of the same article the flag is left as it
    ''' is, and if it is False the grid is rebuilt to show the edit.
    ''' </summary>
    Public Sub AbrirFornecedorArtigo()

        Dim RegFornecedorArtigo As New RegFornecedorArtigo With {.Tag = "AbrirFornecedorArtigo", .CodArmaze = Armazem}

        ' Artigo Bloqueado?
        If Me.Tag = "SelArtigosArmazem" Then RegFornecedorArtigo.ArtBloqueado = True

        ' Runs modally, so the grid is reread only after the dialog closes.
        RegFornecedorArtigo.ShowDialog()

        ' Existe Forneced_Artigos?
        If LVFornecedores.SelectedItems.Count <> 0 Then

            ' Mudança do Código do Artigo?
            If CodArtigo.Tag <> LVFornecedores.SelectedItems(0).Text Then NArtigos = True

            CarregarArtigo(LVFornecedores.SelectedItems(0).Text)

        End If

        ' Seleciona a ListView LVForneced_Artigos
        LVFornecedores.Select()
        LVFornecedores.Focus()

    End Sub

    ''' <summary>
    ''' Loads the article record only when the code changed, then puts the code in CodArtigo.Tag and
    ''' the upper-cased text in the box. Unless NArtigos is set, it then rebuilds the report
    ''' condition and the grid for that single code. The grid condition starts with AND because
    ''' CarregarRegistos appends it after its own WHERE tests.
    ''' </summary>
    Public Sub CarregarArtigo(Artigo As String)

        With RegArtigo

            ' Nº Artigos Diferente?
            If String.IsNullOrEmpty(.CodArtigo) OrElse .CodArtigo <> Artigo Then

                ' Atribui 
                .CodArtigo = Artigo
                Funções.CarregarArtigo(RegArtigo, Principal.Utilizador)

            End If

            ' Preencher Controlos
            CodArtigo.Tag = .CodArtigo
            CodArtigo.Text = .Texto.ToUpper

        End With

        ' Carregar Registos
        If Not NArtigos Then

            ' Texto para Impressão
            If CodArtigo.Tag <> "" Then
                ' Report condition in the report's brace syntax. The warehouse test is added only
                ' when the form serves one real warehouse.
                CondImprimir = "AND {Art_Fcd.CodArtigo} = '" & Funções.FixString(CodArtigo.Tag) & "' " &
                    If(Armazem <> "<-->", "AND {Art_Fcd.CodArmaze} = '" & Funções.FixString(Armazem) & "' ", "")
                ' As the list, a user other than CYBEREN sees only his warehouses and "<-->".
                If Armazem = "<-->" AndAlso Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                    ' For accessible warehouses A and B, with codes FixString leaves unchanged,
                    ' this appends "AND ({Art_Fcd.CodArmaze} = 'A' OR {Art_Fcd.CodArmaze} = 'B' OR
                    ' {Art_Fcd.CodArmaze} = '<-->') ". That matches the rows CarregarRegistos
                    ' keeps. With no accessible warehouses only the '<-->' test remains.
                    CondImprimir &= "AND (" & String.Concat(Funções.CarregarUtilizadorArmazens(Principal.Utilizador).Select(Function(X) "{Art_Fcd.CodArmaze} = '" & Funções.FixString(X) & "' OR ")) &
                        "{Art_Fcd.CodArmaze} = '<-->') "
                End If
                ' The caption shows the box text, not the Tag, so the printout names the article
                ' as the user sees it.
                FiltroFornecedorArtigo = Funções.LoadString("F2209") & " " & CodArtigo.Text
            End If

            ' Uses the Tag rather than the box text, because the Tag holds the code and the box
            ' shows the record's text.
            CarregarRegistos("AND Art_Fcd.CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "'")

        End If

    End Sub

    ''' <summary>
    ''' Lets the user define a set in the shared dialog. On OK, the dialog supplies the SQL
    ''' condition, the report condition and the caption, and this method adds the warehouse
    ''' restriction. It loads rows with NArtigos True so that row selection does not rebuild the
    ''' grid, and disables navigation because the grid no longer follows a list position.
    ''' </summary>
    Public Sub CarregarConjunto()

        Dim ListaArmazens As New List(Of String)
        ' This local name hides the field, so the form's warehouse is read as Me.Armazem
        ' throughout this method.
        Dim Armazem As String

        ' The dialog gets the form's warehouse before it opens, so its conditions can take that
        ' warehouse into account.
        FConjuntoFornecedoresArtigo.Tag = "FornecedoresArtigo"
        FConjuntoFornecedoresArtigo.Armazem = Me.Armazem

        ' Abrir Conjunto
        If FConjuntoFornecedoresArtigo.ShowDialog() = DialogResult.OK Then

            ' Limpar Lista
            LVFornecedores.Items.Clear()
            CodArtigo.Tag = ""
            CodArtigo.Text = ""

            ' A user whose CodFuncionario is "CYBEREN" skips the warehouse access list.
            If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                ' Carregar Lista de Armazens com Acesso
                ListaArmazens.AddRange(Funções.CarregarUtilizadorArmazens(Principal.Utilizador))
            End If

            ' Texto para Impressão
            CondImprimir = FConjuntoFornecedoresArtigo.CondImprimir
            FiltroFornecedorArtigo = FConjuntoFornecedoresArtigo.FiltroFornecedoresArtigo

            ' A real warehouse adds a single equality test. For "<-->" the report gets the same
            ' allowed-warehouse group that CarregarRegistos applies to the rows.
            If Me.Armazem <> "<-->" Then
                CondImprimir &= "AND {Art_Fcd.CodArmaze} = '" & Funções.FixString(Me.Armazem) & "' "
            Else
                If Principal.Utilizador.CodFuncionario <> "CYBEREN" AndAlso ListaArmazens.Count <> 0 Then
                    CondImprimir &= " AND ("
                    For Each Armazem In ListaArmazens
                        ' The first warehouse follows "AND (" directly, and each later one is
                        ' prefixed with OR. Warehouses A and B therefore give a group that tests
                        ' A, then OR B, closed by the '<-->' test.
                        CondImprimir &= If(CondImprimir.EndsWith("AND ("), "", "OR ") &
                                    "{Art_Fcd.CodArmaze} = '" & Funções.FixString(Armazem) & "' "
                    Next
                    CondImprimir = CondImprimir.Trim & "OR {Art_Fcd.CodArmaze} = '<-->')"
                End If
            End If

            ' Activar a selecção automática do fornecedor artigo
            NArtigos = True

            ' Carregar os registos
            CarregarRegistos(FConjuntoFornecedoresArtigo.Condição)

            ' Verificar Itens
            With LVFornecedores

                If .Items.Count <> 0 Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                    ' CarregarRegistos has already selected row 0. With NArtigos True, this call
                    ' only shows that row's article in the box and leaves both the grid and the
                    ' set's report condition as they are.
                    CarregarArtigo(.Items(0).Text)
                End If

                ' Activar Limpar Filtro
                LimparFiltro.Enabled = True
                LimparFiltroMenuItem.Enabled = True
            End With

            ' Desactiva
            MoveFirst.Enabled = False
            MoveLast.Enabled = False
            MoveNext.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from one SQL query made of the fixed joins and supplier type test, the
    ''' form's warehouse when it is not "&lt;--&gt;", the caller's Condicao, and a user test when
    ''' NroNormaMateriais is not 0. Condicao must be empty or begin with AND. The rows are sorted
    ''' with CSListagem, the first row is selected and its count is shown.
    ''' </summary>
    Public Sub CarregarRegistos(Condicao As String)

        ' The WHERE test on Forneced.CodTipEnt keeps only type 'F' and drops rows with no matching
        ' supplier, despite the LEFT JOIN. ARQ03Func is joined on the article's class, family and
        ' subfamily so the last test can limit rows to the current user.
        Dim SQLQuery As String = String.Empty
        ' Filled only when Armazem is "<-->" and the user is not the exempt CodFuncionario. It
        ' then decides which rows the loop keeps.
        Dim ListaArmazens As New List(Of String)
        ' Rows are buffered here and added in one AddRange after the sorter has been detached, so
        ' the grid is not sorted again for every row.
        Dim ItemList As New List(Of ListViewItem)
        Dim MostrarRegisto As Boolean = False

        ' This is the form's Cursor property. Inside the Using block below, the same name refers
        ' to the query result instead.
        Cursor = Cursors.WaitCursor

        ' Limpar a listview
        LVFornecedores.Items.Clear()

        ' Limpar a variável listviewitemsorter
        LVFornecedores.ListViewItemSorter = Nothing

        ' Limpar Mensagens
        StatusLabel.Text = ""

        ' Espera
        Application.DoEvents()

        ' Carregar Lista de Armazéns com Acesso
        If Armazem = "<-->" And Principal.Utilizador.CodFuncionario <> "CYBEREN" Then ListaArmazens.AddRange(Funções.CarregarUtilizadorArmazens(Principal.Utilizador))

        ' SQLQuery
        SQLQuery = "SELECT DISTINCT Art_Fcd.CodArtigo, Art_Fcd.CodArmaze, Art_Fcd.CodForNcd, Forneced.NomFtsFcd, Art_Fcd.CodArtFcd, Art_Fcd.UltCmpArt, " &
                   "Art_Fcd.UltCstArt, Art_Fcd.PzoEntrga " &
                   "FROM (((Art_Fcd LEFT JOIN Forneced ON Art_Fcd.CodForNcd = Forneced.CodForNcd) " &
                   "LEFT JOIN MestreArtigos ON Art_Fcd.CodArtigo = MestreArtigos.CodArtigo) " &
                   "LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " &
                   "WHERE Forneced.CodTipEnt = 'F' " &
                   If(Armazem <> "<-->", "AND Art_Fcd.CodArmaze = '" & Funções.FixString(Armazem) & "' ", "") &
                   Condicao &
                   If(Principal.Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "")

        ' Leitura Bases de Dados
        Using Cursor = Funções.BDSelect(SQLQuery)

            ' Carregar a listview
            If Cursor.Tables.Count <> 0 Then
                ' Any exception while reading rows shows the error dialog. The grid then stays
                ' empty, because rows are added only after the loop finishes.
                Try
                    ' Preencher Lista
                    For Each Linha As DataRow In Cursor.Tables(0).Rows

                        ' Verificar Armazens Permitidos
                        If Armazem = "<-->" And Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                            MostrarRegisto = False
                            ' A row passes when its warehouse is "<-->" or appears in
                            ' ListaArmazens, and a null or empty warehouse fails. Example with
                            ' ListaArmazens {A}: rows for '<-->' and 'A' are shown and a row for
                            ' 'B' is not.
                            If Not Linha.IsNull("CodArmaze") AndAlso Linha("CodArmaze") = "<-->" Then
                                MostrarRegisto = True
                            ElseIf Not Linha.IsNull("CodArmaze") AndAlso Linha("CodArmaze") <> "" AndAlso ListaArmazens.FirstOrDefault(Function(X) X = Linha("CodArmaze")) IsNot Nothing Then
                                MostrarRegisto = True
                            End If
                        Else
                            MostrarRegisto = True
                        End If

                        ' Adicionar Items à ListView
                        If MostrarRegisto Then

                            Dim Item As New ListViewItem With {.Text = If(Not Linha.IsNull("CodArtigo"), Linha("CodArtigo"), "")}
                            ' "<-->" is shown as a blank cell. ExcluirFornecedorArtigo turns a
                            ' blank back into "<-->" when it builds the delete key.
                            Item.SubItems.Add(If(Not Linha.IsNull("CodArmaze"), Replace(Linha("CodArmaze"), "<-->", ""), ""))
                            Item.SubItems.Add(If(Not Linha.IsNull("CodForNcd"), Linha("CodForNcd"), ""))
                            Item.SubItems.Add(If(Not Linha.IsNull("NomFtsFcd"), Linha("NomFtsFcd"), ""))
                            Item.SubItems.Add(If(Not Linha.IsNull("CodArtFcd"), Linha("CodArtFcd"), ""))
                            ' Shown as DateFormat followed by the time to the minute, which is why
                            ' column 5 sorts with Data set.
                            Item.SubItems.Add(If(Linha.IsNull("UltCmpArt"), "", CDate(Linha("UltCmpArt")).ToString(Propriedades.DateFormat & " HH:mm")))
                            ' A null cost shows as 0.000 and a null lead time as 00. For example,
                            ' 1234.5 shows as 1,234.500 with the current culture's separators, and
                            ' 7 shows as 07. Columns 6 and 7 sort numerically from this text.
                            Item.SubItems.Add(CDbl(If(Not Linha.IsNull("UltCstArt"), Linha("UltCstArt"), 0)).ToString("#,##0.000"))
                            Item.SubItems.Add(CDbl(If(Not Linha.IsNull("PzoEntrga"), Linha("PzoEntrga"), 0)).ToString("00"))
                            ItemList.Add(Item)

                        End If

                    Next

                    LVFornecedores.Items.AddRange(ItemList.ToArray)

                Catch Ex As Exception
                    Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                    Erro.CodErro.Text = Ex.Message
                    Erro.ShowDialog()
                End Try
            End If

            ' Fecha Leitura BD
            Cursor.Clear()

        End Using

        ' The sorter is attached again so the new rows follow the column and order last chosen.
        With LVFornecedores

            ' Definir a propriedade ListViewItemSorter
            .ListViewItemSorter = CSListagem

            ' Sort
            .Sort()

            ' Seleciona o 1º Item
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If

            ' Numero Items
            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0229"), "")

            ' Seleciona a listview ForneceListView
            .Select()
            .Focus()
        End With

        ' Redimensionar Colunas
        Funções.RedimListView(LVFornecedores)

        ' After End Using, the name again refers to the form's cursor, which goes back to the
        ' default.
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Relies on a selected row, which Excluir_Click checks. After confirmation it deletes the
    ''' single Art_Fcd row keyed by article, supplier and warehouse, where a blank warehouse cell
    ''' means "&lt;--&gt;". On success the row leaves the grid and the selection moves to the row
    ''' now at that index, or to the new last row.
    ''' </summary>
    Public Sub ExcluirFornecedorArtigo()

        Dim SQLQuery As String = String.Empty

        ' Apresentar mensagem a perguntar se quer excluir o registos
        With LVFornecedores
            If MsgBox(Funções.LoadString("F1097") & " " & .SelectedItems(0).Text & " " &
                  Funções.LoadString("F2196") & " " & .SelectedItems(0).SubItems(1).Text & " - " &
                  .SelectedItems(0).SubItems(2).Text & "?", MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                ' SQLQuery
                SQLQuery = "DELETE FROM Art_Fcd WHERE " &
                       "CodArtigo = '" & Funções.FixString(.SelectedItems(0).Text) & "' AND " &
                       "CodForNcd = '" & Funções.FixString(.SelectedItems(0).SubItems(2).Text) & "' AND " &
                       "CodArmaze = '" & Funções.FixString(If(.SelectedItems(0).SubItems(1).Text <> "", .SelectedItems(0).SubItems(1).Text, "<-->")) & "'"
                ' Executar SQLQuery
                If Funções.BDDelete(SQLQuery) Then
                    ' This local Reg hides the field, so deleting does not move the navigation
                    ' position. Example: with 3 rows, deleting index 2 leaves 2 rows, so index 1
                    ' is selected.
                    Dim Reg As Integer = .SelectedItems(0).Index
                    .Items.RemoveAt(Reg)
                    ' Existem Itens na ListView?
                    If .Items.Count <> 0 Then
                        ' Sim, é o último Item da ListView?
                        If .Items.Count <= Reg Then Reg = .Items.Count - 1
                        ' Selecciona o registo anterior
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End If

                    ' Numero Items
                    StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0229"), "")

                    ' Redimensionar Colunas
                    Funções.RedimListView(LVFornecedores)
                End If
            End If
            ' Seleciona a listview LVForneced_Artigos
            .Select()
            .Focus()
        End With

    End Sub

    ''' <summary>
    ''' The report gets the same user restriction as the SQL in CarregarRegistos, written in the
    ''' report's brace syntax and appended to CondImprimir.
    ''' </summary>
    Public Sub ImprimirFornecedorArtigo()

        Dim Imprimir As New Imprimir With {.Tag = "FornecedoresArtigo", .Condição = CondImprimir & If(Principal.Utilizador.NroNormaMateriais <> 0,
                    "AND {ARQ03Func.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", ""), .Filtro = FiltroFornecedorArtigo, .OrdImprimir = OrdemImprimir}
        Imprimir.ShowDialog()

    End Sub

    ''' <summary>
    ''' Opens the record dialog in add mode and passes the current code through the dialog's
    ''' CodArtigo.Tag. NArtigos is then set, so the CarregarArtigo call below only updates the box
    ''' from the selected row and does not rebuild the grid. The status count reflects the rows the
    ''' grid holds after the dialog.
    ''' </summary>
    Public Sub IncluirFornecedorArtigo()

        ' Passar info
        Dim RegFornecedorArtigo As New RegFornecedorArtigo With {.Tag = "IncluirFornecedorArtigo", .CodArmaze = Armazem}
        RegFornecedorArtigo.CodArtigo.Tag = CodArtigo.Tag

        ' Artigo Bloqueado?
        If Me.Tag = "SelArtigosArmazem" Then RegFornecedorArtigo.ArtBloqueado = True

        ' Adicionar Artigo
        RegFornecedorArtigo.ShowDialog()
        ' The dialog reference is released once the modal call returns.
        RegFornecedorArtigo = Nothing

        ' Selecção Automática Artigo
        NArtigos = True

        With LVFornecedores
            ' Primeiro item selecionado
            If .SelectedItems.Count <> 0 Then CarregarArtigo(.SelectedItems(0).Text)
            ' Numero Items
            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0229"), "")
            ' Seleciona a listview LVForneced_Artigos
            .Select()
            .Focus()
        End With

    End Sub

    ''' <summary>
    ''' Opens the master or the warehouse selection form, depending on Armazem, with single
    ''' selection and the earlier search cleared. On OK it copies the chosen code into
    ''' CodArtigo.Tag. Only in Principal mode does it go on to VerificarArtigo, which loads the
    ''' article; in the other mode only the Tag changes.
    ''' </summary>
    Public Sub SeleccionarArtigo()

        If Armazem = "<-->" Then

            ' Selecção de Artigos
            With Principal.SelArtigos
                .MultiArtigos = False
                .CodigoOT = ""
                .CodObjecto.Tag = ""
                .CodObjecto.Text = ""

                ' Abrir Selecção de Artigos
                If .ShowDialog() = DialogResult.OK Then

                    ' Passar Código do Artigo
                    CodArtigo.Tag = .LVParam.SelectedItems(0).Tag

                    ' Não verificar a existência do artigo
                    NArtigos = False

                    ' Operação de Voltar Atrás com
                    If Me.Tag = "Principal" Then VerificarArtigo()

                End If

            End With

        Else

            ' Selecção de Artigos
            With Principal.SelArtigosArmazem
                ' The warehouse form is limited to this form's warehouse, and warehouse choice is
                ' turned off.
                .Armazem = Armazem
                .SelArmazem = False
                .MultiArtigos = False
                .CodigoOT = ""
                .CódigoObjecto = ""

                ' Abrir Selecção de Artigos do Armazem
                If .ShowDialog() = DialogResult.OK Then

                    ' Passar Código do Artigo
                    If .ObjPrincipal = .LVParam.Name Then
                        ' ObjPrincipal tells which list the choice came from. LVParam keeps the
                        ' code in the item Tag and LVSubstitutos in the item Text.
                        CodArtigo.Tag = .LVParam.SelectedItems(0).Tag
                    ElseIf .ObjPrincipal = .LVSubstitutos.Name Then
                        CodArtigo.Tag = .LVSubstitutos.SelectedItems(0).Text
                    End If

                    ' Não verificar a existência do artigo
                    NArtigos = False

                    ' Operação de Voltar Atrás com
                    If Me.Tag = "Principal" Then VerificarArtigo()

                End If

            End With

        End If

    End Sub

    ''' <summary>
    ''' Looks up CodArtigo.Tag in the main list, sets navigation to match, then loads the article in
    ''' every case. FindItemWithText matches by prefix, so the Text comparison separates an exact
    ''' hit, which sets Reg and enables navigation, from a partial one. With Tag "AB.1" and a list
    ''' holding "AB.12", the item is found but differs, so it is treated like a missing code.
    ''' </summary>
    Public Sub VerificarArtigo()

        ' Verificar se o artigo existe
        With Principal.ListView
            ' Verificar Itens
            If .Items.Count <> 0 Then

                ' Procurar
                Dim Item As ListViewItem = .FindItemWithText(CodArtigo.Tag)

                ' Actualizar Registo
                If Item Is Nothing Then

                    ' Não foi encontrado
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False

                    LimparFiltro.Enabled = True
                    LimparFiltroMenuItem.Enabled = True

                ElseIf Item.Text = CodArtigo.Tag Then

                    ' Selecciona o item na listview
                    Reg = Item.Index
                    ' TotalReg comes from the last Abrir call and is not recounted here.
                    Registo.Text = Reg + 1 & " / " & TotalReg
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True

                    ' Activar
                    MoveFirst.Enabled = True
                    MoveLast.Enabled = True
                    MoveNext.Enabled = True
                    MovePrevious.Enabled = True
                    Registo.Enabled = True
                    LimparFiltro.Enabled = False
                    LimparFiltroMenuItem.Enabled = False

                Else

                    ' Desactivar
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False
                    LimparFiltro.Enabled = True
                    LimparFiltroMenuItem.Enabled = True

                End If

            Else

                ' ListView Vazia
                LimparFiltro.Enabled = True
                LimparFiltroMenuItem.Enabled = True

            End If
        End With

        ' Carrega o Artigo
        CarregarArtigo(CodArtigo.Tag)

    End Sub

#End Region

End Class
