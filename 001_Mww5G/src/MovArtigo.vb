' Shows the stock movements of one article in the current warehouse and steps through the articles
' listed in Principal.ListView. Navigation, typing a code, the selection dialog and the period
' buttons all end in CarregarArtigo. Unless a set filter is active, CarregarArtigo rebuilds the
' report condition and the filter caption, then calls CarregarRegistos, which queries the JET or
' SQL engine and fills LVMovimentos. The period fields (NRegistos, CondRegistos, CondRegImprimir)
' and the set-filter flag NArtigos are shared state that these loaders read, so each handler sets
' them before it reloads. CondImprimir, FiltroMovimentos and OrdemImprimir are what
' ImprimirMovimentos hands to the Imprimir form, and column clicks keep OrdemImprimir in step with
' the on-screen sorter.
Imports CrystalDecisions.Shared
Imports ObsaRen
Imports WindowsControl
Public Class MovArtigo
    ''' <summary>
    ''' One sorter instance for the whole form. CarregarRegistos detaches it while filling and
    ''' reattaches it afterwards, so the column and direction last chosen survive each reload.
    ''' </summary>
    Private ReadOnly CSListagem As New ListViewSorter
    Private ReadOnly DscParam As New DscParametros
    ''' <summary>
    ''' Funções and Propriedades are both bound to Principal.Produto, so strings, settings and
    ''' database calls all refer to the same product.
    ''' </summary>
    Private ReadOnly Funções As New [Functions] With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' The set dialog lives as long as the form, so its check boxes and its Condição persist
    ''' between openings, and Actualizar can reuse that Condição while the set filter is active.
    ''' </summary>
    Private ReadOnly FConjuntoMovArtigo As New ConjuntoMovArtigo
    ''' <summary>
    ''' Caret positions at which CodArtigo_KeyUp appends a separator dot. They stay 0 unless
    ''' automatic dots are enabled (see Load).
    ''' </summary>
    Private NClasse As Integer = 0
    Private NFamilia As Integer = 0
    Private NSubFamilia As Integer = 0
    Private MateriaisParam As New ObsaRen.MateriaisParam
    ''' <summary>
    ''' SQL fragment appended to the WHERE clause for the chosen period. It is either empty or
    ''' begins with "AND " and ends with a space, because CarregarRegistos places it directly before
    ''' ORDER BY.
    ''' </summary>
    Private CondRegistos As String = ""
    ''' <summary>
    ''' The same period restriction in the report's {Table.Field} formula syntax. CarregarArtigo
    ''' puts it at the front of CondImprimir.
    ''' </summary>
    Private CondRegImprimir As String = ""
    Private Idioma As Integer = 2
    ''' <summary>
    ''' True while a set filter from FConjuntoMovArtigo is applied, or after LostFocus failed to
    ''' resolve a typed code. While True, CarregarArtigo does not reload, and CarregarRegistos drops
    ''' the TOP prefix, the id list and the list reversal.
    ''' </summary>
    Private NArtigos As Boolean = False
    ''' <summary>
    ''' Either "TOP 10 " or empty. It is inserted straight after SELECT, so the trailing space is
    ''' required. When it is not empty, it also makes CarregarRegistos restrict the printout to the
    ''' ids it shows.
    ''' </summary>
    Private NRegistos As String = ""
    ''' <summary>
    ''' Zero-based index of the current article in Principal.ListView. TotalReg is that list's item
    ''' count as captured by AbrirArtigo, and the Move buttons keep Reg within 0 to TotalReg - 1.
    ''' </summary>
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' Text of CodArtigo when it gained focus. LostFocus compares against it to detect an edit and
    ''' restores it when the box is left empty.
    ''' </summary>
    Private Texto As String = String.Empty
    ''' <summary>
    ''' Filled by Funções.CarregarArtigoArmazem in CarregarArtigo. Actualizar reads its Lotes flag
    ''' to decide whether to consolidate each lot.
    ''' </summary>
    Private RegArtigo As [Functions].Artigo
    ''' <summary>
    ''' Report selection condition passed to the print form. Each piece starts with "AND ". Because
    ''' it is Shared, a value left by an earlier instance would carry over, which is why Load clears
    ''' it.
    ''' </summary>
    Public Shared CondImprimir As String = String.Empty
    ''' <summary>
    ''' Multi-line caption describing the active filter, passed to the print form as Filtro.
    ''' </summary>
    Public Shared FiltroMovimentos As String = String.Empty
    ''' <summary>
    ''' Table, field and direction used to order the printout. Load and ColumnClick set it together
    ''' with CSListagem.
    ''' </summary>
    Public OrdemImprimir As [Functions].OrdemImp

    Public Sub New()
        'Esta chamada é exigida pelo Windows Form Designer.
        InitializeComponent()

        'Adicione qualquer inicialização depois da chamada a InitializeComponent().
        '---------------------------------------------------------------------------
        With ImageList
            ' CarregarRegistos assigns ImageIndex by position, so the order of these Adds matters:
            ' 0 for type E, 1 for S, 2 for T, 3 for I, and 4 for both A and F.
            .Images.Add("0", My.Resources.Entradas)          '0
            .Images.Add("1", My.Resources.Saidas)            '1
            .Images.Add("2", My.Resources.Transferencia)     '2
            .Images.Add("3", My.Resources.Inventario)        '3
            .Images.Add("4", My.Resources.Devolver)          '4
        End With
        '---------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a form shown with ShowDialog closes it, so Escape dismisses the
    ''' window with OK.
    ''' </summary>
    Private Sub MovArtigo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = Keys.Escape Then
            DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Steps run in dependency order. Settings are read first, then the captions, dot positions and
    ''' default "TOP 10 " period are set, and the shared print state is cleared. Columns and the
    ''' sorter are created before AbrirArtigo performs the first load. The set dialog's boxes are
    ''' ticked last, which does not affect that first load.
    ''' </summary>
    Private Sub MovArtigo_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        Me.Cursor = Cursors.WaitCursor
        Idioma = Propriedades.Idioma
        MateriaisParam = Propriedades.MateriaisParam

        With Funções
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Movimentos)
            Text = .LoadString("F1972")
            Registos.Text = .LoadString("F0198")
            Reg10.Text = .LoadString("F0786")
            RegMes.Text = .LoadString("F0787")
            RegAno.Text = .LoadString("F0788")
            RegTodos.Text = .LoadString("F0660")
            Actualizar.Text = .LoadString("F3190")
            Imprimir.Text = .LoadString("F0074")
            MoveFirst.Text = .LoadString("F0186")
            MovePrevious.Text = .LoadString("F0187")
            MoveNext.Text = .LoadString("F0188")
            MoveLast.Text = .LoadString("F0189")
            Conjunto.Text = .LoadString("F0190")
            LimparFiltro.Text = .LoadString("F0002")
            Artigo.Text = .LoadString("F0045")
            ImprimirMenuItem.Text = .LoadString("F0074")
            RegistosMenuItem.Text = .LoadString("F0198")
            Reg10MenuItem.Text = .LoadString("F0786")
            RegMesMenuItem.Text = .LoadString("F0787")
            RegAnoMenuItem.Text = .LoadString("F0788")
            RegTodosMenuItem.Text = .LoadString("F0660")
            ActualizarMenuItem.Text = .LoadString("F3190")
            ConjuntoMenuItem.Text = .LoadString("F0190")
            LimparFiltroMenuItem.Text = .LoadString("F0002")
        End With

        ' Each later position adds one for the dot already typed. For example, with 2 class, 3
        ' family and 2 subfamily digits, the positions are 2, 2+1+3 = 6 and 6+1+2 = 9.
        If Propriedades.PontosAutoCodArtigo Then
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If

        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False
        Reg10.Checked = True
        Reg10MenuItem.Checked = True
        ' The default period is the first ten movements. Load checks the Reg10 button without
        ' running Reg10_Click, so CondRegistos and CondRegImprimir keep their empty initial
        ' values.
        NRegistos = "TOP 10 "
        ' Cleared here because both fields are Shared and could hold another instance's filter.
        CondImprimir = ""
        FiltroMovimentos = ""

        ' Matches the sorter's initial state below: column 0 (date), ascending.
        With OrdemImprimir
            .Tabela = "Movimentos"
            .Campo = "DatMovMto"
            .Ordem = SortDirection.AscendingOrder
        End With

        With LVMovimentos
            .View = View.Details

            'Add column headers
            .Columns.Add(Funções.LoadString("F0104"), 135, HorizontalAlignment.Left)            'Data
            ' The eight columns match the order in which CarregarRegistos fills each item (Text
            ' holds the date, followed by seven subitems) and the indexes 0 to 7 handled in
            ' LVMovimentos_ColumnClick.
            .Columns.Add(Funções.LoadString("F2133"), 140, HorizontalAlignment.Left)           'Tipo de Movimento
            .Columns.Add(Funções.LoadString("F0137"), 290, HorizontalAlignment.Left)            'Descrição
            .Columns.Add(Funções.LoadString("F0166"), 40, HorizontalAlignment.Left)             'Unidade
            .Columns.Add(Funções.LoadString("F0192"), 90, HorizontalAlignment.Right)            'Quantidade
            .Columns.Add(Funções.LoadString("F3207"), 90, HorizontalAlignment.Right)           'Custo Unitário
            .Columns.Add(Funções.LoadString("F1951"), 90, HorizontalAlignment.Right)           'Total Existências
            .Columns.Add(Funções.LoadString("F3208"), 90, HorizontalAlignment.Right)           'Custo Existências

            ' Create a column sorter and modify
            ' the ListView control to use it.
            CSListagem.Data = True
            ' Column 0 is flagged as Data and not Numeric, the same flags ColumnClick sets when
            ' the date column is clicked.
            CSListagem.Numeric = False
            CSListagem.SortColumn = 0
            CSListagem.Order = SortOrder.Ascending

            'Assign the information to the ListView Form
            .ListViewItemSorter = CSListagem
            .Sort()
            'Redesenha o ícone das colunas
            .SetSortIcon(CSListagem.SortColumn, CSListagem.Order)

            .Select()
        End With

        'carrega o Artigo
        AbrirArtigo()

        ' Every movement type starts ticked in the set dialog.
        With FConjuntoMovArtigo
            .CBEntradas.Checked = True
            .CBDevFornecedores.Checked = True
            .CBSaidas.Checked = True
            .CBDevArmazem.Checked = True
            .CBInventarios.Checked = True
            .CBTransferencias.Checked = True
        End With

        Cursor = Cursors.Default
    End Sub

    Private Sub MovArtigo_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        ' Column widths are recomputed whenever the form's size changes.
        Funções.RedimListView(LVMovimentos)
    End Sub

    ''' <summary>
    ''' Recalculates stock for the current article and, when it uses lots, for each of its lots,
    ''' then reloads the list and refreshes the balance on the main form. Without a confirmed code
    ''' in Tag it only shows a message.
    ''' </summary>
    Private Sub Actualizar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Actualizar.Click, ActualizarMenuItem.Click
        Dim Armazem As String = Propriedades.Armazem
        Cursor = Cursors.WaitCursor

        ' Tag holds the confirmed article code. Typing clears it (see KeyPress and TextChanged),
        ' so an unresolved edit cannot be recalculated.
        If Not String.IsNullOrEmpty(CType(CodArtigo.Tag, String)) Then
            'Limpa os movimentos e faz o cálculo das existências de cada artigo, dependendo do tipo de movimento

            LVMovimentos.Items.Clear()
            StatusLabel.Text = ""
            ' Consolidation runs before the reload, so the reloaded rows show the recalculated
            ' quantities and costs.
            Funções.ConsolidarArtigo(Armazem, CType(CodArtigo.Tag, String))

            ' RegArtigo is whatever the last CarregarArtigo loaded. Lot consolidation only happens
            ' when its Lotes flag is set.
            If RegArtigo.Lotes Then
                Dim SQL As String = "SELECT CodLotArt FROM Lotes WHERE CodArtigo = '" & Funções.FixString(CType(CodArtigo.Tag, String)) & "' AND " &
                                    "CodArmaze = '" & Funções.FixString(Armazem) & "'"

                ' Lots of this article in the current warehouse. When the query returns no table,
                ' the loop is skipped and the reload still happens.
                Using ds As DataSet = Funções.BDSelect(SQL)
                    If ds.Tables.Count <> 0 Then
                        ' An exception stops the remaining lots and shows the error form.
                        ' Execution then continues to the reload below.
                        Try
                            For Each RowCabecalho As DataRow In ds.Tables(0).Rows
                                ' Lots with a null or empty code are skipped.
                                If Not RowCabecalho.IsNull("CodLotArt") AndAlso RowCabecalho("CodLotArt") <> "" Then
                                    'Cria um novo registo em Movimentos, é apresentado no fim de todos os outros
                                    Funções.ConsolidarArtigoLote(Armazem, CType(CodArtigo.Tag, String), CType(RowCabecalho("CodLotArt"), String))
                                End If
                            Next
                        Catch ex As Exception
                            Dim Frm As Form = New ObsaRen.Erro() With {.Produto = Principal.Produto}
                            CType(Frm, ObsaRen.Erro).CodErro.Text = ex.Message
                            Frm.ShowDialog()
                        End Try
                    End If
                    ' The data set is cleared before the Using block disposes it.
                    ds.Clear()
                End Using
            End If

            ' Reloads with the Conjunto condition while a set filter is active, otherwise reloads the
            ' article, which rebuilds the print condition before loading with the period condition.
            If NArtigos Then CarregarRegistos(FConjuntoMovArtigo.Condição) Else CarregarArtigo(CType(CodArtigo.Tag, String))

            ' Runs after the reload, using the same warehouse and code.
            Main.ActualizarSaldoArtigo(Propriedades.Armazem, CType(CodArtigo.Tag, String))

        Else
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

        Cursor = Cursors.Default
    End Sub

    Private Sub Artigo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Artigo.Click
        SeleccionarArtigo()
    End Sub

    Private Sub CMListagem_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMListagem.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        ' NoRato is Static, so its value persists across the nested Opening raised by Show. The
        ' outer call reopens the menu at the mouse position.
        If NoRato Then Exit Sub
        NoRato = True
        CMListagem.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    Private Sub CodArtigo_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodArtigo.GotFocus
        ' Snapshot used by LostFocus to tell whether the user edited the code.
        Texto = CodArtigo.Text
    End Sub

    Private Sub CodArtigo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodArtigo.KeyDown

        ' Clearing Texto makes LostFocus treat the current text as changed and verify it again,
        ' and moving the focus to the list is what raises that LostFocus. F4 opens the selection
        ' dialog instead.
        If e.KeyCode = Keys.Enter Then
            Texto = ""
            NArtigos = False
            LVMovimentos.Select()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarArtigo()
        End If
    End Sub

    Private Sub CodArtigo_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles CodArtigo.KeyPress

        If e.KeyChar = "." Then
            CodArtigo.Tag = "" 'Se o utilizador está a escrever um Artigo o Tag não é válido
        End If
    End Sub

    Private Sub CodArtigo_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodArtigo.KeyUp
        'Se o Utilizador optar por deixar o programa colocar os pontos de separação automaticamente
        If Propriedades.PontosAutoCodArtigo Then
            ' Backspace and the arrow keys are excluded so that deleting or moving the caret never
            ' re-adds a dot.
            If Not e.KeyCode = Keys.Back And
               Not e.KeyCode = Keys.Left And
               Not e.KeyCode = Keys.Right Then
                ' A dot is added only when the caret is at the end of the text and sits exactly on
                ' a separator position. With positions 2, 6 and 9, typing two characters gives
                ' "XX.", and three more give "XX.XXX.".
                If CodArtigo.SelectionStart = NClasse And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    ' Appending to Text raises TextChanged, which may clear Tag if the text no
                    ' longer begins with it.
                    CodArtigo.Text &= "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                ElseIf CodArtigo.SelectionStart = NFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    CodArtigo.Text &= "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                ElseIf CodArtigo.SelectionStart = NSubFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    CodArtigo.Text &= "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Acts only on a real edit. An empty box gets its previous text back, and an unchanged box is
    ''' left alone.
    ''' </summary>
    Private Sub CodArtigo_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodArtigo.LostFocus
        If CodArtigo.Text = "" Then
            CodArtigo.Text = Texto
        ElseIf CodArtigo.Text <> Texto Then
            ' TextChanged already clears Tag when the text stops beginning with it, so here Tag is
            ' either empty or a prefix of the text. A prefix is kept as the code to verify, while
            ' an empty Tag takes the whole typed text.
            If CodArtigo.Tag <> "" Then
                If Not CodArtigo.Text.StartsWith(CodArtigo.Tag) Then
                    CodArtigo.Tag = CodArtigo.Text
                End If
            Else
                CodArtigo.Tag = CodArtigo.Text
            End If

            ' The set filter is dropped before verifying, so CarregarArtigo inside VerificarArtigo
            ' reloads the list.
            NArtigos = False
            VerificarArtigo()
            ' If loading the article left the box empty, the old text is restored and NArtigos is
            ' set to True, which stops further CarregarArtigo calls from reloading until a handler
            ' resets it.
            If CodArtigo.Text = "" Then
                CodArtigo.Text = Texto
                NArtigos = True
            End If
        End If
    End Sub

    Private Sub CodArtigo_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CodArtigo.TextChanged
        ' The check is case-sensitive. CarregarArtigo sets Tag before Text, so this handler
        ' compares the new text against the new code.
        If Not String.IsNullOrEmpty(CodArtigo.Tag) Then
            If Not CodArtigo.Text.StartsWith(CodArtigo.Tag) Then
                CodArtigo.Tag = ""  'Se o utilizador está a escrever um Artigo o Tag não é válido
            End If
        End If
    End Sub

    Private Sub Conjunto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Conjunto.Click, ConjuntoMenuItem.Click
        'Abre imprimir do conjunto
        CarregarConjunto()
    End Sub

    ''' <summary>
    ''' Items.Count is used as a Boolean, so any non-zero count counts as true.
    ''' </summary>
    Private Sub Imprimir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click
        'cria listagem dos movimentos do Artigo com as quantidades movimentadas
        'mostra os Movimentos do Artigo Seleccionado
        If LVMovimentos.Items.Count Then
            ImprimirMovimentos()
        Else
            MsgBox(Funções.LoadString("F2015"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

    ''' <summary>
    ''' Drops the set filter and its print state, then reloads the article at Reg in the main list
    ''' and re-enables navigation. If the main list is empty, everything is cleared instead.
    ''' </summary>
    Private Sub LimparFiltro_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LimparFiltro.Click, LimparFiltroMenuItem.Click
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False
        NArtigos = False
        CondImprimir = ""
        FiltroMovimentos = ""

        With Principal.ListView

            If .Items.Count Then
                ' Reg still points at the last main-list article, not at a code typed since, so
                ' clearing the filter returns to that article.
                CarregarArtigo(.Items(Reg).Text)
                MoveFirst.Enabled = True
                MoveLast.Enabled = True
                MoveNext.Enabled = True
                MovePrevious.Enabled = True
                Registo.Enabled = True
            Else
                CodArtigo.Tag = ""
                CodArtigo.Text = ""
                LVMovimentos.Items.Clear()
                MoveFirst.Enabled = False
                MoveLast.Enabled = False
                MoveNext.Enabled = False
                MovePrevious.Enabled = False
                Registo.Enabled = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Each column sets both how the on-screen sorter compares values and which field orders the
    ''' printout, so the screen and the report sort by the same thing.
    ''' </summary>
    Private Sub LVMovimentos_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles LVMovimentos.ColumnClick
        'Trata o cabeçalho das colunas para ordenar
        'Determina em que coluna se aplica a ordenação
        Select Case e.Column
            Case 0
                'data
                CSListagem.Data = True
                CSListagem.Numeric = False
                OrdemImprimir.Tabela = "Movimentos" 'Não utilizado quando uma query é predefinida
                OrdemImprimir.Campo = "DatMovMto"
            Case 1
                'tipo de movimento
                CSListagem.Data = False
                CSListagem.Numeric = False
                OrdemImprimir.Tabela = "" 'Não utilizado quando uma query é predefinida
                OrdemImprimir.Campo = "TipoMovimento"
            Case 2
                'descrição
                CSListagem.Data = False
                CSListagem.Numeric = False
                OrdemImprimir.Tabela = "" 'Não utilizado quando uma query é predefinida
                OrdemImprimir.Campo = "Descricao"
            Case 3
                'unidade
                CSListagem.Data = False
                CSListagem.Numeric = False
                OrdemImprimir.Tabela = "MestreArtigos"
                OrdemImprimir.Campo = "UndArtigo"
            Case 4
                'quantidade
                CSListagem.Data = False
                CSListagem.Numeric = True
                OrdemImprimir.Tabela = "Movimentos"
                OrdemImprimir.Campo = "QtdMovMto"
            Case 5
                'Custo Unitário
                CSListagem.Data = False
                CSListagem.Numeric = True
                OrdemImprimir.Tabela = "Movimentos"
                OrdemImprimir.Campo = "CstMovMto"
            Case 6
                'Total Existências
                CSListagem.Data = False
                CSListagem.Numeric = True
                OrdemImprimir.Tabela = "Movimentos"
                OrdemImprimir.Campo = "QtdTotArt"
            Case 7
                'Custo Existências
                CSListagem.Data = False
                CSListagem.Numeric = True
                OrdemImprimir.Tabela = "Movimentos"
                OrdemImprimir.Campo = "CstTotArt"
        End Select
        'Verifica se a coluna já está ordenada
        If (e.Column = CSListagem.SortColumn) Then
            'Inverte a ordem de ordenação
            CSListagem.Order = If(CSListagem.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
            ' The two orders are toggled independently. They stay matched because Load and each
            ' change of column set both to ascending.
            OrdemImprimir.Ordem = If(OrdemImprimir.Ordem = SortDirection.AscendingOrder, SortDirection.DescendingOrder, SortDirection.AscendingOrder)
        Else
            'Define a nova coluna e seleciona a ordem ascendente
            CSListagem.SortColumn = e.Column
            CSListagem.Order = SortOrder.Ascending
            OrdemImprimir.Ordem = SortDirection.AscendingOrder
        End If

        With LVMovimentos
            'Assign the information to the ListView Form
            .ListViewItemSorter = CSListagem
            ' Re-sorts in place with the updated sorter. No data is reloaded.
            .Sort()
            'Redesenha o ícone das colunas
            .SetSortIcon(CSListagem.SortColumn, CSListagem.Order)
        End With
    End Sub

    ''' <summary>
    ''' Each Move button clears the set filter before calling CarregarArtigo, because otherwise
    ''' CarregarArtigo would not reload. It also selects the row in the main list and shows the
    ''' position 1-based. At the first or last row it only beeps.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveFirst.Click
        If Reg <> 0 Then
            Reg = 0
            With Principal.ListView
                NArtigos = False
                LimparFiltro.Enabled = False
                LimparFiltroMenuItem.Enabled = False
                CarregarArtigo(.Items(Reg).Text)
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
            End With
            Registo.Text = (Reg + 1) & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' TotalReg - 1 is the last valid index. AbrirArtigo disables these buttons when the main list
    ''' is empty.
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveLast.Click
        If Reg <> TotalReg - 1 Then
            Reg = TotalReg - 1 'Para o último registo
            With Principal.ListView
                NArtigos = False
                LimparFiltro.Enabled = False
                LimparFiltroMenuItem.Enabled = False
                CarregarArtigo(.Items(Reg).Text)
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
            End With
            Registo.Text = (Reg + 1) & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Advances one row. At the last row it beeps instead.
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveNext.Click
        If Reg <> TotalReg - 1 Then
            Reg += 1
            With Principal.ListView
                NArtigos = False
                LimparFiltro.Enabled = False
                LimparFiltroMenuItem.Enabled = False
                CarregarArtigo(.Items(Reg).Text)
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
            End With
            Registo.Text = (Reg + 1) & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Goes back one row. At row 0 it beeps instead.
    ''' </summary>
    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MovePrevious.Click
        If Reg <> 0 Then
            Reg -= 1
            With Principal.ListView
                NArtigos = False
                LimparFiltro.Enabled = False
                LimparFiltroMenuItem.Enabled = False
                CarregarArtigo(.Items(Reg).Text)
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
            End With
            Registo.Text = (Reg + 1) & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' The guard ignores clicks on the period that is already active. Each period handler checks
    ''' the toolbar button and its menu twin together, unchecks the other three pairs, clears the
    ''' set filter and reloads.
    ''' </summary>
    Private Sub Reg10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Reg10.Click, Reg10MenuItem.Click
        If Not Reg10.Checked Then
            Reg10.Checked = True
            Reg10MenuItem.Checked = True
            RegMes.Checked = False
            RegMesMenuItem.Checked = False
            RegAno.Checked = False
            RegAnoMenuItem.Checked = False
            RegTodos.Checked = False
            RegTodosMenuItem.Checked = False
            NArtigos = False
            ' The query orders by date descending, so "TOP 10 " keeps the ten most recent
            ' movements. No date condition is applied.
            NRegistos = "TOP 10 "
            CondRegistos = ""
            CondRegImprimir = ""
            CarregarArtigo(CType(CodArtigo.Tag, String))
        End If
    End Sub

    Private Sub RegAno_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RegAno.Click, RegAnoMenuItem.Click
        If Not RegAno.Checked Then
            Reg10.Checked = False
            Reg10MenuItem.Checked = False
            RegMes.Checked = False
            RegMesMenuItem.Checked = False
            RegAno.Checked = True
            RegAnoMenuItem.Checked = True
            RegTodos.Checked = False
            RegTodosMenuItem.Checked = False
            NArtigos = False
            NRegistos = ""
            ' From the first day of the current year. FData formats the date for the SQL query and
            ' FImpData formats it for the report formula, so the screen and the printout use the
            ' same boundary.
            CondRegistos = "AND Movimentos.DatMovMto >= " & Funções.FData(New DateTime(Now.Year, 1, 1)) & " "
            CondRegImprimir = "AND {Movimentos.DatMovMto} >= " & Funções.FImpData(New DateTime(Now.Year, 1, 1)) & " "
            CarregarArtigo(CType(CodArtigo.Tag, String))
        End If
    End Sub

    Private Sub Registos_ButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Registos.ButtonClick
        ' Clicking the split button's main part opens its drop-down, the same as clicking the
        ' arrow.
        Registos.ShowDropDown()
    End Sub

    Private Sub RegMes_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RegMes.Click, RegMesMenuItem.Click
        If Not RegMes.Checked Then
            Reg10.Checked = False
            Reg10MenuItem.Checked = False
            RegMes.Checked = True
            RegMesMenuItem.Checked = True
            RegAno.Checked = False
            RegAnoMenuItem.Checked = False
            RegTodos.Checked = False
            RegTodosMenuItem.Checked = False
            NArtigos = False
            NRegistos = ""
            ' From the first day of the current month, in both SQL and report syntax.
            CondRegistos = "AND Movimentos.DatMovMto >= " & Funções.FData(New DateTime(Now.Year, Now.Month, 1)) & " "
            CondRegImprimir = "AND {Movimentos.DatMovMto} >= " & Funções.FImpData(New DateTime(Now.Year, Now.Month, 1)) & " "
            CarregarArtigo(CType(CodArtigo.Tag, String))
        End If
    End Sub

    Private Sub RegTodos_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RegTodos.Click, RegTodosMenuItem.Click
        If Not RegTodos.Checked Then
            Reg10.Checked = False
            Reg10MenuItem.Checked = False
            RegMes.Checked = False
            RegMesMenuItem.Checked = False
            RegAno.Checked = False
            RegAnoMenuItem.Checked = False
            RegTodos.Checked = True
            RegTodosMenuItem.Checked = True
            NArtigos = False
            NRegistos = ""
            ' No TOP prefix and no date condition, so every consolidated movement of the article
            ' is loaded.
            CondRegistos = ""
            CondRegImprimir = ""
            CarregarArtigo(CType(CodArtigo.Tag, String))
        End If
    End Sub

    ''' <summary>
    ''' Captures TotalReg from the main list. If a row is selected there, that row becomes current;
    ''' otherwise the row at Reg is selected. With no rows it clears the code and the list, shows "0
    ''' / 0" while Reg is still 0, and disables navigation.
    ''' </summary>
    Public Sub AbrirArtigo()
        Dim ListViewP As ListView = Principal.ListView

        'Carrega o Artigo 
        TotalReg = ListViewP.Items.Count

        If TotalReg Then
            If ListViewP.SelectedItems.Count Then
                Reg = ListViewP.SelectedItems(0).Index
            Else
                ListViewP.Items(Reg).Selected = True
                ListViewP.Items(Reg).Focused = True
                ListViewP.Items(Reg).EnsureVisible()
            End If

            Registo.Text = (Reg + 1) & " / " & TotalReg
            CarregarArtigo(ListViewP.Items(Reg).Text)
        Else
            CodArtigo.Tag = ""
            CodArtigo.Text = ""
            LVMovimentos.Items.Clear()
            Registo.Text = Reg & " / " & TotalReg
            MoveFirst.Enabled = False
            MoveLast.Enabled = False
            MoveNext.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False
        End If

        ListViewP = Nothing
    End Sub

    ''' <summary>
    ''' Sets the code in RegArtigo and loads its details only when Principal.TipoMaterial is
    ''' "Armazem". It sets Tag before Text (see TextChanged). Unless a set filter is active, it then
    ''' rebuilds CondImprimir and FiltroMovimentos from scratch and loads with the period condition.
    ''' </summary>
    Public Sub CarregarArtigo(ByVal Artigo As String)

        With RegArtigo
            .CodArtigo = Artigo
            If Principal.TipoMaterial = "Armazem" Then Funções.CarregarArtigoArmazem(RegArtigo, Propriedades.Armazem, Principal.Utilizador)

            CodArtigo.Tag = .CodArtigo
            CodArtigo.Text = .Texto.ToUpper
        End With
        If NArtigos = False Then
            ' For the month period this yields "AND {Movimentos.DatMovMto} >= <date> AND
            ' {Movimentos.CodArmaze} = '<warehouse>' AND {Movimentos.CodArtigo} = '<code>' ". For
            ' TOP 10, CarregarRegistos later appends the id group.
            CondImprimir = CondRegImprimir & "AND {Movimentos.CodArmaze} = '" & Funções.FixString(Propriedades.Armazem) & "' " & "AND {Movimentos.CodArtigo} = '" &
                           Funções.FixString(CType(CodArtigo.Tag, String)) & "' "
            FiltroMovimentos = Funções.LoadString("F2016") & ": " & CodArtigo.Text
            ' The second caption line names the active period. The first three periods reuse the
            ' string keys of their buttons' captions.
            If Reg10.Checked Then
                FiltroMovimentos &= Environment.NewLine & Funções.LoadString("F0786")
            ElseIf RegMes.Checked Then
                FiltroMovimentos &= Environment.NewLine & Funções.LoadString("F0787")
            ElseIf RegAno.Checked Then
                FiltroMovimentos &= Environment.NewLine & Funções.LoadString("F0788")
            ElseIf RegTodos.Checked Then
                FiltroMovimentos &= Environment.NewLine & Funções.LoadString("F2017")
            End If

            CarregarRegistos(CondRegistos)
        End If
    End Sub

    ''' <summary>
    ''' On OK the set filter becomes active. The warehouse and article tests are appended to the
    ''' existing CondImprimir rather than replacing it, and the set line is placed above any
    ''' existing caption. The dialog's Condição then replaces the period condition in the query.
    ''' </summary>
    Public Sub CarregarConjunto()

        With FConjuntoMovArtigo
            If .ShowDialog() = DialogResult.OK Then
                NArtigos = True
                CondImprimir &= "AND {Movimentos.CodArmaze} = '" & Funções.FixString(Propriedades.Armazem) & "' " & "AND {Movimentos.CodArtigo} = '" & Funções.FixString(CType(CodArtigo.Tag, String)) & "' "
                FiltroMovimentos = Funções.LoadString("F2141") & ": " & CodArtigo.Text & If(FiltroMovimentos = "", "", Environment.NewLine & FiltroMovimentos)

                CarregarRegistos(.Condição)
                LimparFiltro.Enabled = True
                LimparFiltroMenuItem.Enabled = True
            End If

        End With

    End Sub

    ''' <summary>
    ''' Builds an engine-specific query for the consolidated movements of the Tag article in the
    ''' current warehouse, then turns each row into a ListViewItem. The sorter is detached and
    ''' BeginUpdate is called while items are added.
    ''' </summary>
    Public Sub CarregarRegistos(ByVal Condicao As String)
        Dim SQL As String = String.Empty
        Dim RegItem As New List(Of ListViewItem)
        Dim Destino As String = String.Empty
        Dim Provenie As String = String.Empty
        Dim Descricao As String = String.Empty
        Cursor = Cursors.WaitCursor
        LVMovimentos.Items.Clear()
        LVMovimentos.ListViewItemSorter = Nothing

        LVMovimentos.BeginUpdate()
        StatusLabel.Text = ""

        ' JET joins the supplier table twice: Forneced for the entry supplier and Forneced_1 for
        ' the client. The nested parentheses around the chained LEFT JOINs are the form the JET
        ' engine requires. True is written as the Boolean literal.
        If Propriedades.MotorBD = "JET" Then
            ' A supplier or client code counts only when the matching Forneced row has type 'F' or
            ' 'C' respectively. Rows with neither code pass unfiltered. Condicao must begin with
            ' "AND " and end with a space, because ORDER BY follows it directly.
            SQL = "SELECT " & If(NArtigos, "", NRegistos) & "Movimentos.UltMovMto, Movimentos.CodMovMto, Movimentos.DatMovMto, " &
                  "MestreArtigos.UndArtigo, Movimentos.QtdMovMto, Movimentos.QtdTotArt, Entradas.CodEntrda, Entradas.DscEntrda, " &
                  "Entradas.CodForNcd, Forneced.NomFtsFcd, Forneced_1.NomFtsFcd, Cadap.CodOrdClb, Calibra.DscOrdClb, Cadap.CodObjeto, " &
                  "Objectos.DscObjeto, Cadap.FlgTipEnt, Cadap.CodCenCst, " & DscParam.DscCentroCusto(Idioma) & ", " &
                  "Cadap.CodCliNte, Inventario.CodInvTar, Inventario.DscInvTar, Transferencias.CodTrfcia, Transferencias.DscTrfcia, " &
                  "Transferencias.CodArz01_, Transferencias.CodArz02_, Armazem.DscArmaze, Armazem_1.DscArmaze AS DscArz01_, " &
                  "Movimentos.CstMovMto, Movimentos.CstTotArt " &
                  "FROM ((((((((((((Movimentos LEFT JOIN Entradas ON Movimentos.UltEntrda = Entradas.UltEntrda) LEFT JOIN " &
                  "Cadap ON Movimentos.UltAptReg = Cadap.UltAptReg) LEFT JOIN " &
                  "MestreArtigos ON Movimentos.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN " &
                  "Forneced ON Entradas.CodForNcd = Forneced.CodForNcd) LEFT JOIN " &
                  "Forneced AS Forneced_1 ON Cadap.CodCliNte = Forneced_1.CodForNcd) LEFT JOIN " &
                  "Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN " &
                  "Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) LEFT JOIN " &
                  "Cencusto ON Cadap.CodCenCst = Cencusto.CodCenCst) LEFT JOIN " &
                  "Inventario ON Movimentos.UltInvTar = Inventario.UltInvTar) LEFT JOIN " &
                  "Transferencias ON Movimentos.UltTrfcia = Transferencias.UltTrfcia) LEFT JOIN " &
                  "Armazem ON Transferencias.CodArz02_ = Armazem.CodArmaze) LEFT JOIN " &
                  "Armazem AS Armazem_1 ON Transferencias.CodArz01_ = Armazem_1.CodArmaze) " &
                  "WHERE (Entradas.CodForNcd IS NULL OR Entradas.CodForNcd = '' OR (Entradas.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) AND " &
                  "(Cadap.CodCliNte IS NULL OR Cadap.CodCliNte = '' OR (Cadap.CodCliNte <> '' AND Forneced_1.CodTipEnt = 'C')) AND " &
                  "Movimentos.FlgCnsLid = True AND Movimentos.CodArmaze = '" & Funções.FixString(Propriedades.Armazem) & "' AND " &
                  "Movimentos.CodArtigo = '" & Funções.FixString(CType(CodArtigo.Tag, String)) & "' " & Condicao &
                  "ORDER BY Movimentos.DatMovMto DESC, Movimentos.UltMovMto DESC"

        ElseIf Propriedades.MotorBD = "SQL" Then
            ' SQL uses a single Forneced join that matches either the entry supplier or the
            ' client, and writes the flag as 1.
            SQL = "SELECT " & If(NArtigos, "", NRegistos) & "Movimentos.UltMovMto, Movimentos.CodMovMto, Movimentos.DatMovMto, " &
                  "MestreArtigos.UndArtigo, Movimentos.QtdMovMto, Movimentos.QtdTotArt, Entradas.CodEntrda, Entradas.DscEntrda, " &
                  "Entradas.CodForNcd, Forneced.NomFtsFcd, Cadap.CodOrdClb, Calibra.DscOrdClb, Cadap.CodObjeto, Objectos.DscObjeto, " &
                  "Cadap.FlgTipEnt, Cadap.CodCenCst, " & DscParam.DscCentroCusto(Idioma) & ", Cadap.CodCliNte, Inventario.CodInvTar, " &
                  "Inventario.DscInvTar, Transferencias.CodTrfcia, Transferencias.DscTrfcia, Transferencias.CodArz01_, " &
                  "Transferencias.CodArz02_, Armazem.DscArmaze, Armazem_1.DscArmaze AS DscArz01_, " &
                  "Movimentos.CstMovMto, Movimentos.CstTotArt " &
                  "FROM (((((((((((Movimentos LEFT JOIN Entradas ON Movimentos.UltEntrda = Entradas.UltEntrda) LEFT JOIN " &
                  "Cadap ON Movimentos.UltAptReg = Cadap.UltAptReg) LEFT JOIN " &
                  "MestreArtigos ON Movimentos.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN " &
                  "Forneced ON (Entradas.CodForNcd = Forneced.CodForNcd OR Cadap.CodCliNte = Forneced.CodForNcd)) LEFT JOIN " &
                  "Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN " &
                  "Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) LEFT JOIN " &
                  "Cencusto ON Cadap.CodCenCst = Cencusto.CodCenCst) LEFT JOIN " &
                  "Inventario ON Movimentos.UltInvTar = Inventario.UltInvTar) LEFT JOIN " &
                  "Transferencias ON Movimentos.UltTrfcia = Transferencias.UltTrfcia) LEFT JOIN " &
                  "Armazem ON Transferencias.CodArz02_ = Armazem.CodArmaze) LEFT JOIN " &
                  "Armazem AS Armazem_1 ON Transferencias.CodArz01_ = Armazem_1.CodArmaze) " &
                  "WHERE (Entradas.CodForNcd IS NULL OR Entradas.CodForNcd = '' OR (Entradas.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) AND " &
                  "(Cadap.CodCliNte IS NULL OR Cadap.CodCliNte = '' OR (Cadap.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) AND " &
                  "Movimentos.FlgCnsLid = 1 AND Movimentos.CodArmaze = '" & Funções.FixString(Propriedades.Armazem) & "' AND " &
                  "Movimentos.CodArtigo = '" & Funções.FixString(CType(CodArtigo.Tag, String)) & "' " & Condicao &
                  "ORDER BY Movimentos.DatMovMto DESC, Movimentos.UltMovMto DESC"
        End If

        Using DS As DataSet = Funções.BDSelect(SQL)

            ' Counts are used as Booleans, so the loop runs only when there is a table with at
            ' least one row.
            If DS.Tables.Count AndAlso DS.Tables(0).Rows.Count Then
                ' These are the names under which the code reads the client and supplier name
                ' columns. Under JET the two Forneced columns are read through their qualified
                ' names, while under SQL both point at the single NomFtsFcd.
                If Propriedades.MotorBD = "JET" Then
                    'campos de localização
                    Destino = "Forneced_1.NomFtsFcd"
                    Provenie = "Forneced.NomFtsFcd"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    'campos de localização
                    Destino = "NomFtsFcd"
                    Provenie = "NomFtsFcd"
                End If

                ' Saved so that a failure part-way through does not leave an unclosed "AND ("
                ' group in CondImprimir.
                Dim CondImprimirInicial As String = CondImprimir
                Try
                    ' For TOP 10 without a set filter, the printout is restricted to the ids
                    ' loaded here. For ids 57 then 55 the group becomes "AND
                    ' ({Movimentos.UltMovMto} = 57 OR {Movimentos.UltMovMto} = 55) ", closed after
                    ' the loop.
                    If NRegistos <> "" And NArtigos = False Then CondImprimir &= "AND ("
                    For Each regCabecalho As DataRow In DS.Tables(0).Rows
                        ' The movement id is kept in Tag, or -1 when it is null. That value also
                        ' goes into the id group.
                        Dim RegElement As New ListViewItem With {.Tag = If(Not regCabecalho.IsNull("UltMovMto"), regCabecalho("UltMovMto"), -1)}

                        RegElement.Text = If(regCabecalho.IsNull("DatMovMto"),
                                                "",
                                                CType(regCabecalho("DatMovMto"), Date).ToString(Propriedades.DateFormat & " HH:mm"))

                        ' The first id follows "AND (" directly. Every later id is preceded by "OR
                        ' ".
                        If NRegistos <> "" And NArtigos = False Then CondImprimir &= If(CondImprimir.EndsWith("AND ("), "", "OR ") & "{Movimentos.UltMovMto} = " & RegElement.Tag & " "
                        Descricao = ""

                        ' Rows whose movement type is null are not added to the list.
                        If Not regCabecalho.IsNull("CodMovMto") Then
                            'Verifica de que tipo é o Movimento
                            If regCabecalho("CodMovMto").ToString.ToUpper = "A" Then
                                'Ajust
                                RegElement.ImageIndex = 4 'Image.Key
                                RegElement.SubItems.Add(Funções.LoadString("F2134"))

                                If Not regCabecalho.IsNull("CodOrdClb") AndAlso regCabecalho("CodOrdClb") <> "" Then
                                    Descricao = regCabecalho("CodOrdClb") & If(Not regCabecalho.IsNull("DscOrdClb") AndAlso regCabecalho("DscOrdClb") <> "", " - " & regCabecalho("DscOrdClb"), "")
                                End If

                                If Not regCabecalho.IsNull("CodObjeto") AndAlso regCabecalho("CodObjeto") <> "" Then
                                    Descricao &= If(Descricao <> "", " / ", "") & regCabecalho("CodObjeto") & If(Not regCabecalho.IsNull("DscObjeto") AndAlso regCabecalho("DscObjeto") <> "", " - " & regCabecalho("DscObjeto"), "")
                                End If

                                If Not regCabecalho.IsNull("FlgTipEnt") AndAlso regCabecalho("FlgTipEnt").ToString.ToUpper = "I" Then
                                    ' The cost centre code is followed by whatever
                                    ' DscParam.DscCentroCusto returns for this row, in the
                                    ' selected language.
                                    Descricao &= If(Descricao <> "", " / ", "") & If(Not regCabecalho.IsNull("CodCenCst") AndAlso regCabecalho("CodCenCst") <> "", regCabecalho("CodCenCst"), "") & DscParam.DscCentroCusto(regCabecalho, Idioma, True)
                                ElseIf Not regCabecalho.IsNull("FlgTipEnt") AndAlso regCabecalho("FlgTipEnt").ToString.ToUpper = "E" Then
                                    Descricao &= If(Descricao <> "", " / ", "") & If(Not regCabecalho.IsNull("CodCliNte") AndAlso regCabecalho("CodCliNte") <> "", regCabecalho("CodCliNte"), "") & If(Not regCabecalho.IsNull(Destino) AndAlso regCabecalho(Destino) <> "", " - " & regCabecalho(Destino), "")
                                End If

                            ElseIf regCabecalho("CodMovMto").ToString.ToUpper = "E" Then
                                'Entrada
                                RegElement.ImageIndex = 0 'Image.Key
                                ' For type E, the entry code and text come first. The supplier is
                                ' appended only when there is an entry code, and its name is read
                                ' from the Provenie column.
                                RegElement.SubItems.Add(Funções.LoadString("F1979"))

                                If Not regCabecalho.IsNull("CodEntrda") AndAlso regCabecalho("CodEntrda") <> "" Then
                                    Descricao = regCabecalho("CodEntrda") & If(Not regCabecalho.IsNull("DscEntrda") AndAlso regCabecalho("DscEntrda") <> "", " - " & regCabecalho("DscEntrda"), "")
                                    If Not regCabecalho.IsNull("CodForNcd") AndAlso regCabecalho("CodForNcd") <> "" Then Descricao &= If(Descricao <> "", " / ", "") & regCabecalho("CodForNcd") & If(Not regCabecalho.IsNull(Provenie) AndAlso regCabecalho(Provenie) <> "", " - " & regCabecalho(Provenie), "")
                                End If

                            ElseIf regCabecalho("CodMovMto").ToString.ToUpper = "F" Then
                                'Devolução Fornecedor
                                RegElement.ImageIndex = 4 'Image.Key
                                ' For type F, the description is built exactly as for E, but the
                                ' item uses image 4.
                                RegElement.SubItems.Add(Funções.LoadString("F2135"))

                                If Not regCabecalho.IsNull("CodEntrda") AndAlso regCabecalho("CodEntrda") <> "" Then
                                    Descricao = regCabecalho("CodEntrda") & If(Not regCabecalho.IsNull("DscEntrda") AndAlso regCabecalho("DscEntrda") <> "", " - " & regCabecalho("DscEntrda"), "")
                                    If Not regCabecalho.IsNull("CodForNcd") AndAlso regCabecalho("CodForNcd") <> "" Then Descricao &= If(Descricao <> "", " / ", "") & regCabecalho("CodForNcd") & If(Not regCabecalho.IsNull(Provenie) AndAlso regCabecalho(Provenie) <> "", " - " & regCabecalho(Provenie), "")
                                End If

                            ElseIf regCabecalho("CodMovMto").ToString.ToUpper = "I" Then
                                'Inventário Inicial
                                RegElement.ImageIndex = 3 'Image.Key
                                ' For type I, the description is the inventory code with its text,
                                ' when a code exists.
                                RegElement.SubItems.Add(Funções.LoadString("F2045"))

                                If Not regCabecalho.IsNull("CodInvTar") AndAlso regCabecalho("CodInvTar") <> "" Then
                                    Descricao = regCabecalho("CodInvTar") & If(Not regCabecalho.IsNull("DscInvTar") AndAlso regCabecalho("DscInvTar") <> "", " - " & regCabecalho("DscInvTar"), "")
                                End If

                            ElseIf regCabecalho("CodMovMto").ToString.ToUpper = "S" Then
                                'saída
                                RegElement.ImageIndex = 1 'Image.Key
                                ' For type S, the description is built exactly as for A, but the
                                ' item uses image 1.
                                RegElement.SubItems.Add(Funções.LoadString("F1983"))

                                If Not regCabecalho.IsNull("CodOrdClb") AndAlso regCabecalho("CodOrdClb") <> "" Then
                                    Descricao = regCabecalho("CodOrdClb") & If(Not regCabecalho.IsNull("DscOrdClb") AndAlso regCabecalho("DscOrdClb") <> "", " - " & regCabecalho("DscOrdClb"), "")
                                End If

                                If Not regCabecalho.IsNull("CodObjeto") AndAlso regCabecalho("CodObjeto") <> "" Then
                                    Descricao &= If(Descricao <> "", " / ", "") & regCabecalho("CodObjeto") & If(Not regCabecalho.IsNull("DscObjeto") AndAlso regCabecalho("DscObjeto") <> "", " - " & regCabecalho("DscObjeto"), "")
                                End If

                                If Not regCabecalho.IsNull("FlgTipEnt") AndAlso regCabecalho("FlgTipEnt").ToString.ToUpper = "I" Then
                                    Descricao &= If(Descricao <> "", " / ", "") & If(Not regCabecalho.IsNull("CodCenCst") AndAlso regCabecalho("CodCenCst") <> "", regCabecalho("CodCenCst"), "") & DscParam.DscCentroCusto(regCabecalho, Idioma, True)
                                ElseIf Not regCabecalho.IsNull("FlgTipEnt") AndAlso regCabecalho("FlgTipEnt").ToString.ToUpper = "E" Then
                                    Descricao &= If(Descricao <> "", " / ", "") & If(Not regCabecalho.IsNull("CodCliNte") AndAlso regCabecalho("CodCliNte") <> "", regCabecalho("CodCliNte"), "") & If(Not regCabecalho.IsNull(Destino) AndAlso regCabecalho(Destino) <> "", " - " & regCabecalho(Destino), "")
                                End If

                            ElseIf regCabecalho("CodMovMto").ToString.ToUpper = "T" Then
                                'transferências
                                RegElement.ImageIndex = 2 'Image.Key
                                ' For type T, the sign of the quantity picks which warehouse is
                                ' appended. Zero or more adds CodArz01_ with DscArz01_, which
                                ' comes from Armazem_1 joined on CodArz01_. A negative quantity
                                ' adds CodArz02_ with DscArmaze, joined on CodArz02_.
                                RegElement.SubItems.Add(Funções.LoadString("F2090"))

                                If Not regCabecalho.IsNull("CodTrfcia") AndAlso regCabecalho("CodTrfcia") <> "" Then
                                    Descricao = regCabecalho("CodTrfcia") & If(Not regCabecalho.IsNull("DscTrfcia") AndAlso regCabecalho("DscTrfcia") <> "", " - " & regCabecalho("DscTrfcia"), "")

                                    ' If the quantity is null or not numeric, no warehouse is
                                    ' appended.
                                    If Not regCabecalho.IsNull("QtdMovMto") AndAlso IsNumeric(regCabecalho("QtdMovMto")) Then
                                        If CType(regCabecalho("QtdMovMto"), Double) >= 0 Then
                                            'destino
                                            If Not regCabecalho.IsNull("CodArz01_") AndAlso regCabecalho("CodArz01_") <> "" Then
                                                Descricao &= If(Descricao <> "", " / ", "") &
                                                           regCabecalho("CodArz01_") & If(Not regCabecalho.IsNull("DscArz01_") AndAlso regCabecalho("DscArz01_") <> "", " - " & regCabecalho("DscArz01_"), "")
                                            End If
                                        Else
                                            'proveniencia
                                            If Not regCabecalho.IsNull("CodArz02_") AndAlso regCabecalho("CodArz02_") <> "" Then
                                                Descricao &= If(Descricao <> "", " / ", "") &
                                                           regCabecalho("CodArz02_") & If(Not regCabecalho.IsNull("DscArmaze") AndAlso regCabecalho("DscArmaze") <> "", " - " & regCabecalho("DscArmaze"), "")
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            ' The remaining five subitems follow the column order set in Load, and
                            ' null numbers are shown as 0.
                            RegElement.SubItems.Add(Descricao)
                            RegElement.SubItems.Add(If(Not regCabecalho.IsNull("UndArtigo"), regCabecalho("UndArtigo").ToString.ToUpper, ""))
                            RegElement.SubItems.Add(CDbl(If(Not regCabecalho.IsNull("QtdMovMto"), regCabecalho("QtdMovMto"), 0)).ToDecimal())
                            ' Costs use three decimals and group separators from the current
                            ' culture. With a dot for decimals and a comma for groups, 1234.5
                            ' shows as 1,234.500.
                            RegElement.SubItems.Add(CDbl(If(Not regCabecalho.IsNull("CstMovMto"), regCabecalho("CstMovMto"), 0)).ToString("#,##0.000"))
                            RegElement.SubItems.Add(CDbl(If(Not regCabecalho.IsNull("QtdTotArt"), regCabecalho("QtdTotArt"), 0)).ToDecimal())
                            RegElement.SubItems.Add(CDbl(If(Not regCabecalho.IsNull("CstTotArt"), regCabecalho("CstTotArt"), 0)).ToString("#,##0.000"))
                            RegItem.Add(RegElement)
                        End If
                    Next

                    ' The query returns the newest rows first. For period views the batch is
                    ' reversed before it is added; with a set filter it is added as returned. The
                    ' sorter attached below then re-sorts the list.
                    If Not NArtigos Then RegItem.Reverse()

                    LVMovimentos.Items.AddRange(RegItem.ToArray)
                    ' Trim removes the space after the last id before the group is closed with ")
                    ' ".
                    If NRegistos <> "" And NArtigos = False Then CondImprimir = CondImprimir.Trim & ") "
                Catch ex As Exception
                    ' The print condition is restored to its value before the loop, and the error
                    ' form shows the message. The items gathered so far are not added if the
                    ' failure happened before AddRange.
                    CondImprimir = CondImprimirInicial
                    Dim Frm As Form = New ObsaRen.Erro() With {.Produto = Principal.Produto}
                    CType(Frm, ObsaRen.Erro).CodErro.Text = ex.Message
                    Frm.ShowDialog()
                End Try
            End If
            DS.Clear()
        End Using

        With LVMovimentos
            'Assign the information to the ListView Form
            .ListViewItemSorter = CSListagem
            .Sort()

            .EndUpdate()

            If .Items.Count Then
                ' After sorting, the first row is selected and scrolled into view.
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If

            ' The status bar shows the item count followed by a caption string, or stays empty
            ' when there are no rows.
            StatusLabel.Text = If(.Items.Count, .Items.Count & " " & Funções.LoadString("F1972"), "")
            .Select()
            .Focus()
        End With

        ' Column widths are recomputed to fit the new content.
        Funções.RedimListView(LVMovimentos)

        Cursor = Cursors.Default
    End Sub

    Public Sub ImprimirMovimentos()
        ' The Tag identifies the calling form. The current condition, caption and order are read
        ' at the moment of printing, so they reflect the last load and the last column click.
        Dim FListagem As Global.Mww5G.Imprimir = New Global.Mww5G.Imprimir With {
            .Tag = "MovArtigo",
            .Condição = CondImprimir,
            .Filtro = FiltroMovimentos,
            .OrdImprimir = OrdemImprimir
        }

        FListagem.ShowDialog()
        ' A form shown with ShowDialog is hidden, not disposed, when it closes, so it is disposed
        ' here.
        FListagem.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the shared article selector for the current warehouse with single selection. The list
    ''' that was active on OK decides the source of the code: the selected item's Tag in LVParam, or
    ''' the item's Text in LVSubstitutos. The code is then verified and loaded.
    ''' </summary>
    Public Sub SeleccionarArtigo()

        With Principal.SelArtigosArmazem

            .Armazem = Propriedades.Armazem
            .SelArmazem = False 'Mostra artigos disponíveis no armazém
            .MultiArtigos = False
            .CodigoOT = "" 'todas as Ordenas de trabalho
            .CódigoObjecto = "" 'todas os objectos

            If .ShowDialog() = DialogResult.OK Then
                If .ObjPrincipal = .LVParam.Name Then
                    CodArtigo.Tag = .LVParam.SelectedItems(0).Tag
                ElseIf .ObjPrincipal = .LVSubstitutos.Name Then
                    CodArtigo.Tag = .LVSubstitutos.SelectedItems(0).Text
                End If
                ' The set filter is cleared so the load inside VerificarArtigo reloads the list.
                NArtigos = False
                VerificarArtigo()
            End If
        End With
    End Sub

    Public Sub VerificarArtigo()

        ' Looks up the Tag code in the main list. Navigation is enabled only when a row's text
        ' equals the code exactly; otherwise navigation is disabled and Clear Filter is enabled to
        ' return to row Reg. In every case the code is then loaded through CarregarArtigo.
        With Principal.ListView
            If .Items.Count Then
                Dim ListVItem As ListViewItem = .FindItemWithText(CType(CodArtigo.Tag, String), False, 0, False)

                ' Not found: the Move buttons and counter are disabled, and Clear Filter becomes
                ' the way back.
                If ListVItem Is Nothing Then
                    'O Artigo não existe nos Movimentos
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False
                    LimparFiltro.Enabled = True
                    LimparFiltroMenuItem.Enabled = True
                Else

                    ' FindItemWithText takes the whole code but ignores case, so only an exact code
                    ' match puts the form back on the main list's navigation.
                    If ListVItem.Text = CodArtigo.Tag Then
                        ' The match becomes the current row and is selected in the main list, so
                        ' the Move buttons continue from it.
                        Reg = ListVItem.Index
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
                    Else
                        'O Artigo não existe nos Movimentos, função FindItemWithText encontrou uma ocorrência 
                        'de um Artigo mais extenso
                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False
                        LimparFiltro.Enabled = True
                        LimparFiltroMenuItem.Enabled = True
                    End If
                End If

            Else
                ' With an empty main list there is nothing to navigate, and only Clear Filter is
                ' enabled.
                LimparFiltro.Enabled = True
                LimparFiltroMenuItem.Enabled = True
            End If

            'carrega o Artigo 
            CarregarArtigo(CType(CodArtigo.Tag, String))

        End With

    End Sub

End Class
