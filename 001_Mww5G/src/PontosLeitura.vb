' Shows the reading points of one object, or of a filtered set of objects, in one list. It shows
' the readings of the selected point in a second list, with the last reading and the two alarm
' values below. Load sets captions, sorters and the print order, then AbrirObjecto takes the
' current object from Principal's list or tree. CarregarObjecto loads that object and
' CarregarPontosLeitura fills the points; each change of selection then runs CarregarParamLeitura,
' CarregarLeituras and CalcularPrevisoes in that order. The shared strings hold the SQL row limit
' and the report conditions and captions passed to Imprimir. NObjectos marks set-filter mode,
' Alterar stops check-box writes while loading, and Reg/TotalReg drive the record navigation
' buttons.
Imports System.ComponentModel
Imports ObsaRen

Public Class PontosLeitura
    ''' <summary>
    ''' Prefix inserted straight after SELECT in CarregarLeituras. Because that query orders by
    ''' DatLeitur DESC, "TOP 10 " keeps the ten newest readings, and an empty string removes the
    ''' limit. The trailing space is needed so the prefix does not run into the first column name.
    ''' </summary>
    Public Shared NRegistos As String = "TOP 10 "
    Public Shared LV1 As ListView
    Public Shared LV2 As ListView
    ''' <summary>
    ''' Report selection fragments in {Table.Field} syntax. Each one starts with "AND " and ends
    ''' with a space, so they can be appended to one another and to a base condition.
    ''' ImprimirPontoLeitura hands them to the Imprimir dialog together with the caption strings
    ''' below.
    ''' </summary>
    Public Shared CondImpPontosLeitura As String = String.Empty
    Public Shared CondImpLeituras As String = String.Empty
    ''' <summary>
    ''' Captions for the active point and reading filters, passed to Imprimir as Filtro and Filtro1.
    ''' An empty string means no caption.
    ''' </summary>
    Public Shared FiltroPontosLeitura As String = String.Empty
    Public Shared FiltroLeituras As String = String.Empty
    ''' <summary>
    ''' Read after each child dialog closes. When it is True, CalcularPrevisoes refreshes the values
    ''' of the selected point and the flag is put back to False here.
    ''' </summary>
    Public Shared RegAlterado As Boolean
    ''' <summary>
    ''' The sorters are kept as fields so the chosen column and direction survive reloads. The load
    ''' routines detach them while adding rows and attach them again afterwards.
    ''' </summary>
    Private CSLeituras As New ListViewSorter
    Private CSPontosLeitura As New ListViewSorter
    Private Funções As New Functions
    Private Parque As New Parque
    Private Parametros As New Parametros
    Private Propriedades As New Properties
    ''' <summary>
    ''' False while rows are being filled or bulk-updated. LVPontosLeitura_ItemChecked only writes
    ''' FlgPonto_ to the database when this is True, so check states set by code are not written
    ''' back.
    ''' </summary>
    Private Alterar As Boolean = False
    ''' <summary>
    ''' Extra SQL condition on Leituras that CarregarLeituras inserts just before ORDER BY. It must
    ''' begin with "AND " and end with a space, or be empty. The range buttons or the set dialog set
    ''' it.
    ''' </summary>
    Private CondLeituras As String = String.Empty
    ''' <summary>
    ''' Start date text built as day-month-year. For example, RegMes in month 3 gives "1-3-"
    ''' followed by the year. It is formatted by FData for SQL and by FImpData for the report.
    ''' </summary>
    Private DataRegInicio As String = String.Empty
    Private DataRegFim As String = String.Empty
    Private FConjuntoPontosLeitura As New ConjuntoPontosLeitura
    ''' <summary>
    ''' The row last selected in the point list. CarregarPontosLeitura uses its Text and Tag after a
    ''' reload to select the same object and point again.
    ''' </summary>
    Private Item As ListViewItem
    ''' <summary>
    ''' True in set mode, when the point list may hold rows of many objects: after CarregarConjunto,
    ''' after adding or repeating a point, or when LostFocus could not resolve the typed code. In
    ''' this mode, selecting a row loads that row's object, and CarregarObjecto does not reload the
    ''' point list.
    ''' </summary>
    Private NObjectos As Boolean = False
    Private Node As TreeNode
    ''' <summary>
    ''' Zero-based position of the current object among Principal.ListView items or the sibling tree
    ''' nodes. TotalReg is the number of those items, and Registo shows Reg + 1 and TotalReg, e.g.
    ''' Reg 2 of 5 shows "3 / 5".
    ''' </summary>
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' Text of CodObjecto when it got focus, used on LostFocus to detect a change and to restore an
    ''' emptied box.
    ''' </summary>
    Private Texto As String = String.Empty
    ''' <summary>
    ''' Filled by Funções.CarregarObjecto. Its CodObjecto field also serves as the cache key that
    ''' CarregarObjecto compares before reloading, and CarregarLeituras uses it in its WHERE clause.
    ''' </summary>
    Private RegObjecto As Functions.Objecto
    ''' <summary>
    ''' The point parameter currently selected. CodParamLeitura comes from the Tag of the selected
    ''' point row and is empty when nothing is selected.
    ''' </summary>
    Public RegParamLeitura As New Parametros.ParamLeitura
    ''' <summary>
    ''' Table, field and direction for the report sort. It is set at load and kept in step with
    ''' LVPontosLeitura_ColumnClick, so the printout follows the on-screen order.
    ''' </summary>
    Public OrdemImprimir As Functions.OrdemImp

    ''' <summary>
    ''' Registers the four status images under keys "0" to "3". The ImageIndex values 0 to 3 set in
    ''' CarregarPontosLeitura and CalcularPrevisoes select images by position, so they rely on this
    ''' order of adding.
    ''' </summary>
    Public Sub New()

        InitializeComponent()

        Dim ImageList As ImageList = Me.ImageList

        With ImageList
            .Images.Add("0", My.Resources.OTCinzento)
            .Images.Add("1", My.Resources.OTVerde)
            .Images.Add("2", My.Resources.OTAmarela)
            .Images.Add("3", My.Resources.OTVermelha)
        End With

    End Sub
    ''' <summary>
    ''' Setting DialogResult closes a form shown with ShowDialog, so Escape closes the form.
    ''' </summary>
    Private Sub PontosLeitura_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' The order matters. The product code goes to every helper before any LoadString, the list
    ''' columns and sorters are built before data arrive, and AbrirObjecto runs last because it
    ''' fills the lists configured here.
    ''' </summary>
    Private Sub PontosLeitura_Load(sender As Object, e As EventArgs) Handles Me.Load

        Funções.Produto = Principal.Produto
        Parque.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        ' No set filter is active at start, so clearing one is not offered until CarregarConjunto
        ' or VerificarObjecto enables it.
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False

        ' Matches the NRegistos value "TOP 10 " set here.
        Reg10.Checked = True
        Reg10MenuItem.Checked = True
        NRegistos = "TOP 10 "

        RegAlterado = False

        With Funções
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.PontoLeitura)
            Me.Text = .LoadString("F2396")
            Me.Incluir.Text = .LoadString("F0047")
            Me.Abrir.Text = .LoadString("F0086")
            Me.Repetir.Text = .LoadString("F0361")
            Me.Excluir.Text = .LoadString("F0089")
            Me.Imprimir.Text = .LoadString("F0074")
            Me.RegLeituras.Text = .LoadString("F2410")
            Me.RegTodosPLeitura.Text = .LoadString("F2444")
            Me.RegNenhumPLeitura.Text = .LoadString("F2459")
            Me.Reg10.Text = .LoadString("F2426")
            Me.RegMes.Text = .LoadString("F0787")
            Me.RegAno.Text = .LoadString("F0788")
            Me.RegTodos.Text = .LoadString("F2427")
            Me.MoveFirst.Text = .LoadString("F0186")
            Me.MovePrevious.Text = .LoadString("F0187")
            Me.MoveNext.Text = .LoadString("F0188")
            Me.MoveLast.Text = .LoadString("F0189")
            Me.Conjunto.Text = .LoadString("F0190")
            Me.LimparFiltro.Text = .LoadString("F0002")
            ' Two product codes use a different text key for the object caption. The same test
            ' picks keys for the first column and several messages below.
            Me.Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
            Me.GBPrevisoes.Text = .LoadString("F0839")
            Me.LBVlrUltLeitura.Text = .LoadString("F2445") & ":"
            Me.LBDataUltLeitura.Text = .LoadString("F2446") & ":"
            Me.LBVlrAlarmeMinimo.Text = .LoadString("F5096") & ":"
            Me.LBDataAlarmeMinimo.Text = .LoadString("F2364") & ":"
            Me.LBVlrAlarmeMaximo.Text = .LoadString("F5097") & ":"
            Me.LBDataAlarmeMaximo.Text = .LoadString("F2364") & ":"
            Me.IncluirMenuItem.Text = .LoadString("F0047")
            Me.AbrirMenuItem.Text = .LoadString("F0086")
            Me.RepetirMenuItem.Text = .LoadString("F0361")
            Me.ExcluirMenuItem.Text = .LoadString("F0089")
            Me.ImprimirMenuItem.Text = .LoadString("F0074")
            Me.RegLeiturasMenuItem.Text = .LoadString("F2410")
            Me.RegTodosPLeituraMenuItem.Text = .LoadString("F2444")
            Me.RegNenhumPLeituraMenuItem.Text = .LoadString("F2459")
            Me.Reg10MenuItem.Text = .LoadString("F2426")
            Me.RegMesMenuItem.Text = .LoadString("F0787")
            Me.RegAnoMenuItem.Text = .LoadString("F0788")
            Me.RegTodosMenuItem.Text = .LoadString("F2427")
            Me.ConjuntoMenuItem.Text = .LoadString("F0190")
            Me.LimparFiltroMenuItem.Text = .LoadString("F0002")
        End With

        ' These fields are Shared, so values left by an earlier instance of the form would
        ' otherwise carry over into printing.
        CondImpLeituras = ""
        CondImpPontosLeitura = ""
        FiltroLeituras = ""
        FiltroPontosLeitura = ""

        'Guarda a ordem por que vai imprimir
        With OrdemImprimir
            ' Matches the initial sorter on column 1, which LVPontosLeitura_ColumnClick maps to
            ' PontosObj.CodPonto_.
            .Tabela = "PontosObj"
            .Campo = "CodPonto_"
            .Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End With

        ' -------------------------------------------------
        ' DEFINIÇÕES DA LISTVIEW DOS PONTOS DE LEITURA
        ' -------------------------------------------------
        LV1 = LVPontosLeitura

        'Propriedades da ListView (Cabeçalho + Alinhamento)
        With LVPontosLeitura
            .View = System.Windows.Forms.View.Details
            ' Five columns: object code, point code with description, unit, minimum and maximum.
            ' Their order must match the subitems added in CarregarPontosLeitura and the Select
            ' Case in LVPontosLeitura_ColumnClick.
            .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F1234"), 350, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0166"), 50, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2406"), 120, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F2407"), 120, HorizontalAlignment.Right)

            'Propriedades do Sorter
            With CSPontosLeitura
                ' Text sort on the point column, ascending. The Data and Numeric flags are set per
                ' column the same way LVPontosLeitura_ColumnClick sets them.
                .Data = False : .Numeric = False : .SortColumn = 1
                .Order = System.Windows.Forms.SortOrder.Ascending
            End With

            ' Sorting the still empty list only attaches the sorter. SetSortIcon then draws the
            ' direction arrow on the header of the sorted column.
            .ListViewItemSorter = CSPontosLeitura
            .Sort()
            Dim columnIndex As Int32 = CSPontosLeitura.SortColumn
            Dim sortOrder As ListViewExtensions.SortOrder = CSPontosLeitura.Order
            LVPontosLeitura.SetSortIcon(columnIndex, sortOrder)
        End With
        ' -------------------------------------------------

        ' -------------------------------------------------
        ' DEFINIÇÕES DA LISTVIEW DAS LEITURAS
        ' -------------------------------------------------
        LV2 = LVLeituras

        'Propriedades da ListView (Cabeçalho + Alinhamento)
        With LVLeituras
            ' ListView.Clear removes columns as well as items, so the columns below are never
            ' added twice.
            .Clear()
            .View = System.Windows.Forms.View.Details
            .Columns.Add(Funções.LoadString("F0984"), 125, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0112"), 80, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0122"), 175, HorizontalAlignment.Left)

            'Propriedades do Sorter
            With CSLeituras
                ' Date-time sort, newest first, the same order the SQL in CarregarLeituras
                ' returns.
                .Data = True : .Numeric = False : .SortColumn = 0
                .Order = System.Windows.Forms.SortOrder.Descending
            End With

            .ListViewItemSorter = CSLeituras
            .Sort()
            Dim columnIndex As Int32 = CSLeituras.SortColumn
            Dim sortOrder As ListViewExtensions.SortOrder = CSLeituras.Order
            LVLeituras.SetSortIcon(columnIndex, sortOrder)
        End With
        ' -------------------------------------------------

        'abre o objecto
        AbrirObjecto()

    End Sub

    Private Sub PontosLeitura_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Funções.RedimListView(LVPontosLeitura)
        Funções.RedimListView(LVLeituras)
    End Sub
    Private Sub Abrir_Click(sender As Object, e As EventArgs) Handles Abrir.Click, AbrirMenuItem.Click

        ' Toolbar buttons do not take focus, so the action goes to whichever list has focus. With
        ' neither list focused, the same message as for no selected point is shown.
        If LVPontosLeitura.Focused Then
            If LVPontosLeitura.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F2411"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Else
                AbrirPontoLeitura()
            End If
        ElseIf LVLeituras.Focused Then
            If LVLeituras.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F2428"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Else
                AbrirLeitura()
            End If
        Else
            MsgBox(Funções.LoadString("F2411"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

    End Sub
    Private Sub CMPontosLeitura_Opening(sender As Object, e As CancelEventArgs) Handles CMPontosLeitura.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        ' Static keeps NoRato between calls, so it works as a reentry guard. The net effect is
        ' that the menu is placed at the current mouse position however it was opened.
        If NoRato Then Exit Sub
        NoRato = True
        CMPontosLeitura.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub
    Private Sub CodObjecto_GotFocus(sender As Object, e As EventArgs) Handles CodObjecto.GotFocus
        'texto para poder ser comparado no lostfocus
        Texto = CodObjecto.Text
    End Sub
    Private Sub CodObjecto_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Emptying Texto makes LostFocus, raised when focus moves to the list, see any
            ' non-empty text as changed. That forces VerificarObjecto even when the text was not
            ' edited.
            Texto = ""
            NObjectos = False
            LVPontosLeitura.Select()
            Exit Sub
        End If

        'Selecionar objecto
        If e.KeyCode = Keys.F4 Then
            SeleccionarObjecto()
        End If
    End Sub
    Private Sub CodObjecto_LostFocus(sender As Object, e As EventArgs) Handles CodObjecto.LostFocus
        ' An emptied box gets its old text back. Otherwise, a changed text updates Tag and reloads
        ' through VerificarObjecto.
        If CodObjecto.Text = "" Then
            CodObjecto.Text = Texto
        ElseIf CodObjecto.Text <> Texto Then
            ' Tag keeps the bare code while Text shows "code - description". For example, Tag "A1"
            ' with Text "A1 - X" keeps "A1", while typing "B2" makes Tag "B2".
            If CodObjecto.Tag <> "" Then
                If CodObjecto.Text.StartsWith(CodObjecto.Tag) = False Then CodObjecto.Tag = CodObjecto.Text
            Else
                CodObjecto.Tag = CodObjecto.Text
            End If
            NObjectos = False
            VerificarObjecto()

            ' An empty text after the check restores the previous text. NObjectos then becomes
            ' True, so the next row selection loads that row's object.
            If CodObjecto.Text = "" Then
                CodObjecto.Text = Texto
                NObjectos = True
            End If
        End If
    End Sub
    Private Sub CodObjecto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.TextChanged

        'Se o Codigo do objecto for vazio, limpa o Tag
        If CodObjecto.Tag IsNot Nothing Then
            ' Drops the code once the text no longer begins with it. For example, Tag "A1" edited
            ' to "B" clears Tag, so LostFocus takes the whole text as the new code.
            If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then CodObjecto.Tag = ""
        End If

    End Sub
    Private Sub Conjunto_Click(sender As Object, e As EventArgs) Handles Conjunto.Click, ConjuntoMenuItem.Click
        CarregarConjunto()
    End Sub
    Private Sub DataAlarmeMinimo_Paint(sender As Object, e As PaintEventArgs) Handles DataAlarmeMinimo.Paint, VlrAlarmeMinimo.Paint, DataUltLeitura.Paint, VlrUltLeitura.Paint, DataAlarmeMaximo.Paint, VlrAlarmeMaximo.Paint
        ' One handler paints a one-pixel border for all six value labels. Width - 1 and Height - 1
        ' keep the right and bottom edges inside the control. sender is used late-bound.
        e.Graphics.DrawRectangle(System.Drawing.Pens.CadetBlue, New Rectangle(0, 0, sender.width - 1, sender.height - 1))
    End Sub
    Private Sub Excluir_Click(sender As Object, e As EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click

        If LVPontosLeitura.Focused Then

            'Verifica o Acesso do utilizador
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR014", True) Then
                If LVPontosLeitura.SelectedItems.Count = 0 Then
                    MsgBox(Funções.LoadString("F2411"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Else
                    ExcluirPontoLeitura()
                End If
            End If

        ElseIf LVLeituras.Focused Then

            ' Verifica o Acesso do utilizador
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR014", True) Then
                If LVLeituras.SelectedItems.Count = 0 Then
                    MsgBox(Funções.LoadString("F2428"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Else
                    ExcluirLeitura()
                End If
            End If

        Else
            MsgBox(Funções.LoadString("F2411"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

    End Sub
    Private Sub Imprimir_Click(sender As Object, e As EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click
        ' Printing needs at least one row and at least one checked row. The report itself gets the
        ' condition strings, not the rows, in ImprimirPontoLeitura.
        If Me.LVPontosLeitura.Items.Count = 0 Then
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2412", "F2413")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Exit Sub
        End If

        'Existe parametros de leitura checked?
        If Me.LVPontosLeitura.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Checked) Is Nothing Then
            MsgBox(Funções.LoadString("F2411"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Exit Sub
        End If

        ImprimirPontoLeitura()

    End Sub
    Private Sub Incluir_Click(sender As Object, e As EventArgs) Handles Incluir.Click, IncluirMenuItem.Click
        If LVLeituras.Focused Then
            ' Verifica o Acesso do utilizador
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR014", True) Then
                ' A reading can be added only when the readings list has focus and a point is
                ' loaded. LBParamLeitura.Tag holds the point code that CarregarParamLeitura
                ' stored. From any other focus, a new point is added instead.
                If Not String.IsNullOrEmpty(LBParamLeitura.Tag) Then
                    IncluirLeitura()
                Else
                    MsgBox(Funções.LoadString("F2411"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If
            End If
        Else
            ' Verifica o Acesso do utilizador
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR014", True) Then
                IncluirPontoLeitura()
            End If
        End If
    End Sub
    Private Sub LimparFiltro_Click(sender As Object, e As EventArgs) Handles LimparFiltro.Click, LimparFiltroMenuItem.Click

        ' Returns to single-object mode. NRegistos and CondLeituras are rebuilt from the range
        ' button still checked. RegMes and RegAno reuse the DataRegInicio set when that button was
        ' clicked, and RegTodos leaves both empty.
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False

        NObjectos = False
        NRegistos = If(Reg10.Checked, "TOP 10 ", "")
        CondLeituras = If(RegMes.Checked Or RegAno.Checked, "AND Leituras.DatLeitur >= " & Funções.FData(DataRegInicio) & " ", "")
        CondImpLeituras = ""
        CondImpPontosLeitura = ""
        FiltroLeituras = ""
        FiltroPontosLeitura = ""

        'Lista?
        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            With Principal.ListView
                If .Items.Count <> 0 Then
                    ' Takes the object at position Reg in Principal.ListView again. Its text plus
                    ' subitem 1 gives the "code - description" shown in the box.
                    Me.CodObjecto.Tag = .Items(Reg).Text
                    Me.CodObjecto.Text = .Items(Reg).Text & " - " & .Items(Reg).SubItems(1).Text
                    Me.CodObjecto.ForeColor = .Items(Reg).ForeColor
                    Me.MoveFirst.Enabled = True
                    Me.MoveLast.Enabled = True
                    Me.MoveNext.Enabled = True
                    Me.MovePrevious.Enabled = True
                    Me.Registo.Enabled = True
                Else
                    Me.CodObjecto.Tag = ""
                    Me.CodObjecto.Text = ""
                    Me.CodObjecto.ForeColor = SystemColors.WindowText
                    Me.MoveFirst.Enabled = False
                    Me.MoveLast.Enabled = False
                    Me.MoveNext.Enabled = False
                    Me.MovePrevious.Enabled = False
                    Me.Registo.Enabled = False
                End If
            End With
            'Arvore?
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            With Principal.TVObj
                ' Level 0 is the root, so only a selected child node counts as an object.
                If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then
                    Me.CodObjecto.Tag = .SelectedNode.Tag
                    Me.CodObjecto.Text = .SelectedNode.Text
                    Me.MoveFirst.Enabled = True
                    Me.MoveLast.Enabled = True
                    Me.MoveNext.Enabled = True
                    Me.MovePrevious.Enabled = True
                    Me.Registo.Enabled = True
                Else
                    Me.CodObjecto.Tag = ""
                    Me.CodObjecto.Text = ""
                    Me.CodObjecto.ForeColor = SystemColors.WindowText
                    Me.MoveFirst.Enabled = False
                    Me.MoveLast.Enabled = False
                    Me.MoveNext.Enabled = False
                    Me.MovePrevious.Enabled = False
                    Me.Registo.Enabled = False
                End If
            End With
        End If

        'actualiza todos os registos do objecto
        CarregarObjecto(CodObjecto.Tag)

    End Sub
    Private Sub LVLeituras_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVLeituras.ColumnClick

        ' Chooses the compare mode for the clicked column: date-time for 0, numeric for 1 and text
        ' for 2.
        Select Case e.Column
            Case 0 : CSLeituras.Data = True : CSLeituras.Numeric = False 'DataHora : Data=true
            Case 1 : CSLeituras.Data = False : CSLeituras.Numeric = True
            Case 2 : CSLeituras.Data = False : CSLeituras.Numeric = False
        End Select

        ' Clicking the sorted column flips the direction, and clicking another column starts
        ' ascending. For example, two clicks on column 1 give ascending and then descending
        ' numeric order.
        If e.Column = CSLeituras.SortColumn Then
            ' Reverse the current sort direction for this column.
            If CSLeituras.Order = System.Windows.Forms.SortOrder.Ascending Then
                CSLeituras.Order = System.Windows.Forms.SortOrder.Descending
            Else
                CSLeituras.Order = System.Windows.Forms.SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending
            CSLeituras.SortColumn = e.Column
            CSLeituras.Order = System.Windows.Forms.SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        Me.LVLeituras.ListViewItemSorter = CSLeituras
        Me.LVLeituras.Sort()
        Dim columnIndex As Int32 = CSLeituras.SortColumn
        Dim sortOrder As ListViewExtensions.SortOrder = CSLeituras.Order
        LVLeituras.SetSortIcon(columnIndex, sortOrder)

    End Sub
    Private Sub LVLeituras_DoubleClick(sender As Object, e As EventArgs) Handles LVLeituras.DoubleClick
        If LVLeituras.SelectedItems.Count <> 0 Then AbrirLeitura()
    End Sub
    Private Sub LVLeituras_KeyDown(sender As Object, e As KeyEventArgs) Handles LVLeituras.KeyDown
        If LVLeituras.SelectedItems.Count <> 0 AndAlso e.KeyCode = Keys.Enter Then AbrirLeitura()
    End Sub
    Private Sub LVPontosLeitura_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVPontosLeitura.ColumnClick

        ' Each column also sets the report sort field, so printing follows the screen order.
        ' Columns 3 and 4 compare as numbers, the rest as text.
        Select Case e.Column
            Case 0 : CSPontosLeitura.Numeric = False : CSPontosLeitura.Data = False : OrdemImprimir.Tabela = "PontosObj" : OrdemImprimir.Campo = "CodObjeto" 'Codigo do Objecto
            Case 1 : CSPontosLeitura.Numeric = False : CSPontosLeitura.Data = False : OrdemImprimir.Tabela = "PontosObj" : OrdemImprimir.Campo = "CodPonto_" 'Parametro de Leitura
            Case 2 : CSPontosLeitura.Numeric = False : CSPontosLeitura.Data = False : OrdemImprimir.Tabela = "ParamLeitura" : OrdemImprimir.Campo = "UndPonto_" 'Unidade
            Case 3 : CSPontosLeitura.Numeric = True : CSPontosLeitura.Data = False : OrdemImprimir.Tabela = "PontosObj" : OrdemImprimir.Campo = "RefMinPto" 'Mínimo
            Case 4 : CSPontosLeitura.Numeric = True : CSPontosLeitura.Data = False : OrdemImprimir.Tabela = "PontosObj" : OrdemImprimir.Campo = "RefMaxPto" 'Máximo
        End Select

        ' Example: sorted by column 1, clicking column 3 sorts ascending by minimum and prints by
        ' PontosObj.RefMinPto ascending. A second click on column 3 makes both descending.
        If e.Column = CSPontosLeitura.SortColumn Then
            ' Reverse the current sort direction for this column.
            If CSPontosLeitura.Order = System.Windows.Forms.SortOrder.Ascending Then
                CSPontosLeitura.Order = System.Windows.Forms.SortOrder.Descending
                OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.DescendingOrder
            Else
                CSPontosLeitura.Order = System.Windows.Forms.SortOrder.Ascending
                OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            CSPontosLeitura.SortColumn = e.Column
            CSPontosLeitura.Order = System.Windows.Forms.SortOrder.Ascending
            OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End If

        ' Perform the sort with these new sort options.
        Me.LVPontosLeitura.ListViewItemSorter = CSPontosLeitura
        Me.LVPontosLeitura.Sort()
        Dim columnIndex As Int32 = CSPontosLeitura.SortColumn
        Dim sortOrder As ListViewExtensions.SortOrder = CSPontosLeitura.Order
        LVPontosLeitura.SetSortIcon(columnIndex, sortOrder)

    End Sub
    Private Sub LVPontosLeitura_DoubleClick(sender As Object, e As EventArgs) Handles LVPontosLeitura.DoubleClick
        If LVPontosLeitura.SelectedItems.Count <> 0 Then AbrirPontoLeitura()
    End Sub
    Private Sub LVPontosLeitura_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles LVPontosLeitura.ItemChecked

        Dim Param(0) As Functions.Param

        ' Writes the new check state at once, keyed by object code in Text and point code in Tag.
        ' Selecting the row also runs the selection handler for it.
        If Alterar = True Then 'Alterar=False quando está a carregar os registos

            e.Item.Selected = True
            e.Item.Focused = True

            Param(0).Campo = "FlgPonto_"
            Param(0).Tipo = DbType.Boolean
            Param(0).Valor = e.Item.Checked

            Funções.BDActualizar("PontosObj", Param, "CodObjeto = '" & Funções.FixString(e.Item.Text) & "' AND CodPonto_ = '" & Funções.FixString(e.Item.Tag) & "'")

        End If

    End Sub
    Private Sub LVPontosLeitura_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVPontosLeitura.KeyDown

        'Abre o parametro de leitura
        If e.KeyCode = Keys.Enter Then AbrirPontoLeitura()

    End Sub
    Private Sub LVPontosLeitura_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVPontosLeitura.SelectedIndexChanged

        ' Runs on every change, including deselection. With no row selected, the point code
        ' becomes empty, so the three loads below clear or empty their displays.
        If LVPontosLeitura.SelectedItems.Count <> 0 Then
            'Selecciona o PontoLeitura
            RegParamLeitura.CodParamLeitura = LVPontosLeitura.SelectedItems(0).Tag
            Item = LVPontosLeitura.SelectedItems(0)

            ' In set mode the row's object is loaded first. RegObjecto then matches the row before
            ' CarregarLeituras uses it in its query.
            If NObjectos = True Then CarregarObjecto(LVPontosLeitura.SelectedItems(0).Text)
        Else
            RegParamLeitura.CodParamLeitura = ""
            Item = Nothing
        End If

        ' Order matters: the parameter details and unit come first, then the readings of that
        ' object and point, then the last-reading and alarm values with the row icon.
        CarregarParamLeitura()
        CarregarLeituras()
        CalcularPrevisoes()

    End Sub
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click
        ' Goes to position 0 and leaves set mode. In list mode it selects the item in
        ' Principal.ListView; in tree mode it selects the sibling node of the current node. If
        ' already at position 0, it only beeps.
        If Reg <> 0 Then

            Reg = 0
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
                    ' Tree navigation moves among the children of the current node's parent, so
                    ' TotalReg must be the count of those siblings.
                    Me.Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With

            End If

            ' Example: with 5 objects, Reg 0 shows "1 / 5".
            Registo.Text = (Reg + 1) & " / " & TotalReg

        Else : Beep()
        End If

    End Sub
    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click
        ' Goes to position TotalReg - 1 unless already there, then beeps. Example: with TotalReg
        ' 5, Reg becomes 4 and the label shows "5 / 5".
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
                    Me.Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With

            End If

            Registo.Text = (Reg + 1) & " / " & TotalReg

        Else : Beep()
        End If
    End Sub
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click
        ' Moves one position forward unless on the last one. Example: TotalReg 5 and Reg 2 gives
        ' Reg 3 and "4 / 5", while Reg 4 only beeps.
        If Reg <> TotalReg - 1 Then

            Reg = Reg + 1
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
                    Me.Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With

            End If

            Registo.Text = (Reg + 1) & " / " & TotalReg

        Else : Beep()
        End If
    End Sub
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click
        ' Moves one position back unless on the first one. Example: Reg 3 gives Reg 2 and "3 / 5",
        ' while Reg 0 only beeps.
        If Reg <> 0 Then

            Reg = Reg - 1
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
                    Me.Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With

            End If

            Registo.Text = (Reg + 1) & " / " & TotalReg

        Else : Beep()
        End If
    End Sub
    Private Sub Objecto_Click(sender As Object, e As EventArgs) Handles Objecto.Click
        SeleccionarObjecto()
    End Sub
    Private Sub Reg10_Click(sender As Object, e As EventArgs) Handles Reg10.Click, Reg10MenuItem.Click

        ' The buttons and menu items act as one single-choice group. A click is taken when the
        ' button is not yet checked, or in set mode, so clicking the checked button leaves set
        ' mode and reloads the current object.
        If Reg10.Checked = False Or NObjectos = True Then 'Permitir clicar se o filtro está vazio

            NObjectos = False

            Reg10.Checked = True
            RegMes.Checked = False
            RegAno.Checked = False
            RegTodos.Checked = False

            Reg10MenuItem.Checked = True
            RegMesMenuItem.Checked = False
            RegAnoMenuItem.Checked = False
            RegTodosMenuItem.Checked = False

            NRegistos = "TOP 10 "
            CondLeituras = ""
            CarregarObjecto(CodObjecto.Tag)

        End If

    End Sub
    Private Sub RegAno_Click(sender As Object, e As EventArgs) Handles RegAno.Click, RegAnoMenuItem.Click

        If RegAno.Checked = False Or NObjectos = True Then 'Permitir clicar se o filtro está vazio

            NObjectos = False

            Reg10.Checked = False
            RegMes.Checked = False
            RegAno.Checked = True
            RegTodos.Checked = False

            Reg10MenuItem.Checked = False
            RegMesMenuItem.Checked = False
            RegAnoMenuItem.Checked = True
            RegTodosMenuItem.Checked = False

            NRegistos = ""
            ' Readings from 1 January of the current year onward, e.g. "1-1-" followed by the
            ' year, with no row limit.
            DataRegInicio = "1-1" & "-" & Now.Year
            CondLeituras = "AND Leituras.DatLeitur >= " & Funções.FData(DataRegInicio) & " "

            CarregarObjecto(CodObjecto.Tag)

        End If

    End Sub
    Private Sub RegLeituras_ButtonClick(sender As Object, e As EventArgs) Handles RegLeituras.ButtonClick
        ' Clicking the main part of the split button opens its drop-down instead of running an
        ' action.
        RegLeituras.ShowDropDown()
    End Sub
    Private Sub RegMes_Click(sender As Object, e As EventArgs) Handles RegMes.Click, RegMesMenuItem.Click

        If RegMes.Checked = False Or NObjectos = True Then 'Permitir clicar se o filtro está vazio

            NObjectos = False

            Reg10.Checked = False
            RegMes.Checked = True
            RegAno.Checked = False
            RegTodos.Checked = False

            Reg10MenuItem.Checked = False
            RegMesMenuItem.Checked = True
            RegAnoMenuItem.Checked = False
            RegTodosMenuItem.Checked = False

            NRegistos = ""
            ' Readings from the first day of the current month onward, with no row limit.
            DataRegInicio = "1-" & Now.Month & "-" & Now.Year
            CondLeituras = "AND Leituras.DatLeitur >= " & Funções.FData(DataRegInicio) & " "

            CarregarObjecto(CodObjecto.Tag)

        End If

    End Sub
    Private Sub RegNenhumPLeitura_Click(sender As Object, e As EventArgs) Handles RegNenhumPLeitura.Click, RegNenhumPLeituraMenuItem.Click

        'Existe parametros de leitura para devolver?
        If Me.LVPontosLeitura.Items.Count = 0 Then
            Exit Sub
        End If

        ' Writes FlgPonto_ False for every row currently shown. RegTodosPLeitura_Click does the
        ' same with True.
        GravarImprimirPontoLeitura(False)

    End Sub
    Private Sub RegTodos_Click(sender As Object, e As EventArgs) Handles RegTodos.Click, RegTodosMenuItem.Click

        If RegTodos.Checked = False Or NObjectos = True Then 'Permitir clicar se o filtro está vazio

            NObjectos = False

            Reg10.Checked = False
            RegMes.Checked = False
            RegAno.Checked = False
            RegTodos.Checked = True

            Reg10MenuItem.Checked = False
            RegMesMenuItem.Checked = False
            RegAnoMenuItem.Checked = False
            RegTodosMenuItem.Checked = True

            NRegistos = ""
            CondLeituras = ""

            CarregarObjecto(CodObjecto.Tag)

        End If

    End Sub
    Private Sub RegTodosPLeitura_Click(sender As Object, e As EventArgs) Handles RegTodosPLeitura.Click, RegTodosPLeituraMenuItem.Click

        'Existe parametros de leitura para devolver?
        If Me.LVPontosLeitura.Items.Count = 0 Then
            Exit Sub
        End If

        GravarImprimirPontoLeitura(True)

    End Sub
    Private Sub Repetir_Click(sender As Object, e As EventArgs) Handles Repetir.Click, RepetirMenuItem.Click
        'Verifica o Acesso do utilizador
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR014", True) Then
            If LVPontosLeitura.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F2411"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Else
                RepetirPontoLeitura()
            End If
        End If
    End Sub

    Public Sub AbrirLeitura()

        ' The Tag tells the shared reading dialog which mode to open in. The readings list is not
        ' reloaded here; only the point values are refreshed, when RegAlterado is set.
        Dim Leitura As New RegLeituras With {.Tag = "AbrirLeituraObjecto"}
        Leitura.ShowDialog()

        'Actualiza os pontos de leitura quando RegAlterado = True
        If RegAlterado Then
            CalcularPrevisoes()
            RegAlterado = False
        End If

        LVLeituras.Select() : LVLeituras.Focus()

    End Sub
    Public Sub AbrirObjecto()

        If Principal.ModoVisualizacaoObjectos = "Lista" Then

            With Principal.ListView
                ' TotalReg is only updated when the list has items, so with an empty list it keeps
                ' its earlier value, 0 on first use.
                If .Items.Count <> 0 Then TotalReg = .Items.Count

                If TotalReg <> 0 Then
                    If .SelectedItems.Count <> 0 Then
                        Reg = .SelectedItems(0).Index
                    Else
                        ' Without a selection in Principal.ListView, the item at Reg is selected.
                        ' That is item 0 on first load.
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End If
                    Registo.Text = (Reg + 1) & " / " & TotalReg
                    CarregarObjecto(.Items(Reg).Text)
                Else
                    Me.CodObjecto.Tag = ""
                    Me.CodObjecto.Text = ""
                    Me.CodObjecto.ForeColor = SystemColors.WindowText
                    LVPontosLeitura.Items.Clear()
                    FiltroPontosLeitura = ""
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
                    ' With a child node selected, navigation covers its siblings. Otherwise it
                    ' covers the children of the first root node.
                    If .SelectedNode.Parent.Nodes.Count <> 0 Then TotalReg = .SelectedNode.Parent.Nodes.Count
                Else
                    If .Nodes(0).Nodes.Count <> 0 Then TotalReg = .Nodes(0).Nodes.Count
                End If

                If TotalReg <> 0 Then
                    If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then
                        Me.Node = .SelectedNode
                        Reg = .SelectedNode.Index
                    Else
                        ' With no child selected, the child at Reg of the first root becomes the
                        ' selection.
                        .SelectedNode = .Nodes(0).Nodes(Reg)
                        .SelectedNode.EnsureVisible()
                        Me.Node = .SelectedNode
                    End If
                    Registo.Text = (Reg + 1) & " / " & TotalReg
                    CarregarObjecto(.SelectedNode.Tag)
                Else
                    Me.CodObjecto.Tag = ""
                    Me.CodObjecto.Text = ""
                    Me.CodObjecto.ForeColor = SystemColors.WindowText
                    LVPontosLeitura.Items.Clear()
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
    Public Sub AbrirPontoLeitura()

        Dim PontoLeitura As New RegPontoLeitura With {.Tag = "AbrirPontoLeitura"}
        PontoLeitura.ShowDialog()

        'Actualiza os pontos de leitura quando RegAlterado = True
        If RegAlterado Then
            CalcularPrevisoes()
            RegAlterado = False
        End If

        LVPontosLeitura.Select() : LVPontosLeitura.Focus()

    End Sub
    Public Sub CalcularPrevisoes()

        ' Clears the six value boxes and resets the unit labels before loading. This way a missing
        ' row or a failed conversion shows blanks instead of the values of the last point.
        Dim [CStr] As String = String.Empty

        LBVlrUltLeitura.Text = Funções.LoadString("F2445") & ":"
        VlrUltLeitura.Text = ""
        DataUltLeitura.Text = ""
        LBVlrAlarmeMinimo.Text = Funções.LoadString("F5096") & ":"
        VlrAlarmeMinimo.Text = ""
        DataAlarmeMinimo.Text = ""
        LBVlrAlarmeMaximo.Text = Funções.LoadString("F5097") & ":"
        VlrAlarmeMaximo.Text = ""
        DataAlarmeMaximo.Text = ""

        If Not String.IsNullOrEmpty(CodObjecto.Tag) And LVPontosLeitura.SelectedItems.Count <> 0 Then

            ' Parque.ActualizarPontosLeitura runs before the SELECT, so the values read below are
            ' those it leaves in PontosObj.
            Parque.ActualizarPontosLeitura(CodObjecto.Tag, LVPontosLeitura.SelectedItems(0).Tag)
            [CStr] = "SELECT PontosObj.VlrLeitur, PontosObj.DatLeitur, PontosObj.RefAlm01_, PontosObj.DatAlm01_, PontosObj.RefAlm02_, PontosObj.DatAlm02_, ParamLeitura.UndPonto_, PontosObj.RefMinPto, PontosObj.RefMaxPto " & _
                   "FROM (PontosObj LEFT JOIN ParamLeitura ON PontosObj.CodPonto_ = ParamLeitura.CodPonto_) " & _
                   "WHERE PontosObj.CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' AND PontosObj.CodPonto_ = '" & Funções.FixString(LVPontosLeitura.SelectedItems(0).Tag) & "'"

            Using DS As DataSet = Funções.BDSelect([CStr])
                ' Only the first row is used. An exception while filling is caught without a
                ' message, leaving the fields filled up to that point.
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        With DS.Tables(0).Rows(0)
                            VlrUltLeitura.Text = If(Not .IsNull("VlrLeitur"), CDbl(.Item("VlrLeitur")).ToString("#,##0.000"), "")
                            ' Dates use the configured date format plus a 24-hour time.
                            DataUltLeitura.Text = If(Not .IsNull("DatLeitur"), CDate(.Item("DatLeitur")).ToString(Propriedades.DateFormat & " HH:mm"), "")
                            VlrAlarmeMinimo.Text = If(Not .IsNull("RefAlm01_"), CDbl(.Item("RefAlm01_")).ToString("#,##0.000"), "")
                            DataAlarmeMinimo.Text = If(Not .IsNull("DatAlm01_"), CDate(.Item("DatAlm01_")).ToString(Propriedades.DateFormat & " HH:mm"), "")
                            VlrAlarmeMaximo.Text = If(Not .IsNull("RefAlm02_"), CDbl(.Item("RefAlm02_")).ToString("#,##0.000"), "")
                            DataAlarmeMaximo.Text = If(Not .IsNull("DatAlm02_"), CDate(.Item("DatAlm02_")).ToString(Propriedades.DateFormat & " HH:mm"), "")
                            ' The unit is added in parentheses when present. For example, unit
                            ' "bar" turns the caption into the text followed by " (bar):"; without
                            ' a unit it ends with ":".
                            LBVlrUltLeitura.Text = Funções.LoadString("F2445") & If(Not .IsNull("UndPonto_"), " (" & .Item("UndPonto_") & "):", ":")
                            LBVlrAlarmeMinimo.Text = Funções.LoadString("F5096") & If(Not .IsNull("UndPonto_"), " (" & .Item("UndPonto_") & "):", ":")
                            LBVlrAlarmeMaximo.Text = Funções.LoadString("F5097") & If(Not .IsNull("UndPonto_"), " (" & .Item("UndPonto_") & "):", ":")

                            'Quando todos os valores estão preenchidos...
                            If Not .IsNull("VlrLeitur") AndAlso Not .IsNull("RefMinPto") AndAlso Not .IsNull("RefAlm01_") AndAlso Not .IsNull("RefMaxPto") AndAlso Not .IsNull("RefAlm02_") Then
                                'Determinar o estado dos Pontos de Leitura
                                If CDbl(.Item("VlrLeitur")) >= CDbl(.Item("RefAlm01_")) And CDbl(.Item("VlrLeitur")) <= CDbl(.Item("RefAlm02_")) Then
                                    ' Same status rule as in CarregarPontosLeitura, applied to the
                                    ' selected row only, so its icon follows the values just read.
                                    LVPontosLeitura.SelectedItems(0).ImageIndex = 1
                                ElseIf CDbl(.Item("VlrLeitur")) >= CDbl(.Item("RefMinPto")) And CDbl(.Item("VlrLeitur")) < CDbl(.Item("RefAlm01_")) Then
                                    LVPontosLeitura.SelectedItems(0).ImageIndex = 2
                                ElseIf CDbl(.Item("VlrLeitur")) > CDbl(.Item("RefAlm02_")) And CDbl(.Item("VlrLeitur")) <= CDbl(.Item("RefMaxPto")) Then
                                    LVPontosLeitura.SelectedItems(0).ImageIndex = 2
                                Else
                                    LVPontosLeitura.SelectedItems(0).ImageIndex = 3
                                End If
                            Else
                                LVPontosLeitura.SelectedItems(0).ImageIndex = 0
                            End If
                        End With
                    Catch ex As Exception
                    End Try
                End If
                DS.Clear()
            End Using

        End If

    End Sub
    Public Sub CarregarConjunto()

        ' On OK from the set dialog, builds a WHERE clause that limits objects by view mode,
        ' database engine, entity context, user entities and systems. It also builds a matching
        ' report condition, then loads the points in set mode with navigation disabled.
        Dim Condição As String = String.Empty

        'Mostre o formulário com o Conjunto de Estados
        If FConjuntoPontosLeitura.ShowDialog = Windows.Forms.DialogResult.OK Then

            LVPontosLeitura.Items.Clear()

            CodObjecto.Tag = ""
            CodObjecto.Text = ""
            CodObjecto.ForeColor = SystemColors.WindowText

            If Principal.ModoVisualizacao = "DMM" Then
                ' Boolean literals depend on the engine: True for JET and 1 for SQL. Each mode
                ' adds its object flags to the active-object test.
                If Propriedades.MotorBD = "JET" Then
                    Condição = "WHERE FlgActivo = True AND ObjEime__ = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição = "WHERE FlgActivo = 1 AND ObjEime__ = 1 "
                End If
                CondImpPontosLeitura = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjEime__} = True "
            ElseIf Principal.ModoVisualizacao = "Parque" Then
                If Propriedades.MotorBD = "JET" Then
                    Condição = "WHERE FlgActivo = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição = "WHERE FlgActivo = 1 "
                End If
                CondImpPontosLeitura = "AND {Objectos.FlgActivo} = True "
            ElseIf Principal.ModoVisualizacao = "Viatura" Then
                If Propriedades.MotorBD = "JET" Then
                    Condição = "WHERE FlgActivo = True AND ObjFrota_ = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição = "WHERE FlgActivo = 1 AND ObjFrota_ = 1 "
                End If
                CondImpPontosLeitura = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjFrota_} = True "
            End If

            'Entidade no contexto
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                ' A cost-centre context matches the centre itself or, through the LIKE pattern
                ' from ToChildTree, codes under it. The trailing "." is added before the pattern
                ' is built.
                Condição = Condição & "AND FlgTipEnt = 'I' AND (CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR CodCenCSt LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
                CondImpPontosLeitura = CondImpPontosLeitura & "AND {Objectos.FlgTipEnt} = 'I' AND ({Objectos.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Objectos.CodCenCst} LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTreePrint & "') "
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Condição = Condição & "AND FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
                CondImpPontosLeitura = CondImpPontosLeitura & "AND {Objectos.FlgTipEnt} = 'E' AND {Objectos.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
            Else
                'Entidades do utilizador
                If Principal.Utilizador.NroEntidades <> 0 Then
                    ' Without a context, users with entities only see objects of their cost
                    ' centres (I), their clients (E) or either (A).
                    If Principal.Utilizador.TipoEntidade = "I" Then
                        Condição = Condição & "AND FlgTipEnt = 'I' AND CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                        CondImpPontosLeitura = CondImpPontosLeitura & "AND {Objectos.FlgTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
                    ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                        Condição = Condição & "AND FlgTipEnt = 'E' AND CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                        CondImpPontosLeitura = CondImpPontosLeitura & "AND {Objectos.FlgTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
                    ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                        Condição = Condição & "AND (CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                        CondImpPontosLeitura = CondImpPontosLeitura & "AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' OR {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                    End If
                End If
            End If

            'Sistemas
            If Principal.Utilizador.NroSistemas <> 0 Then
                ' Users with systems assigned see only objects of those systems.
                Condição = Condição & "AND CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                CondImpPontosLeitura = CondImpPontosLeitura & "AND {SistemasFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
            End If

            'condição para o sql foi enviada como parametro
            Condição = "WHERE PontosObj.CodObjeto IN (SELECT CodObjeto FROM Objectos " & Condição & ") " & FConjuntoPontosLeitura.CondPontosLeitura
            CondImpPontosLeitura = CondImpPontosLeitura & FConjuntoPontosLeitura.CondImpPontosLeitura
            FiltroPontosLeitura = FConjuntoPontosLeitura.FiltroPontosLeitura

            'Repor NRegistos
            NRegistos = ""

            ' The dialog's reading conditions replace those of the range buttons. Since NObjectos
            ' becomes True, CarregarLeituras keeps these report strings instead of rebuilding
            ' them.
            CondLeituras = FConjuntoPontosLeitura.CondLeituras
            CondImpLeituras = FConjuntoPontosLeitura.CondImpLeituras
            FiltroLeituras = FConjuntoPontosLeitura.FiltroLeituras

            'Limpa o objecto
            NObjectos = True

            'Carrega os pontos de leitura
            CarregarPontosLeitura(Condição)

            ' Clearing the filter is offered, and record navigation is off because the list no
            ' longer follows one object.
            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True
            MoveFirst.Enabled = False
            MoveLast.Enabled = False
            MoveNext.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False

        End If

    End Sub
    Public Sub CarregarLeituras()

        ' Loads the readings of RegObjecto and RegParamLeitura, newest first, into LVLeituras.
        ' Outside set mode, it also sets the readings report condition from the range button.
        Dim [CStr] As String = String.Empty
        Dim ItemArray As New List(Of ListViewItem)
        Dim Funcionario As String = String.Empty

        Cursor = Cursors.WaitCursor

        LVLeituras.Items.Clear()
        ' The sorter is detached while rows are added and attached again afterwards. DoEvents lets
        ' the emptied list repaint before the query.
        LVLeituras.ListViewItemSorter = Nothing
        SLLeituras.Text = ""
        Application.DoEvents()

        ' With the ten-row limit the query starts "SELECT TOP 10 Leituras.UltPonto_, ...". Rows
        ' without a date are excluded, and CondLeituras sits right before ORDER BY.
        [CStr] = "SELECT " & NRegistos & "Leituras.UltPonto_, Leituras.DatLeitur, Leituras.VlrLeitur, Leituras.CodFunCnr, Funcionario.NomFunCnr FROM (Leituras LEFT JOIN Funcionario ON Leituras.CodFunCnr = Funcionario.CodFunCnr) WHERE Leituras.CodObjeto = '" & Funções.FixString(RegObjecto.CodObjecto) & "' AND Leituras.CodPonto_ = '" & Funções.FixString(RegParamLeitura.CodParamLeitura) & "' AND NOT Leituras.DatLeitur IS NULL " & CondLeituras & "ORDER BY Leituras.DatLeitur DESC"

        Using DS As DataSet = Funções.BDSelect([CStr])

            If DS.Tables.Count <> 0 Then
                Try
                    For Each Row As DataRow In DS.Tables(0).Rows

                        ' Tag holds the reading id UltPonto_, which ExcluirLeitura uses to find
                        ' and delete the row.
                        Dim Item As ListViewItem = New ListViewItem With {.Tag = If(Not Row.IsNull("UltPonto_"), Row.Item("UltPonto_"), "")}

                        'É para mostrar a hora?
                        Item.Text = If(Not Row.IsNull("DatLeitur"), CDate(Row.Item("DatLeitur")).ToString(Propriedades.DateFormat & " HH:mm"), "")
                        ' A null value shows as 0.000. The "#,##0.000" pattern uses the current
                        ' culture, e.g. 1234.5 gives "1,234.500" with comma grouping.
                        Item.SubItems.Add(CDbl(If(Not Row.IsNull("VlrLeitur"), Row.Item("VlrLeitur"), 0)).ToString("#,##0.000"))

                        Funcionario = ""
                        ' Shows "code - name" when both exist, only the code when the name is
                        ' empty, and nothing when there is no code.
                        If Not Row.IsNull("CodFunCnr") AndAlso Row.Item("CodFunCnr") <> "" Then
                            Funcionario = Row.Item("CodFunCnr")
                            If Not Row.IsNull("NomFunCnr") AndAlso Row.Item("NomFunCnr") <> "" Then Funcionario &= " - " & Row.Item("NomFunCnr")
                        End If
                        Item.SubItems.Add(Funcionario)

                        ItemArray.Add(Item)
                    Next

                    LVLeituras.Items.AddRange(ItemArray.ToArray)

                Catch ex As Exception
                    Dim Erro As New Erro() With {.Produto = Principal.Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()

                End Try
            End If

            DS.Clear()
        End Using

        With LVLeituras
            .ListViewItemSorter = CSLeituras
            .Sort()

            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
                SLLeituras.Text = .Items.Count & " " & Funções.LoadString("F2410")
            Else
                SLLeituras.Text = ""
            End If
        End With

        Funções.RedimListView(LVLeituras)

        ' In set mode the set dialog's reading conditions stay. Otherwise the report condition and
        ' caption follow the checked range button.
        If NObjectos = False Then
            FiltroLeituras = ""
            If Reg10.Checked = True Then
                CondImpLeituras = ""
                FiltroLeituras = Funções.LoadString("F2426")
            ElseIf RegMes.Checked Then
                CondImpLeituras = "AND {Leituras.DatLeitur} >= " & Funções.FImpData(DataRegInicio) & " "
                FiltroLeituras = Funções.LoadString("F0787")
            ElseIf RegAno.Checked Then
                CondImpLeituras = "AND {Leituras.DatLeitur} >= " & Funções.FImpData(DataRegInicio) & " "
                FiltroLeituras = Funções.LoadString("F0788")
            ElseIf RegTodos.Checked Then
                CondImpLeituras = ""
                FiltroLeituras = Funções.LoadString("F2427")
            End If
        End If

        Cursor = Cursors.Default

    End Sub
    Public Sub CarregarObjecto(Objecto As String)

        'Validar acesso ao Objecto
        With RegObjecto
            ' The object is looked up again only when the code differs. For example, two calls
            ' with "A1" load it once. The entity context picks which overload of
            ' Funções.CarregarObjecto applies the access rules.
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
            ' The box shows the upper-case text and turns gray for an inactive object.
            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            CodObjecto.ForeColor = If(CBool(.Activo), System.Drawing.SystemColors.WindowText, System.Drawing.Color.Gray)

            'Se foram seleccionados objectos pelo filtro, não devemos retirar esse filtro
            If NObjectos = False Then
                ' Only in single-object mode does the report condition follow the object and the
                ' point list reload. In set mode the list and its filters stay as they are.
                If Not CodObjecto.Tag = "" Then
                    CondImpPontosLeitura = "AND {PontosObj.CodObjeto} = '" & Funções.FixString(CodObjecto.Tag) & "' "
                    FiltroPontosLeitura = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2414", "F2415")) & ": " & CodObjecto.Text
                End If
                CarregarPontosLeitura("WHERE PontosObj.CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' ")
            End If
        End With

    End Sub
    Public Sub CarregarParamLeitura()
        With RegParamLeitura
            ' Loads the details of CodParamLeitura. The code goes into LBParamLeitura.Tag, which
            ' Incluir_Click checks, and the unit goes into the value column header.
            Parametros.CarregarParamLeitura(RegParamLeitura)
            LBParamLeitura.Tag = .CodParamLeitura
            LBParamLeitura.Text = .DscParamLeitura
            LVLeituras.Columns(1).Text = Funções.LoadString("F0112") & If(.UndParamLeitura <> "", " (" & .UndParamLeitura & ")", "")
        End With
    End Sub
    Public Sub CarregarPontosLeitura(Condicao As String)

        ' Fills LVPontosLeitura from a WHERE clause, sets each row's status icon, and selects the
        ' previously selected object and point again when present. Otherwise it selects the first
        ' row, and it turns check-box writes back on at the end.
        Dim [CStr] As String = String.Empty
        Dim Posicao As Integer = 0
        Dim ItemArray As New List(Of ListViewItem)
        Dim PosEncontrada As Boolean = False
        Dim CodPonto As String = String.Empty

        Cursor = Cursors.WaitCursor

        ' Turns off check writes before the rows are filled. Emptying the point code makes
        ' CarregarParamLeitura clear the parameter display.
        Alterar = False
        RegParamLeitura.CodParamLeitura = ""

        'Carregar ParamLeitura
        CarregarParamLeitura()

        ' Limpar a ListView
        LVPontosLeitura.Items.Clear()
        LVPontosLeitura.ListViewItemSorter = Nothing
        LVLeituras.Items.Clear()

        LBVlrUltLeitura.Text = Funções.LoadString("F2445") & ":"
        VlrUltLeitura.Text = ""
        DataUltLeitura.Text = ""
        LBVlrAlarmeMinimo.Text = Funções.LoadString("F5096") & ":"
        VlrAlarmeMinimo.Text = ""
        DataAlarmeMinimo.Text = ""
        LBVlrAlarmeMaximo.Text = Funções.LoadString("F5097") & ":"
        VlrAlarmeMaximo.Text = ""
        DataAlarmeMaximo.Text = ""
        SLPontosLeitura.Text = ""
        Application.DoEvents()

        ' Condicao must start with WHERE and end with a space, because ORDER BY follows it
        ' directly.
        [CStr] = "SELECT PontosObj.CodObjeto, PontosObj.CodPonto_, ParamLeitura.DscPonto_, ParamLeitura.UndPonto_, PontosObj.RefMinPto,  " & _
                      "PontosObj.RefMaxPto, PontosObj.VlrLeitur, PontosObj.RefAlm01_, PontosObj.RefAlm02_, PontosObj.FlgPonto_ " & _
               "FROM (PontosObj LEFT JOIN ParamLeitura ON PontosObj.CodPonto_ = ParamLeitura.CodPonto_) " & Condicao & _
               "ORDER BY PontosObj.CodPonto_"

        Using DS As DataSet = Funções.BDSelect([CStr])
            If DS.Tables.Count <> 0 Then
                Try
                    For Each Row As DataRow In DS.Tables(0).Rows

                        ' Text holds the object code. Tag holds the point code only when it is not
                        ' empty, and these two are the keys for updates and deletes.
                        Dim Item As ListViewItem = New ListViewItem With {.Text = If(Not Row.IsNull("CodObjeto"), Row.Item("CodObjeto"), "")}

                        'Concatenar Código + Descrição
                        CodPonto = ""
                        ' Shows "code - description", or only the code when the description is
                        ' empty.
                        If Not Row.IsNull("CodPonto_") AndAlso Row.Item("CodPonto_") <> "" Then
                            CodPonto = Row.Item("CodPonto_")
                            Item.Tag = Row.Item("CodPonto_")
                            If Not Row.IsNull("DscPonto_") AndAlso Row.Item("DscPonto_") <> "" Then CodPonto &= " - " & Row.Item("DscPonto_")
                        End If
                        Item.SubItems.Add(CodPonto)

                        'Verifica se o Pontos de Leitura tem unidades para mostrar na BD
                        Item.SubItems.Add(If(Not Row.IsNull("UndPonto_"), Row.Item("UndPonto_"), ""))

                        'Verifica se o Pontos de Leitura tem valores para mostrar na BD
                        Item.SubItems.Add(CDbl(If(Not Row.IsNull("RefMinPto"), Row.Item("RefMinPto"), 0)).ToString("#,##0.000"))
                        Item.SubItems.Add(CDbl(If(Not Row.IsNull("RefMaxPto"), Row.Item("RefMaxPto"), 0)).ToString("#,##0.000"))

                        'Verifica se o Pontos de Leitura tem o Checkbox Checked para mostrar na BD
                        Item.Checked = If(Not Row.IsNull("FlgPonto_"), Row.Item("FlgPonto_"), False)

                        ' --------------------------------------------------------------------------------
                        ' VERIFICA SE TÁ OK.
                        ' --------------------------------------------------------------------------------
                        'Quando todos os valores estão preenchidos...
                        If Not Row.IsNull("VlrLeitur") AndAlso Not Row.IsNull("RefMinPto") AndAlso Not Row.IsNull("RefAlm01_") AndAlso Not Row.IsNull("RefMaxPto") AndAlso Not Row.IsNull("RefAlm02_") Then
                            'Determinar o estado dos Pontos de Leitura
                            If CDbl(Row.Item("VlrLeitur")) >= CDbl(Row.Item("RefAlm01_")) And CDbl(Row.Item("VlrLeitur")) <= CDbl(Row.Item("RefAlm02_")) Then
                                ' Example with RefMinPto 0, RefAlm01_ 10, RefAlm02_ 20 and
                                ' RefMaxPto 30. A reading of 15 gets image 1, 5 or 25 get image 2,
                                ' and 35 or -1 get image 3. A null in any of the five fields gives
                                ' image 0.
                                Item.ImageIndex = 1
                            ElseIf CDbl(Row.Item("VlrLeitur")) >= CDbl(Row.Item("RefMinPto")) And CDbl(Row.Item("VlrLeitur")) < CDbl(Row.Item("RefAlm01_")) Then
                                Item.ImageIndex = 2
                            ElseIf CDbl(Row.Item("VlrLeitur")) > CDbl(Row.Item("RefAlm02_")) And CDbl(Row.Item("VlrLeitur")) <= CDbl(Row.Item("RefMaxPto")) Then
                                Item.ImageIndex = 2
                            Else
                                Item.ImageIndex = 3
                            End If
                        Else
                            Item.ImageIndex = 0
                        End If
                        ' --------------------------------------------------------------------------------

                        ItemArray.Add(Item)

                    Next

                    LVPontosLeitura.Items.AddRange(ItemArray.ToArray)

                Catch ex As Exception
                    Dim Erro As New Erro() With {.Produto = Principal.Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()

                End Try
            End If

            DS.Clear()
        End Using

        With LVPontosLeitura
            .ListViewItemSorter = CSPontosLeitura
            .Sort()

            If .Items.Count <> 0 Then

                ' Item here is the form field, since the loop variable of the same name ends with
                ' the loop. The old row was removed by Clear, but its Text and Tag still serve as
                ' the search key.
                If Not Item Is Nothing Then
                    While PosEncontrada = False
                        Dim Obj As New ListViewItem
                        ' FindItemWithText matches a row whose Text starts with the object code,
                        ' searching from Posicao, and the whole Text and the point code in Tag must also match.
                        ' Example: object A has rows 0, 1 and 2 and the wanted point is at 2. The
                        ' search from 0 finds row 0 with another Tag, the search from 1 finds row
                        ' 1, and the search from 2 finds the match. Once Posicao passes the last
                        ' row, the first row is selected instead.
                        Obj = .FindItemWithText(Item.Text, False, Posicao)
                        If Not Obj Is Nothing AndAlso Obj.Text = Item.Text AndAlso Obj.Tag = Item.Tag Then
                            If NObjectos = True Then CarregarObjecto(Obj.Text)
                            Obj.Selected = True
                            Obj.Focused = True
                            Obj.EnsureVisible()
                            PosEncontrada = True
                        Else
                            Posicao += 1
                            ' When no row matches, the first row is selected, and in set mode its
                            ' object is loaded.
                            If Posicao >= .Items.Count Then
                                If NObjectos = True Then CarregarObjecto(.Items(0).Text)
                                .Items(0).Selected = True
                                .Items(0).Focused = True
                                .Items(0).EnsureVisible()
                                PosEncontrada = True
                            End If
                        End If
                    End While
                Else
                    ' --------------------------------------------------------------------------------
                    ' CARREGAR O PRIMEIRO OBJECTO
                    ' --------------------------------------------------------------------------------
                    If NObjectos = True Then CarregarObjecto(.Items(0).Text)
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                End If

                SLPontosLeitura.Text = .Items.Count & " " & Funções.LoadString("F2396")
            Else
                SLPontosLeitura.Text = ""
            End If

            ' Refocar o foco da ListView
            .Focus()
            .Select()

        End With

        Funções.RedimListView(LVPontosLeitura)

        ' Check-box writes are turned on again only after the list is filled and a row is
        ' selected.
        Alterar = True

        Cursor = Cursors.Default

    End Sub
    Public Sub ExcluirLeitura()

        ' Deletes the selected reading by its UltPonto_ id unless its calibration order is closed.
        ' It then refreshes the point values and selects the row now at the same position, or the
        ' last row.
        Dim [CStr] As String = String.Empty
        Dim Posição As Integer = 0
        Dim Fechada As Boolean = False

        With LVLeituras
            If .SelectedItems.Count <> 0 Then

                ' Verificar se a calibração está Fechada
                [CStr] = "SELECT Calibra.StaOrdClb FROM (Leituras LEFT JOIN Calibra ON Leituras.CodOrdClb = Calibra.CodOrdClb) " & _
                       "WHERE Leituras.UltPonto_ = " & .SelectedItems(0).Tag

                Using DS As DataSet = Funções.BDSelect([CStr])
                    If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                        Try
                            ' A calibration status of "HI" blocks the delete. A reading with no
                            ' joined calibration passes.
                            If Not DS.Tables(0).Rows(0).IsNull("StaOrdClb") AndAlso DS.Tables(0).Rows(0).Item("StaOrdClb") = "HI" Then
                                MsgBox(Funções.LoadString("F2951"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                Fechada = True
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                    DS.Clear()
                End Using

                If Not Fechada Then
                    'Confirmar se quer excluir
                    If MsgBox(Funções.LoadString("F2441") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & " (" & RegParamLeitura.UndParamLeitura & ") " & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1537", "F0594")) & " " & RegObjecto.Texto & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        If Funções.BDDelete("DELETE FROM Leituras WHERE UltPonto_ = " & .SelectedItems(0).Tag) = True Then

                            'Recardar os pontos de leitura
                            CalcularPrevisoes()

                            Posição = .SelectedItems(0).Index

                            .Items.RemoveAt(Posição)

                            If .Items.Count <> 0 Then
                                SLLeituras.Text = .Items.Count & " " & Funções.LoadString("F2410")
                                ' Example: with 5 rows, deleting index 4 leaves 4 rows, so the
                                ' position becomes 3.
                                If .Items.Count <= Posição Then Posição = .Items.Count - 1
                                .Items(Posição).Selected = True
                                .Items(Posição).Focused = True
                            Else
                                SLLeituras.Text = ""
                            End If
                        End If
                    End If
                End If

                ' Refocar o foco da ListView
                .Select()
                .Focus()

            End If
        End With

    End Sub
    Public Sub ExcluirPontoLeitura()

        ' Refuses to delete a point used in records of Fichas and lists them instead. Otherwise,
        ' after confirmation, it deletes the PontosObj row and then every reading of that object
        ' and point.
        Dim [CStr] As String = String.Empty
        Dim Posição As Integer = 0
        Dim ApoioOK As Boolean = False

        With LVPontosLeitura
            If .SelectedItems.Count <> 0 Then

                [CStr] = "SELECT UltAptFic FROM PontosFicha " & _
                       "WHERE CodObjeto = '" & Funções.FixString(.SelectedItems(0).Text) & "' AND CodPonto_ = '" & Funções.FixString(.SelectedItems(0).Tag) & "' " & _
                       "GROUP BY UltAptFic"

                ' The first string is only a subquery of the UltAptFic values for this object and
                ' point. It is wrapped here into the IN clause on Fichas.
                [CStr] = "SELECT CodObjeto, CodFicha_, DscFicha_, Tempo_Fic, PrdFicha_, NroPrdReg, NroPrdFic, NroHH_Fic, CstTotFic " & _
                       "FROM Fichas WHERE UltAptFic IN (" & [CStr] & ")"

                Using DS As DataSet = Funções.BDSelect([CStr])
                    ' When any record is found, the ApagarRegisto dialog shows them, and ApoioOK
                    ' skips the delete.
                    If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                        Dim apagar As New ApagarRegisto() With {.Tag = "Fichas"}
                        apagar.LBErro.Text = Funções.LoadString("F2980") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).SubItems(1).Text
                        apagar.DS = DS
                        apagar.ShowDialog()
                        Application.DoEvents()
                        ApoioOK = True
                    End If
                    DS.Clear()
                End Using

                'Se não foram encontradas fichas…
                If Not ApoioOK Then
                    'Confirmar se quer excluir
                    If MsgBox(Funções.LoadString("F2423") & " " & .SelectedItems(0).SubItems(1).Text & " " & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1537", "F0594")) & " " & .SelectedItems(0).Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                        ' The PontosObj row goes first. The readings are deleted only when that
                        ' delete returns True.
                        [CStr] = "DELETE FROM PontosObj WHERE CodObjeto = '" & Funções.FixString(.SelectedItems(0).Text) & "' AND CodPonto_ = '" & Funções.FixString(.SelectedItems(0).Tag) & "'"

                        If Funções.BDDelete([CStr]) = True Then

                            [CStr] = "DELETE FROM Leituras WHERE CodObjeto = '" & Funções.FixString(.SelectedItems(0).Text) & "' AND CodPonto_ = '" & Funções.FixString(.SelectedItems(0).Tag) & "'"
                            'Não é verificado se existe leitura deste PontoLeitura, é apagado por defeito
                            Funções.BDDelete([CStr])

                            Posição = .SelectedItems(0).Index

                            .Items.RemoveAt(Posição)

                            If .Items.Count <> 0 Then
                                SLPontosLeitura.Text = .Items.Count & " " & Funções.LoadString("F2396")
                                If .Items.Count <= Posição Then Posição = .Items.Count - 1
                                .Items(Posição).Selected = True
                                .Items(Posição).Focused = True
                            Else
                                SLPontosLeitura.Text = ""
                            End If
                        End If
                    End If

                End If

                ' Refocar o foco da ListView
                .Select()
                .Focus()

            End If
        End With

    End Sub
    Public Sub GravarImprimirPontoLeitura(Valor As Boolean)

        ' Sets FlgPonto_ to Valor for every row shown, with one update each. A row's check box
        ' changes only when its update returns True. Alterar stays False meanwhile, so those
        ' changes are not written a second time by ItemChecked.
        Dim Param(0) As Functions.Param

        Alterar = False

        Cursor = Cursors.WaitCursor

        Param(0).Campo = "FlgPonto_"
        Param(0).Tipo = DbType.Boolean
        Param(0).Valor = Valor

        For Each Objecto As ListViewItem In LVPontosLeitura.Items
            If Funções.BDActualizar("PontosObj", Param, "CodObjeto = '" & Funções.FixString(Objecto.Text) & "' AND CodPonto_ = '" & Funções.FixString(Objecto.Tag) & "'") = True Then
                Objecto.Checked = Valor
            End If
        Next
        Alterar = True

        Cursor = Cursors.Default

    End Sub
    Public Sub ImprimirPontoLeitura()

        ' The report receives the current conditions, captions and sort order; nothing is read
        ' from the lists.
        Dim Imprimir As New Imprimir With {.Tag = "PontosLeitura", .Condição = CondImpPontosLeitura, .Condição1 = CondImpLeituras, .Filtro = FiltroPontosLeitura, .Filtro1 = FiltroLeituras, .OrdImprimir = OrdemImprimir}
        Imprimir.ShowDialog()

    End Sub
    Public Sub IncluirLeitura()

        ' The dialog receives the object and point codes through the Tags of its controls.
        Dim Leitura As New RegLeituras With {.Tag = "IncluirLeituraObjecto"}
        Leitura.Objecto.Tag = RegObjecto.CodObjecto
        Leitura.Parametro.Tag = RegParamLeitura.CodParamLeitura
        Leitura.ShowDialog()

        'Actualiza os pontos de leitura quando RegAlterado = True
        If RegAlterado Then
            CalcularPrevisoes()
            RegAlterado = False
        End If

        With LVLeituras
            ' The readings list is not reloaded here, so the count reflects the rows already
            ' shown.
            SLLeituras.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F2410"), "")
            .Select() : .Focus()
        End With

    End Sub
    Public Sub IncluirPontoLeitura()

        ' The new point is given the current object code.
        Dim PontoLeitura As New RegPontoLeitura With {.Tag = "IncluirPontoLeitura"}
        PontoLeitura.CodObjecto.Tag = CodObjecto.Tag
        PontoLeitura.ShowDialog()

        ' Set mode is switched on, so CarregarObjecto below only updates the object box and does
        ' not reload the point list.
        NObjectos = True

        With LVPontosLeitura
            If .SelectedItems.Count <> 0 Then
                CarregarObjecto(.SelectedItems(0).Text)

                'Actualiza os pontos de leitura quando RegAlterado = True
                If RegAlterado Then
                    CalcularPrevisoes()
                    RegAlterado = False
                End If
            End If
            SLPontosLeitura.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F2396"), "")
            .Select() : .Focus()
        End With

    End Sub
    Public Sub RepetirPontoLeitura()

        ' The dialog gets no object code here, only the mode in its Tag.
        Dim PontoLeitura As New RegPontoLeitura With {.Tag = "RepetirPontoLeitura"}
        PontoLeitura.ShowDialog()

        NObjectos = True

        With LVPontosLeitura
            If .SelectedItems.Count <> 0 Then
                CarregarObjecto(.SelectedItems(0).Text)

                'Actualiza os pontos de leitura quando RegAlterado = True
                If RegAlterado Then
                    CalcularPrevisoes()
                    RegAlterado = False
                End If
            End If
            SLPontosLeitura.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F2396"), "")
            .Select() : .Focus()
        End With

    End Sub
    Public Sub SeleccionarObjecto()

        ' Single selection. On OK, the code of the first selected row becomes the Tag, and
        ' VerificarObjecto loads it.
        With Principal.SelObjectos
            .MultiObjectos = False
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.CodObjecto.Tag = .LVParam.SelectedItems(0).Text
                NObjectos = False : VerificarObjecto()
            End If
        End With

    End Sub
    Public Sub VerificarObjecto()

        ' Finds CodObjecto.Tag among Principal's objects. If found, it makes it the current record
        ' and turns navigation on; if not, it turns navigation off and offers clearing the filter.
        ' In both cases it loads the object.
        If Principal.ModoVisualizacaoObjectos = "Lista" Then

            With Principal.ListView

                If .Items.Count <> 0 Then
                    Dim Obj As New ListViewItem

                    ' With the last argument False this is a whole-text match, case-insensitive,
                    ' unlike the prefix search in CarregarPontosLeitura.
                    Obj = .FindItemWithText(CodObjecto.Tag, False, 0, False)

                    ' An object outside the list can still be loaded, but it has no position, so
                    ' only clearing the filter stays available.
                    If Obj Is Nothing Then
                        'Desligar botões do tecladinho e manter só o ultimo
                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False
                        LimparFiltro.Enabled = True
                        LimparFiltroMenuItem.Enabled = True
                    Else
                        Reg = Obj.Index
                        Registo.Text = (Reg + 1) & " / " & TotalReg
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True

                        'Ligar todas as opções do tecladinho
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

            'actualiza todos os registos do objecto
            CarregarObjecto(CodObjecto.Tag)

        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then

            With Principal.TVObj
                If .Nodes(0).Nodes.Count <> 0 Then
                    Dim Obj As New TreeNode

                    ' Parque.LocalizarPaiObjeto searches under the first root for the node of this
                    ' code.
                    Obj = Parque.LocalizarPaiObjeto(.Nodes(0), CodObjecto.Tag)

                    If Obj Is Nothing Then
                        'Desligar botões do tecladinho e manter só o ultimo
                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False
                        LimparFiltro.Enabled = True
                        LimparFiltroMenuItem.Enabled = True
                    Else
                        Reg = Obj.Index
                        ' In tree mode the count follows the found node's siblings, since they are
                        ' what navigation steps through.
                        TotalReg = Obj.Parent.Nodes.Count
                        Registo.Text = (Reg + 1) & " / " & TotalReg
                        .SelectedNode = Obj
                        .SelectedNode.EnsureVisible()

                        'Ligar todas as opções do tecladinho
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

            'actualiza todos os registos do objecto
            CarregarObjecto(CodObjecto.Tag)

        End If

    End Sub

End Class
