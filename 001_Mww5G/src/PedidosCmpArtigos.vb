' Lists the open request lines (ItReqCompra rows joined with ReqCompra, Funcionario and
' MestreArtigos) of one article in the warehouse held in Armazem, and lets the user step through
' the articles of Principal.ListView, type or pick an article, apply a set filter, and open, add,
' delete or print lines. Load builds the grid and calls AbrirArtigo, which picks the position Reg
' and calls CarregarArtigo. CarregarArtigo resolves the article into CodArtigo.Tag and, unless
' NArtigos is True, builds the engine-specific SQL and hands it to CarregarRegistos to fill
' LVPedidos. The shared CondImprimir and FiltroPedidosCompra, together with OrdemImprimir, carry
' the current filter and sort over to the print dialog.
Imports WindowsControl
Imports System.ComponentModel
Imports ObsaRen
Imports CrystalDecisions.Shared
Public Class PedidosCmpArtigos
    ''' <summary>
    ''' Sorter attached to LVPedidos. Load and LVPedidos_ColumnClick set its column, order and type
    ''' flags. CarregarRegistos detaches it while refilling and reattaches it afterwards.
    ''' </summary>
    Private CSListagem As New ListViewSorter
    Private Funções As New Functions
    Private Licenciamento As New ObsaRen.License
    Private Propriedades As New Properties
    Private DS As New DataSet
    ''' <summary>
    ''' Kept as a field so the selection dialog keeps its checkbox states and its Condicao between
    ''' openings.
    ''' </summary>
    Private FConjuntoPedidosCmpArtigos As New ConjuntoPedidosCmpArtigos
    ''' <summary>
    ''' Kept as a field so option choices made in the print dialog persist between prints.
    ''' </summary>
    Private FImprimirPedidoCmp As New ImprimirPedidoCmp
    ''' <summary>
    ''' When True, CarregarArtigo only refreshes the article box and leaves LVPedidos as it is. Set
    ''' set selection, insertion and the row-selection path set it to True. Navigation and typed
    ''' lookups set it to False so the grid is queried again.
    ''' </summary>
    Private NArtigos As Boolean = False
    ''' <summary>
    ''' Caret positions at which CodArtigo_KeyUp appends a dot. They stay 0 unless
    ''' PontosAutoCodArtigo is on.
    ''' </summary>
    Private NClasse As Integer = 0
    Private NFamilia As Integer = 0
    Private NSubFamilia As Integer = 0
    Private MateriaisParam As MateriaisParam = New MateriaisParam
    ''' <summary>
    ''' Zero-based index of the current article in Principal.ListView. TotalReg is that list's item
    ''' count, and Registo shows "Reg + 1 / TotalReg".
    ''' </summary>
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' CodArtigo text captured on focus. LostFocus restores it when the box is left empty or the
    ''' lookup empties it.
    ''' </summary>
    Private Texto As String = String.Empty
    ''' <summary>
    ''' Structure passed to Funções.CarregarArtigo: its CodArtigo goes in, and its CodArtigo and
    ''' Texto are read back.
    ''' </summary>
    Private RegArtigo As Functions.Artigo
    ''' <summary>
    ''' Not assigned in this class. Every query, print condition and delete filters on this
    ''' warehouse code.
    ''' </summary>
    Public Armazem As String
    ''' <summary>
    ''' Table, field and direction handed to the print dialog, kept in step with the on-screen sort
    ''' by LVPedidos_ColumnClick.
    ''' </summary>
    Public OrdemImprimir As Functions.OrdemImp
    ''' <summary>
    ''' Set to LVPedidos in Load. Because it is Shared, it refers to the grid of the most recently
    ''' loaded instance.
    ''' </summary>
    Public Shared ListView As ListView
    ''' <summary>
    ''' Crystal-style selection text for printing. Load and LimparFiltro reset it; CarregarArtigo
    ''' and CarregarConjunto set it; ImprimirPedidoCompra reads it.
    ''' </summary>
    Public Shared CondImprimir As String = String.Empty
    Public Shared FiltroPedidosCompra As String = String.Empty

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        With ImageList
            ' The image keys match the ImageIndex values set in CarregarRegistos: 0 nothing
            ' received, 1 partly received, 2 fully received or finished, 3 nothing received yet
            ' but QtdArtPed recorded.
            .Images.Add("0", My.Resources.OTCinzento)
            .Images.Add("1", My.Resources.OTAmarela)
            .Images.Add("2", My.Resources.OTVerde)
            .Images.Add("3", My.Resources.OTEmCurso)
        End With
    End Sub

    Private Sub PedidosCmpArtigos_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        ' ---------------------------------------------------------------------------------
        ' Teclas de Atalho
        ' ---------------------------------------------------------------------------------
        If e.KeyCode = Keys.Escape Then
            ' The dataset is emptied before closing. Assigning DialogResult closes the form when
            ' it is shown modally.
            DS.Clear()
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub

    Private Sub PedidosCmpArtigos_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor

        ' The product is handed to each helper before any LoadString call or property read that
        ' depends on it.
        Funções.Produto = Principal.Produto
        Licenciamento.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        MateriaisParam = Propriedades.MateriaisParam

        With Funções
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.PedCompra)
            Me.Text = .LoadString("F3273")
            Me.Incluir.Text = .LoadString("F0047") ' Incluir
            Me.Abrir.Text = .LoadString("F0086") ' Abrir
            Me.Excluir.Text = .LoadString("F0089") ' Eliminar
            Me.Imprimir.Text = .LoadString("F0074") ' Imprimir
            Me.MoveFirst.Text = .LoadString("F0186") ' Primeiro Registo
            Me.MovePrevious.Text = .LoadString("F0187") ' Registo Anterior
            Me.MoveNext.Text = .LoadString("F0188") ' Próximo Registo
            Me.MoveLast.Text = .LoadString("F0189") ' Último Registo
            Me.Conjunto.Text = .LoadString("F0190") ' Seleccionar Registos
            Me.LimparFiltro.Text = .LoadString("F0002") ' Limpar Filtro
            Me.Artigo.Text = .LoadString("F0045") ' Artigo
            Me.IncluirMenuItem.Text = .LoadString("F0047") ' Incluir
            Me.AbrirMenuItem.Text = .LoadString("F0086") ' Abrir
            Me.ExcluirMenuItem.Text = .LoadString("F0089") ' Eliminar
            Me.ImprimirMenuItem.Text = .LoadString("F0074") ' Imprimir
            Me.ConjuntoMenuItem.Text = .LoadString("F0190") ' Seleccionar Registos
            Me.LimparFiltroMenuItem.Text = .LoadString("F0002") ' Limpar Filtro
        End With

        ' Exposes this grid through the shared field.
        ListView = Me.LVPedidos
        ' Clear-filter stays disabled until a filter or an unmatched article makes it meaningful.
        Me.LimparFiltro.Enabled = False
        Me.LimparFiltroMenuItem.Enabled = False

        ' Computes the dot positions from the code segment lengths, counting one character per
        ' dot. Example: class 2, family 3, subfamily 2 gives NClasse 2, NFamilia 2+1+3 = 6,
        ' NSubFamilia 6+1+2 = 9.
        If Propriedades.PontosAutoCodArtigo = True Then
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If

        ' The shared filter state is reset on every load, because a previously opened instance may
        ' have left values behind.
        CondImprimir = ""
        FiltroPedidosCompra = ""

        ' Define a Ordem de Impressão
        With OrdemImprimir
            .Tabela = "ReqCompra"
            .Campo = "DatNcsPed"
            .Ordem = SortDirection.AscendingOrder
        End With

        With FImprimirPedidoCmp
            .Opcao1.Checked = True
            .Opcao3.Checked = True
            .ParaEcra.Checked = True
        End With

        ' Column order: article, request number, employee, date, item, three quantities, unit,
        ' priority. CarregarRegistos adds subitems in exactly this order.
        With Me.LVPedidos
            .View = View.Details
            .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left) ' Código Pedido
            .Columns.Add(Funções.LoadString("F3274"), 70, HorizontalAlignment.Left) ' Requisição
            .Columns.Add(Funções.LoadString("F0122"), 150, HorizontalAlignment.Left) ' Funcionário
            .Columns.Add(Funções.LoadString("F3282"), 100, HorizontalAlignment.Left) ' Data Necessidade
            .Columns.Add(Funções.LoadString("F0102"), 50, HorizontalAlignment.Left) ' Item
            .Columns.Add(Funções.LoadString("F3607"), 70, HorizontalAlignment.Right) ' Qtd Encomendar
            .Columns.Add(Funções.LoadString("F2725"), 70, HorizontalAlignment.Right) ' Qtd Pedido
            .Columns.Add(Funções.LoadString("F2726"), 70, HorizontalAlignment.Right) ' Qrd Recebida
            .Columns.Add(Funções.LoadString("F0166"), 40, HorizontalAlignment.Left) ' unidades
            .Columns.Add(Funções.LoadString("F0928"), 155, HorizontalAlignment.Left) ' ' Prioridade
            ' Same flag combination as case 3 in LVPedidos_ColumnClick: the date column with the
            ' Data flag set.
            CSListagem.Numeric = False
            CSListagem.Data = True
            CSListagem.SortColumn = 3
            CSListagem.Order = Windows.Forms.SortOrder.Ascending
            .ListViewItemSorter = CSListagem
            .Sort()
            .SetSortIcon(CSListagem.SortColumn, CSListagem.Order)
            .Select()
        End With
        ' Loads the starting article and its lines before the selection dialog defaults below are
        ' set.
        AbrirArtigo()

        With FConjuntoPedidosCmpArtigos
            .CBPorReceber.Checked = True
            .CBParcReceber.Checked = True
        End With

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub PedidosCmpArtigos_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        ' Lets the shared helper re-fit the grid to the new form size.
        Funções.RedimListView(Me.LVPedidos)
    End Sub

    Private Sub Abrir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Abrir.Click, AbrirMenuItem.Click
        ' Processes pending window messages before the modal work starts.
        Application.DoEvents()
        ' AbrirPedidoCompra works from the current selection, so an empty selection only shows a
        ' message.
        If Me.LVPedidos.SelectedItems.Count <> 0 Then
            AbrirPedidoCompra()
        Else
            MsgBox(Funções.LoadString("F3279"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

    Private Sub Artigo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Artigo.Click
        ' --------------------------------------------------------
        ' Selecciona um artigo do armazem definido no formulário.
        ' --------------------------------------------------------
        SeleccionarArtigo()
    End Sub

    Private Sub CMListagem_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles CMListagem.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        ' The Static flag survives between calls. While Show runs it is True, so the nested
        ' Opening call returns at once and the menu opens.
        If NoRato Then Exit Sub
        NoRato = True
        CMListagem.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    Private Sub CodArtigo_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodArtigo.GotFocus
        ' Remembers the code so that LostFocus can tell whether it changed or restore it.
        Texto = Me.CodArtigo.Text
    End Sub

    Private Sub CodArtigo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodArtigo.KeyDown
        ' Enter empties Texto and moves focus to the grid. The LostFocus that follows then sees
        ' any non-empty text as changed and always runs the lookup. F4 opens the picker instead.
        If e.KeyCode = Keys.Enter Then
            Texto = ""
            NArtigos = False
            Me.LVPedidos.Select()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarArtigo()
        End If
    End Sub

    Private Sub CodArtigo_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles CodArtigo.KeyPress
        ' A typed dot clears Tag, so the code counts as newly entered rather than as the
        ' previously resolved article.
        If e.KeyChar = "." Then
            Me.CodArtigo.Tag = ""
        End If
    End Sub

    Private Sub CodArtigo_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyUp
        If Propriedades.PontosAutoCodArtigo = True Then
            ' Back, Left and Right are ignored so that deleting or moving over a dot does not
            ' immediately add it again.
            If Not e.KeyCode = Windows.Forms.Keys.Back And Not e.KeyCode = Windows.Forms.Keys.Left And Not e.KeyCode = Windows.Forms.Keys.Right Then
                ' A dot is added only when the caret is at the end of the text and exactly on a
                ' segment boundary. Example with NClasse 2: typing "AB" leaves the caret at 2, so
                ' the text becomes "AB." with the caret at 3.
                If Me.CodArtigo.SelectionStart = NClasse And Me.CodArtigo.Text.Length = Me.CodArtigo.SelectionStart Then
                    Me.CodArtigo.Text = Me.CodArtigo.Text & "."
                    Me.CodArtigo.SelectionStart = Me.CodArtigo.Text.Length
                ElseIf Me.CodArtigo.SelectionStart = NFamilia And Me.CodArtigo.Text.Length = Me.CodArtigo.SelectionStart Then
                    Me.CodArtigo.Text = Me.CodArtigo.Text & "."
                    Me.CodArtigo.SelectionStart = Me.CodArtigo.Text.Length
                ElseIf Me.CodArtigo.SelectionStart = NSubFamilia And Me.CodArtigo.Text.Length = Me.CodArtigo.SelectionStart Then
                    Me.CodArtigo.Text = Me.CodArtigo.Text & "."
                    Me.CodArtigo.SelectionStart = Me.CodArtigo.Text.Length
                End If
            End If
        End If
    End Sub

    Private Sub CodArtigo_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodArtigo.LostFocus
        ' Empty text restores the previous code. Changed text becomes the new Tag, unless it still
        ' starts with the current Tag, in which case the resolved code is kept.
        If Me.CodArtigo.Text = "" Then
            Me.CodArtigo.Text = Texto
        ElseIf Me.CodArtigo.Text <> Texto Then
            If Me.CodArtigo.Tag <> "" Then
                If Not Me.CodArtigo.Text.StartsWith(Me.CodArtigo.Tag) Then
                    Me.CodArtigo.Tag = Me.CodArtigo.Text
                End If
            Else
                Me.CodArtigo.Tag = Me.CodArtigo.Text
            End If
            ' VerificarArtigo ends in CarregarArtigo, which rewrites the text. If that leaves it
            ' empty, the old code comes back and NArtigos blocks a further requery.
            NArtigos = False
            VerificarArtigo()
            If Me.CodArtigo.Text = "" Then
                Me.CodArtigo.Text = Texto
                NArtigos = True
            End If
        End If
    End Sub

    Private Sub CodArtigo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodArtigo.TextChanged
        ' Tag is kept only while the text still begins with it. Any other edit drops the resolved
        ' code.
        If Me.CodArtigo.Tag IsNot Nothing Then
            If Not Me.CodArtigo.Text.StartsWith(Me.CodArtigo.Tag) Then
                Me.CodArtigo.Tag = ""
            End If
        End If
    End Sub

    Private Sub Conjunto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Conjunto.Click, ConjuntoMenuItem.Click
        Application.DoEvents()
        CarregarConjunto()
    End Sub

    Private Sub Excluir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click
        Application.DoEvents()
        ' Deletion needs both the licence check and access to module "PCMP01"; either failing
        ' stops it silently here.
        If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
            If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) Then
                ' ExcluirPedidoCompra reads SelectedItems(0), so a selected row is required.
                If Me.LVPedidos.SelectedItems.Count <> 0 Then
                    ExcluirPedidoCompra()
                Else
                    MsgBox(Funções.LoadString("F3279"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If
            End If
        End If
    End Sub

    Private Sub Imprimir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click
        Application.DoEvents()
        ' ImprimirPedidoCompra reads SelectedItems(0), so a selected row is needed. Every load
        ' selects row 0 when rows exist.
        If Me.LVPedidos.SelectedItems.Count <> 0 Then
            ImprimirPedidoCompra()
        Else
            MsgBox(Funções.LoadString("F3350"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

    Private Sub Incluir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Incluir.Click, IncluirMenuItem.Click
        Application.DoEvents()
        If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
            ' Same licence and module-access gate as deletion.
            If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) Then
                IncluirPedidoCompra()
            End If
        End If
    End Sub

    Private Sub LimparFiltro_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LimparFiltro.Click, LimparFiltroMenuItem.Click

        Application.DoEvents()

        Dim TListView As System.Windows.Forms.ListView
        ' Returns to plain per-article browsing. NArtigos False makes CarregarArtigo query again,
        ' and the shared filter texts are cleared.
        Me.LimparFiltro.Enabled = False ' Desactiva o botão de Limpar Filtro
        Me.LimparFiltroMenuItem.Enabled = False ' Desactiva o botão de Limpar Filtro
        NArtigos = False
        CondImprimir = ""
        FiltroPedidosCompra = ""
        TListView = Principal.ListView
        ' Reloads the article at the remembered position Reg. When the main list is empty, the
        ' grid and the article box are cleared and navigation is disabled.
        If TListView.Items.Count <> 0 Then
            CarregarArtigo(TListView.Items(Reg).Text)
            Me.MoveFirst.Enabled = True
            Me.MoveLast.Enabled = True
            Me.MoveNext.Enabled = True
            Me.MovePrevious.Enabled = True
            Me.Registo.Enabled = True
        Else
            CodArtigo.Tag = ""
            CodArtigo.Text = ""
            Me.LVPedidos.Items.Clear()
            Me.MoveFirst.Enabled = False
            Me.MoveLast.Enabled = False
            Me.MoveNext.Enabled = False
            Me.MovePrevious.Enabled = False
            Me.Registo.Enabled = False
        End If
        TListView = Nothing
    End Sub

    ''' <summary>
    ''' Each case sets the sorter's value type for the clicked column and names the table and field
    ''' the print dialog should order by. Column 9 has no table, only "Prioridade".
    ''' </summary>
    Private Sub LVPedidos_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVPedidos.ColumnClick
        ' -------------------------------------------------
        ' Ordena por coluna.
        ' -------------------------------------------------
        Select Case e.Column
            Case 0
                CSListagem.Data = False
                CSListagem.Numeric = False
                With OrdemImprimir
                    .Tabela = "ItReqCompra"
                    .Campo = "CodArtigo"
                End With
            Case 1
                CSListagem.Data = False
                CSListagem.Numeric = False
                With OrdemImprimir
                    .Tabela = "ItReqCompra"
                    .Campo = "UltReqCmp"
                End With
            Case 2
                CSListagem.Data = False
                CSListagem.Numeric = False
                With OrdemImprimir
                    .Tabela = "ReqCompra"
                    .Campo = "CodFunCnr"
                End With
            Case 3
                CSListagem.Data = True
                CSListagem.Numeric = False
                With OrdemImprimir
                    .Tabela = "ReqCompra"
                    .Campo = "DatNcsPed"
                End With
            Case 4
                CSListagem.Data = False
                CSListagem.Numeric = False
                With OrdemImprimir
                    .Tabela = "ItReqCompra"
                    .Campo = "ItmEncArt" ' Item
                End With
            Case 5
                CSListagem.Data = False
                CSListagem.Numeric = True
                With OrdemImprimir
                    .Tabela = "ItReqCompra"
                    .Campo = "QtdArtEnc"
                End With
            Case 6
                CSListagem.Data = False
                CSListagem.Numeric = True
                With OrdemImprimir
                    .Tabela = "ItReqCompra"
                    .Campo = "QtdArtPed"
                End With
            Case 7
                CSListagem.Data = False
                CSListagem.Numeric = True
                With OrdemImprimir
                    .Tabela = "ItReqCompra"
                    .Campo = "QtdArtRec" ' QtdRecebida
                End With
            Case 8
                CSListagem.Data = False
                CSListagem.Numeric = False
                With OrdemImprimir
                    .Tabela = "MestreArtigos"
                    .Campo = "UndArtigo"
                End With
            Case 9
                CSListagem.Data = False
                CSListagem.Numeric = False
                With OrdemImprimir
                    .Tabela = ""
                    .Campo = "Prioridade"
                End With
        End Select

        ' Clicking the sorted column again reverses the order. Another column starts ascending.
        ' The print direction follows the screen direction in each case.
        If e.Column = CSListagem.SortColumn Then
            'Reverse the current sort direction for this column
            If CSListagem.Order = Windows.Forms.SortOrder.Ascending Then
                CSListagem.Order = Windows.Forms.SortOrder.Descending
                OrdemImprimir.Ordem = SortDirection.DescendingOrder
            Else
                CSListagem.Order = Windows.Forms.SortOrder.Ascending
                OrdemImprimir.Ordem = SortDirection.AscendingOrder
            End If
        Else
            CSListagem.SortColumn = e.Column
            CSListagem.Order = Windows.Forms.SortOrder.Ascending
            OrdemImprimir.Ordem = SortDirection.AscendingOrder
        End If
        ' Apply the new sort.
        Me.LVPedidos.ListViewItemSorter = CSListagem
        Me.LVPedidos.Sort()
        ' Updates the header arrow to match the sorter's column and order.
        Me.LVPedidos.SetSortIcon(CSListagem.SortColumn, CSListagem.Order)
    End Sub

    Private Sub LVPedidos_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LVPedidos.DoubleClick
        ' ---------------------------------------------------------------------------------
        ' Ao efectuar duplo click com o botão esquerdo do rato visualiza o Item seleccionado.
        ' ---------------------------------------------------------------------------------
        If Me.LVPedidos.SelectedItems.Count <> 0 Then
            AbrirPedidoCompra()
        End If
    End Sub

    Private Sub LVPedidos_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles LVPedidos.KeyDown
        ' ---------------------------------------------------------------------------------
        ' Pressionando a tecla enter, visualiza o Item seleccionado numa nova Janela.
        ' ---------------------------------------------------------------------------------
        If Me.LVPedidos.SelectedItems.Count <> 0 AndAlso e.KeyCode = Keys.Enter Then
            AbrirPedidoCompra()
        End If
    End Sub

    Private Sub LVPedidos_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LVPedidos.SelectedIndexChanged
        ' ---------------------------------------------------------------------------------
        ' Visualiza sempre o Item seleccionado.
        ' ---------------------------------------------------------------------------------
        If NArtigos = True Then
            If Me.LVPedidos.SelectedItems.Count <> 0 Then
                CarregarArtigo(Me.LVPedidos.SelectedItems(0).Text)
            End If
        End If
    End Sub

    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveFirst.Click
        ' --------------------------------------------------------
        ' Coloca no Primeiro Artigo.
        ' --------------------------------------------------------
        If Not Reg = 0 Then
            Dim TListView As System.Windows.Forms.ListView
            Reg = 0
            TListView = Principal.ListView
            NArtigos = False
            LimparFiltro.Enabled = False ' Desactiva o botão de Limpar Filtro
            Me.LimparFiltroMenuItem.Enabled = False
            CarregarArtigo(TListView.Items(Reg).Text)
            TListView.Items(Reg).Selected = True
            TListView.Items(Reg).Focused = True
            TListView.Items(Reg).EnsureVisible()
            TListView = Nothing
            Me.Registo.Text = Reg + 1 & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveLast.Click
        ' --------------------------------------------------------
        ' Coloca no Último Artigo.
        ' --------------------------------------------------------
        If Not Reg = TotalReg - 1 Then
            Dim TListView As System.Windows.Forms.ListView
            Reg = TotalReg - 1
            TListView = Principal.ListView
            NArtigos = False
            LimparFiltro.Enabled = False ' Desactiva o botão de Limpar Filtro
            Me.LimparFiltroMenuItem.Enabled = False
            CarregarArtigo(TListView.Items(Reg).Text)
            TListView.Items(Reg).Selected = True
            TListView.Items(Reg).Focused = True
            TListView.Items(Reg).EnsureVisible()
            TListView = Nothing
            Me.Registo.Text = Reg + 1 & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveNext.Click
        ' --------------------------------------------------------
        ' Coloca no próximo Artigo.
        ' --------------------------------------------------------
        If Not Reg = TotalReg - 1 Then
            Dim TListView As System.Windows.Forms.ListView
            Reg = Reg + 1
            TListView = Principal.ListView
            NArtigos = False
            LimparFiltro.Enabled = False ' Desactiva o botão de Limpar Filtro
            Me.LimparFiltroMenuItem.Enabled = False
            CarregarArtigo(TListView.Items(Reg).Text)
            TListView.Items(Reg).Selected = True
            TListView.Items(Reg).Focused = True
            TListView.Items(Reg).EnsureVisible()
            TListView = Nothing
            Me.Registo.Text = Reg + 1 & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub

    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MovePrevious.Click
        ' --------------------------------------------------------
        ' Coloca no Artigo anterior.
        ' --------------------------------------------------------
        If Not Reg = 0 Then
            Dim TListView As System.Windows.Forms.ListView
            Reg = Reg - 1
            TListView = Principal.ListView
            NArtigos = False
            LimparFiltro.Enabled = False ' Desactiva o botão de Limpar Filtro
            Me.LimparFiltroMenuItem.Enabled = False
            CarregarArtigo(TListView.Items(Reg).Text)
            TListView.Items(Reg).Selected = True
            TListView.Items(Reg).Focused = True
            TListView.Items(Reg).EnsureVisible()
            TListView = Nothing
            Me.Registo.Text = Reg + 1 & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub

    Public Sub AbrirArtigo()
        ' --------------------------------------------------------
        ' Abre o Artigo mais recente
        ' --------------------------------------------------------
        Dim TListView As System.Windows.Forms.ListView
        TListView = Principal.ListView
        ' TotalReg is only refreshed when the main list has items. With an empty list it keeps its
        ' previous value, which is 0 on a new form.
        If TListView.Items.Count <> 0 Then TotalReg = TListView.Items.Count
        If TotalReg <> 0 Then
            ' An existing selection in the main list decides the starting article. Otherwise row
            ' Reg is selected and scrolled into view.
            If TListView.SelectedItems.Count <> 0 Then
                Reg = TListView.SelectedItems(0).Index
            Else
                TListView.Items(Reg).Selected = True
                TListView.Items(Reg).Focused = True
                TListView.Items(Reg).EnsureVisible()
            End If
            Me.Registo.Text = Reg + 1 & " / " & TotalReg
            CarregarArtigo(TListView.Items(Reg).Text)
        Else
            CodArtigo.Tag = ""
            CodArtigo.Text = ""
            Me.LVPedidos.Items.Clear()
            ' With no articles on a new form, Reg and TotalReg are both 0, so the counter reads "0
            ' / 0".
            Me.Registo.Text = Reg & " / " & TotalReg
            Me.MoveFirst.Enabled = False
            Me.MoveLast.Enabled = False
            Me.MoveNext.Enabled = False
            Me.MovePrevious.Enabled = False
            Me.Registo.Enabled = False
        End If
        TListView = Nothing
    End Sub

    Public Sub AbrirPedidoCompra()
        ' --------------------------------------------------------
        ' Abre o Pedido de Compra seleccionado
        ' --------------------------------------------------------
        Dim FRPedidoCmpNovo As New RegPedidoCmpNovo
        Dim RSel As Boolean = False

        ' The Tag is set before ShowDialog and tells RegPedidoCmpNovo how it was opened.
        FRPedidoCmpNovo.Tag = "AbrirPedidoArtigos"
        FRPedidoCmpNovo.ShowDialog()
        FRPedidoCmpNovo.Dispose()
        Application.DoEvents()

        ' For each entry in the shared ArtEliminados list, the first grid row whose request number
        ' and item match is removed. The formats are the same as in CarregarRegistos. Example:
        ' CodIntPedido 42 and ItemArtigo 3 compare as "0000042" and "03".
        For Each S As RegPedidoCmpNovo.Artigos In RegPedidoCmpNovo.ArtEliminados
            For Each LV As ListViewItem In Me.LVPedidos.Items
                If LV.SubItems.Item(1).Text = S.CodIntPedido.ToString("0000000") Then
                    If LV.SubItems.Item(4).Text = S.ItemArtigo.ToString("00") Then
                        Me.LVPedidos.Items.Remove(LV)
                        RSel = True
                        Exit For
                    End If
                End If
            Next
        Next

        ' Columns are re-fitted only when a row was actually removed.
        If RSel = True Then Funções.RedimListView(Me.LVPedidos)
        If Me.LVPedidos.SelectedItems.Count <> 0 Then
            ' If the selected row's article differs from the resolved code, NArtigos True makes
            ' CarregarArtigo refresh only the article box and keep the grid's rows.
            If CodArtigo.Tag <> Me.LVPedidos.SelectedItems(0).Text Then
                NArtigos = True
                CarregarArtigo(Me.LVPedidos.SelectedItems(0).Text)
            End If
        End If
        Me.LVPedidos.Select()
        Me.LVPedidos.Focus()
    End Sub

    Public Sub CarregarArtigo(ByVal Artigo As String)
        ' --------------------------------------------------------
        ' Carrega os dados do Artigo.
        ' --------------------------------------------------------
        Dim SCmd As String = String.Empty

        ' Funções.CarregarArtigo fills RegArtigo from the code. The resolved code goes into Tag
        ' for queries, and the upper-cased Texto goes into the box.
        With RegArtigo
            .CodArtigo = Artigo
            Funções.CarregarArtigo(RegArtigo, Principal.Utilizador)
            CodArtigo.Tag = .CodArtigo
            CodArtigo.Text = .Texto.ToUpper
        End With

        If NArtigos = True Then
        Else
            ' Both queries keep type 'M' lines for this warehouse and article that are not
            ' finished and not fully received. Example: QtdArtEnc 10 with QtdArtRec 4 is listed;
            ' 10 with 10 is not. The two engines differ only in how booleans are written, True or
            ' 1.
            If Propriedades.MotorBD = "JET" Then
                SCmd = "SELECT ItReqCompra.UltReqCmp, ItReqCompra.CodArtigo, ReqCompra.CodFunCnr, Funcionario.NomFunCnr, ReqCompra.DatNcsPed, ItReqCompra.ItmEncArt, ItReqCompra.QtdArtEnc, ItReqCompra.QtdArtPed, ItReqCompra.QtdArtRec, MestreArtigos.UndArtigo, ItReqCompra.PriPedTrb, ItReqCompra.FlgArtFim" _
                              & " FROM (((ItReqCompra LEFT JOIN ReqCompra ON ItReqCompra.UltReqCmp = ReqCompra.UltReqCmp) LEFT JOIN Funcionario ON ReqCompra.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN MestreArtigos ON ItReqCompra.CodArtigo = MestreArtigos.CodArtigo)" _
                              & " WHERE ItReqCompra.CodTipReg = 'M' AND ItReqCompra.FlgArmaze = True AND ItReqCompra.CodArmaze = '" & Funções.FixString(Armazem) & "' AND ItReqCompra.CodArtigo = '" & Funções.FixString(Me.CodArtigo.Tag) & "'" _
                              & " AND ((ItReqCompra.QtdArtRec IS NULL OR ItReqCompra.QtdArtRec = 0) OR (NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtEnc > ItReqCompra.QtdArtRec))" _
                              & " AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = False)"
            ElseIf Propriedades.MotorBD = "SQL" Then
                SCmd = "SELECT ItReqCompra.UltReqCmp, ItReqCompra.CodArtigo, ReqCompra.CodFunCnr, Funcionario.NomFunCnr, ReqCompra.DatNcsPed, ItReqCompra.ItmEncArt, ItReqCompra.QtdArtEnc, ItReqCompra.QtdArtPed, ItReqCompra.QtdArtRec, MestreArtigos.UndArtigo, ItReqCompra.PriPedTrb, ItReqCompra.FlgArtFim" _
                              & " FROM (((ItReqCompra LEFT JOIN ReqCompra ON ItReqCompra.UltReqCmp = ReqCompra.UltReqCmp) LEFT JOIN Funcionario ON ReqCompra.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN MestreArtigos ON ItReqCompra.CodArtigo = MestreArtigos.CodArtigo)" _
                              & " WHERE ItReqCompra.CodTipReg = 'M' AND ItReqCompra.FlgArmaze = 1 AND ItReqCompra.CodArmaze = '" & Funções.FixString(Armazem) & "' AND ItReqCompra.CodArtigo = '" & Funções.FixString(Me.CodArtigo.Tag) & "'" _
                              & " AND ((ItReqCompra.QtdArtRec IS NULL OR ItReqCompra.QtdArtRec = 0) OR (NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtEnc > ItReqCompra.QtdArtRec))" _
                              & " AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = 0)"
            End If
            ' The print condition uses Crystal formula syntax with {Table.Field} and IsNull and
            ' repeats the SQL filter. It begins with "AND" so it can be appended to the report's
            ' own condition. With an empty Tag, the previous values stay.
            If Me.CodArtigo.Tag <> "" Then
                CondImprimir = "AND {ItReqCompra.CodArtigo} = '" & Funções.FixString(Me.CodArtigo.Tag) & "'" _
                             & " AND {ItReqCompra.CodArmaze} = '" & Funções.FixString(Armazem) & "'" _
                             & " AND ((IsNull({ItReqCompra.QtdArtRec}) OR {ItReqCompra.QtdArtRec} = 0) OR (NOT IsNull({ItReqCompra.QtdArtRec}) AND {ItReqCompra.QtdArtEnc} > {ItReqCompra.QtdArtRec}))" _
                             & " AND (IsNull({ItReqCompra.FlgArtFim}) OR {ItReqCompra.FlgArtFim} = False)"
                ' Caption shown by the print dialog: the "by item" label followed by the code as
                ' displayed.
                FiltroPedidosCompra = Funções.LoadString("F3351") & " " & Me.CodArtigo.Text ' Por Item
            End If
            ' The query is run even when the engine matches neither branch; in that case SCmd
            ' stays empty.
            CarregarRegistos(SCmd)
        End If
    End Sub

    Public Sub CarregarConjunto()
        Dim SCmd As String = String.Empty

        With FConjuntoPedidosCmpArtigos
            ' The dialog receives the warehouse. Its Condicao is concatenated directly after the
            ' warehouse test, so it must be empty or start with a connective such as AND.
            .Armazem = Armazem
            .ShowDialog()
        End With

        If FConjuntoPedidosCmpArtigos.DialogResult = Windows.Forms.DialogResult.OK Then
            Application.DoEvents()

            Me.LVPedidos.Items.Clear()
            CodArtigo.Tag = ""
            CodArtigo.Text = ""

            If Propriedades.MotorBD = "JET" Then
                SCmd = "SELECT ItReqCompra.UltReqCmp, ItReqCompra.CodArtigo, ReqCompra.CodFunCnr, Funcionario.NomFunCnr, ReqCompra.DatNcsPed, ItReqCompra.ItmEncArt, ItReqCompra.QtdArtEnc, ItReqCompra.QtdArtPed, ItReqCompra.QtdArtRec, MestreArtigos.UndArtigo, ItReqCompra.PriPedTrb, ItReqCompra.FlgArtFim" _
                     & " FROM (((ItReqCompra LEFT JOIN ReqCompra ON ItReqCompra.UltReqCmp = ReqCompra.UltReqCmp) LEFT JOIN Funcionario ON ReqCompra.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN MestreArtigos ON ItReqCompra.CodArtigo = MestreArtigos.CodArtigo)" _
                     & " WHERE ItReqCompra.CodTipReg = 'M' AND ItReqCompra.FlgArmaze = True AND ItReqCompra.CodArmaze = '" & Funções.FixString(Armazem) & "' " _
                     & FConjuntoPedidosCmpArtigos.Condicao
            ElseIf Propriedades.MotorBD = "SQL" Then
                SCmd = "SELECT ItReqCompra.UltReqCmp, ItReqCompra.CodArtigo, ReqCompra.CodFunCnr, Funcionario.NomFunCnr, ReqCompra.DatNcsPed, ItReqCompra.ItmEncArt, ItReqCompra.QtdArtEnc, ItReqCompra.QtdArtPed, ItReqCompra.QtdArtRec, MestreArtigos.UndArtigo, ItReqCompra.PriPedTrb, ItReqCompra.FlgArtFim" _
                     & " FROM (((ItReqCompra LEFT JOIN ReqCompra ON ItReqCompra.UltReqCmp = ReqCompra.UltReqCmp) LEFT JOIN Funcionario ON ReqCompra.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN MestreArtigos ON ItReqCompra.CodArtigo = MestreArtigos.CodArtigo)" _
                     & " WHERE ItReqCompra.CodTipReg = 'M' AND ItReqCompra.FlgArmaze = 1 AND ItReqCompra.CodArmaze = '" & Funções.FixString(Armazem) & "' " _
                     & FConjuntoPedidosCmpArtigos.Condicao
            End If

            ' The dialog's print condition is followed by the warehouse test, keeping the printed
            ' set equal to the displayed one.
            CondImprimir = FConjuntoPedidosCmpArtigos.CondImprimir _
                         & "AND {ItReqCompra.CodArmaze} = '" & Funções.FixString(Armazem) & "' "
            FiltroPedidosCompra = FConjuntoPedidosCmpArtigos.FiltroPedCompra
            ' Set before loading so that the CarregarArtigo call below only shows the first row's
            ' article and does not replace the set result with a per-article query.
            NArtigos = True
            CarregarRegistos(SCmd)
            With Me.LVPedidos
                If .Items.Count <> 0 Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                    CarregarArtigo(.Items(0).Text)
                End If
            End With
            Me.LimparFiltro.Enabled = True
            Me.LimparFiltroMenuItem.Enabled = True
            ' Article navigation is disabled while a set is shown. LimparFiltro turns it back on.
            Me.MoveFirst.Enabled = False
            Me.MoveLast.Enabled = False
            Me.MoveNext.Enabled = False
            Me.MovePrevious.Enabled = False
            Me.Registo.Enabled = False
        End If
    End Sub

    Public Sub CarregarRegistos(ByVal Command As String)
        Dim Dta As DateTime = Nothing
        Dim revIt As System.Collections.Generic.List(Of ListViewItem) = New System.Collections.Generic.List(Of ListViewItem)() 'This List(Of ListViewItem) will be comfortably filled, then added to the LV with AddRange           
        Dim QtdPed As Double = 0
        Dim QtdRec As Double = 0
        Dim RegEnc As Boolean = False

        Me.Cursor = Cursors.WaitCursor
        ' The sorter is detached so rows are not sorted while the grid is refilled. Items are
        ' collected in revIt, added once with AddRange and sorted once at the end.
        Me.LVPedidos.Items.Clear()
        Me.LVPedidos.ListViewItemSorter = Nothing
        Me.StatusLabel.Text = ""
        Application.DoEvents()
        DS = Funções.BDSelect(Command)
        If DS.Tables.Count <> 0 Then

            Try
                For Each row As DataRow In DS.Tables(0).Rows 'Busca dentro da tabela de dados do DS as linhas 
                    ' Rows without a request number, or with a null or empty article code, are
                    ' skipped.
                    If Not row.IsNull("UltReqCmp") And (Not row.IsNull("CodArtigo") AndAlso row.Item("CodArtigo") <> "") Then 'Verifica se o campo da linha não está nulo
                        Dim revI As System.Windows.Forms.ListViewItem = New ListViewItem 'Item da View
                        ' Tag keeps the request number as an Integer. ExcluirPedidoCompra and
                        ' ImprimirPedidoCompra use it as the key.
                        revI.Tag = CInt(row.Item("UltReqCmp")) 'Item da tabela
                        revI.Text = IIf(Not row.IsNull("CodArtigo"), row.Item("CodArtigo"), "")
                        revI.SubItems.Add(CInt(row.Item("UltReqCmp")).ToString("0000000"))

                        Dim Aux As String = ""
                        ' Employee cell: "code - name" when both are present, the code alone when
                        ' the name is missing, and empty otherwise.
                        If Not row.IsNull("CodFunCnr") AndAlso row.Item("CodFunCnr") <> "" Then
                            Aux = row.Item("CodFunCnr")
                            If Not row.IsNull("NomFunCnr") AndAlso row.Item("NomFunCnr") <> "" Then
                                Aux = Aux & " - " & row.Item("NomFunCnr")
                            End If
                        End If
                        revI.SubItems.Add(Aux)

                        ' Nothing assigned to a DateTime gives its minimum value, so the
                        ' comparison with Nothing turns a null date into an empty cell. Other
                        ' dates use DateFormat followed by " HH:mm".
                        Dta = IIf(Not row.IsNull("DatNcsPed"), row.Item("DatNcsPed"), Nothing)
                        If Dta <> Nothing Then
                            revI.SubItems.Add(Dta.ToString(Propriedades.DateFormat & " HH:mm"))
                        Else
                            revI.SubItems.Add("")
                        End If

                        If Not row.IsNull("ItmEncArt") Then
                            revI.SubItems.Add(CInt(row.Item("ItmEncArt")).ToString("00"))
                        Else
                            revI.SubItems.Add("")
                        End If

                        ' QtdArtEnc (0 when null) fills the fifth column and is also the reference
                        ' quantity for the status icon.
                        QtdPed = IIf(Not row.IsNull("QtdArtEnc"), row.Item("QtdArtEnc"), 0)
                        revI.SubItems.Add(Funções.FormatarNumero(QtdPed))

                        ' RegEnc records whether QtdArtPed holds a value. A null value is shown as
                        ' 0 but is still distinguished when choosing the icon.
                        If Not row.IsNull("QtdArtPed") Then
                            RegEnc = True
                            revI.SubItems.Add(Funções.FormatarNumero(row.Item("QtdArtPed")))
                        Else
                            RegEnc = False
                            revI.SubItems.Add(Funções.FormatarNumero(0))
                        End If

                        QtdRec = IIf(Not row.IsNull("QtdArtRec"), row.Item("QtdArtRec"), 0)
                        revI.SubItems.Add(Funções.FormatarNumero(QtdRec))

                        If Not row.IsNull("UndArtigo") AndAlso row.Item("UndArtigo") <> "" Then
                            revI.SubItems.Add(row.Item("UndArtigo"))
                        Else
                            revI.SubItems.Add("")
                        End If

                        ' Priority codes 0 to 3 map to their labels. A null or unlisted code falls
                        ' back to the same label as code 2.
                        Aux = Funções.LoadString("F1653")
                        If Not row.IsNull("PriPedTrb") Then
                            Select Case CInt(row.Item("PriPedTrb"))
                                Case 0
                                    Aux = Funções.LoadString("F1651") ' Baixa
                                Case 1
                                    Aux = Funções.LoadString("F1652")
                                Case 2
                                    Aux = Funções.LoadString("F1653")
                                Case 3
                                    Aux = Funções.LoadString("F1667") ' Urgente
                            End Select
                        End If
                        revI.SubItems.Add(Aux)

                        ' Icon rules. A finished line is greyed out with icon 2. Otherwise, QtdPed
                        ' 10 with QtdRec 10 gives 2, with 4 gives 1, and with 0 gives 3 if
                        ' QtdArtPed has a value or 0 if it has none. QtdPed 0 always gives 0.
                        If Not row.IsNull("FlgArtFim") AndAlso row.Item("FlgArtFim") Then
                            revI.ForeColor = System.Drawing.Color.Gray
                            revI.ImageIndex = 2
                        Else
                            If QtdPed <> 0 And QtdRec >= QtdPed Then ' E já foi completamente recebido
                                revI.ImageIndex = 2
                            ElseIf QtdPed <> 0 And QtdPed > QtdRec And QtdRec <> 0 Then ' E falta ainda receber alguns artigos
                                revI.ImageIndex = 1
                            ElseIf QtdPed <> 0 And QtdRec = 0 Then ' E ainda não chegou a receber nada
                                If RegEnc Then ' Regessado
                                    revI.ImageIndex = 3
                                Else
                                    revI.ImageIndex = 0
                                End If
                            Else
                                revI.ImageIndex = 0
                            End If
                        End If

                        revIt.Add(revI) 'Adição da linha à colecção
                    End If 'Se o campo da linha não está vazio

                Next 'Próxima linha do DS 
                ' Added only after the loop completes. An exception partway through therefore adds
                ' no rows at all and shows the message in the Erro dialog.
                Me.LVPedidos.Items.AddRange(revIt.ToArray()) 'Adição das linhas à VIEW !!!
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            End Try
        End If

        DS.Clear()
        With Me.LVPedidos
            ' Reattaching the sorter and calling Sort orders the new rows by the current column.
            ' Selecting row 0 afterwards can raise SelectedIndexChanged, which refreshes the
            ' article box when NArtigos is True.
            .ListViewItemSorter = CSListagem
            .Sort()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
                Me.StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F3273")
            Else
                Me.StatusLabel.Text = ""
            End If
            .Select()
            .Focus()
        End With
        ' Re-fits the columns once the content is final.
        Funções.RedimListView(Me.LVPedidos)
        Me.Cursor = Cursors.Default
    End Sub

    Public Sub ExcluirPedidoCompra()
        ' This local Reg shadows the form's navigation index and holds the request number being
        ' deleted.
        Dim Reg As Integer = -1
        Dim SCmd As String = String.Empty
        Dim Item As Integer = 0
        ' Deletion goes ahead only when Excluir becomes False, which needs StaPedTrb "P" and
        ' CodFunCnr equal to the current user's employee code. A missing row, null fields or a
        ' read error leave it True and show the refusal message.
        Dim Excluir As Boolean = True

        With LVPedidos
            SCmd = "SELECT StaPedTrb, CodFunCnr FROM ReqCompra WHERE UltReqCmp = " & .SelectedItems.Item(0).Tag
            DS = Funções.BDSelect(SCmd)
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        With DS.Tables(0).Rows.Item(0)
                            If Not .IsNull("StaPedTrb") And Not .IsNull("CodFunCnr") Then
                                If .Item("StaPedTrb").ToString.ToUpper = "P" And .Item("CodFunCnr").ToString = Principal.Utilizador.CodFuncionario Then
                                    Excluir = False
                                End If
                            End If
                        End With
                    Catch ex As Exception
                    End Try
                End If
            End If
            DS.Clear()

            If Not Excluir Then
                ' The confirmation defaults to No.
                If MsgBox(Funções.LoadString("F1097") & " " & .SelectedItems.Item(0).Text & " " & Funções.LoadString("F3321") & ": (" & Me.LVPedidos.SelectedItems.Item(0).SubItems.Item(1).Text & ") ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    Reg = .SelectedItems.Item(0).Tag
                    ' Only this article's type 'M' lines of the request in this warehouse are
                    ' deleted, so other lines of the same request remain.
                    If Propriedades.MotorBD = "JET" Then
                        SCmd = "DELETE FROM ItReqCompra WHERE UltReqCmp = " & Reg & " AND CodTipReg = 'M' AND CodArtigo = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "' AND FlgArmaze = True AND CodArmaze = '" & Funções.FixString(Armazem) & "'"
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        SCmd = "DELETE FROM ItReqCompra WHERE UltReqCmp = " & Reg & " AND CodTipReg = 'M' AND CodArtigo = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "' AND FlgArmaze = 1 AND CodArmaze = '" & Funções.FixString(Armazem) & "'"
                    End If
                    ' After a successful line delete, the ReqCompra row is deleted too once no
                    ' ItReqCompra line with that number remains.
                    If Funções.BDDelete(SCmd) Then
                        SCmd = "SELECT UltReqCmp FROM ItReqCompra WHERE UltReqCmp = " & Reg
                        DS = Funções.BDSelect(SCmd)
                        If DS.Tables.Count <> 0 Then
                            If DS.Tables(0).Rows.Count = 0 Then
                                SCmd = "DELETE FROM ReqCompra WHERE UltReqCmp = " & Reg
                                Funções.BDDelete(SCmd)
                            End If
                        End If
                        DS.Clear()
                        ' The selection moves to the row that took the deleted row's place, or to
                        ' the new last row. Example: with 3 rows, deleting index 2 leaves a count
                        ' of 2, which is not above 2, so index 1 is selected.
                        Item = .SelectedItems.Item(0).Index
                        .Items.RemoveAt(Item)
                        If .Items.Count <> 0 Then
                            Me.StatusLabel.Text = Me.LVPedidos.Items.Count & " " & Funções.LoadString("F3273")
                            If .Items.Count <= Item Then Item = .Items.Count - 1
                            .Items(Item).Selected = True
                            .Items(Item).Focused = True
                            .Items(Item).EnsureVisible()
                        Else
                            Me.StatusLabel.Text = ""
                        End If
                        Funções.RedimListView(Me.LVPedidos)
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F3304"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) ' Não é possível excluir uma requisição desta natureza.
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Opcao1 carries the selected request number and a "request - item - article" caption. Opcao2
    ''' carries the item and a row-count caption. The filter, caption and order come from the shared
    ''' print state. The caller ensures a row is selected.
    ''' </summary>
    Public Sub ImprimirPedidoCompra()
        With Me.FImprimirPedidoCmp
            .Tag = "Artigos"
            .Opcao1.Tag = Me.LVPedidos.SelectedItems(0).Tag
            .Opcao1.Text = Me.LVPedidos.SelectedItems(0).SubItems(1).Text & " - " & Me.LVPedidos.SelectedItems(0).SubItems(4).Text & " - " & Me.LVPedidos.SelectedItems(0).Text
            .Opcao2.Tag = Me.LVPedidos.SelectedItems(0).SubItems(4).Text
            .Opcao2.Text = Me.LVPedidos.Items.Count & " " & Funções.LoadString("F3273")
            .Condicao = CondImprimir
            .Filtro = FiltroPedidosCompra
            .OrdImprimir = OrdemImprimir
            .ShowDialog()
        End With
        Application.DoEvents()
        Me.LVPedidos.Select()
        Me.LVPedidos.Focus()
    End Sub

    Public Sub IncluirPedidoCompra()
        Dim FRPedidoCmpNovo As New RegPedidoCmpNovo

        ' The dialog receives Propriedades.Armazem, not this form's Armazem field.
        FRPedidoCmpNovo.CodArmazem = Propriedades.Armazem
        FRPedidoCmpNovo.Tag = "IncluirPedidoArtigos"
        FRPedidoCmpNovo.ShowDialog()
        Application.DoEvents()

        ' NArtigos True means CarregarArtigo only refreshes the article box. The grid is not
        ' queried again, so new lines appear only after a later reload.
        NArtigos = True
        With Me.LVPedidos
            If .SelectedItems.Count <> 0 Then
                CarregarArtigo(.SelectedItems.Item(0).Text)
            End If
            If .Items.Count <> 0 Then
                Me.StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F3273")
            Else
                Me.StatusLabel.Text = ""
            End If
            .Select()
            .Focus()
        End With
        Funções.RedimListView(Me.LVPedidos)
    End Sub

    Public Sub SeleccionarArtigo()
        ' --------------------------------------------------------
        ' Selecciona um artigo do armazem definido no formulário.
        ' --------------------------------------------------------
        With Principal.SelArtigosArmazem
            .Armazem = Propriedades.Armazem
            .SelArmazem = False
            .MultiArtigos = False
            .CodigoOT = ""
            .CódigoObjecto = ""
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                ' The code is taken from LVParam's Tag or LVSubstitutos's Text, depending on which
                ' list the picker reports as the one used.
                If .ObjPrincipal = .LVParam.Name Then
                    CodArtigo.Tag = .LVParam.SelectedItems(0).Tag
                ElseIf .ObjPrincipal = .LVSubstitutos.Name Then
                    CodArtigo.Tag = .LVSubstitutos.SelectedItems(0).Text
                End If
                ' A picked article is checked against the main list, and with NArtigos False its
                ' lines are queried.
                NArtigos = False
                VerificarArtigo()
            End If
        End With
    End Sub

    Public Sub VerificarArtigo()
        ' --------------------------------------------------------
        ' Verifica se o artigo existe.
        ' --------------------------------------------------------
        Dim TListView As System.Windows.Forms.ListView
        Dim TListViewItem As System.Windows.Forms.ListViewItem

        TListView = Principal.ListView
        If TListView.Items.Count <> 0 Then
            TListViewItem = New System.Windows.Forms.ListViewItem
            ' FindItemWithText finds the first item whose text begins with the search string, so
            ' the match is confirmed by exact comparison below. Example: Tag "AB.1" can find
            ' "AB.12", which fails the comparison.
            TListViewItem = TListView.FindItemWithText(CodArtigo.Tag)
            ' An article not found in the main list can still be shown. Navigation is then
            ' disabled and clear-filter is enabled so the user can return to the list.
            If TListViewItem Is Nothing Then
                Me.MoveFirst.Enabled = False
                Me.MoveLast.Enabled = False
                Me.MoveNext.Enabled = False
                Me.MovePrevious.Enabled = False
                Me.Registo.Enabled = False
                Me.LimparFiltro.Enabled = True
                Me.LimparFiltroMenuItem.Enabled = True
            Else
                ' An exact match moves Reg to that article, selects it in the main list and
                ' enables navigation. TotalReg is not changed here.
                If TListViewItem.Text = CodArtigo.Tag Then
                    Reg = TListViewItem.Index
                    Me.Registo.Text = (Reg + 1) & " / " & TotalReg
                    TListView.Items(Reg).Selected = True
                    TListView.Items(Reg).Focused = True
                    Me.MoveFirst.Enabled = True
                    Me.MoveLast.Enabled = True
                    Me.MoveNext.Enabled = True
                    Me.MovePrevious.Enabled = True
                    Me.Registo.Enabled = True
                    Me.LimparFiltro.Enabled = False ' Desactiva o botão de Limpar Filtro
                    Me.LimparFiltroMenuItem.Enabled = False
                Else
                    Me.MoveFirst.Enabled = False
                    Me.MoveLast.Enabled = False
                    Me.MoveNext.Enabled = False
                    Me.MovePrevious.Enabled = False
                    Me.Registo.Enabled = False
                    Me.LimparFiltro.Enabled = True
                    Me.LimparFiltroMenuItem.Enabled = True
                End If
            End If
        Else
            Me.LimparFiltro.Enabled = True
            Me.LimparFiltroMenuItem.Enabled = True
        End If
        TListView = Nothing
        ' Runs whatever the outcome of the search, so the grid always reflects the code in Tag.
        CarregarArtigo(CodArtigo.Tag)
    End Sub
End Class
