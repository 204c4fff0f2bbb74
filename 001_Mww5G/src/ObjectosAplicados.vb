' Shows the AuxPeca rows that link an article code to objects, with quantity, unit and a
' description chosen by language, and lets the user add, open, delete and print them. The current
' article normally comes from the main form's list, Principal.ListView, which the navigation
' buttons walk by index Reg. Typing a code, using the picker or choosing a set can select an
' article outside that list; this puts the form in a filtered state where navigation is off and
' LimparFiltro is on. Every load goes through CarregarArtigo, which rebuilds the visibility
' conditions in VerificarCondEntidade and then queries rows in CarregarRegistos. Two filters are
' kept side by side: CondEcra is SQL for the screen, and CondImprimir is the matching
' report-formula text given to the print dialog together with the column sort order.
Imports System.ComponentModel
Imports CrystalDecisions.Shared
Imports ObsaRen
Imports WindowsControl

Public Class ObjectosAplicados
    Inherits Form

    ''' <summary>
    ''' Comparer for LVObjAplicados; the column-click handler sets its SortColumn, Order and Numeric
    ''' flags.
    ''' </summary>
    ReadOnly CSListagem As New ListViewSorter
    ReadOnly DscParam As New DscParametros
    ReadOnly Funções As New Functions
    ReadOnly Propriedades As New Properties
    ''' <summary>
    ''' One instance is reused each time the set filter opens, so its own state carries over between
    ''' openings.
    ''' </summary>
    ReadOnly FConjuntoArtigosAplicados As New ConjuntoArtigosAplicados

    ''' <summary>
    ''' SQL WHERE clause for the screen query. VerificarCondEntidade builds it, and CarregarRegistos
    ''' places it before the per-call condition.
    ''' </summary>
    Private CondEcra As String = String.Empty
    Private Idioma As Integer = 2
    ''' <summary>
    ''' When True, CarregarArtigo refreshes only the article box and keeps the list, and selecting a
    ''' row loads that row's article. When False, CarregarArtigo reloads the list filtered on the
    ''' article.
    ''' </summary>
    Private NArtigos As Boolean = False
    ''' <summary>
    ''' Caret positions where KeyUp inserts a dot. Load computes them only when automatic dots are
    ''' on; otherwise all three stay zero.
    ''' </summary>
    Private NClasse As Integer = 0
    Private NFamilia As Integer = 0
    Private NSubFamilia As Integer = 0
    Private MateriaisParam As New MateriaisParam
    ''' <summary>
    ''' Zero-based index of the current article in Principal.ListView. TotalReg is that list's item
    ''' count, and the counter shows Reg+1 over it, e.g. Reg 2 of 12 items gives "3 / 12".
    ''' </summary>
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' Box text saved on focus. It restores the box when the box is left empty and shows whether
    ''' the text changed.
    ''' </summary>
    Private Texto As String = String.Empty
    ''' <summary>
    ''' Last article loaded. CarregarArtigo skips the database read when asked for the same code
    ''' again.
    ''' </summary>
    Private RegArtigo As Functions.Artigo

    Public Armazem As String
    Public OrdemImprimir As Functions.OrdemImp
    ''' <summary>
    ''' Shared fields outlive the form instance and other forms can reach them. Load reassigns
    ''' ListView and clears the two filter strings, so nothing carries over from an earlier opening.
    ''' </summary>
    Public Shared ListView As ListView
    ''' <summary>
    ''' Report-formula filter in {Table.Field} syntax, built alongside CondEcra.
    ''' </summary>
    Public Shared CondImprimir As String = String.Empty
    Public Shared FiltroObjAplicado As String = String.Empty

    Private Sub ObjectosAplicados_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        ' Esc closes the dialog with OK.
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = DialogResult.OK
        End If

    End Sub

    Private Sub ObjectosAplicados_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The product code goes to the helpers before any LoadString. Several captions and
        ' messages use a different resource key for two product codes.
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        Idioma = Propriedades.Idioma
        MateriaisParam = Propriedades.MateriaisParam

        With Funções
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Objectos)
            Me.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1521", "F0185"))
            Incluir.Text = .LoadString("F0047")
            Abrir.Text = .LoadString("F0086")
            Excluir.Text = .LoadString("F0089")
            Imprimir.Text = .LoadString("F0074")
            StockArmazem.Text = .LoadString("F1973")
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
            StockArmazemMenuItem.Text = .LoadString("F1973")
            ConjuntoMenuItem.Text = .LoadString("F0190")
            LimparFiltroMenuItem.Text = .LoadString("F0002")
        End With

        ' Each level's digit count plus one for its dot. Example: class 2, family 3 and subfamily
        ' 2 digits give dots at caret positions 2, 6 (2+1+3) and 9 (6+1+2).
        If Propriedades.PontosAutoCodArtigo = True Then
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If

        ' Exposes this form's list through the shared field.
        ListView = LVObjAplicados
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False
        CondImprimir = ""
        FiltroObjAplicado = ""
        ' Print order starts on AuxPeca.CodObjeto ascending; a column click replaces the table,
        ' field and direction.
        With OrdemImprimir
            .Tabela = "AuxPeca"
            .Campo = "CodObjeto"
            .Ordem = SortDirection.AscendingOrder
        End With

        With LVObjAplicados
            .View = View.Details
            .Columns.Add(Funções.LoadString("F0045"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 250, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0191"), 190, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0192"), 80, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0166"), 40, HorizontalAlignment.Left)
            ' The list is still empty here, so this only sets up the comparer and sort icon.
            ' CarregarRegistos reapplies the comparer after each fill.
            CSListagem.SortColumn = 0
            CSListagem.Order = SortOrder.Ascending
            .ListViewItemSorter = CSListagem
            .Sort()
            .Select()
            .SetSortIcon(CSListagem.SortColumn, CSListagem.Order)
        End With

        ' Fills the form from the article currently selected in the main list.
        AbrirArtigo()

    End Sub

    Private Sub ObjectosAplicados_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize

        Funções.RedimListView(LVObjAplicados)

    End Sub

    Private Sub Abrir_Click(sender As Object, e As EventArgs) Handles Abrir.Click, AbrirMenuItem.Click

        If LVObjAplicados.SelectedItems.Count <> 0 Then
            AbrirObjectoAplicado()
        Else
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

    End Sub

    Private Sub Artigo_Click(sender As Object, e As EventArgs) Handles Artigo.Click

        SeleccionarArtigo()

    End Sub

    ''' <summary>
    ''' Snapshot used by LostFocus to detect edits.
    ''' </summary>
    Private Sub CodArtigo_GotFocus(sender As Object, e As EventArgs) Handles CodArtigo.GotFocus

        Texto = CodArtigo.Text

    End Sub

    Private Sub CodArtigo_KeyDown(sender As Object, e As KeyEventArgs) Handles CodArtigo.KeyDown

        ' Enter clears Texto, so the LostFocus raised by moving to the list sees changed text
        ' and always runs the lookup. F4 opens the article picker.
        If e.KeyCode = Keys.Enter Then
            Texto = ""
            NArtigos = False
            LVObjAplicados.Select()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarArtigo()
        End If

    End Sub

    ''' <summary>
    ''' Typing a dot clears Tag, so on leaving the box the whole typed text becomes the code to look
    ''' up, not the code loaded earlier.
    ''' </summary>
    Private Sub CodArtigo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodArtigo.KeyPress

        If e.KeyChar = "." Then CodArtigo.Tag = ""

    End Sub

    Private Sub CodArtigo_KeyUp(sender As Object, e As KeyEventArgs) Handles CodArtigo.KeyUp

        ' Backspace and the left and right arrows are excluded, so deleting a dot or
        ' moving the caret does not add one back. A dot is added only when the caret is at the end
        ' of the text.
        If Propriedades.PontosAutoCodArtigo = True And e.KeyCode <> Keys.Back And e.KeyCode <> Keys.Left And e.KeyCode <> Keys.Right Then
            ' The dot is added only when the caret reaches one of the three level boundaries. With
            ' the example widths, typing "AB" gives "AB.", and then "AB.CDE" gives "AB.CDE.".
            If CodArtigo.SelectionStart = NClasse And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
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

    End Sub

    Private Sub CodArtigo_LostFocus(sender As Object, e As EventArgs) Handles CodArtigo.LostFocus

        ' An empty box gets its old text back with no lookup, and unchanged text skips the lookup
        ' too.
        If CodArtigo.Text = "" Then
            CodArtigo.Text = Texto
        ElseIf CodArtigo.Text <> Texto Then
            ' While the text still begins with the code held in Tag, the lookup keeps that code
            ' and ignores what follows. Otherwise the full text becomes the code.
            If CodArtigo.Tag <> "" Then
                If Not CodArtigo.Text.StartsWith(CodArtigo.Tag) Then CodArtigo.Tag = CodArtigo.Text
            Else
                CodArtigo.Tag = CodArtigo.Text
            End If
            ' NArtigos False makes the lookup reload the list for the new code.
            NArtigos = False
            VerificarArtigo()
            ' If the lookup leaves the box empty, the previous text comes back and set mode is
            ' switched on, so later row selections only update the box.
            If CodArtigo.Text = "" Then
                CodArtigo.Text = Texto
                NArtigos = True
            End If
        End If

    End Sub

    Private Sub CodArtigo_TextChanged(sender As Object, e As EventArgs) Handles CodArtigo.TextChanged

        ' Tag is dropped as soon as the text stops beginning with it, so the next lookup uses the
        ' full text.
        If CodArtigo.Tag IsNot Nothing AndAlso Not CodArtigo.Text.StartsWith(CodArtigo.Tag) Then CodArtigo.Tag = ""

    End Sub

    Private Sub Conjunto_Click(sender As Object, e As EventArgs) Handles Conjunto.Click, ConjuntoMenuItem.Click

        CarregarConjunto()

    End Sub

    Private Sub CMListagem_Opening(sender As Object, e As CancelEventArgs) Handles CMListagem.Opening

        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        ' The Static flag keeps its value between calls; Show places the menu at the current mouse
        ' position.
        If NoRato Then Exit Sub
        NoRato = True
        CMListagem.Show(MousePosition.X, MousePosition.Y)
        NoRato = False

    End Sub

    Private Sub Excluir_Click(sender As Object, e As EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click

        ' Adding and deleting need the same access right, checked before the selection is
        ' examined.
        If Funções.VerificarAcesso(Principal.Utilizador, "MAT002", True) = True Then
            If LVObjAplicados.SelectedItems.Count <> 0 Then
                ExcluirObjectoAplicado()
            Else
                MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

    End Sub

    Private Sub Imprimir_Click(sender As Object, e As EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click

        ' Printing is refused when the list has no rows.
        If LVObjAplicados.Items.Count <> 0 Then
            ImprimirObjectoAplicado()
        Else
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1536", "F0194")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

    End Sub

    Private Sub Incluir_Click(sender As Object, e As EventArgs) Handles Incluir.Click, IncluirMenuItem.Click

        If Funções.VerificarAcesso(Principal.Utilizador, "MAT002", True) = True Then
            IncluirObjectoAplicado()
        End If

    End Sub

    Private Sub LimparFiltro_Click(sender As Object, e As EventArgs) Handles LimparFiltro.Click, LimparFiltroMenuItem.Click

        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False
        ' Clearing CondEcra does not lose the visibility rules: with NArtigos False,
        ' CarregarArtigo rebuilds them before querying.
        NArtigos = False
        CondEcra = ""
        CondImprimir = ""
        FiltroObjAplicado = ""

        ' Returns to the main list's article at Reg. The navigation buttons are enabled only when
        ' that list has items.
        With Principal.ListView
            If .Items.Count <> 0 Then
                CarregarArtigo(.Items(Reg).Text)
            Else
                CodArtigo.Tag = ""
                CodArtigo.Text = ""
                LVObjAplicados.Items.Clear()
            End If
            MoveFirst.Enabled = .Items.Count <> 0
            MoveLast.Enabled = .Items.Count <> 0
            MoveNext.Enabled = .Items.Count <> 0
            MovePrevious.Enabled = .Items.Count <> 0
            Registo.Enabled = .Items.Count <> 0
        End With

    End Sub

    Private Sub LVObjAplicados_ColumnClick(sender As Object, e As ColumnClickEventArgs) _
    Handles LVObjAplicados.ColumnClick

        ' Each column sets both how the comparer treats values and which report table and field
        ' give the print order, so the printout follows the screen sort. Only column 4, the
        ' quantity, compares as numbers.
        Select Case e.Column
            Case 0
                CSListagem.Data = False
                CSListagem.Numeric = False
                OrdemImprimir.Tabela = "AuxPeca"
                OrdemImprimir.Campo = "CodArtigo"
            Case 1
                CSListagem.Data = False
                CSListagem.Numeric = False
                OrdemImprimir.Tabela = "AuxPeca"
                OrdemImprimir.Campo = "CodObjeto"
            Case 2
                CSListagem.Data = False
                CSListagem.Numeric = False
                OrdemImprimir.Tabela = "Objectos"
                OrdemImprimir.Campo = "DscObjeto"
            Case 3
                CSListagem.Data = False
                CSListagem.Numeric = False
                OrdemImprimir.Tabela = "AuxPeca"
                OrdemImprimir.Campo = "LocMontge"
            Case 4
                CSListagem.Data = False
                CSListagem.Numeric = True
                OrdemImprimir.Tabela = "AuxPeca"
                OrdemImprimir.Campo = "QtdArtigo"
            Case 5
                CSListagem.Data = False
                CSListagem.Numeric = False
                OrdemImprimir.Tabela = "MestreArtigos"
                OrdemImprimir.Campo = "UndArtigo"
        End Select

        ' Screen order and print order flip together. Both start ascending on Load, so they stay
        ' in step.
        If e.Column = CSListagem.SortColumn Then
            ' Reverse the current sort direction for this column.
            CSListagem.Order = If(CSListagem.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
            OrdemImprimir.Ordem = If(OrdemImprimir.Ordem = SortDirection.AscendingOrder, SortDirection.DescendingOrder, SortDirection.AscendingOrder)
        Else
            ' Set the column number that is to be sorted; default to ascending.
            CSListagem.SortColumn = e.Column
            CSListagem.Order = SortOrder.Ascending
            OrdemImprimir.Ordem = SortDirection.AscendingOrder
        End If

        ' Perform the sort With these New sort options.
        With LVObjAplicados
            ' The comparer is assigned again before sorting, because CarregarRegistos removes it
            ' while it fills the list.
            .ListViewItemSorter = CSListagem
            .Sort()
            .SetSortIcon(CSListagem.SortColumn, CSListagem.Order)
        End With

    End Sub

    Private Sub LVObjAplicados_DoubleClick(sender As Object, e As EventArgs) Handles LVObjAplicados.DoubleClick

        If LVObjAplicados.SelectedItems.Count <> 0 Then
            AbrirObjectoAplicado()
        End If

    End Sub

    Private Sub LVObjAplicados_KeyDown(sender As Object, e As KeyEventArgs) _
    Handles LVObjAplicados.KeyDown

        ' Enter on a selected row opens it, as a double click does.
        If LVObjAplicados.SelectedItems.Count <> 0 AndAlso e.KeyCode = Keys.Enter Then AbrirObjectoAplicado()

    End Sub

    Private Sub LVObjAplicados_SelectedIndexChanged(sender As Object, e As EventArgs) _
    Handles LVObjAplicados.SelectedIndexChanged

        ' Only in set mode does moving the selection load that row's article. In single-article
        ' mode every row shares the same code.
        If NArtigos AndAlso LVObjAplicados.SelectedItems.Count <> 0 Then CarregarArtigo(LVObjAplicados.SelectedItems(0).Text)

    End Sub

    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click

        ' A beep at the first article; otherwise the main list's first item is loaded.
        If Reg = 0 Then
            Beep()
        Else
            Reg = 0
            With Principal.ListView
                ' Navigating returns to the main list, so the filtered state is dropped. NArtigos
                ' False reloads the list, and LimparFiltro is disabled.
                NArtigos = False
                LimparFiltro.Enabled = False
                LimparFiltroMenuItem.Enabled = False
                CarregarArtigo(.Items(Reg).Text)
                ' Selecting the item in the main list too keeps it in step with Reg.
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
            End With
            Registo.Text = (Reg + 1) & " / " & TotalReg
        End If

    End Sub

    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click

        ' The last index is TotalReg - 1, e.g. 11 for 12 items.
        If Reg = TotalReg - 1 Then
            Beep()
        Else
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
            Registo.Text = (Reg + 1) & " / " & TotalReg
        End If

    End Sub

    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click

        ' Stops with a beep at the last index instead of running past the main list's end.
        If Reg = TotalReg - 1 Then
            Beep()
        Else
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
        End If

    End Sub

    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click

        ' Stops with a beep at index 0.
        If Reg = 0 Then
            Beep()
        Else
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
        End If

    End Sub

    Private Sub StockArmazem_Click(sender As Object, e As EventArgs) Handles StockArmazem.Click,
        StockArmazemMenuItem.Click

        ' Warehouse stock needs a selected row.
        If LVObjAplicados.SelectedItems.Count <> 0 Then
            StockArmazens()
        Else
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

    End Sub

    Public Sub AbrirArtigo()

        ' If the main list has a selection, Reg takes its index. Otherwise the item at the current
        ' Reg (0 on first load) is selected there.
        With Principal.ListView
            TotalReg = .Items.Count
            If TotalReg <> 0 Then
                If .SelectedItems.Count <> 0 Then
                    Reg = .SelectedItems.Item(0).Index
                Else
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End If
                Registo.Text = (Reg + 1) & " / " & TotalReg
                CarregarArtigo(.Items(Reg).Text)
            Else
                ' Empty main list: the box and list are cleared, navigation is disabled, and the
                ' counter reads Reg over 0.
                CodArtigo.Tag = ""
                CodArtigo.Text = ""
                LVObjAplicados.Items.Clear()
                Registo.Text = Reg & " / " & TotalReg
                MoveFirst.Enabled = False
                MoveLast.Enabled = False
                MoveNext.Enabled = False
                MovePrevious.Enabled = False
                Registo.Enabled = False
            End If
        End With

    End Sub

    Public Sub AbrirObjectoAplicado()

        ' The Tag tells the record dialog which action to run; focus returns to the list after it
        ' closes.
        With New RegArtigoAplicado
            .Tag = "AbrirObjectoAplicado"
            .ShowDialog()
        End With

        LVObjAplicados.Select()
        LVObjAplicados.Focus()

    End Sub

    Public Sub CarregarArtigo(Artigo As String)

        With RegArtigo
            ' The database is read only when the code differs from the cached one. The source
            ' depends on Principal.TipoMaterial, and the warehouse source also takes Armazem. Any
            ' other TipoMaterial stores the code but loads nothing.
            If String.IsNullOrEmpty(.CodArtigo) OrElse .CodArtigo <> Artigo Then
                .CodArtigo = Artigo
                If Principal.TipoMaterial = "Armazem" Then
                    Funções.CarregarArtigoArmazem(RegArtigo, Armazem, Principal.Utilizador)
                ElseIf Principal.TipoMaterial = "MestreArtigos" Then
                    Funções.CarregarArtigo(RegArtigo, Principal.Utilizador)
                End If
            End If
            CodArtigo.Tag = .CodArtigo
            CodArtigo.Text = .Texto.ToUpper
        End With

        ' The list is reloaded only outside set mode. VerificarCondEntidade reassigns CondImprimir
        ' in each recognised view mode before the article condition is added, so conditions do not
        ' pile up across calls.
        If Not NArtigos Then
            VerificarCondEntidade()
            If CodArtigo.Tag <> "" Then
                ' The same code is applied twice: as a report formula in braces and, below, as the
                ' SQL condition passed to CarregarRegistos.
                CondImprimir &= "AND {AuxPeca.CodArtigo} = '" & Funções.FixString(CodArtigo.Tag) & "' "
                FiltroObjAplicado = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1592", "F0195")) &
                                    ": " & CodArtigo.Text
            End If
            CarregarRegistos("AND AuxPeca.CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "' ")
        End If

    End Sub

    Public Sub CarregarConjunto()

        ' The set dialog reads Tag and Armazem when it opens, so both are set before ShowDialog.
        FConjuntoArtigosAplicados.Tag = "ObjectosAplicados"
        FConjuntoArtigosAplicados.Armazem = Armazem

        ' On OK, the list is replaced by the dialog's SQL condition and the print filter gets its
        ' formula text. Set mode is on, so loading the first row's article updates only the box.
        ' Navigation is disabled because the list no longer follows the main list.
        If FConjuntoArtigosAplicados.ShowDialog() = DialogResult.OK Then
            LVObjAplicados.Items.Clear()
            CodArtigo.Tag = ""
            CodArtigo.Text = ""
            VerificarCondEntidade()
            CondImprimir &= FConjuntoArtigosAplicados.CondImprimir
            FiltroObjAplicado = FConjuntoArtigosAplicados.FiltroArtAplicados
            NArtigos = True
            CarregarRegistos(FConjuntoArtigosAplicados.Condição)
            With LVObjAplicados
                If .Items.Count <> 0 Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                    CarregarArtigo(.Items(0).Text)
                End If
            End With
            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True
            MoveFirst.Enabled = False
            MoveLast.Enabled = False
            MoveNext.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False
        End If

    End Sub

    Public Sub CarregarRegistos(Condicao As String)

        Dim txtBD As String = String.Empty
        Dim LItem As New List(Of ListViewItem)
        Cursor = Cursors.WaitCursor
        LVObjAplicados.Items.Clear()
        ' The sorter is removed while filling and restored afterwards, so the items are sorted
        ' once after the fill.
        LVObjAplicados.ListViewItemSorter = Nothing
        StatusLabel.Text = ""
        ' DoEvents lets the cleared list, empty status and wait cursor paint before the query
        ' runs.
        Application.DoEvents()

        ' The clause order is: joins, CondEcra (which every caller's path builds first, starting
        ' with WHERE), then Condicao (starting with AND), then a restriction to the user's own
        ' records when NroNormaMateriais is nonzero, then ORDER BY. A Condicao without a leading
        ' AND would break the statement.
        txtBD = "SELECT DISTINCT Auxpeca.UltAuxpeca, AuxPeca.CodObjeto, Objectos.DscObjeto, " &
                "AuxPeca.CodArtigo, Orgaos.CodOrgao_, Orgaos.CodOrgaoBR, Orgaos.CodOrgaoCN, " &
                "Orgaos.CodOrgaoCZ, Orgaos.CodOrgaoDE, Orgaos.CodOrgaoEN, Orgaos.CodOrgaoES, " &
                "Orgaos.CodOrgaoFR, Orgaos.CodOrgaoIT, Orgaos.CodOrgaoNL, Orgaos.CodOrgaoNO, " &
                "Orgaos.CodOrgaoPL, Orgaos.CodOrgaoRO, Orgaos.CodOrgaoRU, Orgaos.CodOrgaoSA, " &
                "Orgaos.CodOrgaoTH, Orgaos.CodOrgaoVN, AuxPeca.QtdArtigo, MestreArtigos.UndArtigo " &
                "FROM ((((AuxPeca LEFT JOIN Objectos ON AuxPeca.CodObjeto = Objectos.CodObjeto) " &
                "LEFT JOIN MestreArtigos ON AuxPeca.CodArtigo = MestreArtigos.CodArtigo) " &
                "LEFT JOIN Orgaos ON Auxpeca.UltAptOrg = Orgaos.UltAptOrg) " &
                "LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND " &
                "MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND " &
                "MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " & CondEcra &
                Condicao &
                If(Principal.Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" &
                                                      Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "") &
                "ORDER BY AuxPeca.CodArtigo, AuxPeca.CodObjeto"

        Using ds As DataSet = Funções.BDSelect(txtBD)
            If ds.Tables.Count <> 0 Then
                Try
                    For Each Row As DataRow In ds.Tables(0).Rows
                        ' Tag holds UltAuxpeca, the key the delete uses. Null text fields become
                        ' empty strings and a null quantity becomes 0.
                        Dim LVI As New ListViewItem With {.Tag = Row("UltAuxpeca"),
                        .Text = If(Not Row.IsNull("CodArtigo"), Row("CodArtigo"), "")}
                        LVI.SubItems.Add(If(Not Row.IsNull("CodObjeto"), Row("CodObjeto"), ""))
                        LVI.SubItems.Add(If(Not Row.IsNull("DscObjeto"), Row("DscObjeto"), ""))
                        ' DscParam picks the description from the row's language columns using
                        ' Idioma.
                        LVI.SubItems.Add(DscParam.DscOrgao(Row, Idioma, False))
                        LVI.SubItems.Add(CDbl(If(Not Row.IsNull("QtdArtigo"), Row("QtdArtigo"), 0)).ToDecimal)
                        LVI.SubItems.Add(If(Not Row.IsNull("UndArtigo"), Row("UndArtigo"), ""))
                        LItem.Add(LVI)
                    Next
                    ' One AddRange after the loop. If a row throws, none of the rows are added and
                    ' the Erro dialog shows the exception message.
                    LVObjAplicados.Items.AddRange(LItem.ToArray)
                Catch ex As Exception
                    With New Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            ds.Clear()
        End Using

        With LVObjAplicados
            .ListViewItemSorter = CSListagem
            .Sort()
            ' The status line shows the row count with a caption, or nothing when the list is
            ' empty.
            StatusLabel.Text = If(.Items.Count <> 0, String.Concat(.Items.Count, " ",
                Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196"))), "")
            ' Selecting the first row raises SelectedIndexChanged, which in set mode loads that
            ' row's article.
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            .Select()
            .Focus()
        End With

        Funções.RedimListView(LVObjAplicados)
        Cursor = Cursors.Default

    End Sub

    Public Sub ExcluirObjectoAplicado()

        With LVObjAplicados
            ' The confirmation text combines the box text with the object code (column 1) and
            ' description (column 2) of the selected row.
            If MsgBox(Funções.LoadString("F0197") & ": " & CodArtigo.Text & " " &
                      Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1537", "F0594")) & " " &
                      .SelectedItems(0).SubItems.Item(1).Text & " - " & .SelectedItems(0).SubItems.Item(2).Text & " ?",
                      MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2,
                      Funções.LoadString("F0020")) = MsgBoxResult.Yes AndAlso
               Funções.BDDelete("DELETE FROM Auxpeca WHERE UltAuxpeca = " & .SelectedItems(0).Tag) Then
                ' The row is removed only if the user answers Yes and BDDelete returns True, since
                ' AndAlso skips the delete otherwise. The selection stays at the same index,
                ' clamped to the end: deleting index 4 of 5 rows leaves 4 rows and selects index
                ' 3.
                Dim i = .SelectedItems(0).Index
                .Items.RemoveAt(i)
                If .Items.Count <> 0 Then
                    If .Items.Count <= i Then i = .Items.Count - 1
                    .Items(i).Selected = True
                    .Items(i).Focused = True
                    .Items(i).EnsureVisible()
                End If
                StatusLabel.Text = If(.Items.Count <> 0, String.Concat(.Items.Count, " ",
                    Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196"))), "")
            End If
            .Select()
            .Focus()
        End With

    End Sub

    Public Sub ImprimirObjectoAplicado()

        With New Imprimir
            .Tag = "ObjectosAplicados"
            ' Adds the same own-records restriction as the screen query, written in report-formula
            ' syntax.
            .Condição = CondImprimir &
                        If(Principal.Utilizador.NroNormaMateriais <> 0, "AND {ARQ03Func.CodFunCnr} = '" &
                           Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "")
            .Filtro = FiltroObjAplicado
            .OrdImprimir = OrdemImprimir
            .ShowDialog()
        End With

    End Sub

    Public Sub IncluirObjectoAplicado()

        With New RegArtigoAplicado
            .Tag = "IncluirObjectoAplicado"
            ' The dialog gets the current article code through its box's Tag.
            .CodArtigo.Tag = CodArtigo.Tag
            .ShowDialog()
        End With

        ' Set mode makes the reload of the selected row's article update only the box, not
        ' re-query the list. The count is taken from the list as it is once the dialog closes.
        NArtigos = True
        With LVObjAplicados
            If .SelectedItems.Count <> 0 Then CarregarArtigo(.SelectedItems(0).Text)
            StatusLabel.Text = If(.Items.Count <> 0, String.Concat(.Items.Count, " ",
                Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196"))), "")
            .Select()
            .Focus()
        End With

    End Sub

    Public Sub SeleccionarArtigo()

        ' SelArtigos belongs to the main form and is reused, so its fields are reset before each
        ' opening.
        With Principal.SelArtigos
            .MultiArtigos = False
            .CodigoOT = ""
            .CodObjecto.Tag = ""
            .CodObjecto.Text = ""
            If .ShowDialog() = DialogResult.OK Then
                ' Single selection: the first selected item's Tag becomes the code, which
                ' VerificarArtigo then looks up.
                CodArtigo.Tag = .LVParam.SelectedItems(0).Tag
                NArtigos = False
                VerificarArtigo()
            End If
        End With

    End Sub

    Public Sub StockArmazens()

        With New StockArmazens
            ' The Tag tells the stock dialog which form opened it.
            .Tag = "ObjectosAplicados"
            .ShowDialog()
        End With

    End Sub

    Public Sub VerificarCondEntidade()

        ' The view mode picks the object flags to require. Boolean literals are written as True
        ' for the JET engine and 1 for SQL, and the report text always uses True.
        If Principal.ModoVisualizacao = "DMM" Then
            If Propriedades.MotorBD = "JET" Then
                CondEcra = "WHERE FlgActivo = True AND ObjEime__ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CondEcra = "WHERE FlgActivo = 1 AND ObjEime__ = 1 "
            End If
            CondImprimir = "{Objectos.FlgActivo} = True AND {Objectos.ObjEime__} = True "
        ElseIf Principal.ModoVisualizacao = "Parque" Then
            If Propriedades.MotorBD = "JET" Then
                CondEcra = "WHERE FlgActivo = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CondEcra = "WHERE FlgActivo = 1 "
            End If
            CondImprimir = "{Objectos.FlgActivo} = True "
        ElseIf Principal.ModoVisualizacao = "Viatura" Then
            If Propriedades.MotorBD = "JET" Then
                CondEcra = "WHERE FlgActivo = True AND ObjFrota_ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CondEcra = "WHERE FlgActivo = 1 AND ObjFrota_ = 1 "
            End If
            CondImprimir = "{Objectos.FlgActivo} = True AND {Objectos.ObjFrota_} = True "
        End If

        ' A cost-centre login keeps objects whose centre is the code itself or, through the LIKE
        ' on the code plus a dot, the codes under it.
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            CondEcra &= "AND FlgTipEnt = 'I' AND (CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) &
                        "' OR CodCenCst LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
            CondImprimir &= "AND {Objectos.FlgTipEnt} = 'I' AND ({Objectos.CodCenCst} = '" &
                            Funções.FixString(Principal.LoginEntidade.CodeText) &
                            "' OR {Objectos.CodCenCst} LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTreePrint & "') "
        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            CondEcra &= "AND FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) &
                        "' "
            CondImprimir &= "AND {Objectos.FlgTipEnt} = 'E' AND {Objectos.CodCliNte} = '" &
                            Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
        ElseIf Principal.Utilizador.NroEntidades <> 0 Then
            If Principal.Utilizador.TipoEntidade = "I" Then
                CondEcra &= "AND FlgTipEnt = 'I' AND CodCenCst IN " &
                            "(SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" &
                            Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                CondImprimir &= "AND {Objectos.FlgTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" &
                                Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
            ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                CondEcra &= "AND FlgTipEnt = 'E' AND CodCliNte IN " &
                            "(SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" &
                            Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                CondImprimir &= "AND {Objectos.FlgTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" &
                                Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
            ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                CondEcra &= "AND (CodCenCst IN (SELECT CodCenCst FROM CencustoFunc " &
                            "WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR " &
                            "CodCliNte IN (SELECT CodForNcd FROM ClienteFunc " &
                            "WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                CondImprimir &= "AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) &
                                "' OR {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
            End If
        End If

        ' The system restriction applies on top of the entity restriction.
        If Principal.Utilizador.NroSistemas <> 0 Then
            CondEcra &= "AND CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" &
                        Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
            CondImprimir &= "AND ({SistemasFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
        End If

        ' The inner conditions go into a subquery on Objectos, with Trim removing the trailing
        ' space. Parque mode on SQL with no entity or system restriction gives "WHERE
        ' AuxPeca.CodObjeto IN (SELECT CodObjeto FROM Objectos WHERE FlgActivo = 1) ".
        CondEcra = "WHERE AuxPeca.CodObjeto IN (SELECT CodObjeto FROM Objectos " & CondEcra.Trim() & ") "

    End Sub

    Public Sub VerificarArtigo()

        ' Each branch ends in CarregarArtigo on the code in Tag. An exact match in the main list
        ' moves Reg, the counter and the main selection to it and turns navigation back on. No
        ' match, or an empty main list, leaves the filtered state on.
        With Principal.ListView
            If .Items.Count <> 0 Then
                ' FindItemWithText takes the whole code but ignores case, so an exact comparison
                ' follows. A match differing in case counts as not found: navigation is disabled
                ' and Limpar Filtro is enabled.
                Dim lvi = .FindItemWithText(CodArtigo.Tag, False, 0, False)
                If lvi Is Nothing Then
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False
                    LimparFiltro.Enabled = True
                    LimparFiltroMenuItem.Enabled = True
                    CarregarArtigo(CodArtigo.Tag)
                ElseIf lvi.Text = CodArtigo.Tag Then ' codigo correcto
                    Reg = lvi.Index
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
                    CarregarArtigo(CodArtigo.Tag)
                Else
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False
                    LimparFiltro.Enabled = True
                    LimparFiltroMenuItem.Enabled = True
                    CarregarArtigo(CodArtigo.Tag)
                End If
            Else
                LimparFiltro.Enabled = True
                LimparFiltroMenuItem.Enabled = True
                CarregarArtigo(CodArtigo.Tag)
            End If
        End With

    End Sub

End Class
