' Lists the Cadap records of type 'A' for the object chosen in the main window, works out that
' object's daily-use rate, consumption and distance figures, and prepares matching conditions for
' a Crystal Reports printout. Navigation walks Principal's object list or tree by the index Reg,
' and each move goes through CarregarObjecto. CarregarObjecto loads the object header and calls
' ActualizarIndicadores; in single-object mode it also rebuilds the SQL condition and calls
' CarregarRegistos. The NObjectos flag switches to multi-object mode after a search, a set filter,
' an add or an open. The list is then left in place, and selecting a row only reloads the header
' for that row's object. Each SQL fragment built here has a report-formula twin in CondImprimir,
' and the list's sort is mirrored in OrdemImprimir, so the printout follows what is on screen.
Imports ObsaRen

Partial Public Class RegAbastecimento

#Region " Classes "

    ''' <summary>
    ''' Sorter kept for the life of the form. CarregarRegistos detaches it while filling the list
    ''' and reattaches it afterwards, so the chosen column and direction survive every reload.
    ''' </summary>
    Private ReadOnly CSRegAbastecimento As New ListViewSorter()
    Private ReadOnly DscParam As New DscParametros
    Private ReadOnly Funções As New Functions
    Private ReadOnly Indicadores As New Indicadores
    Private ReadOnly Parque As New Parque
    Private ReadOnly Propriedades As New Properties
    ''' <summary>
    ''' A single set-filter dialog, reused by every CarregarConjunto call. Load presets its
    ''' cost-centre and client fields from the login entity before it is first shown.
    ''' </summary>
    Private ReadOnly FConjuntoRegAbastecimento As New ConjuntoRegAbastecimento

