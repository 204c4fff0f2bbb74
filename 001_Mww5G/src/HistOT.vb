' Shows the history of records from the Calibra table for one object at a time, filtered by state
' (TM, HI, NR) and by active work types, and lets the user step through the objects of the main
' window's list or tree. Each filter change goes through VerificarEstadoOT, which rebuilds the SQL
' condition CondAbrirOT and the Crystal selection formula CondImprimir from scratch;
' CarregarObjecto then appends the current object's clause and CarregarOT runs the query and fills
' LVOT. The NObjectos flag decides whether choosing an object reloads the grid or only refreshes
' the object box. Reg and TotalReg track the position inside Principal.ListView or among the
' sibling nodes of Principal.TVObj. The same conditions, filter text and sort order are handed to
' the print dialog.
Imports CrystalDecisions.Shared
Imports ObsaRen
Public Class HistOT
    ''' <summary>
    ''' Crystal record-selection formula, using {Table.Field} syntax, built alongside CondAbrirOT.
    ''' Being Shared, it holds the value of the latest build for every instance, which is why Load
    ''' clears it.
    ''' </summary>
    Public Shared CondImprimir As String = String.Empty
    ''' <summary>
    ''' Readable summary of the active filter, one line per checked state plus a line for the
    ''' object, passed to the print dialog as Filtro.
    ''' </summary>
    Public Shared FiltroOT As String = String.Empty
    ''' <summary>
    ''' Set to LVOT during Load, so the grid of the most recently loaded instance can be reached
    ''' without a reference to the form.
    ''' </summary>
    Public Shared ListView As ListView
    ''' <summary>
    ''' Sorter used by LVOT. LVOT_ColumnClick sets its SortColumn, Data (compare as dates) and Order
    ''' together with OrdemImprimir.
    ''' </summary>
    Private ReadOnly CSOT As New ListViewSorter
    Private ReadOnly DscParam As New DscParametros
    ''' <summary>
    ''' Each helper object below is created with the current product code from Principal.
    ''' </summary>
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Parque As New Parque With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}
    Private ReadOnly Trabalhos As New Trabalhos With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Set filter dialog kept for the life of the form, so its choices persist between openings.
    ''' Its three state checkboxes are copied to and from the toolbar and menu state items.
    ''' </summary>
    Private ReadOnly FConjuntoTrabalhos As New ConjuntoTrabalhos With {.Tag = "HistOT"}
    ''' <summary>
    ''' One entry per work type with its Activo flag. CarregarTiposTrabalho rebuilds it, the type
    ''' menus toggle it, and VerificarEstadoOT turns the active entries into the type clause.
    ''' </summary>
    Private ReadOnly LTipoTrabalhos As New List(Of TTrabalho)
    ''' <summary>
    ''' Zero-based position of the current object among Principal.ListView items or sibling tree
    ''' nodes; TotalReg is their count. Registo shows Reg + 1, so Reg 2 of 5 reads "3 / 5".
    ''' </summary>
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' SQL fragment that CarregarOT concatenates directly after its fixed WHERE clause, so it must
    ''' be empty or begin with "AND ".
    ''' </summary>
    Private CondAbrirOT As String = String.Empty
    ''' <summary>
    ''' Language index passed to DscParam; 2 only holds until Load reads Propriedades.Idioma.
    ''' </summary>
    Private Idioma As Integer = 2
    ''' <summary>
    ''' When True, CarregarObjecto only refreshes the object box and neither rebuilds conditions nor
    ''' reloads the grid. It is set after a set filter or when no object is chosen, so moving
    ''' through LVOT rows just shows each row's object.
    ''' </summary>
    Private NObjectos As Boolean = False
    ''' <summary>
    ''' Last tree node reached by navigation; it is only assigned in this form.
    ''' </summary>
    Private Node As TreeNode
    Private OTParam As New OTParam
    Private RegObjecto As Functions.Objecto
    ''' <summary>
    ''' Text of CodObjecto captured on focus; LostFocus compares against it and restores it if the
    ''' box is left empty.
    ''' </summary>
    Private Texto As String = String.Empty
    ''' <summary>
    ''' Table, field and direction for the printed report order. Load initialises it and column
    ''' clicks update it.
    ''' </summary>
    Public OrdemImprimir As Functions.OrdemImp
    ''' <summary>
    ''' A work type code plus whether it is currently included in the filter.
    ''' </summary>
    Public Class TTrabalho
        Public Property Activo As Boolean
        Public Property CodTipoTrabalho As String
    End Class
    ''' <summary>
    ''' All three states start checked in the toolbar, the menu and the set dialog, so the first
    ''' VerificarEstadoOT call has at least one state to include.
    ''' </summary>
    Public Sub New()
        ' Esta chamada é exigida pelo designer.
        InitializeComponent()
        ' Adicione qualquer inicialização após a chamada de InitializeComponent().
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False
        EstadoOTTerminada.Checked = True
        EstadoOTEncerrada.Checked = True
        EstadoOTNaoRealizada.Checked = True
        EstadoOTTerminadaMenuItem.Checked = True
        EstadoOTEncerradaMenuItem.Checked = True
        EstadoOTNaoRealizadaMenuItem.Checked = True
        With FConjuntoTrabalhos
            .OTTerminada.Checked = True
            .OTEncerrada.Checked = True
            .OTNaoRealizada.Checked = True
        End With
        ' Keys "0" to "10" are added in order, so each key equals its image index. CarregarOT
        ' picks icons by these numeric ImageIndex values: 0, 1, 2 and 8 for the alarm colours, 3
        ' and 5 for rows in progress, 4, 6 and 7 for the closing states, and 9 and 10 for the
        ' StaOrClEx values.
        With ImageList
            .Images.Add("0", My.Resources.OTPlaneadoVerde26)
            .Images.Add("1", My.Resources.OTPlaneadoAmarelo26)
            .Images.Add("2", My.Resources.OTPlaneadoVermelho26)
            .Images.Add("3", My.Resources.OTEmCurso26)
            .Images.Add("4", My.Resources.OTterminado26)
            .Images.Add("5", My.Resources.OTEmCursoAtrasado26)
            .Images.Add("6", My.Resources.OTNaoRealizada26)
            .Images.Add("7", My.Resources.OTEncerrada26)
            .Images.Add("8", My.Resources.OTPlaneadoLaranja26)
            .Images.Add("9", My.Resources.EncRecParcial26)
            .Images.Add("10", My.Resources.EncRecebida26)
        End With
    End Sub
    ''' <summary>
    ''' Setting DialogResult closes the form when it was opened with ShowDialog.
    ''' </summary>
    Private Sub HistOT_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then DialogResult = DialogResult.OK
    End Sub
    ''' <summary>
    ''' Order matters here. Idioma and OTParam are read first because the type menu and the grid
    ''' text depend on them. Work types are loaded before AbrirObjecto because VerificarEstadoOT
    ''' refuses to build a condition, showing a message instead, when no type is active.
    ''' </summary>
    Private Sub HistOT_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Cursor = Cursors.WaitCursor
        Idioma = Propriedades.Idioma
        OTParam = Propriedades.OTParam
        With Funções
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.OTTerminada)
            Text = .LoadString("F3892")
            Abrir.Text = .LoadString("F0086")
            Imprimir.Text = .LoadString("F0074")
            EstadoOT.Text = .LoadString("F0416")
            EstadoOTTerminada.Text = .LoadString("F0419")
            EstadoOTEncerrada.Text = .LoadString("F2943")
            EstadoOTNaoRealizada.Text = .LoadString("F2349")
            TiposTrabalho.Text = .LoadString("F0245")
            MoveFirst.Text = .LoadString("F0186")
            MovePrevious.Text = .LoadString("F0187")
            MoveNext.Text = .LoadString("F0188")
            MoveLast.Text = .LoadString("F0189")
            Conjunto.Text = .LoadString("F0190")
            LimparFiltro.Text = .LoadString("F0002")
            ' Two product codes get a different label for the object button; the column header and
            ' several messages below use the same test.
            Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
            AbrirMenuItem.Text = .LoadString("F0086")
            ImprimirMenuItem.Text = .LoadString("F0074")
            EstadoOTMenuItem.Text = .LoadString("F0416")
            EstadoOTTerminadaMenuItem.Text = .LoadString("F0419")
            EstadoOTEncerradaMenuItem.Text = .LoadString("F2943")
            EstadoOTNaoRealizadaMenuItem.Text = .LoadString("F2349")
            TiposTrabalhoMenuItem.Text = .LoadString("F0245")
            ConjuntoMenuItem.Text = .LoadString("F0190")
            LimparFiltroMenuItem.Text = .LoadString("F0002")
        End With
        CarregarTiposTrabalho()
        ListView = LVOT
        With LVOT
            ' Clear also removes the columns. The nine columns added here must stay in the same
            ' order as the subitems CarregarOT adds and the indices used by LVOT_ColumnClick.
            .Clear()
            .View = View.Details
            .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0050"), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 120, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0105"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0755"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0095"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0417"), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0123"), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0124"), 90, HorizontalAlignment.Left)
            ' Sorting starts on column 6, the planned date, compared as dates and descending.
            ' OrdemImprimir below starts on DatProClb ascending.
            CSOT.SortColumn = 6
            CSOT.Data = True
            CSOT.Numeric = False
            CSOT.Order = SortOrder.Descending
            .ListViewItemSorter = CSOT
            .Sort()
            .SetSortIcon(CSOT.SortColumn, CSOT.Order)
            .MultiSelect = True
        End With
        ' Clears the Shared print values so text left by another instance is not reused.
        CondImprimir = ""
        FiltroOT = ""
        With OrdemImprimir
            .Tabela = "Calibra"
            .Campo = "DatProClb"
            .Ordem = SortDirection.AscendingOrder
        End With
        With FConjuntoTrabalhos
            ' A login tied to a cost centre with a code locks the set dialog to that cost centre
            ' and turns the client choice off. A client login does the same for the client.
            ' Without a code both choices stay open and unchecked. Any other Tag leaves the dialog
            ' as it was.
            If Principal.LoginEntidade.Tag = "CenCusto" Then
                If Principal.LoginEntidade.CodeText <> "" Then
                    .CBCentroCusto.Enabled = False
                    .CBCentroCusto.Checked = True
                    .CenCusto.Enabled = True
                    .CodCenCusto.Enabled = True
                    .CodCenCusto.Tag = Principal.LoginEntidade.CodeText
                    .CodCenCusto.Text = Principal.LoginEntidade.ValueText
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
            ElseIf Principal.LoginEntidade.Tag = "Cliente" Then
                If Principal.LoginEntidade.CodeText <> "" Then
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
                    .CodCliente.Tag = Principal.LoginEntidade.CodeText
                    .CodCliente.Text = Principal.LoginEntidade.ValueText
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
            ' The programmed and in-course date ranges cannot be set from this form's set dialog.
            .OTProgramada.Enabled = False
            .ProgramadaDe.Enabled = False
            .HoraProgramadaDe.Enabled = False
            .ProgramadaA.Enabled = False
            .HoraProgramadaA.Enabled = False
            .OTCurso.Enabled = False
            .CursoDe.Enabled = False
            .HoraCursoDe.Enabled = False
            .CursoA.Enabled = False
            .HoraCursoA.Enabled = False
        End With
        ' Positions on the main window's current object and loads the first grid.
        AbrirObjecto()
        Cursor = Cursors.Default
    End Sub
    Private Sub HistOT_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' Funções.RedimListView is applied to LVOT on every resize, and CarregarOT calls it again
        ' after each load.
        Funções.RedimListView(LVOT)
    End Sub
    Private Sub Abrir_Click(sender As Object, e As EventArgs) Handles Abrir.Click, AbrirMenuItem.Click
        ' AbrirOT reads SelectedItems(0), so it is only called when a row is selected.
        If LVOT.SelectedItems.Count <> 0 Then AbrirOT() Else MsgBox(Funções.LoadString("F0756"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
    End Sub
    Private Sub CMOT_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CMOT.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        ' The outer call shows the menu at the mouse pointer. The static flag persists between
        ' calls, so the nested Opening event returns at once instead of showing the menu again.
        CMOT.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub
    Private Sub CodObjecto_GotFocus(sender As Object, e As EventArgs) Handles CodObjecto.GotFocus
        Texto = CodObjecto.Text
    End Sub
    Private Sub CodObjecto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodObjecto.KeyDown
        ' Enter clears Texto before moving focus to LVOT. The LostFocus that follows then sees the
        ' text as changed and always checks it, unless the box is empty. F4 opens the object
        ' selector.
        If e.KeyCode = Keys.Enter Then
            Texto = ""
            NObjectos = False
            LVOT.Select()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarObjecto()
        End If
    End Sub
    ''' <summary>
    ''' An empty box gets back the text it had on focus. Changed text becomes the new code unless it
    ''' still starts with the current Tag. For example, with Tag "B12" and text "B12 - PUMP" left
    ''' untouched nothing happens. Typing "C5" makes Tag "C5" and triggers VerificarObjecto.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(sender As Object, e As EventArgs) Handles CodObjecto.LostFocus
        If CodObjecto.Text = "" Then
            CodObjecto.Text = Texto
        ElseIf CodObjecto.Text <> Texto Then
            If CodObjecto.Tag <> "" Then
                If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then CodObjecto.Tag = CodObjecto.Text
            Else
                CodObjecto.Tag = CodObjecto.Text
            End If
            NObjectos = False
            VerificarObjecto()
        End If
    End Sub
    Private Sub CodObjecto_TextChanged(sender As Object, e As EventArgs) Handles CodObjecto.TextChanged
        ' Once the text stops starting with the stored code, Tag is cleared so a stale code is not
        ' kept. A Tag of Nothing is left alone.
        If CodObjecto.Tag IsNot Nothing AndAlso CodObjecto.Text.StartsWith(CodObjecto.Tag) = False Then CodObjecto.Tag = ""
    End Sub
    Private Sub Conjunto_Click(sender As Object, e As EventArgs) Handles Conjunto.Click, ConjuntoMenuItem.Click
        CarregarConjunto()
    End Sub
    Private Sub EstadoOT_Click(sender As Object, e As EventArgs) Handles EstadoOT.Click
        EstadoOT.ShowDropDown()
    End Sub
    Private Sub EstadoOTEncerrada_Click(sender As Object, e As EventArgs) Handles EstadoOTEncerrada.Click, EstadoOTEncerradaMenuItem.Click
        ' Each twin negates its own check, which relies on the toolbar and menu items being in
        ' step. The set dialog's checkbox is updated to match.
        EstadoOTEncerrada.Checked = Not EstadoOTEncerrada.Checked
        EstadoOTEncerradaMenuItem.Checked = Not EstadoOTEncerradaMenuItem.Checked
        FConjuntoTrabalhos.OTEncerrada.Checked = EstadoOTEncerrada.Checked
        ' NObjectos must be False, or CarregarObjecto would skip the reload. VerificarEstadoOT
        ' runs first so that with every state unchecked a message is shown and nothing loads.
        NObjectos = False
        If VerificarEstadoOT() Then
            CarregarObjecto(CodObjecto.Tag)
            ' CarregarObjecto loads the grid for the current code. VerificarObjecto then re-syncs
            ' the main list or tree position and the navigation buttons, and loads again.
            VerificarObjecto()
        End If
    End Sub
    Private Sub EstadoOTNaoRealizada_Click(sender As Object, e As EventArgs) Handles EstadoOTNaoRealizada.Click, EstadoOTNaoRealizadaMenuItem.Click
        ' Same sequence as the HI handler above, for the NR state.
        EstadoOTNaoRealizada.Checked = Not EstadoOTNaoRealizada.Checked
        EstadoOTNaoRealizadaMenuItem.Checked = Not EstadoOTNaoRealizadaMenuItem.Checked
        FConjuntoTrabalhos.OTNaoRealizada.Checked = EstadoOTNaoRealizada.Checked
        NObjectos = False
        If VerificarEstadoOT() Then
            CarregarObjecto(CodObjecto.Tag)
            VerificarObjecto()
        End If
    End Sub
    Private Sub EstadoOTTerminada_Click(sender As Object, e As EventArgs) Handles EstadoOTTerminada.Click, EstadoOTTerminadaMenuItem.Click
        ' Same sequence as the HI handler above, for the TM state.
        EstadoOTTerminada.Checked = Not EstadoOTTerminada.Checked
        EstadoOTTerminadaMenuItem.Checked = Not EstadoOTTerminadaMenuItem.Checked
        FConjuntoTrabalhos.OTTerminada.Checked = EstadoOTTerminada.Checked
        NObjectos = False
        If VerificarEstadoOT() Then
            CarregarObjecto(CodObjecto.Tag)
            VerificarObjecto()
        End If
    End Sub
    Private Sub Imprimir_Click(sender As Object, e As EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click
        ' The PAR017 access check runs first; an empty grid gets a message whose text depends on
        ' the product code.
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR017", True) Then
            If LVOT.Items.Count <> 0 Then
                ImprimirOT()
            Else
                MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1569", "F0757")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If
    End Sub
    Private Sub LimparFiltro_Click(sender As Object, e As EventArgs) Handles LimparFiltro.Click, LimparFiltroMenuItem.Click
        ' Leaving a set filter: the object shown goes back to the main window's item at Reg, or to
        ' the selected tree node, and every state and work type is checked again.
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False
        NObjectos = False
        CondImprimir = ""
        FiltroOT = ""
        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            With Principal.ListView
                ' List mode uses the stored Reg index. Tree mode below uses the selected node
                ' unless it is the root (Level 0). In either mode, finding no object disables
                ' navigation.
                CodObjecto.Tag = If(.Items.Count <> 0, .Items(Reg).Text, "")
                CodObjecto.Text = If(.Items.Count <> 0, .Items(Reg).Text & " - " & .Items(Reg).SubItems(1).Text, "")
                CodObjecto.ForeColor = If(.Items.Count <> 0, .Items(Reg).ForeColor, System.Drawing.SystemColors.WindowText)
                MoveFirst.Enabled = .Items.Count <> 0
                MoveLast.Enabled = .Items.Count <> 0
                MoveNext.Enabled = .Items.Count <> 0
                MovePrevious.Enabled = .Items.Count <> 0
                Registo.Enabled = .Items.Count <> 0
            End With
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            With Principal.TVObj
                CodObjecto.Tag = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, .SelectedNode.Tag, "")
                CodObjecto.Text = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, .SelectedNode.Text, "")
                CodObjecto.ForeColor = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, .SelectedNode.ForeColor, System.Drawing.SystemColors.WindowText)
                MoveFirst.Enabled = .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0
                MoveLast.Enabled = .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0
                MoveNext.Enabled = .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0
                MovePrevious.Enabled = .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0
                Registo.Enabled = .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0
            End With
        End If
        EstadoOTTerminada.Checked = True
        EstadoOTTerminadaMenuItem.Checked = True
        EstadoOTEncerrada.Checked = True
        EstadoOTEncerradaMenuItem.Checked = True
        EstadoOTNaoRealizada.Checked = True
        EstadoOTNaoRealizadaMenuItem.Checked = True
        For Each Item As ToolStripMenuItem In TiposTrabalho.DropDownItems
            Item.Checked = True
        Next
        For Each Item As ToolStripMenuItem In TiposTrabalhoMenuItem.DropDownItems
            Item.Checked = True
        Next
        ' The TTrabalho flags must be reset as well as the menu checks, because VerificarEstadoOT
        ' reads only LTipoTrabalhos.
        For Each Item In LTipoTrabalhos
            Item.Activo = True
        Next
        ' With no object the grid is emptied rather than listing rows for every active object.
        If Not String.IsNullOrEmpty(CodObjecto.Tag) Then
            CarregarObjecto(CodObjecto.Tag)
        Else
            LVOT.Items.Clear()
            StatusLabel.Text = ""
        End If
    End Sub
    Private Sub LVOT_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVOT.ColumnClick
        ' Maps the clicked column to the print field, and makes the sorter compare columns 6 to 8
        ' as dates and the rest as text.
        OrdemImprimir.Tabela = "Calibra"
        Select Case e.Column
            Case 0
                CSOT.Data = False
                CSOT.Numeric = False
                OrdemImprimir.Campo = "CodObjeto"
            Case 1
                CSOT.Data = False
                CSOT.Numeric = False
                OrdemImprimir.Campo = "CodOrdClb"
            Case 2
                CSOT.Data = False
                CSOT.Numeric = False
                OrdemImprimir.Campo = "DscOrdClb"
            Case 3
                CSOT.Data = False
                CSOT.Numeric = False
                OrdemImprimir.Campo = "Entidade"
            Case 4
                CSOT.Data = False
                CSOT.Numeric = False
                OrdemImprimir.Campo = "Interventor"
            Case 5
                CSOT.Data = False
                CSOT.Numeric = False
                OrdemImprimir.Campo = "StaOrdClb"
            Case 6
                CSOT.Data = True
                CSOT.Numeric = False
                OrdemImprimir.Campo = "DataProg"
            Case 7
                CSOT.Data = True
                CSOT.Numeric = False
                OrdemImprimir.Campo = "DatIniClb"
            Case 8
                CSOT.Data = True
                CSOT.Numeric = False
                OrdemImprimir.Campo = "DatFimClb"
        End Select
        ' Clicking the sorted column flips both orders. A new column starts ascending. For
        ' example, clicking 7 while sorted by 6 gives DatIniClb ascending, and clicking 7 again
        ' gives descending.
        If e.Column = CSOT.SortColumn Then
            CSOT.Order = If(CSOT.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
            OrdemImprimir.Ordem = If(OrdemImprimir.Ordem = SortDirection.AscendingOrder, SortDirection.DescendingOrder, SortDirection.AscendingOrder)
        Else
            CSOT.SortColumn = e.Column
            CSOT.Order = SortOrder.Ascending
            OrdemImprimir.Ordem = SortDirection.AscendingOrder
        End If
        ' The sorter is reassigned before Sort; SetSortIcon draws the arrow on the chosen column.
        LVOT.ListViewItemSorter = CSOT
        LVOT.Sort()
        LVOT.SetSortIcon(CSOT.SortColumn, CSOT.Order)
    End Sub
    Private Sub LVOT_DoubleClick(sender As Object, e As EventArgs) Handles LVOT.DoubleClick
        If LVOT.SelectedItems.Count <> 0 Then AbrirOT()
    End Sub
    Private Sub LVOT_KeyDown(sender As Object, e As KeyEventArgs) Handles LVOT.KeyDown
        If LVOT.SelectedItems.Count <> 0 AndAlso e.KeyCode = Keys.Enter Then AbrirOT()
    End Sub
    Private Sub LVOT_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVOT.SelectedIndexChanged
        ' Only while NObjectos is True, meaning the grid may hold many objects, selecting a row
        ' shows that row's object. Because NObjectos stays True, CarregarObjecto does not reload
        ' the grid.
        If NObjectos AndAlso LVOT.SelectedItems.Count <> 0 Then CarregarObjecto(LVOT.SelectedItems(0).Text)
    End Sub
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click
        ' Beeps when already on the first object. Otherwise NObjectos is reset so the grid
        ' reloads, and the clear-filter action is disabled because the object is back in the
        ' navigation sequence.
        If Reg <> 0 Then
            Reg = 0
            NObjectos = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False
            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    ' Loads the object, then selects the same item in the main list so both
                    ' windows agree.
                    CarregarObjecto(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                With Principal.TVObj
                    ' Tree mode moves among the siblings of the selected node, so a selected node
                    ' with a parent is needed.
                    Node = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            Registo.Text = Reg + 1 & " / " & TotalReg
        Else : Beep()
        End If
    End Sub
    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click
        ' With TotalReg 5 the last index is 4. Being there already beeps; otherwise Reg jumps to 4
        ' and the same load and select steps as MoveFirst follow.
        If Reg <> TotalReg - 1 Then
            Reg = TotalReg - 1
            NObjectos = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False
            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    CarregarObjecto(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                With Principal.TVObj
                    Node = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            Registo.Text = Reg + 1 & " / " & TotalReg
        Else : Beep()
        End If
    End Sub
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click
        ' Beeps on the last object, for example Reg 4 of 5. Otherwise Reg moves forward by one.
        If Reg <> TotalReg - 1 Then
            Reg += 1
            NObjectos = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False
            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    CarregarObjecto(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                With Principal.TVObj
                    Node = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            Registo.Text = Reg + 1 & " / " & TotalReg
        Else : Beep()
        End If
    End Sub
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click
        ' Beeps on the first object; otherwise Reg moves back by one.
        If Reg <> 0 Then
            Reg -= 1
            NObjectos = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False
            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    CarregarObjecto(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                With Principal.TVObj
                    Node = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            Registo.Text = Reg + 1 & " / " & TotalReg
        Else : Beep()
        End If
    End Sub
    Private Sub Objecto_Click(sender As Object, e As EventArgs) Handles Objecto.Click
        SeleccionarObjecto()
    End Sub
    Private Sub TiposTrabalho_Click(sender As Object, e As EventArgs) Handles TiposTrabalho.Click
        TiposTrabalho.ShowDropDown()
    End Sub
    ''' <summary>
    ''' Takes the current object from the main window. In list mode TotalReg is the item count. Reg
    ''' comes from the selection, or else the item at the current Reg is selected. The object is
    ''' then loaded. An empty list clears everything and disables navigation, and Registo shows Reg
    ''' without the +1, so "0 / 0" when Reg is 0.
    ''' </summary>
    Public Sub AbrirObjecto()
        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            With Principal.ListView
                TotalReg = .Items.Count
                If TotalReg <> 0 Then
                    If .SelectedItems.Count <> 0 Then
                        Reg = .SelectedItems(0).Index
                    Else
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End If
                    Registo.Text = Reg + 1 & " / " & TotalReg
                    CarregarObjecto(.Items(Reg).Text)
                Else
                    CodObjecto.Tag = ""
                    CodObjecto.Text = ""
                    CodObjecto.ForeColor = System.Drawing.SystemColors.WindowText
                    LVOT.Items.Clear()
                    Registo.Text = Reg & " / " & TotalReg
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False
                End If
            End With
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            With Principal.TVObj
                If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then
                    ' TotalReg counts the siblings of the selected non-root node, or else the
                    ' children of the first root. When both counts are zero it keeps its previous
                    ' value.
                    If .SelectedNode.Parent.Nodes.Count <> 0 Then TotalReg = .SelectedNode.Parent.Nodes.Count
                ElseIf .Nodes(0).Nodes.Count <> 0 Then
                    TotalReg = .Nodes(0).Nodes.Count
                End If
                If TotalReg <> 0 Then
                    If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then
                        Node = .SelectedNode
                        Reg = .SelectedNode.Index
                    Else
                        ' With no usable selection, the root's child at Reg is selected and
                        ' remembered in Node.
                        .SelectedNode = .Nodes(0).Nodes.Item(Reg)
                        .SelectedNode.EnsureVisible()
                        Node = .SelectedNode
                    End If
                    Registo.Text = Reg + 1 & " / " & TotalReg
                    CarregarObjecto(.SelectedNode.Tag)
                Else
                    CodObjecto.Tag = ""
                    CodObjecto.Text = ""
                    CodObjecto.ForeColor = System.Drawing.SystemColors.WindowText
                    LVOT.Items.Clear()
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
    Public Sub AbrirOT()
        ' After the modal RegOTHist dialog closes, the grid is reloaded for the selected row's
        ' object, and the status count is refreshed whether or not access was granted.
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR017", True) Then
            Dim Dialog As New RegOTHist
            Dialog.ShowDialog()
            CarregarObjecto(LVOT.SelectedItems(0).Text)
        End If
        StatusLabel.Text = If(LVOT.Items.Count <> 0, LVOT.Items.Count & " " & Funções.LoadString("F0432"), "")
        LVOT.Select()
        LVOT.Focus()
    End Sub
    Public Sub CarregarConjunto()
        ' On OK the dialog's own condition is used as it is, without VerificarEstadoOT. NObjectos
        ' is set True so the grid may mix objects, and showing the first row's object does not
        ' trigger a reload.
        If FConjuntoTrabalhos.ShowDialog() = DialogResult.OK Then
            LVOT.Items.Clear()
            CodObjecto.Tag = ""
            CodObjecto.Text = ""
            CodObjecto.ForeColor = System.Drawing.SystemColors.WindowText
            NObjectos = True
            CondAbrirOT = FConjuntoTrabalhos.Condição
            CarregarOT(CondAbrirOT)
            With LVOT
                If .Items.Count <> 0 Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    CarregarObjecto(.Items(0).Text)
                End If
            End With
            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True
            ' The dialog's state choices are copied back to the toolbar and menu so both show the
            ' filter in use. Navigation stays disabled until the filter is cleared.
            With FConjuntoTrabalhos
                EstadoOTTerminada.Checked = .OTTerminada.Checked
                EstadoOTTerminadaMenuItem.Checked = .OTTerminada.Checked
                EstadoOTNaoRealizada.Checked = .OTNaoRealizada.Checked
                EstadoOTNaoRealizadaMenuItem.Checked = .OTNaoRealizada.Checked
                EstadoOTEncerrada.Checked = .OTEncerrada.Checked
                EstadoOTEncerradaMenuItem.Checked = .OTEncerrada.Checked
            End With
            MoveFirst.Enabled = False
            MoveLast.Enabled = False
            MoveNext.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' First loads the object record, then, unless NObjectos is True, has VerificarEstadoOT rebuild
    ''' CondAbrirOT, CondImprimir and FiltroOT from scratch, appends this object's clause and calls
    ''' CarregarOT. Passing an empty code lists rows of any active object and switches NObjectos on.
    ''' </summary>
    Public Sub CarregarObjecto(Objecto As String)
        Dim Cliente As String = String.Empty
        With RegObjecto
            .CodObjecto = Objecto
            ' The Funções.CarregarObjecto call depends on the login: "I" with the cost-centre
            ' code, "E" with the client code, or the user otherwise. The letters match the
            ' FlgTipEnt values that CarregarOT reads.
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
            End If
            ' Tag takes the code returned in RegObjecto, and inactive objects are shown in grey.
            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
        End With
        ' AndAlso short-circuits, so with NObjectos True VerificarEstadoOT is not called and the
        ' existing conditions stay untouched.
        If Not NObjectos AndAlso VerificarEstadoOT() Then
            If CodObjecto.Tag <> "" Then
                If Principal.ModoVisualizacaoObjectos = "Lista" Then
                    CondAbrirOT += "AND Calibra.CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' "
                ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                    ' Tree mode also looks up the object's CodObjLng. If reading it fails or no
                    ' row is found, Cliente stays empty and only the exact code is matched.
                    Using Data As DataSet = Funções.BDSelect("SELECT CodObjLng FROM Objectos WHERE CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "'")
                        If Data.Tables.Count <> 0 AndAlso Data.Tables(0).Rows.Count <> 0 Then
                            Try
                                Cliente = If(Not Data.Tables(0).Rows(0).IsNull("CodObjLng"), Data.Tables(0).Rows(0)("CodObjLng"), "")
                            Catch ex As Exception
                            End Try
                        End If
                        Data.Clear()
                    End Using
                    ' With a CodObjLng value, rows match the object itself or any object whose
                    ' CodObjLng is LIKE the pattern that ValidarTextoPesquisa builds from that
                    ' value followed by a dot.
                    CondAbrirOT += If(Cliente <> "", "AND (Calibra.CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' OR Objectos.CodObjLng LIKE '" & Funções.FixString(Funções.ValidarTextoPesquisa(Cliente & ".")) & "') ", "AND Calibra.CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' ")
                End If
            Else
                ' No object chosen: NObjectos goes True, so later row selections in LVOT only show
                ' each row's object.
                NObjectos = True
                'condição da AbrirOT
                If Propriedades.MotorBD = "JET" Then
                    CondAbrirOT += "AND NOT Calibra.CodObjeto IS NULL AND Calibra.CodObjeto <> '' AND Objectos.FlgActivo = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CondAbrirOT += "AND NOT Calibra.CodObjeto IS NULL AND Calibra.CodObjeto <> '' AND Objectos.FlgActivo = 1 "
                End If
            End If
            'condição de impressão
            If CodObjecto.Tag <> "" Then
                If Principal.ModoVisualizacaoObjectos = "Lista" Then
                    CondImprimir += "AND {Calibra.CodObjeto} = '" & Funções.FixString(CodObjecto.Tag) & "' "
                ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                    CondImprimir += If(Cliente <> "", "AND ({Calibra.CodObjeto} = '" & Funções.FixString(CodObjecto.Tag) & "' OR {Objectos.CodObjLng} LIKE '" & Funções.FixString(Funções.ValidarTextoImpressão(Cliente & ".")) & "') ", "AND {Calibra.CodObjeto} = '" & Funções.FixString(CodObjecto.Tag) & "' ")
                End If
                FiltroOT += Environment.NewLine & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1589", "F0758")) & ": " & CodObjecto.Text
            Else
                ' This formula clause does not vary with the engine, unlike the SQL one above.
                CondImprimir += "AND Not IsNull({Calibra.CodObjeto}) AND {Calibra.CodObjeto} <> '' AND {Objectos.FlgActivo} = True "
            End If
            CarregarOT(CondAbrirOT)
        End If
    End Sub
    ''' <summary>
    ''' Fills LVOT from one query. The sorter is removed while items are added and restored
    ''' afterwards, so sorting happens once. DoEvents lets the cleared grid and wait cursor paint
    ''' before the query runs.
    ''' </summary>
    Public Sub CarregarOT(Condicao As String)
        Dim OTAlarme As New OTAlarme
        Dim SQL As String = String.Empty
        Dim Data As Date = Date.MinValue
        Dim Estado As String = String.Empty, Txt As String = String.Empty
        Dim Lista As New List(Of ListViewItem)
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        LVOT.Items.Clear()
        LVOT.ListViewItemSorter = Nothing
        StatusLabel.Text = ""
        Application.DoEvents()
        ' The fixed WHERE keeps rows with no client code or with a client whose Forneced row has
        ' CodTipEnt 'C', and rows with no supplier code or a supplier of type 'F'. Condicao
        ' follows directly. The joins are nested in parentheses, a form JET requires for more than
        ' one join.
        SQL = "SELECT Calibra.CodOrdClb, Calibra.DscOrdClb, Calibra.FlgTipEnt, Calibra.CodObjeto, Objectos.DscObjeto, Calibra.CodCenCst, " &
              DscParam.DscCentroCusto(Idioma) & ", " &
              "Calibra.CodCliNte, Forneced.NomFtsFcd As NomeCliente, Calibra.FlgIntExt, Calibra.CodEspCld, Especialidade.DscEspCld, " &
              "Calibra.CodForNcd, Forneced_1.NomFtsFcd As NomeFornecedor, " &
              "Calibra.CodFunCnr, Funcionario.NomFunCnr, Calibra.StaOrdClb, WebOt.StaOrClEx, TipTrabalho.FlgPlando, TipTrabalho.FlgSistem, Calibra.DatUltClb, Calibra.PrdOrdClb, Calibra.NroPrdClb, Calibra.NroPrdReg, Objectos.ObjFunDia, " &
              "Calibra.DatProClb, Calibra.DatIniClb, Calibra.DatFimClb, Calibra.DatLimExe, Calibra.CodTipTrb " &
              "FROM ((((((((Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) " &
              "LEFT JOIN Cencusto ON Calibra.CodCenCst = Cencusto.CodCenCst) " &
              "LEFT JOIN Forneced ON Calibra.CodCliNte = Forneced.CodForNcd) " &
              "LEFT JOIN Especialidade ON Calibra.CodEspCld = Especialidade.CodEspCld) " &
              "LEFT JOIN Forneced AS Forneced_1 ON Calibra.CodForNcd = Forneced_1.CodForNcd) " &
              "LEFT JOIN Funcionario ON Calibra.CodFunCnr = Funcionario.CodFunCnr) " &
              "LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " &
              "LEFT JOIN WebOt ON Calibra.CodOrdClb = WebOt.CodOrdClb) " &
              "WHERE (Calibra.CodCliNte IS NULL OR Calibra.CodCliNte = '' OR (Calibra.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) " &
              "AND (Calibra.CodForNcd IS NULL OR Calibra.CodForNcd = '' OR (Calibra.CodForNcd <> '' AND Forneced_1.CodTipEnt = 'F')) " &
              Condicao
        Using Dataset As DataSet = Funções.BDSelect(SQL)
            If Dataset.Tables.Count <> 0 Then
                Try
                    ' Alarm settings are only read when there is at least one row.
                    If Dataset.Tables(0).Rows.Count <> 0 Then OTAlarme = Propriedades.OTAlarmes
                    For Each Linha As DataRow In Dataset.Tables(0).Rows
                        ' Subitems are added in the column order set in Load: object, code,
                        ' description, entity, interventor, state, planned, start and end dates.
                        Dim ListViewItem As New ListViewItem With {.Text = If(Not Linha.IsNull("CodObjeto"), Linha("CodObjeto"), "")}
                        ListViewItem.SubItems.Add(If(Not Linha.IsNull("CodOrdClb"), Linha("CodOrdClb"), ""))
                        ListViewItem.SubItems.Add(If(Not Linha.IsNull("DscOrdClb"), Linha("DscOrdClb"), ""))
                        Txt = ""
                        ' Entity column: FlgTipEnt "I" gives the cost-centre code plus the
                        ' DscCentroCusto suffix; "E" gives the client code plus " - " and the
                        ' name; anything else stays blank.
                        If Not Linha.IsNull("FlgTipEnt") AndAlso Linha("FlgTipEnt").ToString.ToUpper = "I" Then
                            If Not Linha.IsNull("CodCenCst") AndAlso Linha("CodCenCst") <> "" Then Txt = Linha("CodCenCst") & DscParam.DscCentroCusto(Linha, Idioma, True)
                        ElseIf Not Linha.IsNull("FlgTipEnt") AndAlso Linha("FlgTipEnt").ToString.ToUpper = "E" Then
                            If Not Linha.IsNull("CodCliNte") AndAlso Linha("CodCliNte") <> "" Then Txt = Linha("CodCliNte") & If(Not Linha.IsNull("NomeCliente") AndAlso Linha("NomeCliente") <> "", " - " & Linha("NomeCliente"), "")
                        End If
                        ListViewItem.SubItems.Add(Txt)
                        Txt = ""
                        ' Interventor column: FlgIntExt True gives the specialty, False gives the
                        ' supplier, and an employee is then appended after " / ". For example,
                        ' supplier "F9 - A" with employee "E2 - B" gives "F9 - A / E2 - B", and an
                        ' employee alone gives "E2 - B".
                        If Not Linha.IsNull("FlgIntExt") AndAlso Linha("FlgIntExt") Then
                            If Not Linha.IsNull("CodEspCld") AndAlso Linha("CodEspCld") <> "" Then Txt = Linha("CodEspCld") & If(Not Linha.IsNull("DscEspCld") AndAlso Linha("DscEspCld") <> "", " - " & Linha("DscEspCld"), "")
                        ElseIf Not Linha.IsNull("FlgIntExt") AndAlso Not Linha("FlgIntExt") Then
                            If Not Linha.IsNull("CodForNcd") AndAlso Linha("CodForNcd") <> "" Then Txt = Linha("CodForNcd") & If(Not Linha.IsNull("NomeFornecedor") AndAlso Linha("NomeFornecedor") <> "", " - " & Linha("NomeFornecedor"), "")
                        End If
                        If Not Linha.IsNull("CodFunCnr") AndAlso Linha("CodFunCnr") <> "" Then
                            Txt &= (If(Txt <> "", " / ", "")) & Linha("CodFunCnr") & If(Not Linha.IsNull("NomFunCnr") AndAlso Linha("NomFunCnr") <> "", " - " & Linha("NomFunCnr"), "")
                        End If
                        ListViewItem.SubItems.Add(Txt)
                        ' The upper-cased state code is kept in the item's Tag. For EM with either
                        ' OTParam flag set, an empty StaOrClEx, "R" and "A" each get their own
                        ' text, and any other value leaves the state text blank.
                        Estado = If(Not Linha.IsNull("StaOrdClb"), Linha("StaOrdClb").ToString.ToUpper, "")
                        Txt = ""
                        Select Case Estado
                            Case "PR"
                                Txt = Funções.LoadString("F0417")
                            Case "EM"
                                If OTParam.EstadoExecutar Or OTParam.EstadoAprovar Then
                                    If Linha.IsNull("StaOrClEx") OrElse Linha("StaOrClEx") = "" Then
                                        Txt = Funções.LoadString("F0418")
                                    ElseIf Not Linha.IsNull("StaOrClEx") AndAlso Linha("StaOrClEx") = "R" Then
                                        Txt = Funções.LoadString("F4019")
                                    ElseIf Not Linha.IsNull("StaOrClEx") AndAlso Linha("StaOrClEx") = "A" Then
                                        Txt = Funções.LoadString("F4020")
                                    End If
                                Else
                                    Txt = Funções.LoadString("F0418")
                                End If
                            Case "HI"
                                Txt = Funções.LoadString("F2943")
                            Case "TM"
                                Txt = Funções.LoadString("F0419")
                            Case "NR"
                                Txt = Funções.LoadString("F2349")
                        End Select
                        ListViewItem.Tag = Estado
                        ListViewItem.SubItems.Add(Txt)
                        ' Date.MinValue stands for no date and is shown blank; other dates use
                        ' Propriedades.DateFormat.
                        Data = If(Not Linha.IsNull("DatProClb"), Linha("DatProClb"), Date.MinValue)
                        ListViewItem.SubItems.Add(If(Data <> Date.MinValue, Data.ToString(Propriedades.DateFormat), ""))
                        ' PR rows get an alarm icon. The periodicity is built from the row, with 0
                        ' or Date.MinValue for nulls, and the colour from VerificarOTAlarme maps
                        ' to image 0 (green), 1 (yellow), 8 (orange) or 2 (red). Any other colour
                        ' leaves the index unset.
                        If Estado = "PR" Then
                            Dim OTPeriodicidade As New OTPeriodicidade With {.DataProgramada = Data,
                                                                             .DataUltima = If(Not Linha.IsNull("DatUltClb"), Linha("DatUltClb"), Date.MinValue),
                                                                             .Sistematica = Not Linha.IsNull("FlgPlando") AndAlso Linha("FlgPlando") AndAlso Not Linha.IsNull("FlgSistem") AndAlso Linha("FlgSistem"),
                                                                             .UnidadeCalendario = If(Not Linha.IsNull("PrdOrdClb"), Linha("PrdOrdClb"), 0),
                                                                             .PeriodicidadeCalendario = If(Not Linha.IsNull("NroPrdClb"), Linha("NroPrdClb"), 0),
                                                                             .PeriodicidadeRegistos = If(Not Linha.IsNull("NroPrdReg"), Linha("NroPrdReg"), 0),
                                                                             .FMD = If(Not Linha.IsNull("ObjFunDia"), Linha("ObjFunDia"), 0)}
                            Select Case Trabalhos.VerificarOTAlarme(OTAlarme, OTPeriodicidade)
                                Case Color.Green
                                    ListViewItem.ImageIndex = 0
                                Case Color.Yellow
                                    ListViewItem.ImageIndex = 1
                                Case Color.Orange
                                    ListViewItem.ImageIndex = 8
                                Case Color.Red
                                    ListViewItem.ImageIndex = 2
                            End Select
                        End If
                        ' The start date is shown for every state except PR and NR; the end date
                        ' only for TM and HI.
                        Data = Date.MinValue
                        If Estado <> "PR" And Estado <> "NR" Then
                            Data = If(Not Linha.IsNull("DatIniClb"), Linha("DatIniClb"), Date.MinValue)
                        End If
                        ListViewItem.SubItems.Add(If(Data <> Date.MinValue, Data.ToString(Propriedades.DateFormat), ""))
                        Data = Date.MinValue
                        If Estado = "TM" Or Estado = "HI" Then
                            Data = If(Not Linha.IsNull("DatFimClb"), Linha("DatFimClb"), Date.MinValue)
                        End If
                        ListViewItem.SubItems.Add(If(Data <> Date.MinValue, Data.ToString(Propriedades.DateFormat), ""))
                        ' Icon and text colour by state, with HI rows in grey. For EM, a limit
                        ' date that is set and not after now gives image 5, otherwise 3. For
                        ' example, a limit of yesterday gives 5 and no limit gives 3. StaOrClEx
                        ' "R" gives 9 and "A" gives 10. States not listed keep any alarm icon set
                        ' above.
                        Select Case Estado
                            Case "TM"
                                ListViewItem.ForeColor = System.Drawing.SystemColors.WindowText
                                ListViewItem.ImageIndex = 4
                            Case "HI"
                                ListViewItem.ForeColor = System.Drawing.Color.Gray
                                ListViewItem.ImageIndex = 7
                            Case "NR"
                                ListViewItem.ForeColor = System.Drawing.SystemColors.WindowText
                                ListViewItem.ImageIndex = 6
                            Case "EM"
                                ListViewItem.ForeColor = System.Drawing.SystemColors.WindowText
                                If OTParam.EstadoExecutar Or OTParam.EstadoAprovar Then
                                    If Linha.IsNull("StaOrClEx") OrElse Linha("StaOrClEx") = "" Then
                                        Data = If(Not Linha.IsNull("DatLimExe"), Linha("DatLimExe"), Date.MinValue)
                                        ListViewItem.ImageIndex = If(Data <> Date.MinValue And Data <= Now(), 5, 3)
                                    ElseIf Not Linha.IsNull("StaOrClEx") AndAlso Linha("StaOrClEx") = "R" Then
                                        ListViewItem.ImageIndex = 9
                                    ElseIf Not Linha.IsNull("StaOrClEx") AndAlso Linha("StaOrClEx") = "A" Then
                                        ListViewItem.ImageIndex = 10
                                    End If
                                Else
                                    Data = If(Not Linha.IsNull("DatLimExe"), Linha("DatLimExe"), Date.MinValue)
                                    ListViewItem.ImageIndex = If(Data <> Date.MinValue And Data <= Now(), 5, 3)
                                End If
                            Case ""
                                ListViewItem.ForeColor = System.Drawing.SystemColors.WindowText
                                ListViewItem.ImageIndex = -1
                        End Select
                        ' Items are collected and added in one AddRange after the loop. An
                        ' exception on any row shows the Erro dialog with its message, and no rows
                        ' are added.
                        Lista.Add(ListViewItem)
                    Next
                    LVOT.Items.AddRange(Lista.ToArray)
                Catch ex As Exception
                    Dim Dialog As New Erro With {.Produto = Principal.Produto}
                    Dialog.CodErro.Text = ex.Message
                    Dialog.ShowDialog()
                End Try
            End If
            Dataset.Clear()
        End Using
        ' The sorter is restored and applied once, the first row is selected, and the status shows
        ' the row count.
        With LVOT
            .ListViewItemSorter = CSOT
            .Sort()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
            End If
            StatusLabel.Text = If(LVOT.Items.Count <> 0, LVOT.Items.Count & " " & Funções.LoadString("F0432"), "")
            .Select()
            .Focus()
        End With
        Funções.RedimListView(LVOT)
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Rebuilds both work-type dropdowns from TipTrabalho in code order. Each code gets a TTrabalho
    ''' and two menu items that share TiposTrabalhoClick. A code already in LTipoTrabalhos keeps its
    ''' Activo flag, a new code starts active, and codes no longer in the table drop out. Null or
    ''' empty codes are skipped.
    ''' </summary>
    Public Sub CarregarTiposTrabalho()
        Dim Cond As String = String.Empty
        Dim LT As New List(Of TTrabalho)
        TiposTrabalho.DropDownItems.Clear()
        TiposTrabalhoMenuItem.DropDownItems.Clear()
        Using Dataset As DataSet = Funções.BDSelect("SELECT CodTipTrb, " & DscParam.DscTipTrabalho(Idioma) & " FROM TipTrabalho ORDER BY CodTipTrb")
            If Dataset.Tables.Count <> 0 Then
                Try
                    ' The type menus are enabled only when the table has rows.
                    TiposTrabalho.Enabled = Dataset.Tables(0).Rows.Count <> 0
                    TiposTrabalhoMenuItem.Enabled = Dataset.Tables(0).Rows.Count <> 0
                    For Each Linha As DataRow In Dataset.Tables(0).Rows
                        If Not Linha.IsNull("CodTipTrb") AndAlso Linha("CodTipTrb") <> "" Then
                            Dim Item As New TTrabalho With {.CodTipoTrabalho = Linha("CodTipTrb"), .Activo = True}
                            Dim TSM As New ToolStripMenuItem With {.Tag = Linha("CodTipTrb"), .Text = (Linha("CodTipTrb") & DscParam.DscTipTrabalho(Linha, Idioma, True)), .Checked = True, .ImageScaling = ToolStripItemImageScaling.None}
                            Dim TI As New ToolStripMenuItem With {.Tag = Linha("CodTipTrb"), .Text = (Linha("CodTipTrb") & DscParam.DscTipTrabalho(Linha, Idioma, True)), .Checked = True}
                            For Each T In LTipoTrabalhos
                                If T.CodTipoTrabalho = Item.CodTipoTrabalho Then
                                    Item.Activo = T.Activo
                                    TSM.Checked = T.Activo
                                    TI.Checked = T.Activo
                                End If
                            Next
                            AddHandler TSM.Click, AddressOf TiposTrabalhoClick
                            AddHandler TI.Click, AddressOf TiposTrabalhoClick
                            LT.Add(Item)
                            TiposTrabalho.DropDownItems.Add(TSM)
                            TiposTrabalhoMenuItem.DropDownItems.Add(TI)
                        End If
                    Next
                Catch EX As Exception
                End Try
            End If
            Dataset.Clear()
        End Using
        ' The list is replaced only after the loop, because the loop reads the previous flags from
        ' it.
        LTipoTrabalhos.Clear()
        LTipoTrabalhos.AddRange(LT)
    End Sub
    ''' <summary>
    ''' Needs a selected row. The first selected row gives the single-record option: its code column
    ''' becomes Tag, and code and description become text. The SQL condition, print formula, filter
    ''' text and order are passed as they stand.
    ''' </summary>
    Public Sub ImprimirOT()
        If LVOT.SelectedItems.Count <> 0 Then
            With Principal.ImpOTHistOT
                .OpUm.Text = LVOT.SelectedItems(0).SubItems(1).Text & " - " & LVOT.SelectedItems(0).SubItems(2).Text
                .OpUm.Tag = LVOT.SelectedItems(0).SubItems(1).Text
                .OpSel.Text = LVOT.SelectedItems.Count & " " & Funções.LoadString("F3016")
                .OpTodos.Text = LVOT.Items.Count & " " & Funções.LoadString("F0050")
                .CondObjectos = CondAbrirOT
                .Condição = CondImprimir
                .Filtro = FiltroOT
                .OrdImprimir = OrdemImprimir
                .ShowDialog()
            End With
        Else
            MsgBox(Funções.LoadString("F0756"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVOT.Select()
        LVOT.Focus()
    End Sub
    ''' <summary>
    ''' Opens the selector in single-object mode. CarregarObjecto runs before NObjectos is reset, so
    ''' if it was True only the box is updated; VerificarObjecto then loads the grid.
    ''' </summary>
    Public Sub SeleccionarObjecto()
        With Principal.SelObjectos
            .MultiObjectos = False
            If .ShowDialog() = DialogResult.OK Then
                CarregarObjecto(.LVParam.SelectedItems(0).Text)
                NObjectos = False
                VerificarObjecto()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Shared by both dropdowns. It toggles the clicked item and its TTrabalho, finds the twin in
    ''' the other dropdown by Tag (OwnerItem name tells which dropdown was clicked), copies the
    ''' check to it, then reloads like the state handlers.
    ''' </summary>
    Public Sub TiposTrabalhoClick(sender As Object, e As EventArgs)
        Dim Opcao As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        If Opcao IsNot Nothing Then
            Opcao.Checked = Not Opcao.Checked
            ' Tags are compared as Object values at run time, so matching is by code value.
            Dim T As TTrabalho = LTipoTrabalhos.FirstOrDefault(Function(u As TTrabalho) CObj(u.CodTipoTrabalho) = (Opcao.Tag))
            If T IsNot Nothing Then T.Activo = Opcao.Checked
            If Opcao.OwnerItem.Name = TiposTrabalho.Name Then
                Dim TT As ToolStripMenuItem = TiposTrabalhoMenuItem.DropDownItems.Cast(Of ToolStripMenuItem).FirstOrDefault(Function(u As ToolStripMenuItem) CObj(u.Tag) = Opcao.Tag)
                If TT IsNot Nothing Then TT.Checked = Opcao.Checked
            ElseIf Opcao.OwnerItem.Name = TiposTrabalhoMenuItem.Name Then
                Dim TT As ToolStripMenuItem = TiposTrabalho.DropDownItems.Cast(Of ToolStripMenuItem).FirstOrDefault(Function(u As ToolStripMenuItem) CObj(u.Tag) = Opcao.Tag)
                If TT IsNot Nothing Then TT.Checked = Opcao.Checked
            End If
            NObjectos = False
            If VerificarEstadoOT() Then
                CarregarObjecto(CodObjecto.Tag)
                VerificarObjecto()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Refuses, clearing the grid and showing a message, when no state is checked or no work type
    ''' is active. Otherwise it rebuilds all three filter strings. For example, TM and NR with types
    ''' A and B give "AND (Calibra.StaOrdClb = 'TM' OR Calibra.StaOrdClb = 'NR') AND
    ''' (Calibra.CodTipTrb = 'A' OR Calibra.CodTipTrb = 'B') ", for codes FixString leaves as they
    ''' are.
    ''' </summary>
    Public Function VerificarEstadoOT() As Boolean
        Dim Cond As String = String.Empty
        If EstadoOTTerminada.Checked = False And EstadoOTEncerrada.Checked = False And EstadoOTNaoRealizada.Checked = False Then
            StatusLabel.Text = ""
            LVOT.Items.Clear()
            MsgBox(Funções.LoadString("F0433"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            LVOT.Select()
            LVOT.Focus()
            Return False
        ElseIf LTipoTrabalhos.FirstOrDefault(Function(X) X.Activo = True) Is Nothing Then
            StatusLabel.Text = ""
            LVOT.Items.Clear()
            MsgBox(Funções.LoadString("F0360"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            LVOT.Select()
            LVOT.Focus()
            Return False
        Else
            CondAbrirOT = ""
            CondImprimir = ""
            FiltroOT = ""
            If EstadoOTTerminada.Checked = True Then
                CondAbrirOT = "AND (Calibra.StaOrdClb = 'TM' "
                CondImprimir = "AND ({Calibra.StaOrdClb} = 'TM' "
                FiltroOT = Funções.LoadString("F0762")
            End If
            If EstadoOTEncerrada.Checked = True Then
                ' Whichever checked state comes first opens the group with "AND (" and later ones
                ' add "OR ", so a group of HI alone is still well formed.
                CondAbrirOT += (If(CondAbrirOT <> "", "OR ", "AND (")) & "Calibra.StaOrdClb = 'HI' "
                CondImprimir += (If(CondImprimir <> "", "OR ", "AND (")) & "{Calibra.StaOrdClb} = 'HI' "
                FiltroOT += (If(FiltroOT <> "", Environment.NewLine, "")) & Funções.LoadString("F2942")
            End If
            If EstadoOTNaoRealizada.Checked = True Then
                CondAbrirOT += (If(CondAbrirOT <> "", "OR ", "AND (")) & "Calibra.StaOrdClb = 'NR' "
                CondImprimir += (If(CondImprimir <> "", "OR ", "AND (")) & "{Calibra.StaOrdClb} = 'NR' "
                FiltroOT += (If(FiltroOT <> "", Environment.NewLine, "")) & Funções.LoadString("F2345")
            End If
            ' Trim drops the trailing space before the group is closed, keeping one space after
            ' each ")".
            CondAbrirOT = CondAbrirOT.Trim & ") "
            CondImprimir = CondImprimir.Trim & ") "
            CondAbrirOT += "AND ("
            CondImprimir += "AND ("
            ' A string still ending in "AND (" means this is the first type, so no "OR " is added.
            For Each X In LTipoTrabalhos.Where(Function(Y) Y.Activo = True)
                CondAbrirOT += (If(CondAbrirOT.EndsWith("AND ("), "", "OR ")) & "Calibra.CodTipTrb = '" & Funções.FixString(X.CodTipoTrabalho) & "' "
                CondImprimir += (If(CondImprimir.EndsWith("AND ("), "", "OR ")) & "{Calibra.CodTipTrb} = '" & Funções.FixString(X.CodTipoTrabalho) & "' "
            Next
            CondAbrirOT = CondAbrirOT.Trim & ") "
            CondImprimir = CondImprimir.Trim & ") "
            Return True
        End If
    End Function
    ''' <summary>
    ''' Syncs the main window with the typed or selected code. List mode looks for an item whose
    ''' text equals the code, not as a prefix and not in subitems; tree mode uses
    ''' Parque.LocalizarPaiObjeto. If found, Reg, the selection and navigation follow it and
    ''' clear-filter is disabled. If not found, navigation is disabled and clear-filter enabled. The
    ''' grid is loaded either way.
    ''' </summary>
    Public Sub VerificarObjecto()
        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            With Principal.ListView
                If .Items.Count <> 0 Then
                    Dim Obj As ListViewItem = .FindItemWithText(CodObjecto.Tag, False, 0, False)
                    If Obj Is Nothing Then
                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False
                        LimparFiltro.Enabled = True
                        LimparFiltroMenuItem.Enabled = True
                    Else
                        Reg = Obj.Index
                        ' List mode keeps TotalReg as it was; tree mode below recounts it from the
                        ' found node's siblings.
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
                    End If
                Else
                    LimparFiltro.Enabled = True
                    LimparFiltroMenuItem.Enabled = True
                End If
            End With
            ' The object's rows are loaded even when it is not in the main list.
            CarregarObjecto(CodObjecto.Tag)
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            With Principal.TVObj
                If .Nodes(0).Nodes.Count <> 0 Then
                    Dim Obj As TreeNode = Parque.LocalizarPaiObjeto(.Nodes(0), CodObjecto.Tag)
                    If Obj Is Nothing Then
                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False
                        LimparFiltro.Enabled = True
                        LimparFiltroMenuItem.Enabled = True
                    Else
                        Reg = Obj.Index
                        TotalReg = Obj.Parent.Nodes.Count
                        Registo.Text = Reg + 1 & " / " & TotalReg
                        .SelectedNode = Obj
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
