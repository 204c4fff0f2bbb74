' Shows the lots held in one warehouse (Armazem) in the LVLotes list, reading Lotes joined with
' MestreArtigos and ARQ03Func through Funções.BDSelect. In per-article mode the form follows the
' items of Principal.ListView: Reg indexes the current article, each move loads it with
' CarregarArtigo, and CarregarArtigo reloads its lots with CarregarRegistos. A set filter from
' ConjuntoLotes switches to set mode (NArtigos True), where the list holds many articles and
' selecting a row only refreshes the article box. Along the way the code keeps the shared
' CondImprimir and FiltroLotes, OrdemImprimir and FImprimirLotes.CondRegistos up to date, and
' ImprimirLote hands them to the print dialog.
Imports CrystalDecisions.Shared
Imports Mww5G.Principal
Imports ObsaRen
Imports WindowsControl.ListView
Public Class Lotes
    ''' <summary>
    ''' One comparer instance keeps the sort column, direction and text, date or numeric mode;
    ''' CarregarRegistos and the column clicks both reuse it, so a reload keeps the user's chosen
    ''' order.
    ''' </summary>
    Private ReadOnly CSListagem As New ListViewSorter
    Private ReadOnly Funções As New Functions
    Private ReadOnly Licenciamento As New License
    Private ReadOnly Propriedades As New Properties
    Private ReadOnly FConjuntoLotes As New ConjuntoLotes
    Private ReadOnly FImprimirLotes As New ImprimirLotes
    ''' <summary>
    ''' Set in Load to this form's LVLotes, so the lot list is reachable through the class without a
    ''' form reference.
    ''' </summary>
    Public Shared ListView As ListView
    ''' <summary>
    ''' True in set mode or after adding a lot: CarregarArtigo then only refreshes the article box
    ''' and does not re-query, and a row selection loads that row's article. False in per-article
    ''' mode, where CarregarArtigo rebuilds the filters and reloads the lots.
    ''' </summary>
    Private NArtigos As Boolean = False
    ''' <summary>
    ''' Caret positions where a dot is added automatically to the article code; they stay 0 unless
    ''' PontosAutoCodArtigo is on.
    ''' </summary>
    Private NClasse As Integer = 0
    Private NFamilia As Integer = 0
    Private NSubFamilia As Integer = 0
    Private MateriaisParam As New MateriaisParam
    ''' <summary>
    ''' Reg is the index of the current article in Principal.ListView. TotalReg is that list's
    ''' count, taken in AbrirArtigo.
    ''' </summary>
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' Code box text saved when the box gets focus; it is put back when the box is left empty or
    ''' when a lookup returns no text.
    ''' </summary>
    Private Texto As String = String.Empty
    Private RegArtigo As Functions.Artigo
    ''' <summary>
    ''' Warehouse code; the caller must set it before the form loads, because every query, delete
    ''' and print condition filters on it.
    ''' </summary>
    Public Armazem As String
    ''' <summary>
    ''' Report selection formula in brace syntax ({Table.Field}), shared between instances; Load and
    ''' LimparFiltro reset it, and the set mode builds on its current value.
    ''' </summary>
    Public Shared CondImprimir As String = String.Empty
    Public Shared FiltroLotes As String = String.Empty
    ''' <summary>
    ''' Table, field and direction for report ordering; the column clicks keep it in step with the
    ''' list sort.
    ''' </summary>
    Public OrdemImprimir As Functions.OrdemImp

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Dialog defaults are set once because FImprimirLotes is reused for every print, so later
        ' choices carry over between prints.
        With FImprimirLotes
            .OpUm.Checked = True
            .Opcao1.Checked = True
            .ParaEcra.Checked = True
        End With
    End Sub

    Private Sub Lotes_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Setting DialogResult closes a modal form, so Escape cancels it.
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub

    Private Sub Lotes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        ' Produto must reach the helper objects before any LoadString or property read below.
        Funções.Produto = Produto
        Licenciamento.Produto = Produto
        Propriedades.Produto = Produto

        MateriaisParam = Propriedades.MateriaisParam

        With Funções
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Lotes)

            'Alterar o Texto nos Objectos
            Me.Text = .LoadString("F3366")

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

            'ToolStripMenuItems
            IncluirMenuItem.Text = .LoadString("F0047")
            AbrirMenuItem.Text = .LoadString("F0086")
            ExcluirMenuItem.Text = .LoadString("F0089")
            ImprimirMenuItem.Text = .LoadString("F0074")
            ConjuntoMenuItem.Text = .LoadString("F0190")
            LimparFiltroMenuItem.Text = .LoadString("F0002")

        End With

        Lotes.ListView = LVLotes

        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False
        ' Each boundary adds the previous one, plus 1 for the dot already inserted, plus the next
        ' segment length. Example: class 2, family 3, subfamily 2 give NClasse 2, NFamilia 6,
        ' NSubFamilia 9, so typing "AB" becomes "AB." and "AB.CDE" becomes "AB.CDE.".
        If Propriedades.PontosAutoCodArtigo Then
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If

        ' These fields are Shared, so values from an earlier opening of the form are cleared here.
        CondImprimir = ""
        FiltroLotes = ""

        ' Matches the sorter's start state below: column 0 (CodArtigo), ascending.
        With OrdemImprimir
            .Tabela = "Lotes"
            .Campo = "CodArtigo"
            .Ordem = SortDirection.AscendingOrder
        End With

        With LVLotes
            .View = View.Details
            ' The column order is a contract: indexes 0 to 5 match the sub items added in
            ' CarregarRegistos and the cases in LVLotes_ColumnClick.
            .Columns.Add(Funções.LoadString("F0164"), 110, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F3368"), 145, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0254"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F1951"), 100, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0166"), 50, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F3208"), 100, HorizontalAlignment.Right)

            CSListagem.Numeric = False
            CSListagem.Data = False
            CSListagem.SortColumn = 0
            CSListagem.Order = SortOrder.Ascending
            .ListViewItemSorter = CSListagem

            ' The list is still empty here; this only puts the sorter and the header icon in place
            ' before AbrirArtigo fills the rows.
            .Sort()

            .SetSortIcon(CSListagem.SortColumn, CSListagem.Order)

            .Select()
        End With
        AbrirArtigo()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Lotes_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Also called after every change to the list's content, so the columns are resized both
        ' for the form size and for the data.
        Funções.RedimListView(LVLotes)
    End Sub

    Private Sub Abrir_Click(sender As Object, e As EventArgs) Handles Abrir.Click, AbrirMenuItem.Click
        If LVLotes.SelectedItems.Count <> 0 Then
            AbrirLote()
        Else
            MsgBox(Funções.LoadString("F3369"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

        End If

    End Sub

    Private Sub Artigo_Click(sender As Object, e As EventArgs) Handles Artigo.Click
        SeleccionarArtigo()
    End Sub

    Private Sub CMListagem_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CMListagem.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        ' The static flag survives between calls; the nested Opening raised by Show exits at once,
        ' which stops the recursion.
        If NoRato Then Exit Sub
        NoRato = True
        ' The outer call reopens the menu at the mouse pointer, whatever opened it.
        CMListagem.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    Private Sub CodArtigo_GotFocus(sender As Object, e As EventArgs) Handles CodArtigo.GotFocus
        ' Saved so LostFocus can tell whether the text changed and can restore it.
        Texto = CodArtigo.Text

    End Sub

    Private Sub CodArtigo_KeyDown(sender As Object, e As KeyEventArgs) Handles CodArtigo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Clearing Texto makes the later LostFocus treat the text as changed, so the lookup
            ' runs even when the user did not edit the code; moving focus to the list is what
            ' raises that LostFocus.
            Texto = ""
            NArtigos = False
            LVLotes.Select()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarArtigo()
        End If

    End Sub

    Private Sub CodArtigo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodArtigo.KeyPress
        If CStr(e.KeyChar) = "." Then
            ' A typed dot means a new code is being entered, so the code held in Tag is dropped
            ' and LostFocus takes the typed text as the key.
            CodArtigo.Tag = ""
        End If

    End Sub

    Private Sub CodArtigo_KeyUp(sender As Object, e As KeyEventArgs) Handles CodArtigo.KeyUp
        ' AndAlso binds more loosely than And, so this reads "auto dots on AndAlso (not Back and
        ' not Left and not Right)". Skipping those keys lets the user delete or step over a dot
        ' without it being added again. A dot is added only when the caret is at the end of the
        ' text and sits exactly on a boundary.
        If Propriedades.PontosAutoCodArtigo AndAlso Not e.KeyCode = Keys.Back And Not e.KeyCode = Keys.Left And Not e.KeyCode = Keys.Right Then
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

    End Sub

    Private Sub CodArtigo_LostFocus(sender As Object, e As EventArgs) Handles CodArtigo.LostFocus
        If CodArtigo.Text = "" Then
            CodArtigo.Text = Texto
        ElseIf Not CodArtigo.Text = Texto Then
            ' If the new text still starts with the held code (a code followed by its
            ' description), the held code stays the lookup key; otherwise the typed text becomes
            ' the key.
            If CodArtigo.Tag <> "" Then
                If Not CodArtigo.Text.StartsWith(CStr(CodArtigo.Tag)) Then
                    CodArtigo.Tag = CodArtigo.Text
                End If
            Else
                CodArtigo.Tag = CodArtigo.Text

            End If

            NArtigos = False
            VerificarArtigo()

            ' An empty box after the lookup means nothing was loaded. The old text comes back and
            ' set mode is turned on, so the lot list is not reloaded from this box.
            If CodArtigo.Text = "" Then
                CodArtigo.Text = Texto
                NArtigos = True
            End If
        End If

    End Sub

    Private Sub CodArtigo_TextChanged(sender As Object, e As EventArgs) Handles CodArtigo.TextChanged
        If CodArtigo.Tag IsNot Nothing Then
            ' Once the text no longer starts with the held code, the code is dropped, and
            ' LostFocus then uses the typed text.
            If CodArtigo.Text.StartsWith(CStr(CodArtigo.Tag)) = False Then
                CodArtigo.Tag = ""
            End If
        End If
    End Sub

    Private Sub Conjunto_Click(sender As Object, e As EventArgs) Handles Conjunto.Click, ConjuntoMenuItem.Click
        CarregarConjunto()

    End Sub

    Private Sub Excluir_Click(sender As Object, e As EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click

        'Verificar licença
        If Licenciamento.VerificarMATS(Utilizador, True) Then

            'Verificar o acesso
            If Funções.VerificarAcesso(Utilizador, "MAT015", True) Then
                If LVLotes.SelectedItems.Count <> 0 Then
                    ExcluirLote()
                Else
                    MsgBox(Funções.LoadString("F3369"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

                End If

            End If
        End If

    End Sub

    Private Sub Imprimir_Click(sender As Object, e As EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click
        ' An empty list stops printing here; ImprimirLote also needs a selected row.
        If LVLotes.Items.Count <> 0 Then
            ImprimirLote()
        Else
            MsgBox(Funções.LoadString("F3370"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

        End If

    End Sub

    Private Sub Incluir_Click(sender As Object, e As EventArgs) Handles Incluir.Click, IncluirMenuItem.Click
        'Verificar licença
        If Licenciamento.VerificarMATS(Utilizador, True) Then

            'Verificar o acesso
            If Funções.VerificarAcesso(Utilizador, "MAT015", True) Then
                IncluirLote()
            End If
        End If

    End Sub

    Private Sub LimparFiltro_Click(sender As Object, e As EventArgs) Handles LimparFiltro.Click, LimparFiltroMenuItem.Click
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False
        ' Clearing the filter returns to per-article mode: the shared print filters are emptied
        ' and the article at Reg in Principal.ListView is reloaded.
        NArtigos = False

        CondImprimir = ""
        FiltroLotes = ""

        If Principal.ListView.Items.Count <> 0 Then
            CarregarArtigo(Principal.ListView.Items(Reg).Text)

        Else
            CodArtigo.Tag = ""
            CodArtigo.Text = ""
            LVLotes.Items.Clear()
        End If
        ' Navigation is turned back on only when the main list has articles to step through.
        MoveFirst.Enabled = Principal.ListView.Items.Count <> 0
        MoveLast.Enabled = Principal.ListView.Items.Count <> 0
        MoveNext.Enabled = Principal.ListView.Items.Count <> 0
        MovePrevious.Enabled = Principal.ListView.Items.Count <> 0
        Registo.Enabled = Principal.ListView.Items.Count <> 0

    End Sub

    Private Sub LVLotes_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles LVLotes.ColumnClick
        ' Each column sets how the sorter compares (text, date or number) and which report field
        ' orders the print. Column 4 points at MestreArtigos because the unit comes from the
        ' joined table.
        Select Case e.Column
            Case 0
                CSListagem.Data = False
                CSListagem.Numeric = False
                OrdemImprimir.Tabela = "Lotes"
                OrdemImprimir.Campo = "CodArtigo"
            Case 1
                CSListagem.Data = False
                CSListagem.Numeric = False
                OrdemImprimir.Tabela = "Lotes"
                OrdemImprimir.Campo = "CodLotArt"
            Case 2
                CSListagem.Data = True
                CSListagem.Numeric = False
                OrdemImprimir.Tabela = "Lotes"
                OrdemImprimir.Campo = "DatValLot"
            Case 3
                CSListagem.Data = False
                CSListagem.Numeric = True
                OrdemImprimir.Tabela = "Lotes"
                OrdemImprimir.Campo = "SldExsArt"
            Case 4
                CSListagem.Data = False
                CSListagem.Numeric = False
                OrdemImprimir.Tabela = "MestreArtigos"
                OrdemImprimir.Campo = "UndArtigo"
            Case 5
                CSListagem.Data = False
                CSListagem.Numeric = True
                OrdemImprimir.Tabela = "Lotes"
                OrdemImprimir.Campo = "CstMedArt"
        End Select


        ' A second click on the same column flips the order (SortOrder 1 is Ascending and 2 is
        ' Descending). The print order flips between 1 and 0 at the same time; a new column always
        ' starts ascending.
        If e.Column = CSListagem.SortColumn Then
            'Reverse the current sort direction for this column.
            If CSListagem.Order = SortOrder.Ascending Then
                CSListagem.Order = 2
            Else
                CSListagem.Order = 1
            End If
            If OrdemImprimir.Ordem = 1 Then
                OrdemImprimir.Ordem = 0
            Else
                OrdemImprimir.Ordem = 1
            End If
        Else
            'Set the column number that is to be sorted; default to ascending.
            CSListagem.SortColumn = e.Column
            CSListagem.Order = SortOrder.Ascending
            OrdemImprimir.Ordem = 1
        End If

        'Perform the sort with these new sort options.
        LVLotes.ListViewItemSorter = CSListagem
        LVLotes.Sort()
        LVLotes.SetSortIcon(CSListagem.SortColumn, CSListagem.Order)
    End Sub

    Private Sub LVLotes_DoubleClick(sender As Object, e As EventArgs) Handles LVLotes.DoubleClick
        If LVLotes.SelectedItems.Count <> 0 Then
            AbrirLote()
        End If

    End Sub

    Private Sub LVLotes_KeyDown(sender As Object, e As KeyEventArgs) Handles LVLotes.KeyDown
        If LVLotes.SelectedItems.Count <> 0 AndAlso e.KeyCode = Keys.Enter Then
            AbrirLote()
        End If

    End Sub

    Private Sub LVLotes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVLotes.SelectedIndexChanged
        ' Only in set mode do rows belong to different articles, so only then does a selection
        ' change load the row's article into the box.
        If NArtigos Then
            If LVLotes.SelectedItems.Count <> 0 Then
                CarregarArtigo(LVLotes.SelectedItems(0).Text)
            End If

        End If
    End Sub

    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click
        ' Each move button beeps at the list edge. Otherwise it leaves any set filter (NArtigos
        ' False, clear-filter disabled), loads the article at the new Reg and selects that item in
        ' Principal.ListView so the main list follows.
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
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If

    End Sub

    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click
        If Reg <> TotalReg - 1 Then
            ' The last index is TotalReg - 1; for example with 10 articles Reg becomes 9 and the
            ' counter reads "10 / 10".
            Reg = TotalReg - 1
            With Principal.ListView
                NArtigos = False
                LimparFiltro.Enabled = False
                LimparFiltroMenuItem.Enabled = False
                CarregarArtigo(.Items(Reg).Text)
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
            End With
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If

    End Sub

    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click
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
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If

    End Sub

    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click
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
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If

    End Sub

    Public Sub AbrirArtigo()
        ' Starts from the main list's selection when there is one; otherwise it selects the item
        ' at Reg, which is 0 on first open. The counter is 1-based, for example Reg 2 of 10 shows
        ' "3 / 10".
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
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                CarregarArtigo(.Items(Reg).Text)

            Else
                CodArtigo.Tag = ""
                CodArtigo.Text = ""
                LVLotes.Items.Clear()
                ' With no articles Reg is still 0, so the counter reads "0 / 0" and navigation is
                ' turned off.
                Registo.Text = CStr(Reg) & " / " & CStr(TotalReg)
                MoveFirst.Enabled = False
                MoveLast.Enabled = False
                MoveNext.Enabled = False
                MovePrevious.Enabled = False
                Registo.Enabled = False
            End If
        End With

    End Sub

    Public Sub AbrirLote()
        ' The Tag tells RegLote to open an existing lot, not to create one; the list is not
        ' re-queried after the dialog closes.
        Dim FLote As New RegLote With {
            .Tag = "AbrirLote",
            .Armazem = Armazem
        }
        FLote.ShowDialog()

        LVLotes.Select()
        LVLotes.Focus()

    End Sub

    Public Sub CarregarArtigo(Artigo As String)

        ' Funções.CarregarArtigo fills RegArtigo from the code; the box then holds the returned
        ' code in Tag and the upper-cased text.
        With RegArtigo
            .CodArtigo = Artigo
        End With
        Funções.CarregarArtigo(RegArtigo, Utilizador)

        CodArtigo.Tag = RegArtigo.CodArtigo
        CodArtigo.Text = RegArtigo.Texto.ToUpper

        If Not NArtigos Then
            ' In per-article mode three filters are rebuilt together: the SQL WHERE for the print
            ' dialog, the report formula (only when a code was found) and the filter caption. The
            ' lots are then reloaded with an extra AND on the article, which matches an empty code
            ' when nothing was found.
            FImprimirLotes.CondRegistos = "WHERE Lotes.CodArmaze = '" & Funções.FixString(Armazem) & "' AND Lotes.CodArtigo = '" & Funções.FixString(CStr(CodArtigo.Tag)) & "'"

            If CodArtigo.Tag <> "" Then
                CondImprimir = "{Lotes.CodArmaze} = '" & Funções.FixString(Armazem) & "' AND {Lotes.CodArtigo} = '" & Funções.FixString(CStr(CodArtigo.Tag)) & "' "

                FiltroLotes = Funções.LoadString("F3371") & " " & CodArtigo.Text
            End If

            CarregarRegistos("AND Lotes.CodArtigo = '" & Funções.FixString(CStr(CodArtigo.Tag)) & "' ")
        End If

    End Sub

    Public Sub CarregarConjunto()
        ' The set dialog gets the same warehouse as this form.
        FConjuntoLotes.Armazem = Armazem

        If FConjuntoLotes.ShowDialog() = DialogResult.OK Then

            With LVLotes
                .Items.Clear()
                StatusLabel.Text = ""
                CodArtigo.Tag = ""
                CodArtigo.Text = ""
                ' The warehouse clause is put in front of whatever CondImprimir already holds, so
                ' the report formula always starts with the warehouse.
                CondImprimir = "{Lotes.CodArmaze} = '" & Funções.FixString(Armazem) & "' " & CondImprimir
                ' Condicao is appended straight after the warehouse clause, here and in
                ' CarregarRegistos, so like the per-article condition it must begin with "AND ".
                ' The employee restriction repeats the one in CarregarRegistos so that printing
                ' matches the list.
                FImprimirLotes.CondRegistos = "WHERE Lotes.CodArmaze = '" & Funções.FixString(Armazem) & "' " & FConjuntoLotes.Condicao & If(Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "' ", "")
                ' Set before loading so the CarregarArtigo call below only fills the article box
                ' and does not replace the set with a single article's lots.
                NArtigos = True
                CarregarRegistos(FConjuntoLotes.Condicao)

                If .Items.Count <> 0 Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()

                    CarregarArtigo(.Items(0).Text)

                End If


            End With
            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True

            ' In set mode the list no longer follows Principal.ListView, so navigation stays off
            ' until the filter is cleared.
            MoveFirst.Enabled = False
            MoveLast.Enabled = False
            MoveNext.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False

        End If


    End Sub

    Public Sub CarregarRegistos(Condicao As String)
        ' Condicao is appended as written after the warehouse clause. When the user's
        ' NroNormaMateriais is non-zero, rows are kept only where ARQ03Func assigns the article's
        ' class, family and subfamily to that employee. The ARQ03Func join can match a lot several
        ' times, and DISTINCT removes those duplicate rows.
        Dim BDQuery As String = String.Empty
        Dim Registos As New List(Of ListViewItem)
        Dim Registo As ListViewItem

        Me.Cursor = Cursors.WaitCursor
        LVLotes.Items.Clear()
        ' The sorter is removed while rows are added, so the list does not sort during the load;
        ' it is put back and the list sorted once afterwards.
        LVLotes.ListViewItemSorter = Nothing
        StatusLabel.Text = ""
        ' Lets the cleared list and the wait cursor paint before the query blocks.
        Application.DoEvents()

        BDQuery = "SELECT DISTINCT Lotes.CodArtigo, Lotes.CodLotArt, Lotes.DatValLot, Lotes.SldExsArt, MestreArtigos.UndArtigo, Lotes.CstMedArt FROM ((Lotes LEFT JOIN MestreArtigos ON Lotes.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) WHERE Lotes.CodArmaze = '" & Funções.FixString(Armazem) & "' " & Condicao & If(Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "' ", "")

        Using DS As DataSet = Funções.BDSelect(BDQuery)
            If DS.Tables.Count <> 0 Then

                Try
                    ' Rows are built into a local list and added with one AddRange. Null columns
                    ' become "" or 0. The cost is shown with three decimals, for example 1234.5
                    ' becomes "1,234.500" (separators follow the current culture).
                    For Each Row As DataRow In DS.Tables(0).Rows
                        With Row
                            Registo = New ListViewItem With {
                                .Text = If(Not Row.IsNull("CodArtigo"), CStr(Row.Item("CodArtigo")), "")
                            }
                            Registo.SubItems.Add(If(Not .IsNull("CodLotArt"), .Item("CodLotArt"), ""))
                            ' The date is formatted with Propriedades.DateFormat; column 2 is
                            ' sorted in date mode on this text.
                            Registo.SubItems.Add(If(Not .IsNull("DatValLot"), CDate(.Item("DatValLot")).ToString(Propriedades.DateFormat), ""))
                            Registo.SubItems.Add(CDbl(If(Not .IsNull("SldExsArt"), .Item("SldExsArt"), 0)).ToDecimal)
                            Registo.SubItems.Add(If(Not .IsNull("UndArtigo"), .Item("UndArtigo"), ""))
                            Registo.SubItems.Add(CDbl(If(Not .IsNull("CstMedArt"), .Item("CstMedArt"), 0)).ToString("#,##0.000"))

                            Registos.Add(Registo)

                        End With

                    Next

                    LVLotes.Items.AddRange(Registos.ToArray)


                Catch ex As Exception
                    With New Erro
                        .Produto = Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()

                    End With
                End Try

            End If
            DS.Clear()

        End Using
        With LVLotes
            ' The first row is selected after sorting, so it is the first row in the current sort
            ' order.
            .ListViewItemSorter = CSListagem
            .Sort()

            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()

            End If

            ' The status shows the row count followed by the form caption text, and is blank when
            ' no rows were loaded.
            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F3366"), "")

            .Select()
            .Focus()

        End With

        Funções.RedimListView(LVLotes)

        Me.Cursor = Cursors.Default

    End Sub

    Public Sub ExcluirLote()
        Dim BDQuery As String = String.Empty
        Dim Result As MsgBoxResult
        Dim Resposta As Boolean = False

        With LVLotes
            ' COUNT of UltMovLot counts the movement rows of this warehouse, article and lot (sub
            ' item 1). Any non-zero count blocks the delete.
            BDQuery = "SELECT COUNT(UltMovLot) AS Total " & _
                      "FROM MovLotes " & _
                      "WHERE CodArmaze = '" & Funções.FixString(Armazem) & "' " & _
                      "AND CodArtigo = '" & Funções.FixString(.SelectedItems(0).Text) & "' " & _
                      "AND CodLotArt = '" & Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'"

            Using DS As DataSet = Funções.BDSelect(BDQuery)
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        If Not DS.Tables(0).Rows(0).IsNull("Total") Then
                            If CInt(DS.Tables(0).Rows(0).Item("Total")) <> 0 Then
                                Resposta = True

                            End If

                        End If

                    Catch ex As Exception
                    End Try

                End If
                DS.Clear()

            End Using

            If Not Resposta Then
                ' The question defaults to No (DefaultButton2), so pressing Enter keeps the lot.
                Result = MsgBox(Funções.LoadString("F3381") & " (" & .SelectedItems(0).SubItems(1).Text & ") " & Funções.LoadString("F3382") & Environment.NewLine & Environment.NewLine & " - " & CodArtigo.Text & " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020"))

                If Result = MsgBoxResult.Yes Then
                    ' The delete uses the same three-part key as the movement check.
                    BDQuery = "DELETE FROM Lotes WHERE CodArmaze = '" & Funções.FixString(Armazem) & "' AND CodArtigo = '" & Funções.FixString(.SelectedItems(0).Text) & "' AND CodLotArt = '" & Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'"
                    If Funções.BDDelete(BDQuery) Then
                        ' The next row takes the deleted row's place; if the last row was deleted,
                        ' the new last row is chosen. Example: 5 rows, delete index 4, 4 remain, i
                        ' becomes 3.
                        Dim i As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(i)
                        If .Items.Count <> 0 Then
                            If .Items.Count <= i Then
                                i = .Items.Count - 1
                            End If
                            .Items(i).Selected = True
                            .Items(i).Focused = True
                            .Items(i).EnsureVisible()
                        End If
                        StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F3366"), "")

                        Funções.RedimListView(LVLotes)
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F3383"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

            End If

            .Select()
            .Focus()
        End With

    End Sub

    Public Sub ImprimirLote()

        If LVLotes.SelectedItems.Count <> 0 Then
            With FImprimirLotes
                ' "Selected lot" option: the label shows article and lot, and the Tag carries that
                ' lot's report formula.
                .OpUm.Text = LVLotes.SelectedItems(0).Text & " - " & LVLotes.SelectedItems(0).SubItems(1).Text
                .OpUm.Tag = "{Lotes.CodArmaze} = '" & Funções.FixString(Armazem) & "' AND {Lotes.CodArtigo} = '" & Funções.FixString(LVLotes.SelectedItems(0).Text) & "' AND {Lotes.CodLotArt} = '" & Funções.FixString(LVLotes.SelectedItems(0).SubItems(1).Text) & "'"

                .OpTodos.Text = LVLotes.Items.Count & " " & Funções.LoadString("F3366")

                ' "All" uses the current list filter plus the same employee restriction as the
                ' list query, written in report-formula syntax.
                .Condicao = CondImprimir & If(Utilizador.NroNormaMateriais <> 0, "AND {ARQ03Func.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' ", "")

                .Filtro = FiltroLotes

                ' The print ordering follows the column the list was last sorted by.
                .OrdImprimir = OrdemImprimir

                .ShowDialog()

            End With

        Else
            MsgBox(Funções.LoadString("F3369"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

        End If

    End Sub

    Public Sub IncluirLote()

        ' The Tag tells RegLote to create a lot; the current article code is passed along so it is
        ' filled in ahead.
        Dim FLote As New RegLote With {
            .Tag = "IncluirLote",
            .Armazem = Armazem
        }

        If CodArtigo.Tag IsNot Nothing Then
            FLote.CodArtigo.Tag = CodArtigo.Tag
        End If

        FLote.ShowDialog()

        ' Set mode is turned on, so the reload below only refreshes the article box from the
        ' selected row and does not re-query the lots.
        NArtigos = True

        With LVLotes
            If .SelectedItems.Count <> 0 Then CarregarArtigo(.SelectedItems(0).Text)

            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F3366"), "")

            .Select()
            .Focus()

        End With
        Funções.RedimListView(LVLotes)

    End Sub

    Public Sub SeleccionarArtigo()
        ' The picker uses the warehouse from Propriedades, not this form's Armazem field.
        With SelArtigosArmazem
            .Armazem = Propriedades.Armazem
            .SelArmazem = False
            .MultiArtigos = False
            .CodigoOT = ""
            .CódigoObjecto = ""

            If .ShowDialog = DialogResult.OK Then
                ' The code comes from the Tag of the selected parameter row, or from the text of
                ' the selected substitute row, depending on which list the picker reports as
                ' active.
                If .ObjPrincipal = .LVParam.Name Then
                    CodArtigo.Tag = .LVParam.SelectedItems(0).Tag

                ElseIf .ObjPrincipal = .LVSubstitutos.Name Then
                    CodArtigo.Tag = .LVSubstitutos.SelectedItems(0).Text

                End If

                NArtigos = False
                VerificarArtigo()

            End If
        End With

    End Sub

    Public Sub VerificarArtigo()

        With Principal.ListView
            If .Items.Count <> 0 Then
                ' FindItemWithText matches a prefix, so an exact text check follows. Example:
                ' looking up "AB.1" can return "AB.10", which is then treated as not in the main
                ' list.
                Dim RegItem As ListViewItem = .FindItemWithText(CStr(CodArtigo.Tag))

                If RegItem Is Nothing Then
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False
                    LimparFiltro.Enabled = True
                    LimparFiltroMenuItem.Enabled = True

                ElseIf RegItem.Text = CodArtigo.Tag Then
                    ' An exact match moves Reg to that article and turns navigation back on; any
                    ' other result turns navigation off and enables clear-filter.
                    Reg = RegItem.Index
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

                Else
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
        ' The article is loaded in either case, even when it is not in the main list.
        CarregarArtigo(CStr(CodArtigo.Tag))

    End Sub

End Class