#End Region

    ''' <summary>
    ''' Period limit added to the record query in single-object mode. It is empty for the ten-latest
    ''' and all-records choices, and is "AND Cadap.DatAptReg &gt;= &lt;date&gt; " for the
    ''' current-month and current-year choices.
    ''' </summary>
    Dim Condicao As String = String.Empty
    Dim DataReg As String = String.Empty
    ''' <summary>
    ''' Replaced by Propriedades.Idioma in Load. It is passed to DscParam to choose the article
    ''' description columns in the query and in each row.
    ''' </summary>
    Dim Idioma As Integer = 2
    ''' <summary>
    ''' False while the list shows the current object's own records, so CarregarObjecto reloads the
    ''' list. True after a search, a set filter, an add or an open: the list is then kept, and
    ''' selecting a row only reloads the header for that row's object. Setting it to True also lets
    ''' an already-checked period choice run again, which returns to single-object mode.
    ''' </summary>
    Dim NObjectos As Boolean = False
    Dim Node As TreeNode
    ''' <summary>
    ''' Inserted right after SELECT DISTINCT in CarregarRegistos, and the trailing space separates
    ''' it from the first column. Every mode that must return all matching rows sets it to empty.
    ''' CarregarRegistos also tests it to decide whether CondImprimir should list the ids of the
    ''' shown records.
    ''' </summary>
    Dim NRegistos As String = "TOP 10 "
    ''' <summary>
    ''' Zero-based position of the current object among Principal's list items, or among the
    ''' siblings of the selected tree node. TotalReg is the size of that collection, and the label
    ''' shows Reg + 1 / TotalReg, so the third of eight objects reads 3 / 8.
    ''' </summary>
    Dim Reg As Integer = 0
    Dim TotalReg As Integer = 0
    ''' <summary>
    ''' Text of CodObjecto when it gained focus, restored when the box is left empty or when the
    ''' typed code cannot be loaded.
    ''' </summary>
    Dim Texto As String = String.Empty

    ''' <summary>
    ''' Object header filled by CarregarObjecto. ActualizarIndicadores reads its CalcRegistos,
    ''' DatRegInicial and RegParcial, so this structure must be loaded before the indicators are
    ''' computed.
    ''' </summary>
    Dim RegObjecto As Functions.Objecto
    ''' <summary>
    ''' Filled by FiltroObjectos with access and visibility conditions on Cadap (CondCadap) and on
    ''' Objectos (CondObjecto). Only the set filter and searches use them; single-object loading
    ''' builds its own condition in CarregarObjecto.
    ''' </summary>
    Dim CondCadap As String = String.Empty
    Dim CondObjecto As String = String.Empty

    ''' <summary>
    ''' Crystal Reports selection formula in {Table.Field} syntax, built beside each SQL condition
    ''' and passed to the print dialog. Being Shared, it has one value for every instance of the
    ''' form, so Load clears it.
    ''' </summary>
    Public Shared CondImprimir As String = String.Empty
    ''' <summary>
    ''' Caption describing the active filter or object and period; it is handed to the print dialog
    ''' as its Filtro.
    ''' </summary>
    Public Shared FiltroRegAbastecimento As String = String.Empty
    ''' <summary>
    ''' Set to LVRegAbastecimento in Load, so code outside this form can reach the list and its
    ''' selected row through the class.
    ''' </summary>
    Public Shared ListView As ListView
    ''' <summary>
    ''' Table, field and direction for the report sort. ColumnClick keeps it in step with the list
    ''' sorter.
    ''' </summary>
    Public OrdemImprimir As Functions.OrdemImp

    Public Sub New()

        InitializeComponent()

        ' Keys "0" and "1" are added in this order, so ImageIndex 0 is a normal record and
        ' ImageIndex 1 is a record with FlgArmaze set, matching CarregarRegistos.
        With ImageList
            .Images.Add("0", My.Resources.RegAbast)
            .Images.Add("1", My.Resources.RegAbastBloq)
        End With

    End Sub

    Private Sub RegAbastecimento_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' When the form is shown modally, setting DialogResult closes it.
        If e.KeyCode = Keys.Escape Then DialogResult = DialogResult.OK

    End Sub

    Private Sub RegAbastecimento_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Produto is set on each helper before any string is loaded or the language is read below.
        Funções.Produto = Principal.Produto
        Indicadores.Produto = Principal.Produto
        Parque.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        Idioma = Propriedades.Idioma

        With Funções

            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.RegAbast)
            Text = .LoadString("F0721")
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
            LBEm.Text = .LoadString("F0362") & ":"
            Executar.Text = .LoadString("F0003")
            Conjunto.Text = .LoadString("F0190")
            LimparFiltro.Text = .LoadString("F0002")
            ' For products AWW and AWWE the object caption uses a different string key. The same
            ' choice recurs for the search item, the header of column 9 and several messages.
            Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))

            LBUltRegisto.Text = .LoadString("F0189") & ":"
            LBFMD.Text = .LoadString("F0789") & ":"
            LBConsumo.Text = .LoadString("F0790") & ":"
            LBDistância.Text = .LoadString("F0791") & ":"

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

        ' Publishes this form's list through the Shared ListView field before any record is
        ' loaded.
        ListView = LVRegAbastecimento
        ' CarregarConjunto sets this Tag again before each showing of the dialog.
        FConjuntoRegAbastecimento.Tag = "RegAbastecimento"

        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False

        Reg10.Checked = True
        Reg10MenuItem.Checked = True

        ' The Shared print condition and caption outlive a closed form, so they are reset here
        ' before the first load; the ten-latest choice is checked to match NRegistos.
        NRegistos = "TOP 10 "
        CondImprimir = ""
        FiltroRegAbastecimento = ""

        ' Matches the initial list sort below: column 3, the record date, ascending.
        With OrdemImprimir
            .Tabela = "Cadap"
            .Campo = "DatAptReg"
            .Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End With

        With FConjuntoRegAbastecimento

            ' For a login bound to a cost centre with a code, the set filter is locked to that
            ' cost centre and the client filter is switched off. Without a code, both check boxes
            ' stay enabled and unchecked and their code fields are cleared. If the login Tag is
            ' neither "CenCusto" nor "Cliente", the dialog keeps its designed state.
            If Principal.LoginEntidade.Tag = "CenCusto" Then

                If Principal.LoginEntidade.CodeText <> "" Then

                    .CBCentroCusto.Enabled = False
                    .CBCentroCusto.Checked = True

                    .CentroCusto.Enabled = True
                    .CodCentroCusto.Enabled = True
                    .CodCentroCusto.Tag = Principal.LoginEntidade.CodeText
                    .CodCentroCusto.Text = Principal.LoginEntidade.ValueText

                    .CBCliente.Enabled = False
                    .CBCliente.Checked = False

                    .Cliente.Enabled = False
                    .CodCliente.Enabled = False
                    .CodCliente.Tag = ""
                    .CodCliente.Text = ""

                Else

                    .CBCentroCusto.Enabled = True
                    .CBCentroCusto.Checked = False

                    .CentroCusto.Enabled = False
                    .CodCentroCusto.Enabled = False
                    .CodCentroCusto.Tag = ""
                    .CodCentroCusto.Text = ""

                    .CBCliente.Enabled = True
                    .CBCliente.Checked = False

                    .Cliente.Enabled = False
                    .CodCliente.Enabled = False
                    .CodCliente.Tag = ""
                    .CodCliente.Text = ""

                End If

            End If

            ' Mirror of the block above for a login bound to a client: the client filter is locked
            ' to the login code and the cost-centre filter is disabled.
            If Principal.LoginEntidade.Tag = "Cliente" Then

                If Principal.LoginEntidade.CodeText <> "" Then

                    .CBCentroCusto.Enabled = False
                    .CBCentroCusto.Checked = False

                    .CentroCusto.Enabled = False
                    .CodCentroCusto.Enabled = False
                    .CodCentroCusto.Tag = ""
                    .CodCentroCusto.Text = ""

                    .CBCliente.Enabled = False
                    .CBCliente.Checked = True

                    .Cliente.Enabled = True
                    .CodCliente.Enabled = True
                    .CodCliente.Tag = Principal.LoginEntidade.CodeText
                    .CodCliente.Text = Principal.LoginEntidade.ValueText

                Else

                    .CBCentroCusto.Enabled = True
                    .CBCentroCusto.Checked = False

                    .CentroCusto.Enabled = False
                    .CodCentroCusto.Enabled = False
                    .CodCentroCusto.Tag = ""
                    .CodCentroCusto.Text = ""

                    .CBCliente.Enabled = True
                    .CBCliente.Checked = False

                    .Cliente.Enabled = False
                    .CodCliente.Enabled = False
                    .CodCliente.Tag = ""
                    .CodCliente.Text = ""

                End If

            End If

        End With

        ' A gray ForeColor marks the box as showing placeholder text rather than user input.
        ' Executar, Enter and ProcurarRegistos act only when the colour is black.
        ProcurarPor.ForeColor = Color.Gray
        ProcurarPor.Text = Funções.LoadString("F0363")

        With ProcurarEm
            .Items.Add(Funções.LoadString("F0069"))
            .Items.Add(Funções.LoadString("F0181"))
            .Items.Add(Funções.LoadString("F0137"))
            .Items.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")))
            .Items.Add(Funções.LoadString("F0105"))
            .Items.Add(Funções.LoadString("F0054"))
            ' Index 2 is the article description item, so a search without a choice matches
            ' descriptions.
            .SelectedIndex = 2
        End With

        With LVRegAbastecimento
            .View = System.Windows.Forms.View.Details

            ' Column order must match the SubItems added in CarregarRegistos and the cases in
            ' ColumnClick. Column 9 holds the object code, which is read elsewhere as SubItems(9).
            .Columns.Add(Funções.LoadString("F0069"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0181"), 70, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 140, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0104"), 120, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0112"), 70, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0166"), 40, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0117"), 50, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0166"), 40, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0128"), 70, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 70, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0105"), 70, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0054"), 70, HorizontalAlignment.Left)

            ' The initial sort is on column 3, the record date, with Data set so the sorter
            ' compares dates rather than text.
            CSRegAbastecimento.SortColumn = 3
            CSRegAbastecimento.Data = True
            CSRegAbastecimento.Numeric = False
            CSRegAbastecimento.Order = SortOrder.Ascending

            .ListViewItemSorter = CSRegAbastecimento
            .Sort()

            .Select()

            ' The sorter's order is cast to the extension's own SortOrder type to draw the arrow
            ' in the header of the sorted column.
            .SetSortIcon(CSRegAbastecimento.SortColumn, CType(CSRegAbastecimento.Order, ListViewExtensions.SortOrder))

        End With

        ' Called last, because it may call CarregarObjecto, which needs the columns, the sorter
        ' and the period choice set above.
        AbrirObjecto()

    End Sub

    Private Sub RegAbastecimento_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        ' Refits the column widths to the new window size.
        Funções.RedimListView(LVRegAbastecimento)

    End Sub

    Private Sub Abrir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Abrir.Click, AbrirMenuItem.Click

        ' Opening acts on the first selected row; without one, an information message is shown.
        If LVRegAbastecimento.SelectedItems.Count <> 0 Then
            AbrirRegisto()
        Else
            MsgBox(Funções.LoadString("F0792"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

    End Sub

    Private Sub CodObjecto_GotFocus(sender As Object, e As EventArgs) Handles CodObjecto.GotFocus

        ' Remembers the text on entry so LostFocus can tell whether it changed, and can restore
        ' it.
        Texto = CodObjecto.Text

    End Sub

    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodObjecto.KeyDown

        If e.KeyCode = Keys.Enter Then
            ' Clearing Texto makes the LostFocus raised by moving focus to the list treat any
            ' non-empty text as changed. The code is therefore checked again even when it was not
            ' edited, back in single-object mode.
            Texto = ""
            NObjectos = False
            LVRegAbastecimento.Select()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarObjecto()
        End If

    End Sub

    Private Sub CodObjecto_LostFocus(sender As Object, e As EventArgs) Handles CodObjecto.LostFocus

        ' An emptied box gets its old text back. Otherwise the Tag keeps its code only while the
        ' text still starts with it. For example, with Tag V01, the text "V01 - Van A" keeps V01,
        ' while typing "V02" makes V02 the code to look up.
        If CodObjecto.Text = "" Then
            CodObjecto.Text = Texto
        ElseIf CodObjecto.Text <> Texto Then
            If CodObjecto.Tag <> "" Then
                If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then
                    CodObjecto.Tag = CodObjecto.Text
                End If
            Else
                CodObjecto.Tag = CodObjecto.Text
            End If
            ' The lookup runs in single-object mode. When it leaves the box empty, the old text is
            ' put back and NObjectos is set, so the list is kept and the next period choice
            ' reloads it.
            NObjectos = False
            VerificarObjecto()
            If CodObjecto.Text = "" Then
                CodObjecto.Text = Texto
                NObjectos = True
            End If
        End If

    End Sub

    Private Sub CodObjecto_TextChanged(sender As Object, e As EventArgs) Handles CodObjecto.TextChanged

        ' Drops the stored code as soon as the text stops beginning with it, so LostFocus treats
        ' the new text as a fresh code.
        If CodObjecto.Tag IsNot Nothing Then
            If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then
                CodObjecto.Tag = ""
            End If
        End If

    End Sub

    Private Sub Conjunto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Conjunto.Click, ConjuntoMenuItem.Click

        CarregarConjunto()

    End Sub

    Private Sub Consumo_Paint(sender As Object, e As PaintEventArgs) Handles Consumo.Paint, DataUltRegisto.Paint, Distância.Paint, FMD.Paint, UltRegisto.Paint

        ' One handler draws a one-pixel CadetBlue frame around each of the five indicator
        ' controls. One is subtracted from the width and height so the right and bottom edges fall
        ' inside the control.
        Dim rect As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, rect)

    End Sub

    Private Sub CMListagem_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CMListagem.Opening

        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        CMListagem.Show(Control.MousePosition.X, Control.MousePosition.Y)
        NoRato = False

    End Sub

    Private Sub Excluir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click

        ' Deleting needs the same PAR007 access as adding. Here the last argument is True, while
        ' the checks inside ExcluirRegisto pass False.
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR007", True) = True Then
            If LVRegAbastecimento.SelectedItems.Count <> 0 Then
                ExcluirRegisto()
            Else
                MsgBox(Funções.LoadString("F0792"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

    End Sub

    Private Sub Executar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Executar.Click

        ' Ignored while the search box shows its gray placeholder.
        If ProcurarPor.ForeColor = Color.Black Then ProcurarRegistos()

    End Sub

    Private Sub Imprimir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click

        ' Printing needs at least one listed record; otherwise a product-specific message is
        ' shown.
        If LVRegAbastecimento.Items.Count <> 0 Then
            ImprimirRegAbastecimentos()
        Else
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1571", "F0793")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

    End Sub

    Private Sub Incluir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Incluir.Click, IncluirMenuItem.Click

        If Funções.VerificarAcesso(Principal.Utilizador, "PAR007", True) = True Then IncluirRegisto()

    End Sub

    Private Sub LimparFiltro_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LimparFiltro.Click, LimparFiltroMenuItem.Click

        ' Leaves the search or set-filter mode. The placeholder is restored if the user had typed
        ' text, the Shared print state is cleared, and the object is taken again from the main
        ' window.
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False

        If ProcurarPor.ForeColor = Color.Black Then
            ProcurarPor.Text = ""
            ProcurarPor.ForeColor = Color.Gray
            ProcurarPor.Text = Funções.LoadString("F0363")
        End If

        NObjectos = False
        CondImprimir = ""
        FiltroRegAbastecimento = ""

        If Principal.ModoVisualizacaoObjectos = "Lista" Then

            With Principal.ListView

                ' In list mode the object at index Reg of Principal's list is used, with its code
                ' in the Tag and "code - description" as the text. An empty list leaves the box
                ' blank and turns navigation off.
                CodObjecto.Tag = If(.Items.Count <> 0, .Items.Item(Reg).Text, "")
                CodObjecto.Text = If(.Items.Count <> 0, .Items.Item(Reg).Text & " - " & .Items.Item(Reg).SubItems(1).Text, "")
                CodObjecto.ForeColor = If(.Items.Count <> 0, .Items.Item(Reg).ForeColor, SystemColors.WindowText)

                MoveFirst.Enabled = If(.Items.Count <> 0, True, False)
                MoveLast.Enabled = If(.Items.Count <> 0, True, False)
                MoveNext.Enabled = If(.Items.Count <> 0, True, False)
                MovePrevious.Enabled = If(.Items.Count <> 0, True, False)
                Registo.Enabled = If(.Items.Count <> 0, True, False)

            End With

        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then

            With Principal.TVObj

                ' In tree mode the selected node is used only when it is below the root level;
                ' root-level or missing selection leaves the box blank and turns navigation off.
                CodObjecto.Tag = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, .SelectedNode.Tag, "")
                CodObjecto.Text = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, .SelectedNode.Text, "")
                CodObjecto.ForeColor = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, .SelectedNode.ForeColor, SystemColors.WindowText)

                MoveFirst.Enabled = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, True, False)
                MoveLast.Enabled = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, True, False)
                MoveNext.Enabled = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, True, False)
                MovePrevious.Enabled = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, True, False)
                Registo.Enabled = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, True, False)

            End With

        End If

        ' NObjectos was cleared above, so this reloads the list for the restored object, or for no
        ' object when the Tag is empty.
        CarregarObjecto(CodObjecto.Tag)

    End Sub

    Private Sub LVRegAbastecimento_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles LVRegAbastecimento.ColumnClick

        ' Each column sets how the sorter compares values (date, number or text) and which report
        ' table and field give the same order in print. Columns 4, 6 and 8 compare as numbers, and
        ' column 3 compares as a date.
        Select Case e.Column
            Case 0
                CSRegAbastecimento.Data = False
                CSRegAbastecimento.Numeric = False
                OrdemImprimir.Tabela = "Cadap"
                OrdemImprimir.Campo = "CodDocCst"
            Case 1
                CSRegAbastecimento.Data = False
                CSRegAbastecimento.Numeric = False
                OrdemImprimir.Tabela = "Cadap"
                OrdemImprimir.Campo = "CodArtigo"
            Case 2
                CSRegAbastecimento.Data = False
                CSRegAbastecimento.Numeric = False
                OrdemImprimir.Tabela = "MestreArtigos"
                OrdemImprimir.Campo = "DscArtigo"
            Case 3
                CSRegAbastecimento.Data = True
                CSRegAbastecimento.Numeric = False
                OrdemImprimir.Tabela = "Cadap"
                OrdemImprimir.Campo = "DatAptReg"
            Case 4
                CSRegAbastecimento.Data = False
                CSRegAbastecimento.Numeric = True
                OrdemImprimir.Tabela = "Cadap"
                OrdemImprimir.Campo = "ObjRegAtu"
            Case 5
                CSRegAbastecimento.Data = False
                CSRegAbastecimento.Numeric = False
                OrdemImprimir.Tabela = "Objectos"
                OrdemImprimir.Campo = "ObjRegUnd"
            Case 6
                CSRegAbastecimento.Data = False
                CSRegAbastecimento.Numeric = True
                OrdemImprimir.Tabela = "Cadap"
                OrdemImprimir.Campo = "QtdArtigo"
            Case 7
                CSRegAbastecimento.Data = False
                CSRegAbastecimento.Numeric = False
                OrdemImprimir.Tabela = "MestreArtigos"
                OrdemImprimir.Campo = "UndArtigo"
            Case 8
                CSRegAbastecimento.Data = False
                CSRegAbastecimento.Numeric = True
                OrdemImprimir.Tabela = "Cadap"
                OrdemImprimir.Campo = "ValAptReg"
            Case 9
                CSRegAbastecimento.Data = False
                CSRegAbastecimento.Numeric = False
                OrdemImprimir.Tabela = "Cadap"
                OrdemImprimir.Campo = "CodObjeto"
            Case 10
                CSRegAbastecimento.Data = False
                CSRegAbastecimento.Numeric = False
                OrdemImprimir.Tabela = "Cadap"
                OrdemImprimir.Campo = "Entidade"
            Case 11
                CSRegAbastecimento.Data = False
                CSRegAbastecimento.Numeric = False
                OrdemImprimir.Tabela = "Cadap"
                OrdemImprimir.Campo = "CodConta_"
        End Select

        ' A second click on the sorted column flips both the list order and the report order. A
        ' click on a new column starts both ascending, so clicking column 6 twice gives ascending
        ' quantities first and then descending ones.
        If e.Column = CSRegAbastecimento.SortColumn Then
            CSRegAbastecimento.Order = If(CSRegAbastecimento.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
            OrdemImprimir.Ordem = If(OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder, CrystalDecisions.Shared.SortDirection.DescendingOrder, CrystalDecisions.Shared.SortDirection.AscendingOrder)
        Else
            CSRegAbastecimento.SortColumn = e.Column
            CSRegAbastecimento.Order = SortOrder.Ascending
            OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End If

        ' The sorter is assigned again before sorting, so the list re-sorts with the changed
        ' settings.
        LVRegAbastecimento.ListViewItemSorter = CSRegAbastecimento
        LVRegAbastecimento.Sort()

        LVRegAbastecimento.SetSortIcon(CSRegAbastecimento.SortColumn, CType(CSRegAbastecimento.Order, ListViewExtensions.SortOrder))

    End Sub

    Private Sub LVRegAbastecimento_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LVRegAbastecimento.DoubleClick

        If LVRegAbastecimento.SelectedItems.Count <> 0 Then
            AbrirRegisto()
        End If

    End Sub

    Private Sub LVRegAbastecimento_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles LVRegAbastecimento.KeyDown

        If LVRegAbastecimento.SelectedItems.Count <> 0 AndAlso e.KeyCode = Keys.Enter Then
            AbrirRegisto()
        End If

    End Sub

    Private Sub LVRegAbastecimento_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LVRegAbastecimento.SelectedIndexChanged

        ' Only in multi-object mode does selecting a row load the header of that row's object from
        ' column 9. CarregarObjecto then leaves the list untouched.
        If NObjectos Then
            If LVRegAbastecimento.SelectedItems.Count <> 0 Then
                CarregarObjecto(LVRegAbastecimento.SelectedItems(0).SubItems(9).Text)
            End If
        End If

    End Sub

    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveFirst.Click

        ' Moves to the first object of the main window's list or of the selected tree node's
        ' siblings, and beeps when already there. Moving returns to single-object mode, so
        ' clearing the filter is turned off.
        If Reg <> 0 Then

            Reg = 0
            NObjectos = False

            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False

            ' The main window's item is selected and focused so both windows point at the same
            ' object.
            If Principal.ModoVisualizacaoObjectos = "Lista" Then

                With Principal.ListView

                    CarregarObjecto(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()

                End With

            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then

                With Principal.TVObj
                    ' Tree mode indexes the parent's children, so a selected node with a parent is
                    ' required here; the chosen node becomes the selection and its Tag is the code
                    ' loaded.
                    Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With

            End If

            ' The label shows the one-based position, so Reg 0 of 8 reads 1 / 8.
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

        Else
            Beep()
        End If

    End Sub

    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveLast.Click

        ' Jumps to index TotalReg - 1 and beeps when already on the last object; otherwise it
        ' follows the same steps as MoveFirst.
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

    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveNext.Click

        ' Steps forward one object, stopping with a beep on the last one, so Reg never passes
        ' TotalReg - 1.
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

    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MovePrevious.Click

        ' Steps back one object, stopping with a beep at index 0, so Reg never goes negative.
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

    Private Sub Objecto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Objecto.Click

        SeleccionarObjecto()

    End Sub

    Private Sub ProcurarPor_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles ProcurarPor.GotFocus

        ' Entering the box clears the placeholder and switches to black, so typed text counts as a
        ' real search.
        If ProcurarPor.ForeColor = Color.Gray Then
            ProcurarPor.Text = ""
            ProcurarPor.ForeColor = Color.Black
        End If

    End Sub

    Private Sub ProcurarPor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ProcurarPor.KeyDown, ProcurarEm.KeyDown

        ' Enter in either the search text or the column choice runs the search, but only when real
        ' text has been typed.
        If e.KeyCode = Keys.Enter AndAlso ProcurarPor.ForeColor = Color.Black Then ProcurarRegistos()

    End Sub

    Private Sub ProcurarPor_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles ProcurarPor.LostFocus

        ' Leaving the box empty puts the gray placeholder back.
        If ProcurarPor.Text = "" Then
            ProcurarPor.ForeColor = Color.Gray
            ProcurarPor.Text = Funções.LoadString("F0363")
        End If

    End Sub

    Private Sub Reg10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Reg10.Click, Reg10MenuItem.Click

        ' A click runs when this choice was not yet checked, or when the list is in multi-object
        ' mode, which returns it to the object's own ten newest records.
        If Reg10.Checked = False Or NObjectos = True Then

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
            Condicao = ""
            CarregarObjecto(CodObjecto.Tag)

        End If

    End Sub

    Private Sub RegMes_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RegMes.Click, RegMesMenuItem.Click

        If RegMes.Checked = False Or NObjectos = True Then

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
            ' The date string is day-month-year for the first day of the current month; in the
            ' third month it is "1-3-" followed by the year. FData turns it into the SQL literal.
            DataReg = "1-" & Now.Month & "-" & Now.Year
            Condicao = "AND Cadap.DatAptReg >= " & Funções.FData(DataReg) & " "
            CarregarObjecto(CodObjecto.Tag)

        End If

    End Sub

    Private Sub RegAno_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RegAno.Click, RegAnoMenuItem.Click

        If RegAno.Checked = False Or NObjectos = True Then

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
            ' The first day of the current year is used as the lower bound for the year choice.
            DataReg = "1-1-" & Now.Year
            Condicao = "AND Cadap.DatAptReg >= " & Funções.FData(DataReg) & " "
            CarregarObjecto(CodObjecto.Tag)

        End If

    End Sub

    Private Sub RegTodos_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RegTodos.Click, RegTodosMenuItem.Click

        If RegTodos.Checked = False Or NObjectos = True Then

            NObjectos = False
            Reg10.Checked = False
            RegMes.Checked = False
            RegAno.Checked = False
            RegTodos.Checked = True
            Reg10MenuItem.Checked = False
            RegMesMenuItem.Checked = False
            RegAnoMenuItem.Checked = False
            RegTodosMenuItem.Checked = True
            ' With no TOP and no period condition, every record of the object is listed.
            NRegistos = ""
            Condicao = ""
            CarregarObjecto(CodObjecto.Tag)

        End If

    End Sub

    Private Sub Registos_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Registos.Click

        Registos.ShowDropDown()

    End Sub

#Region " Métodos "

    ''' <summary>
    ''' Brings the form in line with the main window's current object. In list mode the selected
    ''' item gives Reg; with nothing selected, the item at Reg is selected there instead. Tree mode
    ''' does the same with the selected node and its siblings. With no objects, the fields are
    ''' blanked and navigation is turned off.
    ''' </summary>
    Sub AbrirObjecto()

        If Principal.ModoVisualizacaoObjectos = "Lista" Then

            With Principal.ListView

                TotalReg = .Items.Count

                If TotalReg <> 0 Then

                    ' The main window's selection takes priority over the stored Reg, so the form
                    ' opens on whatever object the user had picked.
                    If .SelectedItems.Count <> 0 Then
                        Reg = .SelectedItems.Item(0).Index
                    Else
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End If

                    Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

                    CarregarObjecto(.Items(Reg).Text)
                Else
                    CodObjecto.Tag = ""
                    CodObjecto.Text = ""
                    CodObjecto.ForeColor = SystemColors.WindowText
                    LVRegAbastecimento.Items.Clear()
                    ' Reg is shown without the + 1 here, so a new form with no objects reads 0 /
                    ' 0.
                    Registo.Text = CStr(Reg) & " / " & CStr(TotalReg)
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False

                End If

            End With

        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then

            With Principal.TVObj

                ' With a selected node below the root, the count is its siblings. Otherwise it is
                ' the first root's children. When neither applies, TotalReg keeps its earlier
                ' value.
                If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then
                    TotalReg = .SelectedNode.Parent.Nodes.Count
                ElseIf .Nodes(0).Nodes.Count <> 0 Then
                    TotalReg = .Nodes(0).Nodes.Count
                End If
                If TotalReg <> 0 Then
                    If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then
                        Node = .SelectedNode
                        Reg = .SelectedNode.Index
                    Else
                        ' With no usable selection, the first root's child at Reg is selected in
                        ' the main tree.
                        .SelectedNode = .Nodes(0).Nodes(Reg)
                        .SelectedNode.EnsureVisible()
                        Node = .SelectedNode
                    End If
                    Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                    CarregarObjecto(.SelectedNode.Tag)
                Else
                    CodObjecto.Tag = ""
                    CodObjecto.Text = ""
                    CodObjecto.ForeColor = SystemColors.WindowText
                    LVRegAbastecimento.Items.Clear()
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
    ''' Opens the selected record in the RegAbast dialog after VerificarUtilizadorItemCusto accepts
    ''' the user for that record id, taken from the row Tag. The dialog is given only its mode in
    ''' Tag. The Shared ListView field points at this list, so the selected row can be reached from
    ''' outside.
    ''' </summary>
    Sub AbrirRegisto()

        If Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, LVRegAbastecimento.SelectedItems.Item(0).Tag, True) Then
            Dim FRegAbast As New RegAbast
            FRegAbast.Tag = "AbrirRegisto"
            FRegAbast.ShowDialog()
            FRegAbast.Dispose()
            ' Multi-object mode makes CarregarObjecto refresh only the header and indicators of
            ' the row's object; the list itself is not rebuilt here.
            NObjectos = True
            CarregarObjecto(LVRegAbastecimento.SelectedItems(0).SubItems(9).Text)
        End If

        LVRegAbastecimento.Select()
        LVRegAbastecimento.Focus()

    End Sub

    ''' <summary>
    ''' Computes and shows the current object's last reading, daily-use rate, consumption per 100
    ''' units and distance per litre, and writes the rate, last reading and partial reading back to
    ''' Objectos. It reads CodObjecto.Tag and RegObjecto, so CarregarObjecto must set both first.
    ''' </summary>
    Sub ActualizarIndicadores()

        Dim Consulta As String = String.Empty
        Dim FMDReal As Double = 0
        ' Indexes 0 to 3 hold the four newest distinct readings; index 0 is the newest, because
        ' the query is in descending date order.
        Dim DatReg(3) As Date
        Dim ValReg(3) As Double
        Dim Somatorio As Double = 0
        Dim Somatorio2 As Double = 0
        Dim Somatorio3 As Double = 0
        Dim Somatorio4 As Double = 0
        Dim NIgualados As Integer = 0
        Dim Consumo As Double = 0
        Dim Distância As Double = 0
        Dim Parâmetros(2) As Functions.Param
        Dim Existem As Boolean = False
        Dim ObjRegParc As Double = 0

        ' Up to 16 type 'A' or 'F' records are read, newest first. These are enough rows to find
        ' four distinct readings when some dates or values repeat.
        Consulta = "SELECT TOP 16 DatAptReg, ObjRegAtu, ObjRegPar " _
                 & " FROM Cadap WHERE (CodTipReg = 'A' OR CodTipReg = 'F') AND CodObjeto = '" _
                 & Funções.FixString(CodObjecto.Tag) & "' ORDER BY DatAptReg DESC"

        Using ds As DataSet = Funções.BDSelect(Consulta)

            If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                Try

                    For Each row As DataRow In ds.Tables(0).Rows

                        ' The newest row is always taken, even when its date or reading is null,
                        ' in which case the minimum date and 0 are used.
                        If NIgualados = 0 Then
                            DatReg(NIgualados) = If(Not row.IsNull("DatAptReg"), row.Item("DatAptReg"), #12:00:00 AM#)
                            ValReg(NIgualados) = If(Not row.IsNull("ObjRegAtu"), row.Item("ObjRegAtu"), 0)
                            If NIgualados = 0 Then
                                ' ObjRegParc is taken from the newest row. When that row's date is
                                ' on or before the object's DatRegInicial, the object's RegParcial
                                ' is used. Otherwise the row's ObjRegPar is used, and when that is
                                ' null, the row's own ObjRegAtu reading.
                                ObjRegParc = If(Not row.IsNull("DatAptReg") AndAlso CDate(row.Item("DatAptReg")) <= RegObjecto.DatRegInicial, RegObjecto.RegParcial, If(Not row.IsNull("ObjRegPar"), row.Item("ObjRegPar"), ValReg(0)))
                            End If
                            NIgualados += 1
                        ElseIf Not row.IsNull("DatAptReg") And Not row.IsNull("ObjRegAtu") AndAlso (DatReg(NIgualados - 1) <> CDate(row.Item("DatAptReg")) Or ValReg(NIgualados - 1) <> CDbl(row.Item("ObjRegAtu"))) Then
                            DatReg(NIgualados) = If(Not row.IsNull("DatAptReg"), row.Item("DatAptReg"), #12:00:00 AM#)
                            ValReg(NIgualados) = If(Not row.IsNull("ObjRegAtu"), row.Item("ObjRegAtu"), 0)
                            NIgualados += 1
                        End If

                        ' Existem is set only when four distinct readings were found. With one to
                        ' three, everything below treats the object as having no readings, except
                        ' that the newest reading is still written to ObjRegAtu.
                        If NIgualados = 4 Then
                            Existem = True
                            Exit For
                        End If

                    Next

                Catch ex As Exception

                End Try
            End If

            ds.Clear()
        End Using

        ' The last date and reading are shown only when there are four distinct readings.
        ' Otherwise both stay blank and the tag keeps the newest reading (0 when there is none),
        ' which is what gets written to ObjRegAtu below.
        If Existem Then
            ' The minimum Date is the marker for a missing date, so such a row shows neither a
            ' date nor a reading.
            DataUltRegisto.Text = If(DatReg(0) <> #12:00:00 AM#, DatReg(0).ToString(Propriedades.DateFormat), "")
            UltRegisto.Tag = ValReg(0)
            UltRegisto.Text = If(DataUltRegisto.Text <> "", ValReg(0).ToString("### ### ##0"), "")
        Else
            DataUltRegisto.Text = ""
            UltRegisto.Tag = ValReg(0)
            UltRegisto.Text = ""
        End If

        ' When readings drive the rate, it is the least-squares slope of reading against day
        ' number, with day 1 on the oldest of the four. For readings 1000, 1100, 1200 and 1300 ten
        ' days apart: x = 1, 11, 21, 31, so Σxy = 78600, Σx = 64, Σy = 4600 and Σx² = 1524. The
        ' slope is (4·78600 − 64·4600) / (4·1524 − 64²) = 20000 / 2000 = 10 per day.
        If RegObjecto.CalcRegistos Then
            If Existem = True Then

                For Index As Integer = 0 To 3
                    Somatorio += ((DateDiff(DateInterval.Day, DatReg(3), DatReg(Index)) + 1) * ValReg(Index))
                    Somatorio2 += (DateDiff(DateInterval.Day, DatReg(3), DatReg(Index)) + 1)
                    Somatorio3 += ValReg(Index)
                    Somatorio4 += ((DateDiff(DateInterval.Day, DatReg(3), DatReg(Index))) + 1) * (DateDiff(DateInterval.Day, DatReg(3), DatReg(Index)) + 1)
                Next

                ' The denominator is zero when all four readings share one day; the rate then
                ' stays 0 instead of dividing by zero.
                If 4 * Somatorio4 - Somatorio2 * Somatorio2 > 0 Then
                    FMDReal = ((4 * Somatorio - Somatorio2 * Somatorio3) / (4 * Somatorio4 - Somatorio2 * Somatorio2))
                End If

            End If
        Else
            ' Objects that do not compute from readings use the rate already stored in ObjFunDia,
            ' and 0 when it is null.
            Consulta = "SELECT ObjFunDia FROM Objectos WHERE CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "'"
            Using ds As DataSet = Funções.BDSelect(Consulta)
                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        FMDReal = If(Not ds.Tables(0).Rows(0).IsNull("ObjFunDia"), ds.Tables(0).Rows(0).Item("ObjFunDia"), 0)
                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using
        End If

        ' The three values are written back to the object on every call, including the zero rate
        ' that CalcRegistos leaves when fewer than four readings exist. Showing or refreshing this
        ' screen therefore updates Objectos.
        Parâmetros(0).Campo = "ObjFunDia"
        Parâmetros(0).Tipo = DbType.Double
        Parâmetros(0).Valor = FMDReal

        Parâmetros(1).Campo = "ObjRegAtu"
        Parâmetros(1).Tipo = DbType.Double
        Parâmetros(1).Valor = UltRegisto.Tag

        Parâmetros(2).Campo = "ObjRegPar"
        Parâmetros(2).Tipo = DbType.Double
        Parâmetros(2).Valor = ObjRegParc

        Funções.BDActualizar("Objectos", Parâmetros, "CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "'")

        ' A zero rate is shown as 0.00 only when a last date and reading are displayed; otherwise
        ' the field is blank.
        If FMDReal <> 0 Then
            FMD.Text = FMDReal.ToString("##0.00")
        Else
            FMD.Text = If(DataUltRegisto.Text <> "" And UltRegisto.Text <> "", FMDReal.ToString("##0.00"), "")
        End If

        'Calcular Consumo e Distância
        Existem = False

        ' Consumption uses only type 'A' records, taking the four with the highest readings rather
        ' than the newest dates.
        Consulta = "SELECT TOP 4 ObjRegAtu, QtdArtigo " _
                 & "FROM Cadap WHERE CodTipReg = 'A' AND CodObjeto = '" _
                 & Funções.FixString(CodObjecto.Tag) & "' ORDER BY ObjRegAtu DESC"

        Using ds As DataSet = Funções.BDSelect(Consulta)
            ' The figures are computed only when exactly four records come back; with fewer, both
            ' stay 0 and the fields are cleared below.
            If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count = 4 Then

                Try
                    With ds.Tables(0)
                        ' Distance is the highest reading minus the fourth highest, so readings
                        ' 10400, 10000, 9600 and 9200 give 1200.
                        Distância = .Rows(0).Item("ObjRegAtu") - .Rows(3).Item("ObjRegAtu")

                        ' The quantity on the lowest-reading record is left out, since it lies
                        ' before the measured distance. Quantities 40, 40 and 40 on the upper
                        ' three give 120.
                        For Item As Integer = 0 To .Rows.Count - 1
                            If Item <> .Rows.Count - 1 Then
                                Consumo += .Rows(Item).Item("QtdArtigo")
                            End If
                        Next

                        Existem = True

                    End With

                Catch ex As Exception
                    Distância = 0
                    Consumo = 0
                    Existem = False
                End Try

            End If
            ds.Clear()
        End Using

        ' Consumption per 100 units is quantity × 100 / distance, so 120 × 100 / 1200 = 10.00.
        ' Distance per unit of quantity is 100 divided by that shown value, 100 / 10 = 10.00. Both
        ' fields are blank unless a last date and reading are displayed.
        If Distância <> 0 Then
            Me.Consumo.Text = If(DataUltRegisto.Text <> "" And UltRegisto.Text <> "", (Consumo * 100 / Distância).ToString("##0.00"), "")
            Me.Distância.Text = If(DataUltRegisto.Text <> "" And UltRegisto.Text <> "", (100 / Me.Consumo.Text).ToString("##0.00"), "")
        Else
            Me.Consumo.Text = ""
            Me.Distância.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Shows the set-filter dialog and, on OK, lists the matching records of all permitted objects
    ''' instead of one object.
    ''' </summary>
    Sub CarregarConjunto()

        With FConjuntoRegAbastecimento

            .Tag = "RegAbastecimento"

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then

                LVRegAbastecimento.Items.Clear()

                CodObjecto.Tag = ""
                CodObjecto.Text = ""
                CodObjecto.ForeColor = SystemColors.WindowText

                ' FiltroObjectos resets CondImprimir with the visibility conditions, so the
                ' dialog's own print condition is appended after it rather than replacing it.
                FiltroObjectos()

                NRegistos = ""
                Condicao = ""
                CondImprimir += .CondImprimir
                FiltroRegAbastecimento = .FiltroRegAbastecimento
                NObjectos = True

                ' The object, Cadap and dialog conditions are passed together. NRegistos was
                ' cleared above, so no TOP limit applies.
                CarregarRegistos(CondObjecto & CondCadap & .Condição)

                With LVRegAbastecimento

                    ' The header follows the first listed record's object. With no records, only
                    ' the indicators are refreshed for the now empty code.
                    If .Items.Count <> 0 Then
                        .Items(0).Selected = True
                        .Items(0).Focused = True
                        .Items(0).EnsureVisible()
                        CarregarObjecto(.Items(0).SubItems(9).Text)
                    Else
                        ActualizarIndicadores()
                    End If

                End With

                LimparFiltro.Enabled = True
                LimparFiltroMenuItem.Enabled = True

                ' Navigation is off while the list is filtered; Limpar Filtro brings it back.
                MoveFirst.Enabled = False
                MoveNext.Enabled = False
                MoveLast.Enabled = False
                MovePrevious.Enabled = False
                Registo.Enabled = False

            End If

        End With

    End Sub

    ''' <summary>
    ''' Loads the object with the given code into RegObjecto, using the login's cost centre ("I") or
    ''' client ("E") when the login has a code, and the user otherwise. It then shows the header,
    ''' refreshes the indicators and, in single-object mode only, rebuilds the record condition and
    ''' reloads the list.
    ''' </summary>
    Sub CarregarObjecto(ByVal Objecto As String)

        Dim Condição As String = String.Empty

        With RegObjecto
            .CodObjecto = Objecto
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
            End If
        End With

        ' The box shows the loaded object's code in Tag and its text in upper case; inactive
        ' objects appear gray.
        CodObjecto.Tag = RegObjecto.CodObjecto
        CodObjecto.Text = RegObjecto.Texto.ToUpper
        CodObjecto.ForeColor = If(RegObjecto.Activo, SystemColors.WindowText, Color.Gray)

        ' The rate caption depends on whether the rate is computed from readings or taken as
        ' stored. Each unit label is empty when the object has no unit, and otherwise built from
        ' it, for example "LT / 100 km" for unit km.
        LBFMD.Text = Funções.LoadString(If(RegObjecto.CalcRegistos, "F0789", "F0794")) & ":"
        KmActuaisUnd.Text = If(RegObjecto.UndFuncionamento <> "", RegObjecto.UndFuncionamento, "")
        FMDUnd.Text = If(RegObjecto.UndFuncionamento <> "", KmActuaisUnd.Text & "/" & Funções.LoadString("F0686").ToLower, "")
        ConsumoUnd.Text = If(RegObjecto.UndFuncionamento <> "", "LT / 100 " & KmActuaisUnd.Text, "")
        DistânciaUnd.Text = If(RegObjecto.UndFuncionamento <> "", KmActuaisUnd.Text & " / LT", "")

        ' Must run after RegObjecto and CodObjecto.Tag are set above, because the indicators read
        ' both.
        ActualizarIndicadores()

        ' In multi-object mode the list and CondImprimir are left as they are.
        If Not NObjectos Then

            CondImprimir = ""

            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                ' The cost-centre rule takes the code itself or any code matched by the LIKE
                ' pattern that ToChildTree builds from "code.", with ToChildTreePrint making the
                ' report-formula pattern.
                Condição = "AND Cadap.FlgTipEnt = 'I' AND (Cadap.CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR Cadap.CodCenCst LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
                CondImprimir = "AND {Cadap.FlgTipEnt} = 'I' AND ({Cadap.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Cadap.CodCenCst} LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTreePrint & "') "
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Condição = "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
                CondImprimir = "AND {Cadap.FlgTipEnt} = 'E' AND {Cadap.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
            ElseIf Principal.Utilizador.NroEntidades <> 0 Then
                If Principal.Utilizador.TipoEntidade = "I" Then
                    Condição = "AND Cadap.FlgTipEnt = 'I' AND Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                    CondImprimir = "AND {Cadap.FlgTipEnt} = 'I' AND {CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
                ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                    Condição = "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                    CondImprimir = "AND {Cadap.FlgTipEnt} = 'E' AND {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
                ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                    Condição = "AND (Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') " _
                             & "OR Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                    CondImprimir = "AND ({CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' OR {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                End If
            End If

            ' With an empty code no object condition is added, so only the access rule and the
            ' current Condicao limit the list.
            If CodObjecto.Tag <> "" Then
                Condição &= "AND Cadap.CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' "
                CondImprimir &= "AND {Cadap.CodObjeto} = '" & Funções.FixString(CodObjecto.Tag) & "' "
                FiltroRegAbastecimento = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1572", "F0795")) & ": " & CodObjecto.Text
                ' The period is re-derived from the checked choice, so the report formula gets the
                ' FImpData form of the same date, and the caption gains a line naming the period.
                If Reg10.Checked Then
                    NRegistos = "TOP 10 "
                    Condicao = ""
                    FiltroRegAbastecimento &= Environment.NewLine & Funções.LoadString("F0786")
                ElseIf RegMes.Checked Then
                    NRegistos = ""
                    DataReg = "1-" & Now.Month & "-" & Now.Year
                    Condicao = "AND Cadap.DatAptReg >= " & Funções.FData(DataReg) & " "
                    CondImprimir &= "AND {Cadap.DatAptReg} >= " & Funções.FImpData(DataReg) & " "
                    FiltroRegAbastecimento &= Environment.NewLine & Funções.LoadString("F0787")
                ElseIf RegAno.Checked Then
                    NRegistos = ""
                    DataReg = "1-1-" & Now.Year
                    Condicao = "AND Cadap.DatAptReg >= " & Funções.FData(DataReg) & " "
                    CondImprimir &= "AND {Cadap.DatAptReg} >= " & Funções.FImpData(DataReg) & " "
                    FiltroRegAbastecimento &= Environment.NewLine & Funções.LoadString("F0788")
                ElseIf RegTodos.Checked Then
                    FiltroRegAbastecimento &= Environment.NewLine & Funções.LoadString("F0647")
                End If
            End If

            ' The access condition and the period condition are joined and become the WHERE tail
            ' of the record query.
            CarregarRegistos(Condição & Condicao)

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the list from Cadap type 'A' records that meet the given condition, ordered newest
    ''' first before the form's sorter re-sorts them. It also extends CondImprimir so the report
    ''' selects the same rows. The parameter Condicao hides the field of the same name, so that
    ''' field is not read here.
    ''' </summary>
    Sub CarregarRegistos(ByVal Condicao As String)

        Dim Consulta As String = String.Empty
        Dim ItemsRegistos As New List(Of ListViewItem)
        Dim QtdUnd As Double = 0
        Dim AptReg As Boolean = False
        Dim Entidade As String = String.Empty

        Me.Cursor = Cursors.WaitCursor

        LVRegAbastecimento.Items.Clear()
        ' Detaching the sorter avoids a re-sort for each added item; it is reattached once the
        ' list is filled.
        LVRegAbastecimento.ListViewItemSorter = Nothing

        LVRegAbastecimento.BeginUpdate()

        StatusLabel.Text = ""
        ' Lets the cleared status bar and the wait cursor paint before the query runs.
        Application.DoEvents()

        ' SELECT DISTINCT takes NRegistos as an optional TOP 10. ORDER BY date descending makes
        ' that the ten newest records. The ARQ03Func join lets users with material norms see only
        ' articles of their classes, families and subfamilies.
        Consulta = "SELECT DISTINCT " & NRegistos _
                 & "Cadap.UltAptReg, Cadap.CodDocCst, Cadap.CodArtigo," & DscParam.DscMestreArtigos(Idioma) & ", " _
                 & "Cadap.UndArtigo, Cadap.DatAptReg, Cadap.ObjRegAtu, Cadap.QtdArtigo, " _
                 & "Cadap.QtdArtDev, Cadap.ValAptReg, Cadap.ValAptRegLoc, Cadap.CodObjeto, Objectos.ObjRegUnd, " _
                 & "Cadap.FlgTipEnt, Cadap.CodCenCst, Cadap.CodCliNte, Cadap.CodConta_, " _
                 & "Cadap.FlgArmaze FROM (((Cadap LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) " _
                 & "LEFT JOIN MestreArtigos ON Cadap.CodArtigo = MestreArtigos.CodArtigo) " _
                 & "LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse " _
                 & "AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia " _
                 & "AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " _
                 & "WHERE Cadap.CodTipReg = 'A' " & Condicao _
                 & If(Principal.Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "") _
                 & "ORDER BY Cadap.DatAptReg DESC"

        Using ds As DataSet = Funções.BDSelect(Consulta)

            If ds.Tables.Count <> 0 Then

                ' Saved so a failure while reading rows leaves the print condition as it was
                ' before this call.
                Dim CondImprimirInicial As String = CondImprimir
                Try

                    ' In ten-latest single-object mode the report cannot repeat TOP 10, so
                    ' CondImprimir gets an "AND (" group that lists the id of each shown record.
                    If NRegistos <> "" And Not NObjectos Then CondImprimir &= "AND ("

                    For Each row As DataRow In ds.Tables(0).Rows

                        ' The Tag holds the record id UltAptReg, which is used by the open, delete
                        ' and permission checks; the item text is the document code.
                        Dim Item As New ListViewItem With {
                            .Tag = If(Not row.IsNull("UltAptReg"), row.Item("UltAptReg"), ""),
                            .Text = If(Not row.IsNull("CodDocCst"), row.Item("CodDocCst"), "")
                        }

                        Item.SubItems.Add(If(Not row.IsNull("CodArtigo"), row.Item("CodArtigo"), ""))
                        Item.SubItems.Add(DscParam.DscMestreArtigos(row, Idioma, False))
                        Item.SubItems.Add(If(Not row.IsNull("DatAptReg"), CDate(row.Item("DatAptReg")).ToString(Propriedades.DateFormat & " HH:mm"), ""))
                        Item.SubItems.Add(CDbl(If(Not row.IsNull("ObjRegAtu"), row.Item("ObjRegAtu"), 0)).ToString("#,##0"))
                        Item.SubItems.Add(If(Not row.IsNull("ObjRegUnd"), row.Item("ObjRegUnd"), ""))

                        ' The shown quantity is taken minus returned, floored at 0. Taking 30 and
                        ' returning 40 gives 0, and such a record is not listed.
                        QtdUnd = CDbl(If(Not row.IsNull("QtdArtigo"), row.Item("QtdArtigo"), 0)) - CDbl(If(Not row.IsNull("QtdArtDev"), row.Item("QtdArtDev"), 0))
                        If QtdUnd < 0 Then QtdUnd = 0

                        Item.SubItems.Add(QtdUnd.ToDecimal)
                        Item.SubItems.Add(If(Not row.IsNull("UndArtigo"), row.Item("UndArtigo"), ""))

                        ' When a local currency is set and differs from the global one, the value
                        ' column shows the local amount.
                        If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                            Item.SubItems.Add(CDbl(If(Not row.IsNull("ValAptRegLoc"), row.Item("ValAptRegLoc"), 0)).ToDecimal)
                        Else
                            Item.SubItems.Add(CDbl(If(Not row.IsNull("ValAptReg"), row.Item("ValAptReg"), 0)).ToDecimal)
                        End If

                        Item.SubItems.Add(If(Not row.IsNull("CodObjeto"), row.Item("CodObjeto"), ""))

                        'Entidade
                        Entidade = ""
                        ' Column 10 shows the cost centre for internal ("I") records and the
                        ' client for external ("E") ones, and stays blank for any other flag.
                        If Not row.IsNull("FlgTipEnt") AndAlso row.Item("FlgTipEnt").ToString.ToUpper = "I" Then
                            Entidade = If(Not row.IsNull("CodCenCst"), row.Item("CodCenCst"), "")
                        ElseIf Not row.IsNull("FlgTipEnt") AndAlso row.Item("FlgTipEnt").ToString.ToUpper = "E" Then
                            Entidade = If(Not row.IsNull("CodCliNte"), row.Item("CodCliNte"), "")
                        End If

                        Item.SubItems.Add(Entidade)
                        Item.SubItems.Add(If(Not row.IsNull("CodConta_"), row.Item("CodConta_"), ""))

                        ' Records with FlgArmaze set are drawn gray with the second image;
                        ' ExcluirRegisto refuses to delete them.
                        AptReg = If(Not row.IsNull("FlgArmaze"), row.Item("FlgArmaze"), False)

                        Item.ForeColor = If(AptReg, Color.Gray, SystemColors.WindowText)
                        Item.ImageIndex = If(AptReg, 1, 0)

                        ' Only records with a quantity left are listed. In ten-latest mode each
                        ' listed id joins the OR group, giving for ids 5 and 7 "AND
                        ' ({Cadap.UltAptReg} = 5 OR {Cadap.UltAptReg} = 7) ". Because hidden rows
                        ' still count toward TOP 10, fewer than ten can be shown.
                        If QtdUnd <> 0 Then
                            If NRegistos <> "" And Not NObjectos Then
                                CondImprimir &= (If(CondImprimir.EndsWith("AND ("), "", "OR ") & "{Cadap.UltAptReg} = ") & Item.Tag & " "
                            End If
                            ItemsRegistos.Add(Item)
                        Else
                            ' In multi-object mode, records hidden for having no quantity are
                            ' excluded from the report one by one.
                            If NObjectos Then
                                CondImprimir &= ("AND {Cadap.UltAptReg} <> ") & Item.Tag & " "
                            End If
                        End If

                    Next

                    LVRegAbastecimento.Items.AddRange(ItemsRegistos.ToArray)

                    ' The group is closed after trimming. When no record was listed this yields
                    ' "AND () ", which is removed after the Using block.
                    If NRegistos <> "" And Not NObjectos Then CondImprimir = CondImprimir.Trim & ") "

                Catch ex As Exception
                    ' Restores the saved print condition and shows the exception message in the
                    ' Erro dialog.
                    CondImprimir = CondImprimirInicial
                    With New Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try

            End If

            ds.Clear()
        End Using

        ' Removes the empty group left when ten-latest mode listed nothing, so the formula stays
        ' valid.
        If CondImprimir.Contains("AND ()") Then CondImprimir = CondImprimir.Replace("AND ()", "")

        With LVRegAbastecimento

            ' The sorter goes back on before EndUpdate, so the list shows in the user's chosen
            ' order; the first row is then selected.
            .ListViewItemSorter = CSRegAbastecimento
            .Sort()

            .EndUpdate()

            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If

            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count() & " " & Funções.LoadString("F0198"), "")

            .Focus()
            .Select()

        End With

        Funções.RedimListView(LVRegAbastecimento)

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Deletes the selected record after permission, warehouse-flag and confirmation checks, then
    ''' updates the cost document and cost item, the object's yearly indicators and the DatUltTfc
    ''' field of linked rows. Finally it removes the row from the list and recomputes the
    ''' indicators.
    ''' </summary>
    Sub ExcluirRegisto()

        Dim Ano As Integer = -1
        Dim CodGastos As String = String.Empty
        Dim CodTipReg As String = String.Empty
        Dim Consulta As String = String.Empty
        Dim Objecto As String = String.Empty
        Dim Parâmetros(0) As Functions.Param
        Dim VerificarItem As Boolean = True
        Dim FObjecto As New Functions.Objecto
        Dim ArmazemAptReg As Boolean = False

        With LVRegAbastecimento

            ' VerificarItem True means the deletion is blocked. A user accepted for this cost item
            ' may delete with CST006 or CST003. A user not accepted needs CST006.
            If .SelectedItems.Count <> 0 Then

                'Verificar Item de Custo
                If Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, .SelectedItems(0).Tag, False) Then
                    If Funções.VerificarAcesso(Principal.Utilizador, "CST006", False) Then
                        VerificarItem = False
                    Else
                        VerificarItem = Not Funções.VerificarAcesso(Principal.Utilizador, "CST003", False)
                    End If
                Else
                    If Funções.VerificarAcesso(Principal.Utilizador, "CST006", False) Then VerificarItem = False
                End If

                ' The record is read again by its id for its cost document, type, year and
                ' warehouse flag; if that read fails, the flag is treated as not set and the year
                ' stays -1.
                If Not VerificarItem Then
                    'Verificar Armazem AptReg
                    Consulta = "SELECT CodGastos, CodTipReg, DatAptReg, FlgArmaze FROM Cadap " _
                             & "WHERE UltAptReg = " & .SelectedItems(0).Tag
                    Using ds As DataSet = Funções.BDSelect(Consulta)

                        If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then

                            Try

                                With ds.Tables(0).Rows(0)
                                    CodGastos = If(Not .IsNull("CodGastos"), .Item("CodGastos"), "")
                                    CodTipReg = If(Not .IsNull("CodTipReg"), .Item("CodTipReg"), "")
                                    If Not .IsNull("DatAptReg") Then Ano = CDate(.Item("DatAptReg")).Year
                                    ArmazemAptReg = If(Not .IsNull("FlgArmaze"), .Item("FlgArmaze"), False)
                                End With

                            Catch ex As Exception
                                ArmazemAptReg = False
                            End Try

                        End If

                        ds.Clear()
                    End Using

                    ' Records carrying the warehouse flag are refused with a warning and are not
                    ' deleted.
                    If ArmazemAptReg = True Then

                        MsgBox(Funções.LoadString("F2012"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                    Else

                        ' The question names the object and the record date, with No as the
                        ' default button.
                        If MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1573", "F0796")) &
                                  " " & .SelectedItems(0).SubItems(9).Text &
                                  " " & Funções.LoadString("F0772") &
                                  " " & .SelectedItems(0).SubItems(3).Text & " ?",
                                  MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                            Objecto = .SelectedItems(0).SubItems(9).Text

                            ' The follow-up updates run only when the delete reports success.
                            If Funções.BDDelete("DELETE FROM Cadap WHERE UltAptReg = " & .SelectedItems(0).Tag) Then

                                ' The cost document's value is recalculated, and the cost item
                                ' keyed by type plus id is removed, so "A" and id 12 give "A12".
                                If CodGastos <> String.Empty Then Main.ActualizarValorDocumentoCusto(CodGastos)

                                If CodTipReg <> String.Empty Then Main.ExcluirItemCusto(CodTipReg & .SelectedItems(0).Tag)

                                If Objecto <> String.Empty And Ano <> -1 Then

                                    FObjecto.CodObjecto = Objecto
                                    Funções.CarregarObjecto(FObjecto, Principal.Utilizador)

                                    ' Yearly indicators are recomputed for the record's year, for
                                    ' the year before when the object existed by then, and for the
                                    ' next year once it has begun. A record from year Y on an
                                    ' object dating from Y − 3, viewed in Y + 2, recomputes Y − 1,
                                    ' Y and Y + 1.
                                    If FObjecto.DatObjecto.Year <= Ano - 1 Then Indicadores.CalcularRegFuncObjecto(FObjecto.CodObjecto, Ano - 1, True, Nothing)

                                    'Indicadores
                                    Indicadores.CalcularRegFuncObjecto(FObjecto.CodObjecto, Ano, True, Nothing)

                                    If Now.Year >= Ano + 1 Then Indicadores.CalcularRegFuncObjecto(FObjecto.CodObjecto, Ano + 1, True, Nothing)

                                End If

                                'Objectos
                                Parâmetros(0).Campo = "DatUltTfc"
                                ' The same single DatUltTfc parameter is applied to each update
                                ' below.
                                Parâmetros(0).Tipo = DbType.DateTime
                                Parâmetros(0).Valor = ""

                                'Manutenções
                                Consulta = "SELECT UltAptTmp FROM TempoFunc WHERE CodTipReg = 'P' AND OptAptTmp = 1 AND CodObjRef = '" & Funções.FixString(Objecto) & "'"
                                Using ds As DataSet = Funções.BDSelect(Consulta)
                                    If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                                        Funções.BDActualizar("Options", Parâmetros, "")
                                    End If
                                    ds.Clear()
                                End Using

                                'Sistemas
                                Consulta = "SELECT CodSistem FROM TempoFunc WHERE CodTipReg = 'S' AND OptAptTmp = 1 AND CodObjRef = '" & Funções.FixString(Objecto) & "'"
                                ' The TempoFunc lookup is not run on its own. It becomes an IN
                                ' subquery in the update condition, so only systems that TempoFunc
                                ' links to this object as type 'S' with OptAptTmp = 1 are updated.
                                Consulta = "CodSistem IN (" & Consulta & ")"
                                Funções.BDActualizar("Sistemas", Parâmetros, Consulta)

                                'Objectos
                                Consulta = "SELECT CodObjeto FROM TempoFunc WHERE CodTipReg = 'O' AND OptAptTmp = 1 AND CodObjRef = '" & Funções.FixString(Objecto) & "'"
                                ' Same pattern for objects that TempoFunc links to this object as
                                ' type 'O'.
                                Consulta = "CodObjeto IN (" & Consulta & ")"
                                Funções.BDActualizar("Objectos", Parâmetros, Consulta)

                                'Indicadores
                                If Not Principal.FAguardarIndicadores.BWCalcTempos.IsBusy Then
                                    ' RunWorkerAsync on a BackgroundWorker that is still busy
                                    ' throws, so the recalculation starts only when it is idle.
                                    Principal.FAguardarIndicadores.BWCalcTempos.RunWorkerAsync()
                                End If

                                ' After removal the same index is selected again, or the new last
                                ' row when the deleted row was last; deleting row 4 of 5 selects
                                ' the new row 4, now the last.
                                Dim i As Integer = .SelectedItems(0).Index
                                .Items.RemoveAt(i)

                                If .Items.Count <> 0 Then
                                    If .Items.Count <= i Then i = .Items.Count - 1
                                    .Items(i).Selected = True
                                    .Items(i).Focused = True
                                    .Items(i).EnsureVisible()
                                End If

                                StatusLabel.Text = If(.Items.Count <> 0, .Items.Count() & " " & Funções.LoadString("F0198"), "")

                                ' The indicators are recomputed because the deleted reading may
                                ' have been among the four used.
                                ActualizarIndicadores()

                            End If

                        End If

                    End If

                Else
                    ' Shown when the permission rules above block the deletion.
                    MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If

            End If

            .Select()
            .Focus()

        End With

    End Sub

    ''' <summary>
    ''' Rebuilds CondObjecto, CondCadap and the start of CondImprimir from the main window's display
    ''' mode, the login entity, the user's entities and the user's systems. The mode branch replaces
    ''' CondImprimir, and every later rule appends to it.
    ''' </summary>
    Sub FiltroObjectos()

        CondCadap = ""
        CondObjecto = ""

        ' Boolean columns are compared with True on the JET engine and with 1 on SQL, while the
        ' report formula always uses True.
        If Principal.ModoVisualizacao = "DMM" Then

            If Propriedades.MotorBD = "JET" Then
                CondObjecto = "AND Objectos.FlgActivo = True AND Objectos.ObjEime__ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CondObjecto = "AND Objectos.FlgActivo = 1 AND Objectos.ObjEime__ = 1 "
            End If
            CondImprimir = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjEime__} = True "

        ElseIf Principal.ModoVisualizacao = "Parque" Then

            If Propriedades.MotorBD = "JET" Then
                CondObjecto = "AND Objectos.FlgActivo = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CondObjecto = "AND Objectos.FlgActivo = 1 "
            End If
            CondImprimir = "AND {Objectos.FlgActivo} = True "

        ElseIf Principal.ModoVisualizacao = "Viatura" Then

            If Propriedades.MotorBD = "JET" Then
                CondObjecto = "AND Objectos.FlgActivo = True AND Objectos.ObjFrota_ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CondObjecto = "AND Objectos.FlgActivo = 1 AND Objectos.ObjFrota_ = 1 "
            End If
            CondImprimir = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjFrota_} = True "

        End If

        'Filtro > LoginEntidade
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then

            ' The object rule and the record rule are both applied, so a record shows only when
            ' its object and the record itself belong to the login's cost-centre tree.
            CondObjecto &= "AND Objectos.FlgTipEnt = 'I' AND (Objectos.CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR Objectos.CodCenCst LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
            CondCadap = "AND Cadap.FlgTipEnt = 'I' AND (Cadap.CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR Cadap.CodCenCSt LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
            CondImprimir &= "AND {Objectos.FlgTipEnt} = 'I' AND ({Objectos.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Objectos.CodCenCst} LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTreePrint & "') AND {Cadap.FlgTipEnt} = 'I' AND ({Cadap.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Cadap.CodCenCst} LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTreePrint & "') "

        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then

            CondObjecto &= "AND Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
            CondCadap = "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
            CondImprimir &= "AND {Objectos.FlgTipEnt} = 'E' AND {Objectos.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' AND {Cadap.FlgTipEnt} = 'E' AND {Cadap.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "

        ElseIf Principal.Utilizador.NroEntidades <> 0 Then

            If Principal.Utilizador.TipoEntidade = "I" Then

                CondObjecto &= "AND Objectos.FlgTipEnt = 'I' AND Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                CondCadap = "AND Cadap.FlgTipEnt = 'I' AND Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                ' In the formula, the name without a suffix goes with the Objectos condition and
                ' the _1 name goes with the Cadap condition.
                CondImprimir &= "AND {Objectos.FlgTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' AND {Cadap.FlgTipEnt} = 'I' AND {CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "

            ElseIf Principal.Utilizador.TipoEntidade = "E" Then

                CondObjecto &= "AND Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                CondCadap = "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                CondImprimir &= "AND {Objectos.FlgTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' AND {Cadap.FlgTipEnt} = 'E' AND {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "

            ElseIf Principal.Utilizador.TipoEntidade = "A" Then

                CondObjecto &= "AND (Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') " _
                            & "OR Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "

                CondCadap = "AND (Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') " _
                         & "OR Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "

                CondImprimir &= "AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' OR {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') AND ({CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' OR {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "

            End If

        End If

        ' Users with assigned systems see only objects in those systems.
        If Principal.Utilizador.NroSistemas <> 0 Then
            CondObjecto &= "AND Objectos.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
            CondImprimir &= "AND {SistemasFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
        End If

    End Sub

    ''' <summary>
    ''' Opens the print dialog with the current formula, caption and sort.
    ''' </summary>
    Sub ImprimirRegAbastecimentos()

        With Principal.ImpRegAbastecimento
            ' The material-norm rule is added only to the SQL in CarregarRegistos, so it is
            ' appended here to keep the report to the same articles.
            .Condição = CondImprimir _
                        & If(Principal.Utilizador.NroNormaMateriais <> 0, "AND {ARQ03Func.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "")
            .Filtro = FiltroRegAbastecimento
            .OrdImprimir = OrdemImprimir
            .ShowDialog()
        End With

    End Sub

    ''' <summary>
    ''' Opens RegAbast to add a record, preset with the current object code. Incluir_Click has
    ''' already checked PAR007 access.
    ''' </summary>
    Sub IncluirRegisto()

        Dim FRegAbast As New RegAbast
        FRegAbast.Tag = "IncluirRegisto"
        FRegAbast.CodObjecto.Tag = CodObjecto.Tag
        FRegAbast.ShowDialog()
        FRegAbast.Dispose()
        ' Multi-object mode makes the reload below refresh only the header and indicators of the
        ' selected row's object, not the list.
        NObjectos = True

        If LVRegAbastecimento.SelectedItems.Count <> 0 Then
            CarregarObjecto(LVRegAbastecimento.SelectedItems(0).SubItems(9).Text)
        End If

        StatusLabel.Text = If(LVRegAbastecimento.Items.Count <> 0, LVRegAbastecimento.Items.Count() & " " & Funções.LoadString("F0198"), "")

        LVRegAbastecimento.Select()
        LVRegAbastecimento.Focus()

    End Sub

    ''' <summary>
    ''' Runs the typed search over the column chosen in ProcurarEm across all permitted objects,
    ''' puts the form in multi-object mode and turns navigation off.
    ''' </summary>
    Sub ProcurarRegistos()

        ' The gray placeholder does not count as a search text.
        If String.IsNullOrEmpty(ProcurarPor.Text) = False And ProcurarPor.ForeColor = Color.Black Then

            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True

            MoveFirst.Enabled = False
            MoveNext.Enabled = False
            MoveLast.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False

            NRegistos = ""
            Condicao = ""
            ' The period and TOP limits are dropped, and CondImprimir restarts so FiltroObjectos
            ' can lay down the visibility formula before the search term is appended.
            CondImprimir = ""
            Dim DscArtigoX As String = DscParam.DscMestreArtigos(Idioma)
            Dim Condição As String = String.Empty
            ' The typed text is validated separately for the report formula and for the SQL LIKE
            ' pattern, and each result goes only to its own condition.
            Dim TextoImprimir As String = Funções.FixString(Funções.ValidarTextoImpressão(ProcurarPor.Text))
            Dim TextoPesquisa As String = Funções.FixString(Funções.ValidarTextoPesquisa(ProcurarPor.Text))

            FiltroObjectos()

            ' The items map in order to document fields (document code, movement type or
            ' reference), article code, article description, object code, cost centre or client,
            ' and account code.
            With ProcurarEm.SelectedItem
                If .Equals(ProcurarEm.Items(0)) Then
                    Condição = "AND (Cadap.CodDocCst LIKE '" & TextoPesquisa & "' OR Cadap.CodTipMov LIKE '" & TextoPesquisa & "' OR Cadap.CodRefere LIKE '" & TextoPesquisa & "') "
                    CondImprimir &= "AND ({Cadap.CodDocCst} LIKE '" & TextoImprimir & "' OR {Cadap.CodTipMov} LIKE '" & TextoImprimir & "' OR {Cadap.CodRefere} LIKE '" & TextoImprimir & "') "
                    FiltroRegAbastecimento = Funções.LoadString("F0797") & " (" & ProcurarPor.Text & ")"
                ElseIf .Equals(ProcurarEm.Items(1)) Then
                    Condição = "AND Cadap.CodArtigo LIKE '" & TextoPesquisa & "' "
                    CondImprimir &= "AND {Cadap.CodArtigo} LIKE '" & TextoImprimir & "' "
                    FiltroRegAbastecimento = Funções.LoadString("F0171") & " (" & ProcurarPor.Text & ")"
                ElseIf .Equals(ProcurarEm.Items(2)) Then
                    ' When DscMestreArtigos lists a language column after MestreArtigos.DscArtigo,
                    ' the search matches that column, or the base description when it is null or
                    ' empty. When only the base field is listed, the base description alone is
                    ' matched.
                    DscArtigoX = If(DscArtigoX <> "MestreArtigos.DscArtigo", DscArtigoX.Replace("MestreArtigos.DscArtigo, ", ""), "")
                    Condição &= If(DscArtigoX <> "", "AND (((" & DscArtigoX & " IS NULL OR " & DscArtigoX & " = '') AND MestreArtigos.DscArtigo LIKE '" & TextoPesquisa & "') OR " & DscArtigoX & " LIKE '" & TextoPesquisa & "') ", "AND MestreArtigos.DscArtigo LIKE '" & TextoPesquisa & "' ")
                    CondImprimir &= If(DscArtigoX <> "", "AND (((IsNull({" & DscArtigoX & "}) OR {" & DscArtigoX & "} = '') AND {MestreArtigos.DscArtigo} LIKE '" & TextoImprimir & "') OR (Not IsNUll({" & DscArtigoX & "}) AND {" & DscArtigoX & "} LIKE '" & TextoImprimir & "')) ", "AND {MestreArtigos.DscArtigo} LIKE '" & TextoImprimir & "' ")
                    FiltroRegAbastecimento = Funções.LoadString("F0174") & " (" & ProcurarPor.Text & ")"
                ElseIf .Equals(ProcurarEm.Items(3)) Then
                    Condição = "AND Cadap.CodObjeto LIKE '" & TextoPesquisa & "' "
                    CondImprimir &= "AND {Cadap.CodObjeto} LIKE '" & TextoImprimir & "' "
                    FiltroRegAbastecimento = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1530", "F0625")) & " (" & ProcurarPor.Text & ")"
                ElseIf .Equals(ProcurarEm.Items(4)) Then
                    Condição = "AND (Cadap.CodCenCst LIKE '" & TextoPesquisa & "' OR Cadap.CodCliNte LIKE '" & TextoPesquisa & "') "
                    CondImprimir &= "AND ({Cadap.CodCenCst} LIKE '" & TextoImprimir & "' OR {Cadap.CodCliNte} LIKE '" & TextoImprimir & "') "
                    FiltroRegAbastecimento = Funções.LoadString("F0798") & " (" & ProcurarPor.Text & ")"
                ElseIf .Equals(ProcurarEm.Items(5)) Then
                    Condição = "AND Cadap.CodConta_ LIKE '" & TextoPesquisa & "' "
                    CondImprimir &= "AND {Cadap.CodConta_} LIKE '" & TextoImprimir & "' "
                    FiltroRegAbastecimento = Funções.LoadString("F0799") & " (" & ProcurarPor.Text & ")"
                End If
            End With

            ' Set before loading so that the header reload below keeps the search results in the
            ' list.
            NObjectos = True
            CarregarRegistos(Condição & CondObjecto & CondCadap)

            ' The header shows the object of the first result.
            If LVRegAbastecimento.Items.Count <> 0 Then CarregarObjecto(LVRegAbastecimento.Items(0).SubItems(9).Text)

        End If

    End Sub

    ''' <summary>
    ''' Opens the object picker in single-selection mode and, on OK, loads the first selected code
    ''' in single-object mode.
    ''' </summary>
    Sub SeleccionarObjecto()

        With Principal.SelObjectos
            .MultiObjectos = False
            If .ShowDialog() = DialogResult.OK Then
                CodObjecto.Tag = .LVParam.SelectedItems(0).Text
                NObjectos = False
                VerificarObjecto()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Finds CodObjecto.Tag among the main window's objects and points navigation at it, then loads
    ''' it in every case. When the code is not in the main window, navigation is turned off and
    ''' Limpar Filtro is enabled to return to the main window's object.
    ''' </summary>
    Sub VerificarObjecto()

        Dim LVItem As ListViewItem
        Dim TVNode As TreeNode

        If Principal.ModoVisualizacaoObjectos = "Lista" Then

            With Principal.ListView

                If .Items.Count <> 0 Then

                    ' Only an item whose text equals the code, ignoring case, is taken.
                    LVItem = .FindItemWithText(CodObjecto.Tag, False, 0, False)

                    If LVItem Is Nothing Then
                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False
                        LimparFiltro.Enabled = True
                        LimparFiltroMenuItem.Enabled = True
                    Else
                        ' In list mode TotalReg keeps the count taken by AbrirObjecto, while the
                        ' tree branch recounts the siblings.
                        Reg = LVItem.Index
                        Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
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

            ' Called whether or not the code was found, so an object outside the main list still
            ' loads.
            CarregarObjecto(CodObjecto.Tag)

        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then

            With Principal.TVObj

                If .Nodes(0).Nodes.Count <> 0 Then

                    ' Parque.LocalizarPaiObjeto searches from the first root; its result is used
                    ' as the object's own node, whose index and siblings drive navigation.
                    TVNode = Parque.LocalizarPaiObjeto(.Nodes(0), CodObjecto.Tag)

                    If TVNode Is Nothing Then

                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False
                        LimparFiltro.Enabled = True
                        LimparFiltroMenuItem.Enabled = True

                    Else

                        Reg = TVNode.Index
                        ' The sibling count is taken again, because the found node may lie under a
                        ' different parent from the previous object.
                        TotalReg = TVNode.Parent.Nodes.Count
                        Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

                        .SelectedNode = TVNode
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
