''' <summary>
''' Lists and maintains one kind of analysis, chosen by the Tag string the caller sets before the
''' form loads: "Energia" for energy-management analyses, or "IndE", "IndO", "IndP" or "IndT" for
''' one indicator type. Load sets the captions, the icon and the columns for that mode, then fills
''' LVAnalise from the database. Each list item's Tag holds its row key (UltAnlEng or UltAnlInd),
''' which the delete, type-lookup and print routines read back. The toolbar and menu handlers check
''' access with a per-mode code and require a selected item, then open modal windows whose Tag
''' string says what to do. Column clicks re-sort the list and record the matching table, field and
''' direction in OrdemImprimir, which the print dialogs receive together with CondImprimir.
''' </summary>
Public Class Analise1

    ''' <summary>
    ''' Comparer that LVAnalise sorts with. Its SortColumn and Order stay set between column clicks,
    ''' so a second click on the same column can flip the direction.
    ''' </summary>
    Dim CSAnalise As New ObsaRen.ListViewSorter
    ''' <summary>
    ''' Helper instance used for localized strings, database selects and deletes, access checks and
    ''' list resizing. Load copies the product into it before any of these calls.
    ''' </summary>
    Dim Funções As New ObsaRen.Functions
    ''' <summary>
    ''' In the code shown here, Load only sets Produto on this instance.
    ''' </summary>
    Dim Propriedades As New ObsaRen.Properties

    ''' <summary>
    ''' Record-selection formula for the indicator reports. CarregarInd builds it from the type
    ''' letter and the Imprimir* routines pass it on, so it stays empty in energy mode.
    ''' </summary>
    Public CondImprimir As String = String.Empty
    ''' <summary>
    ''' Text of the selected item, captured when the form is deactivated. SeleccionarItem looks it
    ''' up to restore the selection after a load. Because it is public, a caller can also preset it.
    ''' </summary>
    Public Item As String = String.Empty
    ''' <summary>
    ''' Print ordering (table, field, direction) that follows the list's sort. The loaders reset it
    ''' to the first column ascending, column clicks update it, and the print dialogs receive it.
    ''' </summary>
    Public OrdemImprimir As ObsaRen.Functions.OrdemImp
    ''' <summary>
    ''' Shared across all instances, so it refers to the LVAnalise of whichever instance ran Load
    ''' most recently.
    ''' </summary>
    Public Shared ListView As ListView

    Public Sub New()

        ' Esta chamada é exigida pelo Windows Form Designer.
        InitializeComponent()

        ' Adicione quaisquer inicializações após a chamada InitializeComponent().
        With ImageList
            ' Load picks these images by index, not by key: index 0 for energy mode and index 1
            ' for every indicator mode. Adding them in a different order would swap the window
            ' icons.
            .Images.Add("0", My.Resources.GesEnergetica)
            .Images.Add("1", My.Resources.Indicadores)
        End With

    End Sub

    Private Sub Analise1_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate

        ' Only the first selected item's text is kept. With nothing selected, the previous value
        ' stays as it was.
        If LVAnalise.SelectedItems.Count <> 0 Then Item = LVAnalise.SelectedItems(0).Text

    End Sub

    ''' <summary>
    ''' Escape sets DialogResult to Cancel. For a form shown with ShowDialog, that closes the form.
    ''' </summary>
    Private Sub Analise1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        'Teste de Teclas
        If e.KeyCode = Keys.Escape Then Me.DialogResult = DialogResult.Cancel

    End Sub

    Private Sub Analise1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The default cursor comes back at the end of Load, after the list has been filled and an
        ' item selected.
        Me.Cursor = Cursors.WaitCursor

        ' Both helpers take the main window's product first, so the string loads and database
        ' calls below run for that product.
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        ' Publishes this form's list through the shared field before it is filled.
        ListView = LVAnalise

        ' Each toolbar button and its context-menu twin load the same string key, so both always
        ' show the same caption.
        With Funções
            Incluir.Text = .LoadString("F0047")
            IncluirInd.Text = .LoadString("F0047")
            IncSimples.Text = .LoadString("F0079")
            IncComposto.Text = .LoadString("F1940")
            Abrir.Text = .LoadString("F0086")
            Excluir.Text = .LoadString("F0089")
            Calcular.Text = .LoadString("F0989")
            Imprimir.Text = .LoadString("F0074")
            IncluirMenuItem.Text = .LoadString("F0047")
            IncluirIndMenuItem.Text = .LoadString("F0047")
            IncSimplesMenuItem.Text = .LoadString("F0079")
            IncCompostoMenuItem.Text = .LoadString("F1940")
            AbrirMenuItem.Text = .LoadString("F0086")
            ExcluirMenuItem.Text = .LoadString("F0089")
            CalcularMenuItem.Text = .LoadString("F0989")
            ImprimirMenuItem.Text = .LoadString("F0074")
        End With

        ' The five mode blocks are separate Ifs, not an If/ElseIf chain. A Tag matching none of
        ' them leaves the list with no columns and no items, and SeleccionarItem then does
        ' nothing. Energy mode hides the indicator drop-down, because indicator inclusion has no
        ' energy branch.
        If Tag = "Energia" Then

            Me.Icon = ObsaRen.Win32.IconDoBitmap(CType(ImageList.Images(0), Bitmap))
            Me.Text = Funções.LoadString("F1116")

            IncluirInd.Visible = False
            IncluirIndMenuItem.Visible = False

            With LVAnalise
                ' Clear removes both columns and items. The sorter is set to Nothing so that the
                ' new columns and rows are not ordered by a stale comparer before the loader
                ' installs its own.
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 120, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0137"), 290, HorizontalAlignment.Left)
                ' Year column, right-aligned because it shows a number.
                .Columns.Add(Funções.LoadString("F0556"), 70, HorizontalAlignment.Right)
                .ListViewItemSorter = Nothing
            End With

            ' Runs after the columns exist, because every loaded row fills exactly three columns.
            CarregarGestãoEnergia()

        End If

        ' The four indicator modes use the same three-column layout, whose third column holds the
        ' period text built in CarregarInd. They hide the energy-only Incluir button, and they
        ' differ only in caption and in the type letter they load.
        If Tag = "IndE" Then

            Me.Icon = ObsaRen.Win32.IconDoBitmap(CType(ImageList.Images(1), Bitmap))
            Me.Text = Funções.LoadString("F1279")

            Incluir.Visible = False
            IncluirMenuItem.Visible = False

            With LVAnalise
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 120, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0137"), 260, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F1902"), 100, HorizontalAlignment.Left)
                .ListViewItemSorter = Nothing
            End With

            CarregarIndE()

        End If

        If Tag = "IndO" Then

            Me.Icon = ObsaRen.Win32.IconDoBitmap(CType(ImageList.Images(1), Bitmap))
            Me.Text = Funções.LoadString("F1289")

            Incluir.Visible = False
            IncluirMenuItem.Visible = False

            With LVAnalise
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 120, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0137"), 260, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F1902"), 100, HorizontalAlignment.Left)
                .ListViewItemSorter = Nothing
            End With

            CarregarIndO()

        End If

        If Tag = "IndP" Then

            Me.Icon = ObsaRen.Win32.IconDoBitmap(CType(ImageList.Images(1), Bitmap))
            Me.Text = Funções.LoadString("F1907")

            Incluir.Visible = False
            IncluirMenuItem.Visible = False

            With LVAnalise
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 120, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0137"), 260, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F1902"), 100, HorizontalAlignment.Left)
                .ListViewItemSorter = Nothing
            End With

            CarregarIndP()

        End If

        If Tag = "IndT" Then

            Me.Icon = ObsaRen.Win32.IconDoBitmap(CType(ImageList.Images(1), Bitmap))
            Me.Text = Funções.LoadString("F1288")

            Incluir.Visible = False
            IncluirMenuItem.Visible = False

            With LVAnalise
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 120, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0137"), 260, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F1902"), 100, HorizontalAlignment.Left)
                .ListViewItemSorter = Nothing
            End With

            CarregarIndT()

        End If

        ' Runs after the loader so the item captured by Deactivate, or else the first row, is
        ' selected in the freshly filled list.
        SeleccionarItem()

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub Analise1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Lets the helper readjust the list to the new form size. The loaders call the same method
        ' after filling.
        Funções.RedimListView(LVAnalise)

    End Sub

    Private Sub Abrir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Abrir.Click, AbrirMenuItem.Click

        ' Abrir, double-click and Enter all route through VerificarAbrir, so the access and
        ' selection checks live in one place.
        VerificarAbrir()

    End Sub

    ''' <summary>
    ''' Every mode has its own access code, and the same mode-to-code pairs are used in all
    ''' handlers: Energia ANL001, IndE ANE001, IndT ANE002, IndO ANE003, IndP ANE004. The access
    ''' check comes before the selection check, so a user without access never sees the no-selection
    ''' message.
    ''' </summary>
    Private Sub Calcular_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Calcular.Click, CalcularMenuItem.Click

        If Tag = "Energia" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANL001", True) Then

                If LVAnalise.SelectedItems.Count <> 0 Then
                    CalcularIEE()
                Else
                    MsgBox(Funções.LoadString("F1117"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If
            End If
        End If

        If Tag = "IndE" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANE001", True) Then

                If LVAnalise.SelectedItems.Count <> 0 Then
                    ' CalcularIndicador picks the simple or composite window from the stored type
                    ' of the selected row, not from this form's mode.
                    CalcularIndicador()
                Else
                    MsgBox(Funções.LoadString("F1300"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If
            End If
        End If

        If Tag = "IndO" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANE003", True) Then

                If LVAnalise.SelectedItems.Count <> 0 Then
                    CalcularIndicador()
                Else
                    MsgBox(Funções.LoadString("F1300"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If
            End If
        End If

        If Tag = "IndT" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANE002", True) Then

                If LVAnalise.SelectedItems.Count <> 0 Then
                    CalcularIndicador()
                Else
                    MsgBox(Funções.LoadString("F1300"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If
            End If
        End If

        If Tag = "IndP" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANE004", True) Then

                If LVAnalise.SelectedItems.Count <> 0 Then
                    CalcularIndicador()
                Else
                    MsgBox(Funções.LoadString("F1300"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The flag is Static, so it keeps its value between the outer event and the nested one that
    ''' Show raises.
    ''' </summary>
    Private Sub CMAnalise_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMAnalise.Opening

        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        ' The outer call positions the menu at the mouse pointer's current screen coordinates.
        CMAnalise.Show(MousePosition.X, MousePosition.Y)
        NoRato = False

    End Sub

    ''' <summary>
    ''' Deletion follows the same order as the other handlers: mode, then access code, then a
    ''' required selection. The energy and indicator paths call different delete routines that touch
    ''' different tables.
    ''' </summary>
    Private Sub Excluir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click

        If Tag = "Energia" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANL001", True) Then

                If LVAnalise.SelectedItems.Count <> 0 Then
                    ExcluirGestãoEnergia()
                Else
                    MsgBox(Funções.LoadString("F1117"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If
            End If
        End If

        If Tag = "IndE" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANE001", True) Then

                If LVAnalise.SelectedItems.Count <> 0 Then
                    ExcluirIndicador()
                Else
                    MsgBox(Funções.LoadString("F1300"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If
            End If
        End If

        If Tag = "IndO" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANE003", True) Then

                If LVAnalise.SelectedItems.Count <> 0 Then
                    ExcluirIndicador()
                Else
                    MsgBox(Funções.LoadString("F1300"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If
            End If
        End If

        If Tag = "IndP" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANE004", True) Then

                If LVAnalise.SelectedItems.Count <> 0 Then
                    ExcluirIndicador()
                Else
                    MsgBox(Funções.LoadString("F1300"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If
            End If
        End If

        If Tag = "IndT" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANE002", True) Then

                If LVAnalise.SelectedItems.Count <> 0 Then
                    ExcluirIndicador()
                Else
                    MsgBox(Funções.LoadString("F1300"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each indicator mode has its own print routine, because each fills a different report dialog
    ''' owned by Principal.
    ''' </summary>
    Private Sub Imprimir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click

        If Tag = "Energia" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANL001", True) Then

                If LVAnalise.SelectedItems.Count <> 0 Then
                    ImprimirGestãoEnergia()
                Else
                    MsgBox(Funções.LoadString("F1117"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If
            End If
        End If

        If Tag = "IndE" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANE001", True) Then

                If LVAnalise.SelectedItems.Count <> 0 Then
                    ImprimirIndE()
                Else
                    MsgBox(Funções.LoadString("F1300"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If
            End If

        End If

        If Tag = "IndO" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANE003", True) Then

                If LVAnalise.SelectedItems.Count <> 0 Then
                    ImprimirIndO()
                Else
                    MsgBox(Funções.LoadString("F1300"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If
            End If

        End If

        If Tag = "IndP" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANE004", True) Then

                If LVAnalise.SelectedItems.Count <> 0 Then
                    ImprimirIndP()
                Else
                    MsgBox(Funções.LoadString("F1300"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If
            End If

        End If

        If Tag = "IndT" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANE002", True) Then

                If LVAnalise.SelectedItems.Count <> 0 Then
                    ImprimirIndT()
                Else
                    MsgBox(Funções.LoadString("F1300"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Inclusion needs no selected item, so only the access check guards it. Energy mode has no
    ''' composite branch, so this handler does nothing there.
    ''' </summary>
    Private Sub IncComposto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IncComposto.Click, IncCompostoMenuItem.Click

        If Tag = "IndE" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANE001", True) Then

                IncluirIndEComposto()
            End If

        End If

        If Tag = "IndO" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANE003", True) Then

                IncluirIndOComposto()
            End If
        End If


        If Tag = "IndP" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANE004", True) Then

                IncluirIndPComposto()
            End If
        End If

        If Tag = "IndT" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANE002", True) Then

                IncluirIndTComposto()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only energy mode adds records through this button. The indicator modes hide it and use the
    ''' simple/composite drop-down instead.
    ''' </summary>
    Private Sub Incluir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Incluir.Click, IncluirMenuItem.Click

        If Tag = "Energia" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANL001", True) Then

                IncluirGestãoEnergia()
            End If

        End If

    End Sub

    Private Sub IncluirInd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IncluirInd.Click

        ' Clicking the drop-down button itself just opens its list. The IncSimples and IncComposto
        ' entries do the actual work.
        IncluirInd.ShowDropDown()

    End Sub

    Private Sub IncSimples_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IncSimples.Click, IncSimplesMenuItem.Click

        If Tag = "IndE" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANE001", True) Then

                IncluirIndESimples()
            End If

        End If

        If Tag = "IndO" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANE003", True) Then

                IncluirIndOSimples()
            End If

        End If

        If Tag = "IndP" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANE004", True) Then

                IncluirIndPSimples()
            End If

        End If

        If Tag = "IndT" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANE002", True) Then

                IncluirIndTSimples()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Keeps the on-screen sort and the print order in step. The column index selects both the
    ''' comparer settings and the database field name handed to the reports.
    ''' </summary>
    Private Sub LVAnalise_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVAnalise.ColumnClick

        If Tag = "Energia" Then

            ' The flags are reset on every click, so only the column that sets Numeric below is
            ' compared as a number, and no column is compared as a date.
            CSAnalise.Data() = False
            CSAnalise.Numeric() = False

            OrdemImprimir.Tabela = "GestEnergia"
            Select Case e.Column
                Case 0
                    OrdemImprimir.Campo = "CodAnlEng"
                Case 1
                    OrdemImprimir.Campo = "DscAnlEng"
                Case 2
                    ' The year column is compared numerically, so 9 sorts before 10 instead of
                    ' after it.
                    CSAnalise.Numeric() = True
                    OrdemImprimir.Campo = "AnoAnlEng"
            End Select

        End If

        ' The four indicator modes share the Analises field names. The period column is compared
        ' as text because it holds labels, not plain numbers.
        If Tag.ToString = "IndE" Or
            Tag.ToString = "IndO" Or
            Tag.ToString = "IndT" Or
            Tag.ToString = "IndP" Then

            CSAnalise.Data() = False
            CSAnalise.Numeric() = False

            OrdemImprimir.Tabela = "Analises"
            Select Case e.Column
                Case 0
                    OrdemImprimir.Campo = "CodAnlInd"
                Case 1
                    OrdemImprimir.Campo = "DscAnlInd"
                Case 2
                    OrdemImprimir.Campo = "Periodo"
            End Select

        End If

        ' Worked example: after a load SortColumn is 0 and Order is ascending. A first click on
        ' column 0 gives descending. A click on column 1 switches to column 1 ascending, and a
        ' second click on column 1 gives descending.
        If e.Column = CSAnalise.SortColumn Then

            If CSAnalise.Order = SortOrder.Ascending Then
                CSAnalise.Order = SortOrder.Descending
                OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.DescendingOrder
            Else
                CSAnalise.Order = SortOrder.Ascending
                OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
            End If

        Else

            CSAnalise.SortColumn = e.Column
            CSAnalise.Order = SortOrder.Ascending
            OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder

        End If

        ' Reassigning the sorter and calling Sort applies the new column and direction to the rows
        ' already in the list.
        LVAnalise.ListViewItemSorter = CSAnalise
        LVAnalise.Sort()

    End Sub

    Private Sub LVAnalise_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVAnalise.DoubleClick

        ' A double-click on empty space with nothing selected does nothing, with no message,
        ' unlike the Abrir button.
        If LVAnalise.SelectedItems.Count <> 0 Then
            VerificarAbrir()
        End If

    End Sub

    Private Sub LVAnalise_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVAnalise.KeyDown

        ' Enter opens the selected item the same way as a double-click.
        If e.KeyCode = Keys.Enter Then
            If LVAnalise.SelectedItems.Count <> 0 Then
                VerificarAbrir()
            End If
        End If

    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the energy window closes. Focus then returns to the list so keyboard
    ''' navigation can carry on.
    ''' </summary>
    Public Sub AbrirGestãoEnergia()

        Dim Janela As New GestEnergia

        Janela.Tag = "AbrirEnergia"
        Janela.ShowDialog()
        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    ''' <summary>
    ''' The simple and composite windows are the same classes for all four indicator types. The Tag
    ''' string alone ("Abrir" plus the type letter) tells the window both the action and the type.
    ''' </summary>
    Public Sub AbrirIndEComposto()

        Dim Janela As New RegIndComposto

        Janela.Tag = "AbrirIndE"
        Janela.ShowDialog()
        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    Public Sub AbrirIndESimples()

        Dim Janela As New RegIndSimples

        Janela.Tag = "AbrirIndE"
        Janela.ShowDialog()
        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    ''' <summary>
    ''' Dispatches on the CodTipInd stored for the selected row. A bare letter or a letter plus "S"
    ''' opens the simple window, and a letter plus "C" opens the composite one. For example, "OC"
    ''' goes to RegIndComposto with Tag "AbrirIndO". Any other value, including the empty string
    ''' TipoIndicador returns when the row is missing, shows the message instead.
    ''' </summary>
    Public Sub AbrirIndicador()

        Select Case TipoIndicador()

            Case "E"
                AbrirIndESimples()

            Case "EC"
                AbrirIndEComposto()

            Case "ES"
                AbrirIndESimples()

            Case "O"
                AbrirIndOSimples()

            Case "OC"
                AbrirIndOComposto()

            Case "OS"
                AbrirIndOSimples()

            Case "P"
                AbrirIndPSimples()

            Case "PC"
                AbrirIndPComposto()

            Case "PS"
                AbrirIndPSimples()

            Case "T"
                AbrirIndTSimples()

            Case "TC"
                AbrirIndTComposto()

            Case "TS"
                AbrirIndTSimples()

            Case Else
                MsgBox(Funções.LoadString("F1300"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))

        End Select

        ' Focus is restored here too, so the Case Else path also leaves the keyboard on the list.
        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    Public Sub AbrirIndOComposto()

        Dim Janela As New RegIndComposto

        Janela.Tag = "AbrirIndO"
        Janela.ShowDialog()
        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    Public Sub AbrirIndOSimples()

        Dim Janela As New RegIndSimples

        Janela.Tag = "AbrirIndO"
        Janela.ShowDialog()
        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    Public Sub AbrirIndPComposto()

        Dim Janela As New RegIndComposto

        Janela.Tag = "AbrirIndP"
        Janela.ShowDialog()
        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    Public Sub AbrirIndPSimples()

        Dim Janela As New RegIndSimples

        Janela.Tag = "AbrirIndP"
        Janela.ShowDialog()
        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    Public Sub AbrirIndTComposto()

        Dim Janela As New RegIndComposto

        Janela.Tag = "AbrirIndT"
        Janela.ShowDialog()
        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    Public Sub AbrirIndTSimples()

        Dim Janela As New RegIndSimples

        Janela.Tag = "AbrirIndT"
        Janela.ShowDialog()
        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    ''' <summary>
    ''' The energy calculation opens the energy results window with Tag "Listagem". It does not look
    ''' at the stored indicator type.
    ''' </summary>
    Public Sub CalcularIEE()

        Dim Janela As New ResGestEnergia

        Janela.Tag = "Listagem"
        Janela.ShowDialog()
        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    Public Sub CalcularIndEComposto()

        Dim Janela As New RegIndComposto

        Janela.Tag = "CalcularIndE"
        Janela.ShowDialog()
        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    Public Sub CalcularIndESimples()

        Dim Janela As New RegIndSimples

        Janela.Tag = "CalcularIndE"
        Janela.ShowDialog()
        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    ''' <summary>
    ''' Uses the same type-to-window mapping as AbrirIndicador, but with the "Calcular" Tag prefix,
    ''' so the window calculates rather than opens.
    ''' </summary>
    Public Sub CalcularIndicador()

        Select Case TipoIndicador()

            Case "E"
                CalcularIndESimples()

            Case "EC"
                CalcularIndEComposto()

            Case "ES"
                CalcularIndESimples()

            Case "O"
                CalcularIndOSimples()

            Case "OC"
                CalcularIndOComposto()

            Case "OS"
                CalcularIndOSimples()

            Case "P"
                CalcularIndPSimples()

            Case "PC"
                CalcularIndPComposto()

            Case "PS"
                CalcularIndPSimples()

            Case "T"
                CalcularIndTSimples()

            Case "TC"
                CalcularIndTComposto()

            Case "TS"
                CalcularIndTSimples()

            Case Else
                MsgBox(Funções.LoadString("F1300"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))

        End Select

        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    Public Sub CalcularIndOComposto()

        Dim Janela As New RegIndComposto

        Janela.Tag = "CalcularIndO"
        Janela.ShowDialog()
        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    Public Sub CalcularIndOSimples()

        Dim Janela As New RegIndSimples

        Janela.Tag = "CalcularIndO"
        Janela.ShowDialog()
        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    Public Sub CalcularIndPComposto()

        Dim Janela As New RegIndComposto

        Janela.Tag = "CalcularIndP"
        Janela.ShowDialog()
        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    Public Sub CalcularIndPSimples()

        Dim Janela As New RegIndSimples

        Janela.Tag = "CalcularIndP"
        Janela.ShowDialog()
        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    Public Sub CalcularIndTComposto()

        Dim Janela As New RegIndComposto

        Janela.Tag = "CalcularIndT"
        Janela.ShowDialog()
        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    Public Sub CalcularIndTSimples()

        Dim Janela As New RegIndSimples

        Janela.Tag = "CalcularIndT"
        Janela.ShowDialog()
        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    ''' <summary>
    ''' Fills the list with every energy-analysis row. Items are appended, so the list must be
    ''' cleared first, as Load does, or the rows appear twice.
    ''' </summary>
    Public Sub CarregarGestãoEnergia()

        Dim Consulta As String = String.Empty
        Dim Lista As New List(Of ListViewItem)

        ' The print defaults match both the query's ORDER BY and the sorter reset below, so the
        ' printed order matches the list until a column is clicked.
        OrdemImprimir.Tabela = "GestEnergia" ' Memorizar tabela por omissão para Ordenação
        OrdemImprimir.Campo = "CodAnlEng"
        OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder

        Consulta = "SELECT UltAnlEng, CodAnlEng, DscAnlEng, AnoAnlEng FROM GestEnergia ORDER BY CodAnlEng"

        ' Using disposes the DataSet when the block ends, including on the early exits inside it.
        Using Dados As DataSet = Funções.BDSelect(Consulta)

            ' If the select returns no tables, nothing is added, but the sorter, status label and
            ' focus below are still set.
            If Dados.Tables.Count <> 0 Then
                Try
                    For Each LinhaCorrente As DataRow In Dados.Tables(0).Rows

                        Dim ItemLista As New ListViewItem

                        ' The row key goes into the item's Tag, where deletion and printing read
                        ' it back. A null key becomes an empty string.
                        ItemLista.Tag = If(Not LinhaCorrente.IsNull("UltAnlEng"), LinhaCorrente("UltAnlEng"), "")
                        ItemLista.Text = If(Not LinhaCorrente.IsNull("CodAnlEng"), LinhaCorrente("CodAnlEng"), "")
                        ItemLista.SubItems.Add(If(Not LinhaCorrente.IsNull("DscAnlEng"), LinhaCorrente("DscAnlEng"), ""))
                        ' The year goes through CInt, so a fractional stored value is shown
                        ' rounded to a whole number. A null year becomes an empty string.
                        ItemLista.SubItems.Add(If(Not LinhaCorrente.IsNull("AnoAnlEng"), CInt(LinhaCorrente("AnoAnlEng")), ""))
                        Lista.Add(ItemLista)

                    Next

                    ' All items are added in one AddRange call after the loop. If the loop throws,
                    ' none of the rows built so far reach the list.
                    LVAnalise.Items.AddRange(Lista.ToArray)

                Catch Erro As Exception
                    ' The exception message is shown in the shared error dialog and loading
                    ' continues, so the list can end up empty while the status label is cleared.
                    With New ObsaRen.Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = Erro.Message
                        .ShowDialog()
                    End With

                End Try

            End If

            Dados.Clear()

        End Using

        Lista.Clear()

        ' Resets any column-click state from before, putting the list back on column 0 ascending
        ' to match OrdemImprimir.
        CSAnalise.Data() = False
        CSAnalise.Numeric() = False

        CSAnalise.SortColumn = 0
        CSAnalise.Order = SortOrder.Ascending
        With LVAnalise
            .ListViewItemSorter = CSAnalise
            .Sort()
            ' The status line shows the row count followed by a localized label, and is cleared
            ' when the list is empty.
            If .Items.Count <> 0 Then
                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F1115")
            Else
                StatusLabel.Text = ""
            End If
            .Select()
            .Focus()
        End With

        Funções.RedimListView(LVAnalise)

    End Sub

    ''' <summary>
    ''' Loads the indicator analyses whose CodTipInd matches the single type letter passed by the
    ''' CarregarInd* wrappers. Like the energy loader, it appends to the list and relies on Load to
    ''' clear it first.
    ''' </summary>
    Public Sub CarregarInd(ByVal Condicao As String)

        Dim Consulta As String = String.Empty
        ' This local shadows the Item field, so building the period text here never touches the
        ' selection that SeleccionarItem restores.
        Dim Item As String = String.Empty
        Dim Lista As New List(Of ListViewItem)

        ' The same letter builds two filters. The report one uses the {Table.Field} formula syntax
        ' and passes through ValidarTextoImpressão. The SQL one below passes through
        ' ValidarTextoPesquisa. Both pass through FixString.
        CondImprimir = "{Analises.CodTipInd} LIKE '" & Funções.FixString(Funções.ValidarTextoImpressão(Condicao)) & "' "

        OrdemImprimir.Tabela = "Analises" 'Memorizar tabela por omissão para Ordenação
        OrdemImprimir.Campo = "CodAnlInd"
        OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder

        Consulta = "SELECT UltAnlInd, CodAnlInd, DscAnlInd, PrdAnlInd, DatAnlInd, AnoAnlInd" &
                    " FROM Analises WHERE CodTipInd LIKE '" & Funções.FixString(Funções.ValidarTextoPesquisa(Condicao)) & "' ORDER BY CodAnlInd"

        ' The DataSet is disposed at the end of the block, after the rows have been copied into
        ' list items.
        Using Dados As DataSet = Funções.BDSelect(Consulta)

            If Dados.Tables.Count <> 0 Then

                Try
                    For Each LinhaCorrente As DataRow In Dados.Tables(0).Rows

                        Dim ItemLista As New ListViewItem

                        ' The key is stored as it comes from the row. Deletion and TipoIndicador
                        ' later append it directly to their SQL text.
                        ItemLista.Tag = LinhaCorrente("UltAnlInd")
                        ItemLista.Text = If(Not LinhaCorrente.IsNull("CodAnlInd"), LinhaCorrente("CodAnlInd"), "")
                        ItemLista.SubItems.Add(If(Not LinhaCorrente.IsNull("DscAnlInd"), LinhaCorrente("DscAnlInd"), ""))

                        ' Period text rules. PrdAnlInd 0 gives the year label followed by the
                        ' year. PrdAnlInd 1 or 2 gives a fixed localized label. Any other value
                        ' gives an empty string. A null PrdAnlInd gives the year label with
                        ' AnoAnlInd when that is present, and otherwise stays empty.
                        Item = ""
                        If Not LinhaCorrente.IsNull("PrdAnlInd") Then

                            Select Case CInt(LinhaCorrente("PrdAnlInd"))

                                Case 0
                                    Item = Funções.LoadString("F0556") & ": "
                                    If Not LinhaCorrente.IsNull("DatAnlInd") Then
                                        ' The year is taken from DatAnlInd first, as a four-digit
                                        ' year. AnoAnlInd is used only when the date is null. With
                                        ' both null, the text ends after the label and colon.
                                        Item &= CDate(LinhaCorrente("DatAnlInd")).ToString("yyyy")
                                    ElseIf Not LinhaCorrente.IsNull("AnoAnlInd") Then
                                        Item &= LinhaCorrente("AnoAnlInd")
                                    End If

                                Case 1
                                    Item = Funções.LoadString("F1903")

                                Case 2
                                    Item = Funções.LoadString("F1904")

                                Case Else
                                    Item = ""

                            End Select
                        Else
                            If Not LinhaCorrente.IsNull("AnoAnlInd") Then
                                Item = Funções.LoadString("F0556") & ": " & LinhaCorrente("AnoAnlInd")
                            End If

                        End If

                        ' Always adds a third subitem, even an empty one, so every row has all
                        ' three columns for sorting.
                        ItemLista.SubItems.Add(Item)

                        Lista.Add(ItemLista)

                    Next

                    ' Added in one call. An exception in the loop above leaves the list without
                    ' any of this load's rows.
                    LVAnalise.Items.AddRange(Lista.ToArray)

                Catch Erro As Exception
                    With New ObsaRen.Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = Erro.Message
                        .ShowDialog()
                    End With

                End Try

            End If

            Dados.Clear()

        End Using

        Lista.Clear()

        ' Restores the column 0 ascending sort that matches the query's ORDER BY and the
        ' OrdemImprimir defaults set above.
        CSAnalise.Data() = False
        CSAnalise.Numeric() = False
        CSAnalise.SortColumn = 0
        CSAnalise.Order = SortOrder.Ascending

        With LVAnalise
            .ListViewItemSorter = CSAnalise
            .Sort()

            ' The count label uses the indicator wording, unlike the energy loader's label.
            If .Items.Count <> 0 Then
                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F1301")
            Else
                StatusLabel.Text = ""
            End If

            .Select()
            .Focus()
        End With

        Funções.RedimListView(LVAnalise)


    End Sub

    ''' <summary>
    ''' Each wrapper fixes the type letter, so Load picks the filter only through these calls.
    ''' </summary>
    Public Sub CarregarIndE()
        CarregarInd("E")
    End Sub

    Public Sub CarregarIndO()
        CarregarInd("O")
    End Sub

    Public Sub CarregarIndP()
        CarregarInd("P")
    End Sub

    Public Sub CarregarIndT()
        CarregarInd("T")
    End Sub

    ''' <summary>
    ''' Requires a selected item, which every caller checks first. The confirmation defaults to No.
    ''' The two child tables are cleared before the parent row. Only the parent delete's result
    ''' decides whether the item leaves the list.
    ''' </summary>
    Public Sub ExcluirGestãoEnergia()

        Dim Linha As Integer = 0

        With LVAnalise
            If MsgBox(Funções.LoadString("F1118") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = vbYes Then

                Funções.BDDelete("DELETE FROM GestEngContador WHERE UltAnlEng = " & .SelectedItems(0).Tag)
                Funções.BDDelete("DELETE FROM GestEngDivisor WHERE UltAnlEng = " & .SelectedItems(0).Tag)

                If (Funções.BDDelete("DELETE FROM GestEnergia WHERE UltAnlEng = " & .SelectedItems(0).Tag)) Then

                    ' Worked example: with 5 items, deleting index 4 leaves 4 items. Since 4 <= 4,
                    ' the selection moves to index 3, the new last item. Deleting index 1 keeps
                    ' Linha at 1, which now selects the item that followed it.
                    Linha = .SelectedItems(0).Index
                    .Items.RemoveAt(Linha)
                    If .Items.Count <> 0 Then
                        StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F1115")
                        If .Items.Count <= Linha Then
                            Linha = .Items.Count - 1
                        End If
                        .Items(Linha).Selected = True
                        .Items(Linha).Focused = True
                    Else
                        StatusLabel.Text = ""
                    End If
                End If
            End If

            ' Focus returns to the list whether or not the user confirmed.
            .Select()
            .Focus()

        End With
    End Sub

    ''' <summary>
    ''' Same flow as the energy delete, but three dependent tables are cleared before the Analises
    ''' row.
    ''' </summary>
    Public Sub ExcluirIndicador()

        Dim Linha As Integer = 0

        With LVAnalise
            If MsgBox(Funções.LoadString("F1302") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = vbYes Then

                Funções.BDDelete("DELETE FROM AnalisesParam WHERE UltAnlInd = " & .SelectedItems(0).Tag)
                Funções.BDDelete("DELETE FROM AnalisesCri WHERE UltAnlInd = " & .SelectedItems(0).Tag)
                Funções.BDDelete("DELETE FROM AnalisesInd WHERE UltAnlInd = " & .SelectedItems(0).Tag)

                ' If the parent delete reports failure, the list and status line are left as they
                ' were.
                If Funções.BDDelete("DELETE FROM Analises WHERE UltAnlInd = " & .SelectedItems(0).Tag) Then
                    Linha = .SelectedItems(0).Index
                    .Items.RemoveAt(Linha)
                    If .Items.Count <> 0 Then
                        StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F1301")
                        If .Items.Count <= Linha Then
                            Linha = .Items.Count - 1
                        End If
                        .Items(Linha).Selected = True
                        .Items(Linha).Focused = True
                    Else
                        StatusLabel.Text = ""
                    End If
                End If
            End If

            .Select()
            .Focus()

        End With

    End Sub

    ''' <summary>
    ''' Fills the energy report dialog that Principal holds and reuses. Each property is overwritten
    ''' on every call, so no earlier values carry over. The selected item's key and label identify
    ''' the analysis, and the item count goes on the second option.
    ''' </summary>
    Public Sub ImprimirGestãoEnergia()

        With Principal.ImpGestEnergia

            .Tag = "Energia"
            .Opcao1.Tag = LVAnalise.SelectedItems(0).Tag
            .Opcao1.Text = LVAnalise.SelectedItems(0).Text & " - " & LVAnalise.SelectedItems(0).SubItems(1).Text
            .Opcao2.Text = LVAnalise.Items.Count & " " & Funções.LoadString("F1115")
            ' Hands over the current column-click ordering, so the report follows the list's sort.
            ' The energy report receives no selection condition.
            .OrdImprimir = OrdemImprimir
            .ShowDialog()

        End With

    End Sub

    ''' <summary>
    ''' Indicator printing passes CondImprimir, built from the type letter at load time, along with
    ''' the ordering. The four Imprimir routines differ only in the dialog they use and its Tag.
    ''' </summary>
    Public Sub ImprimirIndE()

        With Principal.ImpIndEconómico

            .Tag = "IndEListagem"
            .Opcao1.Tag = LVAnalise.SelectedItems(0).Tag
            .Opcao1.Text = LVAnalise.SelectedItems(0).Text & " - " & LVAnalise.SelectedItems(0).SubItems(1).Text
            .Opcao2.Text = LVAnalise.Items.Count & " " & Funções.LoadString("F1301")
            .Condição = CondImprimir
            .OrdImprimir = OrdemImprimir
            .ShowDialog()

        End With

    End Sub

    Public Sub ImprimirIndO()

        With Principal.ImpIndOrganizacional

            .Tag = "IndOListagem"
            .Opcao1.Tag = LVAnalise.SelectedItems(0).Tag
            .Opcao1.Text = LVAnalise.SelectedItems(0).Text & " - " & LVAnalise.SelectedItems(0).SubItems(1).Text
            .Opcao2.Text = LVAnalise.Items.Count & " " & Funções.LoadString("F1301")
            .Condição = CondImprimir
            .OrdImprimir = OrdemImprimir
            .ShowDialog()

        End With

    End Sub

    Public Sub ImprimirIndP()

        With Principal.ImpIndPersonalizado

            .Tag = "IndPListagem"
            .Opcao1.Tag = LVAnalise.SelectedItems(0).Tag
            .Opcao1.Text = LVAnalise.SelectedItems(0).Text & " - " & LVAnalise.SelectedItems(0).SubItems(1).Text
            .Opcao2.Text = LVAnalise.Items.Count & " " & Funções.LoadString("F1301")
            .Condição = CondImprimir
            .OrdImprimir = OrdemImprimir
            .ShowDialog()

        End With

    End Sub

    Public Sub ImprimirIndT()

        With Principal.ImpIndTécnico

            .Tag = "IndTListagem"
            .Opcao1.Tag = LVAnalise.SelectedItems(0).Tag
            .Opcao1.Text = LVAnalise.SelectedItems(0).Text & " - " & LVAnalise.SelectedItems(0).SubItems(1).Text
            .Opcao2.Text = LVAnalise.Items.Count & " " & Funções.LoadString("F1301")
            .Condição = CondImprimir
            .OrdImprimir = OrdemImprimir
            .ShowDialog()

        End With

    End Sub

    ''' <summary>
    ''' Adds an energy analysis under a newly computed code. A result of -1 opens nothing.
    ''' </summary>
    Public Sub IncluirGestãoEnergia()

        Dim NumRegisto As Integer = -1
        Dim Janela As New GestEnergia

        NumRegisto = Funções.CalcularCódigoAnáliseEnergética()

        If Not NumRegisto = -1 Then

            With Janela
                .Tag = "IncluirEnergia"
                ' The new code reaches the window through CodRegisto before ShowDialog, so the
                ' window already has it when it opens.
                .CodRegisto = NumRegisto
                .ShowDialog()
                ' Processes pending window messages after the dialog closes and before the item
                ' count is read for the status line.
                Application.DoEvents()

                With LVAnalise
                    ' The count is taken from the list's items as they stand after the window
                    ' closes. This routine does not reload the list.
                    If .Items.Count <> 0 Then
                        StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F1115")
                    Else

                        StatusLabel.Text = ""
                    End If
                    .Select()
                    .Focus()
                End With
            End With
        End If

    End Sub

    ''' <summary>
    ''' Indicator inclusion passes only the "Incluir" plus type-letter Tag. Afterwards the status
    ''' line is recomputed from whatever LVAnalise holds.
    ''' </summary>
    Public Sub IncluirIndEComposto()

        Dim Janela As New RegIndComposto

        Janela.Tag = "IncluirIndE"
        Janela.ShowDialog()

        StatusLabel.Text = If(LVAnalise.Items.Count <> 0, LVAnalise.Items.Count & " " & Funções.LoadString("F1301"), "")

        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    Public Sub IncluirIndESimples()

        Dim Janela As New RegIndSimples

        Janela.Tag = "IncluirIndE"
        Janela.ShowDialog()

        StatusLabel.Text = If(LVAnalise.Items.Count <> 0, LVAnalise.Items.Count & " " & Funções.LoadString("F1301"), "")

        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    Public Sub IncluirIndOComposto()

        Dim Janela As New RegIndComposto

        Janela.Tag = "IncluirIndO"
        Janela.ShowDialog()

        StatusLabel.Text = If(LVAnalise.Items.Count <> 0, LVAnalise.Items.Count & " " & Funções.LoadString("F1301"), "")

        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    Public Sub IncluirIndOSimples()

        Dim Janela As New RegIndSimples

        Janela.Tag = "IncluirIndO"
        Janela.ShowDialog()

        StatusLabel.Text = If(LVAnalise.Items.Count <> 0, LVAnalise.Items.Count & " " & Funções.LoadString("F1301"), "")

        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    Public Sub IncluirIndPComposto()

        Dim Janela As New RegIndComposto

        Janela.Tag = "IncluirIndP"
        Janela.ShowDialog()

        StatusLabel.Text = If(LVAnalise.Items.Count <> 0, LVAnalise.Items.Count & " " & Funções.LoadString("F1301"), "")

        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    Public Sub IncluirIndPSimples()

        Dim Janela As New RegIndSimples

        Janela.Tag = "IncluirIndP"
        Janela.ShowDialog()

        StatusLabel.Text = If(LVAnalise.Items.Count <> 0, LVAnalise.Items.Count & " " & Funções.LoadString("F1301"), "")

        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    Public Sub IncluirIndTComposto()

        Dim Janela As New RegIndComposto

        Janela.Tag = "IncluirIndT"
        Janela.ShowDialog()

        StatusLabel.Text = If(LVAnalise.Items.Count <> 0, LVAnalise.Items.Count & " " & Funções.LoadString("F1301"), "")

        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    Public Sub IncluirIndTSimples()

        Dim Janela As New RegIndSimples

        Janela.Tag = "IncluirIndT"
        Janela.ShowDialog()

        StatusLabel.Text = If(LVAnalise.Items.Count <> 0, LVAnalise.Items.Count & " " & Funções.LoadString("F1301"), "")

        LVAnalise.Select()
        LVAnalise.Focus()

    End Sub

    ''' <summary>
    ''' Restores the selection after a load. It does nothing on an empty list and falls back to the
    ''' first row when Item is empty or not found.
    ''' </summary>
    Public Sub SeleccionarItem()

        Dim Encontrado As Boolean = False

        With LVAnalise
            If .Items.Count <> 0 Then
                .SelectedItems.Clear()
                If Item <> String.Empty And Item <> "" Then
                    ' FindItemWithText matches the first item whose text starts with Item,
                    ' ignoring case. For example, "A1" could select "A10" if that item comes first
                    ' in the list.
                    Dim ItemLista As ListViewItem = LVAnalise.FindItemWithText(Item)
                    If ItemLista IsNot Nothing Then
                        ItemLista.Selected = True
                        ItemLista.Focused = True
                        ItemLista.EnsureVisible()
                        Encontrado = True
                    End If
                End If
                ' The fallback also makes sure the first row is scrolled into view and focused.
                If Encontrado = False Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                End If
                .Select()
                .Focus()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Returns the stored CodTipInd for the selected row's key. It returns an empty string when no
    ''' row is found, the field is null, or reading it throws. Callers must make sure an item is
    ''' selected, because SelectedItems(0) is read directly.
    ''' </summary>
    Public Function TipoIndicador() As String

        Dim Consulta As String = String.Empty
        Dim Tipo As String = String.Empty

        Consulta = "SELECT CodTipInd FROM Analises WHERE UltAnlInd = " & LVAnalise.SelectedItems(0).Tag

        Using Dados As DataSet = Funções.BDSelect(Consulta)

            If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then
                Try

                    ' An exception here is swallowed and Tipo stays empty, which sends the callers
                    ' to their Case Else message.
                    Tipo = If(Not Dados.Tables(0).Rows(0).IsNull("CodTipInd"), Dados.Tables(0).Rows(0)("CodTipInd"), "")

                Catch Erro As Exception
                End Try

            End If

            Dados.Clear()
        End Using
        TipoIndicador = Tipo

    End Function

    ''' <summary>
    ''' Shared by the Abrir button, its menu item, double-click and Enter. Energy mode opens the
    ''' record directly, and the indicator modes first look up the stored type through
    ''' AbrirIndicador.
    ''' </summary>
    Public Sub VerificarAbrir()

        If Tag = "Energia" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANL001", True) Then

                If LVAnalise.SelectedItems.Count <> 0 Then
                    AbrirGestãoEnergia()
                Else
                    MsgBox(Funções.LoadString("F1117"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If
            End If
        End If

        If Tag = "IndE" Then

            ' Each indicator mode checks its own access code, but all four then use the same
            ' type-driven AbrirIndicador.
            If Funções.VerificarAcesso(Principal.Utilizador, "ANE001", True) Then

                If LVAnalise.SelectedItems.Count <> 0 Then
                    AbrirIndicador()
                Else
                    MsgBox(Funções.LoadString("F1300"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If
            End If
        End If

        If Tag = "IndO" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANE003", True) Then

                If LVAnalise.SelectedItems.Count <> 0 Then
                    AbrirIndicador()
                Else
                    MsgBox(Funções.LoadString("F1300"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If
            End If
        End If

        If Tag = "IndT" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANE002", True) Then

                If LVAnalise.SelectedItems.Count <> 0 Then
                    AbrirIndicador()
                Else
                    MsgBox(Funções.LoadString("F1300"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If
            End If
        End If

        If Tag = "IndP" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "ANE004", True) Then

                If LVAnalise.SelectedItems.Count <> 0 Then
                    AbrirIndicador()
                Else
                    MsgBox(Funções.LoadString("F1300"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If
            End If
        End If

    End Sub

End Class
