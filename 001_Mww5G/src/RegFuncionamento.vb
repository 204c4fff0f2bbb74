' Shows the working-register readings (Cadap rows of type 'A' or 'F') for one object at a time,
' projects a date from a reading and a reading from a date, and steps through the objects listed
' in the main window's list or tree. Load builds the grid, then AbrirObjecto picks the current
' object and hands it to CarregarObjecto. CarregarObjecto fills RegObjecto, calls
' ActualizarIndicadores for the last reading and rate, builds the SQL and report conditions, and
' calls CarregarRegistos to fill the grid. NObjectos, Reg and TotalReg are shared by every handler
' and decide whether the grid holds one object or a set filter. CondImprimir and
' FiltroRegFuncionamento are rebuilt along the way and passed to the print dialog. CalcularData
' and CalcularKm read the labels that ActualizarIndicadores fills, so they give results only after
' an object has been loaded.
Option Explicit On

Imports ObsaRen
Imports WindowsControl

Public Class RegFuncionamento
    ''' <summary>
    ''' Setting DialogResult on a form shown modally closes it, so Escape dismisses the window and
    ''' the caller sees OK.
    ''' </summary>
    Private Sub RegFuncionamento_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then DialogResult = DialogResult.OK
    End Sub
    ' **********************************************************************************************
    ' FUNCOES do tratamento da LISTVIEW
    ' **********************************************************************************************
    ' classe que implementa o algoritmo de sort da listview
    Private ReadOnly CSRegFuncionamento As New ListViewSorter
    ' colecao de funcoes
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    ' >>> ACCESSO A DADOS
    ' colecao de indicadores
    Private ReadOnly Indicadores As Indicadores = New Indicadores With {.Produto = Principal.Produto}
    ' colecao de funcoes de accesso ao parque
    Private ReadOnly Parque As New Parque With {.Produto = Principal.Produto}
    ' colecao de propriedades
    Private ReadOnly Propriedades As Properties = New Properties With {.Produto = Principal.Produto}
    ' >>> CONJUNTO
    ' declaracao do objecto conjunto
    Private ReadOnly FConjuntoRegFuncionamento As New ConjuntoRegFuncionamento With {.Tag = "RegFuncionamento"}
    ' String da condição do filtro
    Private Condição As String = String.Empty
    ' Data com o limite inferior
    Private DataReg As String = String.Empty
    ' texto original do objecto
    Private Texto As String = String.Empty
    ' Estrutura para guardar o objecto
    Private RegObjecto As Functions.Objecto
    ' Estrutura para guardar o objecto de contador
    Private RegObjectoContador As Functions.Objecto
    ''' <summary>
    ''' Shared, so it points at the grid of the most recently loaded instance of this form. It is
    ''' assigned in the Load handler.
    ''' </summary>
    Public Shared ListView As ListView
    ' caminho do node activo
    Private Node As TreeNode
    ''' <summary>
    ''' When True, the grid holds the records of several objects from a set filter, or the record
    ''' list is being kept as it is. CarregarObjecto then refreshes only the header and indicators
    ''' and does not rebuild the query. SelectedIndexChanged switches the shown object to the
    ''' clicked row. The period buttons reapply even when their option is already checked.
    ''' Navigation and manual object entry set it back to False.
    ''' </summary>
    Private NObjectos As Boolean = False
    ' parametro do número de registos
    Private NRegistos As String = "TOP 10 "
    ' variável para guardar a variação instantanea
    Private Reg As Integer = 0
    ''' <summary>
    ''' Reg is the zero-based position of the current object among the main list items or among the
    ''' sibling tree nodes, and TotalReg is their count. The counter label shows Reg + 1 over
    ''' TotalReg, so Reg 0 with TotalReg 5 reads "1 / 5".
    ''' </summary>
    Private TotalReg As Integer = 0
    ' string para armazenar a condição de impressão
    Public Shared CondImprimir As String = String.Empty
    ' string para armazenar o filtro da consulta
    Public Shared FiltroRegFuncionamento As String = String.Empty
    ' ordem de impressão
    Public OrdemImprimir As Functions.OrdemImp
    ' **********************************************************************************************
    ' PROCEDIMENTOS do FORMULARIO
    ' **********************************************************************************************

    Private Sub RegFuncionamento_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' actualizar a forma do cursor
        Cursor = Cursors.WaitCursor
        ' actualizar com o modo de visualização corrente
        ListView = LVRegFuncionamento
        ' bota a desabilitado
        LimparFiltro.Enabled = False
        ' The filter can only be cleared after a set filter has been applied or an object outside
        ' the main list has been chosen, so the button starts disabled.
        LimparFiltroMenuItem.Enabled = False
        ' garantir que inicialmente os Últimos 10 está Cheked
        Reg10.Checked = True
        ' NRegistos starts as "TOP 10 ", so the option that matches it is checked here to keep the
        ' buttons and the query in step.
        Reg10MenuItem.Checked = True
        ' carrega o icon
        Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.RegFunc)
        ' carrega o texto para os menus conforme as linguas
        With Funções
            ' Every caption comes from Funções.LoadString by resource key, so the window follows
            ' the language that the Functions instance was configured for.
            Text = .LoadString("F0582")
            Incluir.Text = .LoadString("F0047")
            Abrir.Text = .LoadString("F0086")
            Excluir.Text = .LoadString("F0089")
            Imprimir.Text = .LoadString("F0074")
            Registos.Text = .LoadString("F0198")
            Reg10.Text = .LoadString("F0786")
            RegMes.Text = .LoadString("F0787")
            RegAno.Text = .LoadString("F0788")
            RegTodos.Text = .LoadString("F0660")
            MoveFirst.Text = .LoadString("F0186")
            MovePrevious.Text = .LoadString("F0187")
            MoveNext.Text = .LoadString("F0188")
            MoveLast.Text = .LoadString("F0189")
            Conjunto.Text = .LoadString("F0190")
            LimparFiltro.Text = .LoadString("F0002")
            ' When Principal.Produto is "AWW" or "AWWE", a different resource key is loaded. The
            ' same two-key choice recurs for the grid columns, the print message and the filter
            ' text.
            Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
            LBObjContador.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3046", "F3045")) & ":"
            LBDataUltRegisto.Text = .LoadString("F0838") & ":"
            LBUltRegisto.Text = .LoadString("F0189") & ":"
            LBFMD.Text = .LoadString("F0789") & ":"
            GBProjeccoes.Text = .LoadString("F0839")
            LBInputData.Text = .LoadString("F0840") & ":"
            Tera.Text = .LoadString("F0841") & " >>"
            LBInputKm.Text = .LoadString("F0842") & ":"
            Data.Text = .LoadString("F0840") & " >>"
            IncluirMenuItem.Text = .LoadString("F0047")
            AbrirMenuItem.Text = .LoadString("F0086")
            ExcluirMenuItem.Text = .LoadString("F0089")
            ImprimirMenuItem.Text = .LoadString("F0074")
            RegistosMenuItem.Text = .LoadString("F0198")
            Reg10MenuItem.Text = .LoadString("F0786")
            RegMesMenuItem.Text = .LoadString("F0787")
            RegAnoMenuItem.Text = .LoadString("F0788")
            RegTodosMenuItem.Text = .LoadString("F0660")
            ConjuntoMenuItem.Text = .LoadString("F0190")
            LimparFiltroMenuItem.Text = .LoadString("F0002")
        End With
        ' limpa a variavel
        CondImprimir = ""
        ' These Shared strings may still hold values from an earlier instance of this form, so
        ' they are cleared before CarregarObjecto rebuilds them for the current object.
        FiltroRegFuncionamento = ""
        ' Inicializar a ordem de impressão
        With OrdemImprimir
            ' The default report order (Cadap.DatAptReg ascending) matches the grid's initial sort
            ' on column 1 ascending, so the report and the grid start in the same order.
            ' ColumnClick keeps them in step afterwards.
            .Tabela = "Cadap"
            .Campo = "DatAptReg"
            .Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End With
        ' Inicializar a view do listview
        With LVRegFuncionamento
            ' criar las columnas do listview
            .View = View.Details
            ' The column order must match the subitem order in CarregarRegistos and the cases in
            ' ColumnClick. Index 0 holds the object code, 1 the date, 2 ObjRegAtu, 3 ObjRegPar, 4
            ' the unit, and 5 CodFunCnr.
            .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0104"), 120, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2462"), 80, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F2460"), 80, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0166"), 50, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0115", "F0300")), 100, HorizontalAlignment.Left)
            ' inicializar a ordem do Sort
            CSRegFuncionamento.SortColumn = 1
            ' Data = True makes the sorter compare column 1 as dates rather than as text, so
            ' formatted dates sort chronologically instead of alphabetically.
            CSRegFuncionamento.Data = True
            CSRegFuncionamento.Order = SortOrder.Ascending
            ' associar o "sorter" ao listview
            .ListViewItemSorter = CSRegFuncionamento
            ' The list is still empty here, so this call only attaches the sorter. Rows that
            ' CarregarRegistos adds later are resorted by it after the fill.
            .Sort()
            .Select()
            ' apresentar a imagem de sort
            .SetSortIcon(CSRegFuncionamento.SortColumn, CSRegFuncionamento.Order)
        End With
        ' abrir o primeiro objecto em lista
        AbrirObjecto()
        ' actualizar a forma do cursor
        Cursor = Cursors.[Default]
    End Sub
    ''' <summary>
    ''' The resize handler and the end of CarregarRegistos both call Funções.RedimListView, so the
    ''' column widths follow both the window size and the loaded content.
    ''' </summary>
    Private Sub RegFuncionamento_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Redimensiona as colunas do List View
        Funções.RedimListView(LVRegFuncionamento)
    End Sub
    ''' <summary>
    ''' The toolbar button and the menu item share this handler. A selected row is required because
    ''' AbrirRegisto acts on the selection.
    ''' </summary>
    Private Sub Abrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirMenuItem.Click, Abrir.Click
        ' abrir apenas quando existir um registo seleccionado
        If LVRegFuncionamento.SelectedItems.Count <> 0 Then
            AbrirRegisto()
        Else
            MsgBox(Funções.LoadString("F0792"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub
    ''' <summary>
    ''' The previous text is kept so that LostFocus can restore it when the user empties the box or
    ''' enters an object that cannot be loaded.
    ''' </summary>
    Private Sub CodObjecto_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodObjecto.GotFocus
        ' guarda o texto corrente em variável de memória
        Texto = CodObjecto.Text
        ' selecciona todo o texto do controlo
        CodObjecto.SelectAll()
    End Sub
    Private Sub CodObjecto_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Clearing Texto makes the LostFocus caused by moving focus to the grid treat any
            ' non-empty text as changed, so the typed code is always looked up. An empty box stays
            ' empty, because it is restored from the cleared Texto.
            Texto = ""
            NObjectos = False
            LVRegFuncionamento.Select()
        ElseIf e.KeyCode = Keys.F4 Then
            ' F4 opens the object picker, the same picker as the Objecto button.
            SeleccionarObjecto()
        End If
    End Sub
    ''' <summary>
    ''' Tag holds the object code and Text holds the display text. If Tag is "V01" and the box shows
    ''' "V01 - Van", Tag is kept. If the user types "V07", the text no longer starts with Tag, so
    ''' Tag becomes "V07" and VerificarObjecto looks it up.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus
        ' Caso o Codigo esteja bazio actualiza com o texto da variável da memória
        If CodObjecto.Text = "" Then
            CodObjecto.Text = Texto
        ElseIf CodObjecto.Text <> Texto Then
            ' guarda a ultima string introduzida manualmente
            If CodObjecto.Tag <> "" Then
                If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then CodObjecto.Tag = CodObjecto.Text
            Else
                CodObjecto.Tag = CodObjecto.Text
            End If
            ' The lookup is a manual change of object, so the grid must be rebuilt for that single
            ' object rather than keep a set filter.
            NObjectos = False
            ' verificar se o objecto existe na lista
            VerificarObjecto()
            ' restaurar o texto original do controlo
            If CodObjecto.Text = "" Then
                ' An empty box after the lookup means CarregarObjecto produced no text for the
                ' code. The old text is put back, and NObjectos is set so that the next period
                ' click reloads even if its option is already checked.
                CodObjecto.Text = Texto
                NObjectos = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' When the typed text stops starting with the stored code, the code is dropped. LostFocus then
    ''' takes the whole typed text as the new code instead of keeping the stale one.
    ''' </summary>
    Private Sub CodObjecto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.TextChanged
        ' coloca o Tag com "" caso o texto seja alterado
        If CodObjecto.Tag IsNot Nothing AndAlso Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then
            CodObjecto.Tag = ""
        End If
    End Sub
    Private Sub Conjunto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConjuntoMenuItem.Click, Conjunto.Click
        ' carregar o conjunto
        CarregarConjunto()
    End Sub
    Private Sub CMListagem_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMListagem.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        ' NoRato is Static, so it keeps its value between calls. It is reset after Show returns,
        ' so each new right-click goes through the same two-step cycle.
        If NoRato Then Exit Sub
        ' visualizar o menu de contexto
        NoRato = True
        CMListagem.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub
    Private Sub Data_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Data.Click
        ' invoca a função de calculo da data
        CalcularData()
    End Sub
    ''' <summary>
    ''' One handler paints a one-pixel CadetBlue frame for six output labels. sender is late-bound
    ''' and reads the width and height of whichever label raised the event. The size is reduced by
    ''' one so that the right and bottom edges stay inside the client area: a 100 × 20 label gets a
    ''' frame from 0,0 to 99,19.
    ''' </summary>
    Private Sub DataUltRegisto_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles OutputKm.Paint, OutputData.Paint, ObjContador.Paint, UltRegisto.Paint, FMD.Paint, DataUltRegisto.Paint
        ' cor do retângulo
        Dim Rect As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Drawing.Pens.CadetBlue, Rect)
    End Sub
    ''' <summary>
    ''' Deleting is gated by the same access code ("PAR006") as adding. When access is refused,
    ''' nothing else happens here.
    ''' </summary>
    Private Sub Excluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcluirMenuItem.Click, Excluir.Click
        ' testar o acesso
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR006", True) Then
            ' excluir apenas quando existir um registo seleccionado
            If LVRegFuncionamento.SelectedItems.Count <> 0 Then
                ExcluirRegisto()
            Else
                MsgBox(Funções.LoadString("F0792"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Printing needs at least one listed record. The message shown otherwise uses a
    ''' product-dependent resource key.
    ''' </summary>
    Private Sub Imprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImprimirMenuItem.Click, Imprimir.Click
        ' imprime apenas quando existir um registo
        If LVRegFuncionamento.Items.Count <> 0 Then
            ImprimirRegFuncionamento()
        Else
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1582", "F0843")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub
    Private Sub Incluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncluirMenuItem.Click, Incluir.Click
        ' testar o acesso
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR006", True) Then IncluirRegisto()
    End Sub
    ''' <summary>
    ''' Pressing Enter in the date input runs the reading projection. The Tera button calls the same
    ''' routine.
    ''' </summary>
    Private Sub InputData_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles InputData.KeyDown
        ' invoca a função de calculo da km
        If e.KeyCode = Keys.Enter Then CalcularKm()
    End Sub
    Private Sub InputKm_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InputKm.GotFocus
        ' selecciona o conteudo da edit box
        InputKm.SelectAll()
    End Sub
    Private Sub InputKm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles InputKm.KeyDown
        ' invoca a função de calculo da data
        If e.KeyCode = Keys.Enter Then CalcularData()
    End Sub
    ''' <summary>
    ''' Each typed character is passed through Funções.ValidarNumero, which can replace it.
    ''' CalcularData still checks the whole text with IsNumeric, because pasted text does not go
    ''' through KeyPress.
    ''' </summary>
    Private Sub InputKm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles InputKm.KeyPress
        ' forçar a indicação numérica
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub
    ''' <summary>
    ''' Returns from a set filter, or from an object missing from the main list, to the object at
    ''' position Reg in the main list or to the selected tree node. The filter button is disabled
    ''' again, and NObjectos is set to False so that CarregarObjecto rebuilds the single-object
    ''' query.
    ''' </summary>
    Private Sub LimparFiltro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimparFiltroMenuItem.Click, LimparFiltro.Click
        ' colocar a False
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False
        ' limpar os outputs
        OutputData.Text = ""
        OutputKm.Text = ""
        NObjectos = False
        ' limpa a variable para impressão
        CondImprimir = ""
        FiltroRegFuncionamento = ""
        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            ' cria uma variável com a listview
            With Principal.ListView
                ' In list mode the display text joins the first two columns of the main list item
                ' at Reg. For code "V01" with description "Van" it becomes "V01 - Van", and the
                ' item colour is copied.
                CodObjecto.Tag = If(.Items.Count <> 0, .Items(Reg).Text, "")
                CodObjecto.Text = If(.Items.Count <> 0, .Items(Reg).Text & " - " & .Items(Reg).SubItems(1).Text, "")
                CodObjecto.ForeColor = If(.Items.Count <> 0, .Items(Reg).ForeColor, SystemColors.WindowText)
                MoveFirst.Enabled = (.Items.Count <> 0)
                MoveLast.Enabled = (.Items.Count <> 0)
                MoveNext.Enabled = (.Items.Count <> 0)
                MovePrevious.Enabled = (.Items.Count <> 0)
                Registo.Enabled = (.Items.Count <> 0)
            End With
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            ' cria uma variável com a treeview
            With Principal.TVObj
                ' In tree mode a selected root node (level 0) does not count as an object. The
                ' code then comes from the node's Tag and the display text from the node's Text.
                CodObjecto.Tag = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, .SelectedNode.Tag, "")
                CodObjecto.Text = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, .SelectedNode.Text, "")
                CodObjecto.ForeColor = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, .SelectedNode.ForeColor, SystemColors.WindowText)
                MoveFirst.Enabled = (.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0)
                MoveLast.Enabled = (.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0)
                MoveNext.Enabled = (.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0)
                MovePrevious.Enabled = (.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0)
                Registo.Enabled = (.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0)
            End With
        End If
        ' carregar o objecto corrente
        CarregarObjecto(CodObjecto.Tag)
    End Sub
    ''' <summary>
    ''' Each column sets the comparison type for the grid sorter and the matching Cadap field for
    ''' the report order. Column 0 has no report field, so an empty Campo is passed to the print
    ''' dialog.
    ''' </summary>
    Private Sub LVRegFuncionamento_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVRegFuncionamento.ColumnClick
        OrdemImprimir.Tabela = "Cadap"
        ' função sort consoante a coluna
        Select Case e.Column
            Case 0
                CSRegFuncionamento.Data = False
                CSRegFuncionamento.Numeric = False
                OrdemImprimir.Campo = ""
            Case 1
                CSRegFuncionamento.Data = True
                CSRegFuncionamento.Numeric = False
                OrdemImprimir.Campo = "DatAptReg"
            Case 2
                CSRegFuncionamento.Data = False
                CSRegFuncionamento.Numeric = True
                OrdemImprimir.Campo = "ObjRegAtu"
            Case 3
                CSRegFuncionamento.Data = False
                CSRegFuncionamento.Numeric = True
                OrdemImprimir.Campo = "ObjRegPar"
            Case 4
                CSRegFuncionamento.Data = False
                CSRegFuncionamento.Numeric = False
                OrdemImprimir.Campo = "ObjRegUnd"
            Case 5
                CSRegFuncionamento.Data = False
                CSRegFuncionamento.Numeric = False
                OrdemImprimir.Campo = "CodFunCnr"
        End Select
        ' Determinar se a ordem é descendente ou ascendente. Se já estiver
        ' a fazer Sort anteriormente pela mesma coluna, altera a direcção do Sort.
        If (e.Column = CSRegFuncionamento.SortColumn) Then
            ' Reverse the current sort direction for this column.
            CSRegFuncionamento.Order = If(CSRegFuncionamento.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
            ' The report direction is flipped from its own previous value rather than copied from
            ' the grid. The two stay aligned because Load starts both ascending and every branch
            ' changes them together.
            OrdemImprimir.Ordem = If(OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder, CrystalDecisions.Shared.SortDirection.DescendingOrder, CrystalDecisions.Shared.SortDirection.AscendingOrder)
        Else
            ' Set the column number that is to be sorted; default to ascending.
            CSRegFuncionamento.SortColumn = e.Column
            CSRegFuncionamento.Order = SortOrder.Ascending
            OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End If
        ' Perform the sort with these new sort options.
        LVRegFuncionamento.ListViewItemSorter = CSRegFuncionamento
        LVRegFuncionamento.Sort()
        ' Apresentar o icone do sort
        LVRegFuncionamento.SetSortIcon(CSRegFuncionamento.SortColumn, CSRegFuncionamento.Order)
    End Sub
    Private Sub LVRegFuncionamento_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVRegFuncionamento.DoubleClick
        ' testar se existem artigos selecionados
        If LVRegFuncionamento.SelectedItems.Count <> 0 Then AbrirRegisto()
    End Sub
    ''' <summary>
    ''' Enter opens the selected record, the same action as a double-click.
    ''' </summary>
    Private Sub LVRegFuncionamento_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVRegFuncionamento.KeyDown
        ' testar se existem artigos selecionados
        If LVRegFuncionamento.SelectedItems.Count <> 0 AndAlso e.KeyCode = Keys.Enter Then AbrirRegisto()
    End Sub
    ''' <summary>
    ''' The grid holds records of several objects only while NObjectos is True, so only then does
    ''' selecting a row switch the header to that row's object. In single-object mode every row
    ''' belongs to the object already shown.
    ''' </summary>
    Private Sub LVRegFuncionamento_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVRegFuncionamento.SelectedIndexChanged
        ' Apresentar o objecto seleccionado na listview
        If NObjectos AndAlso LVRegFuncionamento.SelectedItems.Count <> 0 Then CarregarObjecto(LVRegFuncionamento.SelectedItems(0).Text)
    End Sub
    ''' <summary>
    ''' Moves to the first object of the main list, or to the first sibling of the selected tree
    ''' node. NObjectos becomes False, so CarregarObjecto reloads the grid for that object with the
    ''' current period option, and the clear-filter command is disabled. When Reg is already 0, the
    ''' only feedback is a beep.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        ' validar se o objecto já é o primeiro
        If Reg <> 0 Then
            ' atribuição da primeira validação
            Reg = 0
            NObjectos = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False
            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                ' cria uma variável com a listview
                With Principal.ListView
                    ' carrega o objecto corrente
                    CarregarObjecto(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                ' cria uma variável com a treeview
                With Principal.TVObj
                    ' In tree mode navigation uses the siblings of the selected node, which
                    ' matches how AbrirObjecto and VerificarObjecto compute TotalReg from the
                    ' Parent's Nodes.
                    Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If
    End Sub
    ''' <summary>
    ''' Jumps to index TotalReg - 1. With TotalReg 5 and Reg already 4, the command only beeps.
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        ' validar se o objecto já é o ultimo
        If Reg <> TotalReg - 1 Then
            ' atribuição da última validação
            Reg = TotalReg - 1
            NObjectos = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False
            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                ' cria uma variável com a listview
                With Principal.ListView
                    ' carrega o objecto corrente
                    CarregarObjecto(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                ' cria uma variável com a treeview
                With Principal.TVObj
                    Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If
    End Sub
    ''' <summary>
    ''' Advances one position: with Reg 2 and TotalReg 5, Reg becomes 3 and the label reads "4 / 5".
    ''' At the last position it beeps instead.
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        ' validar se o objecto já é o ultimo
        If Reg <> TotalReg - 1 Then
            ' atribuição do seguinte
            Reg += 1
            NObjectos = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False
            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                ' cria uma variável com a listview
                With Principal.ListView
                    ' carrega o objecto corrente
                    CarregarObjecto(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                ' cria uma variável com a treeview
                With Principal.TVObj
                    Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If
    End Sub
    ''' <summary>
    ''' Steps back one position, the mirror of MoveNext. At position 0 it beeps.
    ''' </summary>
    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        ' validar se o objecto já é o primeiro
        If Reg <> 0 Then
            ' atribuição do anterior
            Reg -= 1
            NObjectos = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False
            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                ' cria uma variável com a listview
                With Principal.ListView
                    ' carrega o objecto corrente
                    CarregarObjecto(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                ' cria uma variável com a treeview
                With Principal.TVObj
                    Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If
    End Sub
    Private Sub Objecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Objecto.Click
        ' seleccionar o objecto
        SeleccionarObjecto()
    End Sub
    ''' <summary>
    ''' "Or NObjectos" lets a click on the option that is already checked still reload, which is how
    ''' a set-filter view returns to the current object's records. "TOP 10 " ends with a space
    ''' because CarregarRegistos places it directly after "SELECT ".
    ''' </summary>
    Private Sub Reg10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Reg10.Click, Reg10MenuItem.Click
        If Reg10.Checked = False Or NObjectos Then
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
            Condição = ""
            ' carregar os registos
            CarregarObjecto(CodObjecto.Tag)
        End If
    End Sub
    Private Sub RegMes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegMes.Click, RegMesMenuItem.Click
        If RegMes.Checked = False Or NObjectos Then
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
            ' The lower bound is the first day of the current month, built as day-month-year text.
            ' For month 3 it is "1-3-" followed by the year. Funções.FData turns it into the SQL
            ' literal. DataReg is kept because CarregarObjecto rebuilds Condição and the report
            ' condition from it.
            DataReg = "1-" & CStr(Now.Month) & "-" & CStr(Now.Year)
            Condição = "AND Cadap.DatAptReg >= " & Funções.FData(DataReg) & " "
            ' carregar os registos
            CarregarObjecto(CodObjecto.Tag)
        End If
    End Sub
    Private Sub RegAno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegAno.Click, RegAnoMenuItem.Click
        If RegAno.Checked = False Or NObjectos Then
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
            ' The lower bound is the first day of the current year, "1-1-" followed by the year.
            ' The rest of the handling is as for the month option.
            DataReg = "1-1-" & CStr(Now.Year)
            Condição = "AND Cadap.DatAptReg >= " & Funções.FData(DataReg) & " "
            ' carregar os registos
            CarregarObjecto(CodObjecto.Tag)
        End If
    End Sub
    ''' <summary>
    ''' No TOP prefix and no date condition, so CarregarRegistos lists every 'A' and 'F' record of
    ''' the object.
    ''' </summary>
    Private Sub RegTodos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegTodos.Click, RegTodosMenuItem.Click
        If RegTodos.Checked = False Or NObjectos Then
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
            Condição = ""
            ' carregar os registos
            CarregarObjecto(CodObjecto.Tag)
        End If
    End Sub
    Private Sub Registos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Registos.Click
        ' mostrar o submenu dos registos
        Registos.ShowDropDown()
    End Sub
    Private Sub Tera_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tera.Click
        ' invoca a função de calculo da km
        CalcularKm()
    End Sub
    ''' <summary>
    ''' The current object is taken from the main list's selection, or the item at Reg (initially 0)
    ''' is selected when there is none. The object is then loaded. When the main list or tree is
    ''' empty, the header and grid are cleared, navigation is disabled, and the counter shows Reg
    ''' (not Reg + 1) over 0.
    ''' </summary>
    Public Sub AbrirObjecto()
        ' verificar se é para visualizar Lista ou Listview
        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            ' cria uma variável com a listview
            With Principal.ListView
                ' verifica o total de registos na listview
                TotalReg = .Items.Count
                ' verificar se a listview contem registos
                If TotalReg <> 0 Then
                    ' verifica a existencia de objectos selecionados
                    If .SelectedItems.Count <> 0 Then
                        Reg = .SelectedItems(0).Index
                    Else
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End If
                    Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                    ' carregar o objecto corrente
                    CarregarObjecto(.Items(Reg).Text)
                Else
                    CodObjecto.Tag = ""
                    CodObjecto.Text = ""
                    CodObjecto.ForeColor = SystemColors.WindowText
                    LVRegFuncionamento.Items.Clear()
                    Registo.Text = CStr(Reg) & " / " & CStr(TotalReg)
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False
                End If
            End With
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            ' cria uma variável com a treeview
            With Principal.TVObj
                ' verifica o total de conta na treeview
                If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then
                    TotalReg = .SelectedNode.Parent.Nodes.Count
                ' When no child node is selected, the count comes from the children of the first
                ' root. When that root has no children, TotalReg keeps its current value, which is
                ' 0 on the first load.
                ElseIf .Nodes(0).Nodes.Count <> 0 Then
                    TotalReg = .Nodes(0).Nodes.Count
                End If
                ' verificar se a treeview contem nodes
                If TotalReg <> 0 Then
                    ' atribui o node corrente
                    If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then
                        Node = .SelectedNode
                        Reg = .SelectedNode.Index
                    Else
                        ' Without a selected child, the child at position Reg of the first root is
                        ' selected, so the first open shows its first object.
                        .SelectedNode = .Nodes(0).Nodes(Reg)
                        .SelectedNode.EnsureVisible()
                        Node = .SelectedNode
                    End If
                    Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                    ' carregar o objecto corrente
                    CarregarObjecto(.SelectedNode.Tag)
                Else
                    CodObjecto.Tag = ""
                    CodObjecto.Text = ""
                    CodObjecto.ForeColor = SystemColors.WindowText
                    LVRegFuncionamento.Items.Clear()
                    Registo.Text = CStr(Reg) & " / " & CStr(TotalReg)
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
    ''' Shows the RegFunc form in "AbrirRegisto" mode for the selection. Afterwards only the
    ''' last-reading indicators are recomputed, and the grid rows are not reloaded here.
    ''' </summary>
    Public Sub AbrirRegisto()
        Dim RegFunc As New RegFunc With {.Tag = "AbrirRegisto"}
        RegFunc.ShowDialog()
        RegFunc.Dispose()
        LVRegFuncionamento.Select()
        LVRegFuncionamento.Focus()
        ActualizarIndicadores()
    End Sub
    ''' <summary>
    ''' Reads the newest 'A' or 'F' record of the object held in CodObjecto.Tag. UltRegisto.Tag
    ''' keeps the raw reading for arithmetic, and UltRegisto.Text keeps the formatted one.
    ''' Parque.ActualizarFMD is then called with RegObjecto. If the rate is 0, FMD shows "0" only
    ''' when both a last date and a last reading exist, and stays blank otherwise. A blank FMD makes
    ''' IsNumeric fail in CalcularData and CalcularKm, so they fall back or show a message.
    ''' </summary>
    Public Sub ActualizarIndicadores()
        Dim Consulta As String = String.Empty
        Dim Tabela As DataSet
        Dim Rst As DataRow
        DataUltRegisto.Text = ""
        UltRegisto.Tag = 0
        UltRegisto.Text = ""
        Consulta = "SELECT TOP 1 DatAptReg, ObjRegAtu " & _
                    "FROM Cadap " & _
                    "WHERE (CodTipReg = 'A' OR CodTipReg = 'F') " & _
                    "AND CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' " & _
                    "ORDER BY DatAptReg DESC"
        Tabela = Funções.BDSelect(Consulta)
        Try
            If Tabela.Tables.Count <> 0 Then
                If Tabela.Tables(0).Rows.Count <> 0 Then
                    Try
                        Rst = Tabela.Tables(0).Rows(0)
                        ' A null date or reading leaves its label empty and the numeric Tag at 0.
                        ' An empty date label makes the projections skip the last-reading path.
                        DataUltRegisto.Text = If(Rst.IsNull("DatAptReg"), "", CDate(Rst("DatAptReg")).ToString(Propriedades.DateFormat))
                        UltRegisto.Tag = If(Rst.IsNull("ObjRegAtu"), 0, Rst("ObjRegAtu"))
                        UltRegisto.Text = If(Rst.IsNull("ObjRegAtu"), "", Funções.FormatarNumero(Rst("ObjRegAtu")))
                        Rst = Nothing
                    Catch ex As Exception
                        Dim Erro As New Erro With {.Produto = Principal.Produto}
                        Erro.CodErro.Text = ex.Message
                        Erro.ShowDialog()
                    End Try
                End If
            End If
        Finally
            ' The DataSet is cleared and disposed in the Finally block, so it is released even
            ' when filling the labels fails.
            Tabela.Clear()
            Tabela.Dispose()
        End Try
        ' actualizar o fmd do veículo
        Parque.ActualizarFMD(RegObjecto)
        ' mostrar o fmd do veículo
        If RegObjecto.FMD = 0 Then
            FMD.Text = If(DataUltRegisto.Text <> "" And UltRegisto.Text <> "", CStr(RegObjecto.FMD), "")
        Else
            FMD.Text = CStr(RegObjecto.FMD)
        End If
    End Sub
    ''' <summary>
    ''' Projects the date on which the object reaches the reading typed in InputKm. A reading at or
    ''' above the last one is extrapolated forward from the last record using FMD. A lower reading
    ''' is interpolated between the nearest stored readings below and above it. When no readings
    ''' exist, the projection runs from the object date and RegTotal, but only when CalcRegistos is
    ''' False.
    ''' </summary>
    Public Sub CalcularData()
        Dim Consulta As String = String.Empty
        Dim DataEstimada As Date = Date.MaxValue
        Dim Data1 As Date = Date.MaxValue
        Dim Data2 As Date = Date.MaxValue
        Dim FMDCalc As Double = 0
        Dim Km1 As Double = 0
        Dim Km2 As Double = 0
        Dim Interv As TimeSpan = TimeSpan.Zero
        ' verificar se o valor inscrito é numérico
        If Not IsNumeric(InputKm.Text) Then
            OutputData.Text = ""
            InputKm.SelectAll()
            InputKm.Focus()
        Else
            ' calcular a data estimada
            If IsDate(DataUltRegisto.Text) And IsNumeric(UltRegisto.Tag) And IsNumeric(FMD.Text) Then
                ' verifica se a km Instroduzida é superior ao Ult. Registo
                If CDbl(InputKm.Text) >= CDbl(UltRegisto.Tag) Then
                    ' só calcula a data se o FMD não for nulo
                    If CDbl(FMD.Text) <> 0 Then
                        ' calcular a data do valor inscrito
                        DataEstimada = CDate(DataUltRegisto.Text)
                        Try
                            ' calcular a data da projecção
                            DataEstimada = DataEstimada.AddDays((CDbl(InputKm.Text) - CDbl(UltRegisto.Tag)) / CDbl(FMD.Text))
                        Catch ex As Exception
                            DataEstimada = Date.MaxValue
                        End Try
                        OutputData.Text = DataEstimada.ToString(Propriedades.DateFormat)
                    Else
                        ' A zero rate never reaches the reading, so the largest representable date
                        ' is shown instead of dividing by zero.
                        OutputData.Text = Date.MaxValue.ToString(Propriedades.DateFormat)
                    End If
                    Exit Sub
                Else
                    ' apurar as datas dos objectos entre os quais existe o registo de velocímetro
                    Consulta = "SELECT TOP 1 DatAptReg, ObjRegAtu " & _
                                "FROM Cadap " & _
                                "WHERE (CodTipReg = 'F' OR CodTipReg = 'A') " & _
                                "AND CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' " & _
                                "AND ObjRegAtu <= " & CDbl(InputKm.Text).ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & _
                                "ORDER BY ObjRegAtu DESC, DatAptReg"
                    Using RstCadap As DataSet = Funções.BDSelect(Consulta)
                        ' preencher o rowset com a consulta da componente
                        If RstCadap.Tables.Count <> 0 Then
                            If RstCadap.Tables(0).Rows.Count <> 0 Then
                                Try
                                    Dim Rst As DataRow = RstCadap.Tables(0).Rows(0)
                                    ' apurar dados de interesse
                                    Data1 = If(Not Rst.IsNull("DatAptReg"), CDate(Rst("DatAptReg")), Date.MaxValue)
                                    Km1 = If(Not Rst.IsNull("ObjRegAtu"), CDbl(Rst("ObjRegAtu")), 0)
                                    Rst = Nothing
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                        RstCadap.Clear()
                    End Using
                    ' apurar as datas dos objectos entre os quais existe o registo de velocímetro
                    Consulta = "SELECT TOP 1 DatAptReg, ObjRegAtu " & _
                                "FROM Cadap " & _
                                "WHERE (CodTipReg = 'F' OR CodTipReg = 'A') " & _
                                "AND CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' " & _
                                "AND ObjRegAtu >= " & CDbl(InputKm.Text).ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & _
                                "ORDER BY ObjRegAtu, DatAptReg DESC"
                    Using RstCadap As DataSet = Funções.BDSelect(Consulta)
                        ' preencher o rowset com a consulta da componente
                        If RstCadap.Tables.Count <> 0 Then
                            If RstCadap.Tables(0).Rows.Count <> 0 Then
                                Try
                                    Dim Rst As DataRow = RstCadap.Tables(0).Rows(0)
                                    ' apurar dados de interesse
                                    Data2 = If(Not Rst.IsNull("DatAptReg"), CDate(Rst("DatAptReg")), Date.MaxValue)
                                    Km2 = If(Not Rst.IsNull("ObjRegAtu"), CDbl(Rst("ObjRegAtu")), 0)
                                    Rst = Nothing
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                        RstCadap.Clear()
                    End Using
                    ' apurar a km nesta data entre os dois registos
                    If Data1 <> Date.MaxValue And Data2 <> Date.MaxValue Then
                        Interv = Data2 - Data1
                        ' The local rate is the slope between the two bracketing records. With
                        ' 8,000 on day D1 and 9,000 ten days later the rate is 100, so an input of
                        ' 8,500 gives D1 + 5. If both records share the same date, the rate is 0
                        ' and the maximum date is shown.
                        FMDCalc = If(Interv.TotalDays <> 0, (Km2 - Km1) / Interv.TotalDays, 0)
                        ' só calcula a data se o FMD não for nulo
                        If FMDCalc <> 0 Then
                            ' calcular a data do valor inscrito
                            DataEstimada = Data1
                            Try
                                ' calcular a data da projecção
                                DataEstimada = DataEstimada.AddDays((CDbl(InputKm.Text) - Km1) / FMDCalc)
                            Catch ex As Exception
                                DataEstimada = Date.MaxValue
                            End Try
                            OutputData.Text = DataEstimada.ToString(Propriedades.DateFormat)
                        Else
                            OutputData.Text = Date.MaxValue.ToString(Propriedades.DateFormat)
                        End If
                        Exit Sub
                    ElseIf Data2 <> Date.MaxValue Then
                        ' With only a reading above the input, the count is assumed to start at 0
                        ' on the object date (RegObjecto.DatObjecto). The rate is Km2 divided by
                        ' the days since then. When neither bracket is found, OutputData keeps its
                        ' previous text.
                        Interv = Data2 - RegObjecto.DatObjecto
                        FMDCalc = If(Interv.TotalDays <> 0, Km2 / Interv.TotalDays, 0)
                        ' só calcula a data se o FMD não for nulo
                        If FMDCalc <> 0 Then
                            ' calcular a data do valor inscrito
                            DataEstimada = RegObjecto.DatObjecto
                            Try
                                ' calcular a data da projecção
                                DataEstimada = DataEstimada.AddDays(CDbl(InputKm.Text) / FMDCalc)
                            Catch ex As Exception
                                DataEstimada = Date.MaxValue
                            End Try
                            OutputData.Text = DataEstimada.ToString(Propriedades.DateFormat)
                        Else
                            OutputData.Text = Date.MaxValue.ToString(Propriedades.DateFormat)
                        End If
                        Exit Sub
                    End If
                End If
            ElseIf Not RegObjecto.CalcRegistos And IsNumeric(FMD.Text) Then
                ' só calcula a data se o FMD não for nulo
                If CDbl(FMD.Text) <> 0 Then
                    ' calcular a data do valor inscrito
                    DataEstimada = RegObjecto.DatObjecto
                    Try
                        ' calcular a data da projecção
                        DataEstimada = DataEstimada.AddDays((CDbl(InputKm.Text) - RegObjecto.RegTotal) / CDbl(FMD.Text))
                    Catch ex As Exception
                        DataEstimada = Date.MaxValue
                    End Try
                    OutputData.Text = DataEstimada.ToString(Propriedades.DateFormat)
                Else
                    OutputData.Text = Date.MaxValue.ToString(Propriedades.DateFormat)
                End If
            Else
                ' No usable source for a projection: the output is cleared and message "F0844" is
                ' shown.
                OutputData.Text = ""
                MsgBox(Funções.LoadString("F0844"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Projects the reading on the date chosen in InputData, the inverse of CalcularData. A date on
    ''' or after the last record is extrapolated with FMD. An earlier date is interpolated between
    ''' the stored records just before and just after it. Without records, the projection runs from
    ''' the object date and RegTotal when CalcRegistos is False.
    ''' </summary>
    Public Sub CalcularKm()
        Dim Consulta As String = String.Empty
        Dim Data1 As Date = Date.MaxValue
        Dim Data2 As Date = Date.MaxValue
        Dim FMDCalc As Double = 0
        Dim Km1 As Double = 0
        Dim Km2 As Double = 0
        Dim KmEstimado As Double = 0
        Dim Interv As TimeSpan = TimeSpan.Zero
        ' verificar se o valor inscrito é uma data
        If Not IsDate(InputData.DateValue) Then
            OutputKm.Text = ""
            InputData.SelectAll()
            InputData.Focus()
            Exit Sub
        End If
        ' calcular a km estimada
        If IsDate(DataUltRegisto.Text) And IsNumeric(UltRegisto.Tag) And IsNumeric(FMD.Text) Then
            ' verificar se a Data Estimada é superior à Data Ult. Registo
            If CDate(InputData.DateValue) >= CDate(DataUltRegisto.Text) Then
                ' Calcular Km corrente existente no Ult. Registo entre a Data do Registo e a Data Estimada
                Interv = CDate(InputData.DateValue) - CDate(DataUltRegisto.Text)
                ' calcular Km na Data Estimada
                KmEstimado = CDbl(UltRegisto.Tag) + Interv.TotalDays * CDbl(FMD.Text)
                ' mostrar o valor calculado
                OutputKm.Text = Funções.FormatarNumero(KmEstimado)
            Else
                ' apurar as datas dos objectos entre os quais existe o registo de velocímetro
                Consulta = "SELECT TOP 1 DatAptReg, ObjRegAtu " & _
                            "FROM Cadap " & _
                            "WHERE (CodTipReg = 'F' OR CodTipReg = 'A') " & _
                            "AND CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' " & _
                            "AND DatAptReg <= " & Funções.FData(InputData.DateValue) & " " & _
                            "ORDER BY DatAptReg DESC, ObjRegAtu DESC"
                Using RstCadap As DataSet = Funções.BDSelect(Consulta)
                    ' preencher o rowset com a consulta da componente
                    If RstCadap.Tables.Count <> 0 Then
                        If RstCadap.Tables(0).Rows.Count <> 0 Then
                            Try
                                Dim Rst As DataRow = RstCadap.Tables(0).Rows(0)
                                ' apurar dados de interesse
                                Data1 = If(Not Rst.IsNull("DatAptReg"), CDate(Rst("DatAptReg")), Date.MaxValue)
                                Km1 = If(Not Rst.IsNull("ObjRegAtu"), CDbl(Rst("ObjRegAtu")), 0)
                                Rst = Nothing
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                    RstCadap.Clear()
                End Using
                ' apurar as datas dos objectos entre os quais existe o registo de velocímetro
                Consulta = "SELECT TOP 1 DatAptReg, ObjRegAtu " & _
                            "FROM Cadap " & _
                            "WHERE (CodTipReg = 'F' OR CodTipReg = 'A') " & _
                            "AND CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' " & _
                            "AND DatAptReg >= " & Funções.FData(InputData.DateValue) & " " & _
                            "ORDER BY DatAptReg, ObjRegAtu"
                Using RstCadap As DataSet = Funções.BDSelect(Consulta)
                    ' preencher o rowset com a consulta da componente
                    If RstCadap.Tables.Count <> 0 Then
                        If RstCadap.Tables(0).Rows.Count <> 0 Then
                            Try
                                Dim Rst As DataRow = RstCadap.Tables(0).Rows(0)
                                ' apurar dados de interesse
                                Data2 = If(Not Rst.IsNull("DatAptReg"), CDate(Rst("DatAptReg")), Date.MaxValue)
                                Km2 = If(Not Rst.IsNull("ObjRegAtu"), CDbl(Rst("ObjRegAtu")), 0)
                                Rst = Nothing
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                    RstCadap.Clear()
                End Using
                ' apurar a km nesta data entre os dois registos
                If Data1 <> Date.MaxValue And Data2 <> Date.MaxValue Then
                    Interv = Data2 - Data1
                    ' The rate is the slope between the two records, and the elapsed days from
                    ' Data1 are applied to it. When both queries return the same record, the
                    ' interval is 0, the rate is 0, and the result is simply Km1.
                    FMDCalc = If(Interv.TotalDays <> 0, (Km2 - Km1) / Interv.TotalDays, 0)
                    Interv = CDate(InputData.DateValue) - Data1
                    KmEstimado = Km1 + Interv.TotalDays * FMDCalc
                ElseIf Data2 <> Date.MaxValue Then
                    ' With only a later record, counting starts from 0 at the object date,
                    ' mirroring CalcularData. When neither record is found, KmEstimado stays 0.
                    Interv = Data2 - RegObjecto.DatObjecto
                    FMDCalc = If(Interv.TotalDays <> 0, Km2 / Interv.TotalDays, 0)
                    Interv = CDate(InputData.DateValue) - RegObjecto.DatObjecto
                    KmEstimado = Interv.TotalDays * FMDCalc
                End If
                ' A negative estimate, such as one for a date before the object date, is shown as
                ' 0.
                KmEstimado = If(KmEstimado > 0, KmEstimado, 0)
                ' mostrar o resultado
                OutputKm.Text = Funções.FormatarNumero(KmEstimado)
            End If
        ElseIf Not RegObjecto.CalcRegistos And IsNumeric(FMD.Text) Then
            ' Without a dated last reading, the estimate starts from RegTotal at the object date
            ' and adds the days elapsed times FMD.
            Interv = CDate(InputData.DateValue) - RegObjecto.DatObjecto
            KmEstimado = RegObjecto.RegTotal + Interv.TotalDays * CDbl(FMD.Text)
            OutputKm.Text = Funções.FormatarNumero(KmEstimado)
        Else
            OutputKm.Text = ""
            MsgBox(Funções.LoadString("F0844"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub
    ''' <summary>
    ''' Applies the set-filter dialog. Three parallel filters are built: Tipo restricts the Objectos
    ''' subquery, Cond restricts Cadap rows, and CondImprimir carries the same rules in
    ''' report-formula syntax ({Table.Field}). The grid is then filled with the records of all
    ''' matching objects, navigation is disabled, and the clear-filter command becomes the way back
    ''' to single-object mode.
    ''' </summary>
    Public Sub CarregarConjunto()
        Dim Cond As String = String.Empty
        Dim Tipo As String = String.Empty
        If FConjuntoRegFuncionamento.ShowDialog = DialogResult.OK Then
            With LVRegFuncionamento
                ' limpar os itens da listview
                .Items.Clear()
                CodObjecto.Tag = ""
                CodObjecto.Text = ""
                CodObjecto.ForeColor = SystemColors.WindowText
                If Principal.ModoVisualizacao = "DMM" Then
                    ' The boolean literal depends on the engine in Propriedades.MotorBD: "JET"
                    ' compares with True and "SQL" compares with 1.
                    If Propriedades.MotorBD = "JET" Then
                        Tipo = "WHERE FlgActivo = True AND ObjEime__ = True "
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        Tipo = "WHERE FlgActivo = 1 AND ObjEime__ = 1 "
                    End If
                    CondImprimir = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjEime__} = True "
                ElseIf Principal.ModoVisualizacao = "Parque" Then
                    If Propriedades.MotorBD = "JET" Then
                        Tipo = "WHERE FlgActivo = True "
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        Tipo = "WHERE FlgActivo = 1 "
                    End If
                    CondImprimir = "AND {Objectos.FlgActivo} = True "
                ElseIf Principal.ModoVisualizacao = "Viatura" Then
                    If Propriedades.MotorBD = "JET" Then
                        Tipo = "WHERE FlgActivo = True AND ObjFrota_ = True "
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        Tipo = "WHERE FlgActivo = 1 AND ObjFrota_ = 1 "
                    End If
                    CondImprimir = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjFrota_} = True "
                End If
                ' verificar se esta a fazer login por cencusto ou cliente
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    ' A cost-centre login matches the code itself or a LIKE pattern that
                    ' ToChildTree builds from the code plus a dot. The report condition uses
                    ' ToChildTreePrint for the same pattern.
                    Tipo &= "AND FlgTipEnt = 'I' AND (CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR CodCenCst LIKE '" & CStr(Funções.FixString(Principal.LoginEntidade.CodeText & ".")).ToChildTree & "') "
                    Cond = "AND Cadap.FlgTipEnt = 'I' AND (Cadap.CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR Cadap.CodCenCSt LIKE '" & CStr(Funções.FixString(Principal.LoginEntidade.CodeText & ".")).ToChildTree & "') "
                    ' string para mostrar os parametros utilizados na impressão do Report
                    CondImprimir &= "AND {Objectos.FlgTipEnt} = 'I' AND ({Objectos.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Objectos.CodCenCst} LIKE '" & CStr(Funções.FixString(Principal.LoginEntidade.CodeText & ".")).ToChildTreePrint & "') AND {Cadap.FlgTipEnt} = 'I' AND ({Cadap.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Cadap.CodCenCst} LIKE '" & CStr(Funções.FixString(Principal.LoginEntidade.CodeText & ".")).ToChildTreePrint & "') "
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Tipo &= "AND FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
                    Cond = "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
                    ' string para mostrar os parametros utilizados na impressão do Report
                    CondImprimir &= "AND {Objectos.FlgTipEnt} = 'E' AND {Objectos.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' AND {Cadap.FlgTipEnt} = 'E' AND {Cadap.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
                ElseIf Principal.Utilizador.NroEntidades <> 0 Then
                    ' For users with entity lists, TipoEntidade "I" limits rows to their cost
                    ' centres, "E" to their clients, and "A" to either one. Each check uses a
                    ' subquery on CencustoFunc or ClienteFunc keyed by the user's CodFuncionario.
                    If Principal.Utilizador.TipoEntidade = "I" Then
                        Tipo &= "AND FlgTipEnt = 'I' AND (CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                        Cond = "AND Cadap.FlgTipEnt = 'I' AND (Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                        ' string para mostrar os parametros utilizados na impressão do Report
                        CondImprimir &= "AND {Objectos.FlgTipEnt} = 'I' AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') AND {Cadap.FlgTipEnt} = 'I' AND ({CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                    ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                        Tipo &= "AND FlgTipEnt = 'E' AND (CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                        Cond = "AND Cadap.FlgTipEnt = 'E' AND (Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                        ' string para mostrar os parametros utilizados na impressão do Report
                        CondImprimir &= "AND {Objectos.FlgTipEnt} = 'E' AND ({ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') AND {Cadap.FlgTipEnt} = 'E' AND ({ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                    ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                        Tipo &= "AND ((CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) OR (CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "'))) "
                        Cond = "AND ((Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) OR (Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "'))) "
                        ' string para mostrar os parametros utilizados na impressão do Report
                        CondImprimir &= "AND (({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR ({ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) AND (({CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR ({ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                    End If
                End If
                ' filtrar apenas que os objectos têm acesso o utilizador
                If Principal.Utilizador.NroSistemas <> 0 Then
                    Tipo &= "AND (CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                    ' string para mostrar os parametros utilizados na impressão do Report
                    CondImprimir &= "AND ({SistemasFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                End If
                ' Obtem a condição da form
                CondImprimir &= FConjuntoRegFuncionamento.CondImprimir
                ' The dialog's own condition and caption are appended last, so the report shows
                ' the access restrictions followed by the user's choices.
                FiltroRegFuncionamento = FConjuntoRegFuncionamento.FiltroRegFuncionamento
                ' impedir que os eventos da listview sejam executados
                NObjectos = True
                ' invoca o preenchimento da listview
                CarregarRegistos("AND Cadap.CodObjeto IN (SELECT CodObjeto FROM Objectos " & Tipo & ") " & Cond & FConjuntoRegFuncionamento.Condição)
                If .Items.Count <> 0 Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                    ' With NObjectos True, this call only refreshes the header and indicators for
                    ' the first row's object.
                    CarregarObjecto(.Items(0).Text)
                Else
                    ' With no rows, ActualizarIndicadores still runs with the now empty
                    ' CodObjecto.Tag, so its query matches no object and the labels end up blank.
                    ActualizarIndicadores()
                    OutputKm.Text = ""
                    OutputData.Text = ""
                End If
                LimparFiltro.Enabled = True
                LimparFiltroMenuItem.Enabled = True
                MoveFirst.Enabled = False
                MoveNext.Enabled = False
                MoveLast.Enabled = False
                MovePrevious.Enabled = False
                Registo.Enabled = False
            End With
        End If
    End Sub
    ''' <summary>
    ''' The object record is filled through the Funções.CarregarObjecto overload that matches the
    ''' login: by cost centre ("I"), by client ("E"), or by user. The display, the units and the
    ''' counter object are set, and then the indicators are refreshed. Unless NObjectos is True, the
    ''' access condition, the period condition, the report condition and the filter caption are
    ''' rebuilt, and the grid is reloaded for this one object.
    ''' </summary>
    Public Sub CarregarObjecto(ByVal Objecto As String)
        Dim Condicao As String = String.Empty
        ' carrega os dados do objecto
        With RegObjecto
            .CodObjecto = Objecto
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                ' carrega o objecto
                Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                ' carrega o objecto
                Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
            Else
                ' carrega o objecto
                Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
            End If
            ' actualiza o Output data e km caso o objecto estaja diferente do tag
            If .CodObjecto <> "" And CodObjecto.Tag <> .CodObjecto Then
                OutputData.Text = ""
                OutputKm.Text = ""
            End If
            ' visualizar os dados do objecto
            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
            ' Registos ou FRAH
            LBFMD.Text = Funções.LoadString(If(.CalcRegistos, "F0789", "F0794")) & ":"
            ' mostra o FMD e o Ult Registo
            UltRegistoUnd.Text = .UndFuncionamento
            Und1.Text = .UndFuncionamento
            Und2.Text = .UndFuncionamento
            ' The rate unit is the working unit followed by "/d", and stays empty when the object
            ' has no unit.
            FMDUnd.Text = If(UltRegistoUnd.Text <> "", UltRegistoUnd.Text + "/d", "")
            ' obter os dados do objecto contador
            If .CodObjectoContador <> "" Then
                RegObjectoContador.CodObjecto = .CodObjectoContador
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    ' carrega o objecto
                    Funções.CarregarObjecto(RegObjectoContador, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    ' carrega o objecto
                    Funções.CarregarObjecto(RegObjectoContador, "E", Principal.LoginEntidade.CodeText)
                Else
                    ' carrega o objecto
                    Funções.CarregarObjecto(RegObjectoContador, Principal.Utilizador)
                End If
                ObjContador.Text = RegObjectoContador.Texto.ToUpper
            Else
                ObjContador.Text = ""
            End If
            ' actualizar os indicadores
            ActualizarIndicadores()
            If Not NObjectos Then
                ' limpa a variable para impressão
                CondImprimir = ""
                ' verifica se o login é por cencusto ou cliente para condição
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Condicao = "AND Cadap.FlgTipEnt = 'I' AND (Cadap.CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR Cadap.CodCenCSt LIKE '" & CStr(Funções.FixString(Principal.LoginEntidade.CodeText & ".")).ToChildTree & "') "
                    ' string para mostrar os parametros utilizados na impressão do Report
                    CondImprimir = "AND {Cadap.FlgTipEnt} = 'I' AND ({Cadap.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Cadap.CodCenCst} LIKE '" & CStr(Funções.FixString(Principal.LoginEntidade.CodeText & ".")).ToChildTreePrint & "') "
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Condicao = "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
                    ' string para mostrar os parametros utilizados na impressão do Report
                    CondImprimir = "AND {Cadap.FlgTipEnt} = 'E' AND {Cadap.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
                ElseIf Principal.Utilizador.NroEntidades <> 0 Then
                    If Principal.Utilizador.TipoEntidade = "I" Then
                        Condicao = "AND Cadap.FlgTipEnt = 'I' AND Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                        ' string para mostrar os parametros utilizados na impressão do Report
                        CondImprimir = "AND {Cadap.FlgTipEnt} = 'I' AND {CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
                    ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                        Condicao = "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                        ' string para mostrar os parametros utilizados na impressão do Report
                        CondImprimir = "AND {Cadap.FlgTipEnt} = 'E' AND {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
                    ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                        Condicao = "AND ((Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) OR (Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "'))) "
                        ' string para mostrar os parametros utilizados na impressão do Report
                        CondImprimir = "AND (({CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR ({ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                    End If
                End If
                If CodObjecto.Tag <> "" Then
                    ' string para mostrar os parametros utilizados na impressão do Report
                    CondImprimir &= "AND {Cadap.CodObjeto} = '" & Funções.FixString(CodObjecto.Tag) & "' "
                    ' The report caption is a product-dependent prefix followed by the object
                    ' text, plus a second line that names the chosen period.
                    FiltroRegFuncionamento = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1583", "F0845")) & " " & CodObjecto.Text
                    ' apresenta o registo corrente e abre o objecto corrente
                    If Reg10.Checked Then
                        NRegistos = "TOP 10 "
                        Condição = ""
                        FiltroRegFuncionamento &= Environment.NewLine & Funções.LoadString("F0786")
                    ElseIf RegMes.Checked Then
                        NRegistos = ""
                        Condição = "AND Cadap.DatAptReg >= " & Funções.FData(DataReg) & " "
                        ' string para mostrar os parametros utilizados na impressão do Report
                        CondImprimir = CondImprimir & "AND {Cadap.DatAptReg} >= " & Funções.FImpData(DataReg) & " "
                        FiltroRegFuncionamento &= Environment.NewLine & Funções.LoadString("F0787")
                    ElseIf RegAno.Checked Then
                        NRegistos = ""
                        Condição = "AND Cadap.DatAptReg >= " & Funções.FData(DataReg) & " "
                        ' string para mostrar os parametros utilizados na impressão do Report
                        CondImprimir = CondImprimir & "AND {Cadap.DatAptReg} >= " & Funções.FImpData(DataReg) & " "
                        FiltroRegFuncionamento &= Environment.NewLine & Funções.LoadString("F0788")
                    ElseIf RegTodos.Checked Then
                        NRegistos = ""
                        Condição = ""
                        FiltroRegFuncionamento &= Environment.NewLine & Funções.LoadString("F0651")
                    End If
                End If
                ' carregar os registos
                CarregarRegistos("AND Cadap.CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' " & Condicao & Condição)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Fills the grid from Cadap rows of type 'A' or 'F' that meet the given condition, newest
    ''' first, so a "TOP 10 " prefix keeps the ten most recent. In single-object mode with a TOP
    ''' prefix, CondImprimir gets the exact row keys, because a report cannot express TOP. Column
    ''' widths, the status count and the selection of the first row are set afterwards.
    ''' </summary>
    Public Sub CarregarRegistos(ByVal Condicao As String)
        Dim Consulta As String
        Dim TempItems As New List(Of ListViewItem)
        Me.Cursor = Cursors.WaitCursor
        ' limpar os itens da listview
        LVRegFuncionamento.Items.Clear()
        ' The sorter is detached and BeginUpdate is called so the rows are not sorted and redrawn
        ' one at a time while they are added. DoEvents lets the cleared status and the wait cursor
        ' paint before the query runs.
        LVRegFuncionamento.ListViewItemSorter = Nothing
        LVRegFuncionamento.BeginUpdate()
        StatusLabel.Text = ""
        Application.DoEvents()
        ' carrega os registos com a condição
        Consulta = "SELECT " & NRegistos & "Cadap.CodObjeto, Objectos.ObjRegUnd, Cadap.UltAptReg, " & _
                       "Cadap.DatAptReg, Cadap.ObjRegAtu, Cadap.ObjRegPar, Cadap.CodFunCnr " & _
                       "FROM " & _
                       "(Cadap LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) " & _
                       "WHERE (Cadap.CodTipReg = 'A' OR Cadap.CodTipReg = 'F') " & Condicao & _
                       " ORDER BY Cadap.DatAptReg DESC"
        Using Tabela As DataSet = Funções.BDSelect(Consulta)
            If Tabela.Tables.Count <> 0 Then
                Dim CondImprimirInicial As String = CondImprimir
                Try
                    ' The key list starts with "AND (" and each row adds its UltAptReg. Rows with
                    ' keys 12 and 15 give "AND ({Cadap.UltAptReg} = 12 OR {Cadap.UltAptReg} = 15)
                    ' ". The first key skips "OR " because the text still ends with "AND (".
                    If NRegistos <> "" And Not NObjectos Then
                        CondImprimir &= "AND ("
                    End If
                    ' preencher o rowset com a consulta da Cadap
                    For Each Rst As DataRow In Tabela.Tables(0).Rows
                        ' carrega o Reg.Func
                        Dim ListLine As New ListViewItem With {.Tag = If(Not Rst.IsNull("UltAptReg"), Rst("UltAptReg"), "")}
                        If NRegistos <> "" And Not NObjectos Then
                            CondImprimir &= (If(CondImprimir.EndsWith("AND ("), "", "OR ") & "{Cadap.UltAptReg} = " & ListLine.Tag & " ")
                        End If
                        ListLine.Text = If(Not Rst.IsNull("CodObjeto"), Rst("CodObjeto"), "")
                        ' The date column appends " HH:mm" to the configured date format. The
                        ' sorter parses this text because SortColumn 1 is flagged as Data.
                        ListLine.SubItems.Add(If(Rst.IsNull("DatAptReg"), "", CDate(Rst("DatAptReg")).ToString(Propriedades.DateFormat & " HH:mm")))
                        ListLine.SubItems.Add(If(Not Rst.IsNull("ObjRegAtu"), Funções.FormatarNumero(Rst("ObjRegAtu")), 0))
                        ' When ObjRegPar is null, the column falls back to ObjRegAtu, and to 0
                        ' when that is null too.
                        If Not Rst.IsNull("ObjRegPar") Then
                            ListLine.SubItems.Add(Funções.FormatarNumero(Rst("ObjRegPar")))
                        ElseIf Not Rst.IsNull("ObjRegAtu") Then
                            ListLine.SubItems.Add(Funções.FormatarNumero(Rst("ObjRegAtu")))
                        Else
                            ListLine.SubItems.Add(0)
                        End If
                        ListLine.SubItems.Add(If(Not Rst.IsNull("ObjRegUnd"), Rst("ObjRegUnd"), ""))
                        ListLine.SubItems.Add(If(Not Rst.IsNull("CodFunCnr"), Rst("CodFunCnr"), ""))
                        ' adicionar à lista temporária
                        TempItems.Add(ListLine)
                    Next Rst
                    ' Atribui o conteudo dos items na listview
                    LVRegFuncionamento.Items.AddRange(TempItems.ToArray)
                    If NRegistos <> "" And Not NObjectos Then
                        ' Trim removes the trailing space of the last key before ") " is added.
                        ' With no rows the result is "AND () ", which the Contains check below
                        ' removes.
                        CondImprimir = CondImprimir.Trim & ") "
                    End If
                Catch ex As Exception
                    ' On a failure while filling, CondImprimir goes back to its value before the
                    ' key list began, so the report never receives a half-built list.
                    CondImprimir = CondImprimirInicial
                    Dim Erro As New Erro With {.Produto = Principal.Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
            End If
            Tabela.Clear()
        End Using
        ' tratar a impressão nas listagens
        If CondImprimir.Contains("AND ()") Then CondImprimir = CondImprimir.Replace("AND ()", "")
        With LVRegFuncionamento
            ' The sorter is reattached and applied before EndUpdate. The query order (newest
            ' first) is therefore replaced by the current column sort before anything is shown.
            .ListViewItemSorter = CSRegFuncionamento
            .Sort()
            .EndUpdate()
            ' visualiza o primeiro objecto
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            StatusLabel.Text = If(.Items.Count <> 0, CStr(.Items.Count & " " & Funções.LoadString("F0198")), "")
            .Focus()
            .Select()
        End With
        ' Redimensiona as colunas do List View
        Funções.RedimListView(LVRegFuncionamento)
        ' actualizar a forma do cursor
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Deletes the selected Cadap record. Stored records (FlgArmaze) are refused, and type 'A'
    ''' records require access code "PAR007". After deletion the related cost entries are updated,
    ''' the yearly register is recalculated around the record's year, the DatUltTfc fields linked
    ''' through TempoFunc are written, and the background calculation is started. The local
    ''' RegObjecto shadows the field of the same name, so the displayed object record is not changed
    ''' by this routine.
    ''' </summary>
    Public Sub ExcluirRegisto()
        Dim NAno As Integer = -1
        Dim CodGastos As String = String.Empty
        Dim CodTipReg As String = String.Empty
        Dim Consulta As String = String.Empty
        Dim RegObjecto As New Functions.Objecto
        Dim FlgArmaze As Boolean = False
        ' excluir o registo da listview
        With LVRegFuncionamento
            ' The Integer count is converted to Boolean, so any nonzero count counts as having a
            ' selection.
            If .SelectedItems.Count Then
                ' verificar se o registo é armazenado
                Consulta = "SELECT CodGastos, CodTipReg, DatAptReg, FlgArmaze FROM Cadap WHERE UltAptReg = " & .SelectedItems(0).Tag
                Using TabRegFunc As DataSet = Funções.BDSelect(Consulta)
                    If TabRegFunc.Tables.Count <> 0 Then
                        If TabRegFunc.Tables(0).Rows.Count <> 0 Then
                            Try
                                Dim Rst As DataRow = TabRegFunc.Tables(0).Rows(0)
                                ' ler os dados do gasto se o registo for de gasto
                                CodGastos = If(Not Rst.IsNull("CodGastos"), Rst("CodGastos"), "")
                                CodTipReg = If(Not Rst.IsNull("CodTipReg"), Rst("CodTipReg"), "")
                                NAno = If(Not Rst.IsNull("DatAptReg"), CDate(Rst("DatAptReg")).Year, -1)
                                FlgArmaze = If(Not Rst.IsNull("FlgArmaze"), CBool(Rst("FlgArmaze")), False)
                                Rst = Nothing
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                    TabRegFunc.Clear()
                End Using
                ' A record flagged as stored only gets a warning and is not deleted.
                If FlgArmaze Then
                    MsgBox(Funções.LoadString("F2012"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                ElseIf CodTipReg = "A" AndAlso Not Funções.VerificarAcesso(Principal.Utilizador, "PAR007", False) Then
                    ' O utilizador não tem acesso a alterar registos de reajustamento de FMD
                    MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Else
                    ' confirmar a anulação
                    If MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1573", "F0796")) & " " & .SelectedItems(0).Text & " " & Funções.LoadString("F0772") & " " & .SelectedItems(0).SubItems(1).Text & " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        ' anular o registo
                        RegObjecto.CodObjecto = .SelectedItems(0).Text
                        ' The delete uses the row key from the item Tag. The cost item key is the
                        ' record type followed by that key, so type "A" with key 42 gives "A42".
                        If Funções.BDDelete("DELETE FROM Cadap WHERE UltAptReg = " & .SelectedItems(0).Tag) Then
                            ' actualiza o valor do documento do custo caso seja um registo da manutenção
                            If CodGastos <> String.Empty Then Main.ActualizarValorDocumentoCusto(CodGastos)
                            ' excluir o registo de custo associado
                            If CodTipReg <> String.Empty Then Main.ExcluirItemCusto(CodTipReg & .SelectedItems(0).Tag)
                            ' verificar se vai calcular o objecto
                            If RegObjecto.CodObjecto <> String.Empty And NAno <> -1 Then
                                ' carregar o objecto
                                Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
                                ' calcular o registo de funcionamento se a data for anterior
                                If RegObjecto.DatObjecto.Year <= NAno - 1 Then Indicadores.CalcularRegFuncObjecto(RegObjecto.CodObjecto, NAno - 1, True, Nothing)
                                ' calcular o registo de funcionamento do ano do registo
                                Indicadores.CalcularRegFuncObjecto(RegObjecto.CodObjecto, NAno, True, Nothing)
                                ' calcular o registo de funcionamento se a data for superior
                                If Now.Year >= NAno + 1 Then Indicadores.CalcularRegFuncObjecto(RegObjecto.CodObjecto, NAno + 1, True, Nothing)
                            End If
                            ' One parameter sets DatUltTfc. Options is updated without a
                            ' condition, and only when a TempoFunc row of type 'P' refers to this
                            ' object. Sistemas and Objectos are updated only for the codes that
                            ' TempoFunc rows of type 'S' and 'O' link to this object.
                            Dim Parametros(0) As Functions.Param
                            Parametros(0).Campo = "DatUltTfc"
                            Parametros(0).Tipo = DbType.DateTime
                            Parametros(0).Valor = ""
                            ' actualizar as opções que também se alteram neste processo
                            Consulta = "SELECT UltAptTmp FROM TempoFunc WHERE CodTipReg = 'P' AND OptAptTmp = 1 AND CodObjRef = '" & Funções.FixString(RegObjecto.CodObjecto) & "'"
                            Using TabOptions As DataSet = Funções.BDSelect(Consulta)
                                If TabOptions.Tables.Count <> 0 Then
                                    If TabOptions.Tables(0).Rows.Count <> 0 Then
                                        Funções.BDActualizar("Options", Parametros, "")
                                    End If
                                End If
                                TabOptions.Clear()
                            End Using
                            ' actualizar as sistemas que também se alteram neste processo
                            Consulta = "SELECT CodSistem FROM TempoFunc WHERE CodTipReg = 'S' AND OptAptTmp = 1 AND CodObjRef = '" & Funções.FixString(RegObjecto.CodObjecto) & "'"
                            Consulta = "CodSistem IN (" & Consulta & ")"
                            Funções.BDActualizar("Sistemas", Parametros, Consulta)
                            ' actualizar os objectos que também se alteram neste processo
                            Consulta = "SELECT CodObjeto FROM TempoFunc WHERE CodTipReg = 'O' AND OptAptTmp = 1 AND CodObjRef = '" & Funções.FixString(RegObjecto.CodObjecto) & "'"
                            Consulta = "CodObjeto IN (" & Consulta & ")"
                            Funções.BDActualizar("Objectos", Parametros, Consulta)
                            ' invocar a rotina de backgroundworker caso ainda não esteja em execução
                            If Not Principal.FAguardarIndicadores.BWCalcTempos.IsBusy Then Principal.FAguardarIndicadores.BWCalcTempos.RunWorkerAsync()
                            ' remove the item from the ListView
                            Dim IndiceActual As Integer = .SelectedItems(0).Index
                            .Items.RemoveAt(IndiceActual)
                            ' disseleciona todos os items selecionando o item abaixo
                            If .Items.Count Then
                                ' After removal, the selection stays at the same index, or moves
                                ' to the new last row when the deleted row was last. With 5 rows
                                ' and index 4 removed, 4 rows remain and index 3 is selected.
                                If .Items.Count <= IndiceActual Then IndiceActual = .Items.Count - 1
                                .Items(IndiceActual).Selected = True
                                .Items(IndiceActual).Focused = True
                                .Items(IndiceActual).EnsureVisible()
                            End If
                            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0198"), "")
                            ' The indicators are refreshed because the deleted record may have
                            ' been the last reading.
                            ActualizarIndicadores()
                        End If
                    End If
                End If
            End If
            .Select()
            .Focus()
        End With
    End Sub
    Public Sub ImprimirRegFuncionamento()
        ' The print dialog receives the Shared condition and caption strings and the current
        ' report order, which ColumnClick keeps aligned with the grid sort.
        Dim Imprimir As New Imprimir With {.Tag = "RegFuncionamento", .Condição = CondImprimir, .Filtro = FiltroRegFuncionamento, .OrdImprimir = OrdemImprimir}
        Imprimir.ShowDialog()
    End Sub
    Public Sub IncluirRegisto()
        ' The current object code is passed to the RegFunc form in "IncluirRegisto" mode so the
        ' new record starts on this object.
        Dim IncluirRegFunc As New RegFunc With {.Tag = "IncluirRegisto"}
        IncluirRegFunc.CodObjecto.Tag = CodObjecto.Tag
        IncluirRegFunc.ShowDialog()
        IncluirRegFunc.Dispose()
        ' forçar a obtenção dos registos para o filtro
        NObjectos = True
        ' abrir o objecto corrente
        With LVRegFuncionamento
            If .SelectedItems.Count <> 0 Then CarregarObjecto(.SelectedItems(0).Text)
            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0198"), "")
            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Reuses the picker held in Principal.SelObjectos in single-selection mode. On OK, the first
    ''' selected item's text becomes the object code, and VerificarObjecto positions and loads it.
    ''' </summary>
    Public Sub SeleccionarObjecto()
        Dim SelObjecto As Param4 = Principal.SelObjectos
        SelObjecto.MultiObjectos = False
        ' faz pesquisa do objecto
        If SelObjecto.ShowDialog = DialogResult.OK Then
            ' introduz o objecto escolhido
            CodObjecto.Tag = SelObjecto.LVParam.SelectedItems(0).Text
            NObjectos = False
            VerificarObjecto()
        End If
    End Sub
    ''' <summary>
    ''' Positions navigation on the object in CodObjecto.Tag, then loads it. If the object is in the
    ''' main list or tree, Reg points to it and navigation is enabled. If not, navigation is
    ''' disabled and clear-filter is enabled so the user can return to the list. The projection
    ''' outputs are cleared in every case, even when the object did not change.
    ''' </summary>
    Public Sub VerificarObjecto()
        Dim Item As ListViewItem
        ' verificar se é para visualizar Lista ou Listview
        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            ' cria uma variável com a listview
            With Principal.ListView
                If .Items.Count <> 0 Then
                    ' procura o item com o texto igual ao anterior
                    Item = .FindItemWithText(CodObjecto.Tag, False, 0, False)
                    If Item Is Nothing Then
                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False
                        LimparFiltro.Enabled = True
                        LimparFiltroMenuItem.Enabled = True
                    Else
                        Reg = Item.Index
                        Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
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
            ' carrega o objecto escolhido
            CarregarObjecto(CodObjecto.Tag)
            ' limpar os outputs
            OutputData.Text = ""
            OutputKm.Text = ""
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            ' cria uma variável com a treeview
            With Principal.TVObj
                If .Nodes(0).Nodes.Count <> 0 Then
                    ' procura o node que esta em texto
                    Dim Nodo As TreeNode = Parque.LocalizarPaiObjeto(.Nodes(0), CodObjecto.Tag)
                    If Nodo Is Nothing Then
                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False
                        LimparFiltro.Enabled = True
                        LimparFiltroMenuItem.Enabled = True
                    Else
                        Reg = Nodo.Index
                        TotalReg = Nodo.Parent.Nodes.Count
                        Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                        .SelectedNode = Nodo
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
            ' carrega o objecto escolhido
            CarregarObjecto(CodObjecto.Tag)
            ' limpar os outputs
            OutputData.Text = ""
            OutputKm.Text = ""
        End If
    End Sub
End Class
