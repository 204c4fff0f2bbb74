''' <summary>
''' Shows the substitute articles recorded for one article, read from the Substitutos table with a
''' left join to MestreArtigos, and lets the user add, open, delete and print them. The current
''' article comes from a source list chosen by the form's Tag: Principal.ListView for "Principal" or
''' RegEncomenda.LV1 for "Encomenda". Reg and TotalReg track the position in that list, and the Move
''' buttons step through it. Every change of article ends in CarregarArtigo, which loads the article
''' record, rebuilds the print condition and refills the grid through CarregarArtigoSubstituto
''' unless NArtigos is set. A code typed or picked in CodArtigo goes through VerificarArtigo first,
''' which moves Reg to the matching row of the main list or, when there is no exact match, disables
''' navigation and enables LimparFiltro.
''' </summary>
Public Class ArtSubstitutos
    ''' <summary>
    ''' Record selection formula handed to the Imprimir dialog; CarregarArtigo builds it from the
    ''' current code, and Load and LimparFiltro empty it.
    ''' </summary>
    Public Shared CondImprimir As String = String.Empty
    ''' <summary>
    ''' Shared reference set to LVArtSubstitutos in Load, so it points at the grid of the instance
    ''' loaded last.
    ''' </summary>
    Public Shared ListView As ListView
    ''' <summary>
    ''' Caption text describing the active filter, passed to Imprimir as Filtro alongside
    ''' CondImprimir.
    ''' </summary>
    Public Shared FiltroArtSubstituto As String = String.Empty
    ''' <summary>
    ''' One sorter instance drives the grid order; CarregarArtigoSubstituto detaches it while
    ''' filling and reattaches it, and ColumnClick changes its column and direction.
    ''' </summary>
    Private ReadOnly CSListagem As ObsaRen.ListViewSorter = New ObsaRen.ListViewSorter
    Private ReadOnly DscParam As ObsaRen.DscParametros = New ObsaRen.DscParametros
    Private ReadOnly Funções As ObsaRen.Functions = New ObsaRen.Functions With {
        .Produto = Principal.Produto
    }
    Private ReadOnly Propriedades As ObsaRen.Properties = New ObsaRen.Properties With {
        .Produto = Principal.Produto
    }
    ''' <summary>
    ''' When True, CarregarArtigo only refreshes the article fields and leaves the grid and print
    ''' condition alone; selecting a grid row then reloads the header from that row. Navigation,
    ''' Enter, picking an article and LimparFiltro reset it to False.
    ''' </summary>
    Private NArtigos As Boolean = False
    ''' <summary>
    ''' Caret positions at which CodArtigo_KeyUp appends a dot; with class, family and subfamily
    ''' lengths 2, 3 and 2 they become 2, 6 and 9, so typing builds "AB.CDE.FG.".
    ''' </summary>
    Private NClasse As Int32 = 0
    Private NFamilia As Int32 = 0
    Private NSubFamilia As Int32 = 0
    Private MateriaisParam As ObsaRen.MateriaisParam = New ObsaRen.MateriaisParam()
    ''' <summary>
    ''' Replaced in Load from Propriedades and passed to DscParam.DscMestreArtigos both when
    ''' building the query and when formatting each row.
    ''' </summary>
    Private Idioma As Int32 = 2
    ''' <summary>
    ''' Zero-based index of the current article in the source list; Registo shows Reg + 1 over
    ''' TotalReg, so index 4 of 10 reads "5 / 10".
    ''' </summary>
    Private Reg As Int32 = 0
    Private TotalReg As Int32 = 0
    ''' <summary>
    ''' Text of CodArtigo when it got focus; LostFocus compares against it to decide whether the
    ''' code changed and restores it when the box is emptied.
    ''' </summary>
    Private Texto As String = String.Empty
    ''' <summary>
    ''' Cached record of the current article; CarregarArtigo calls the loaders only when the
    ''' requested code differs from the one held here.
    ''' </summary>
    Private RegArtigo As ObsaRen.Functions.Artigo
    ''' <summary>
    ''' Table, field and direction passed to Imprimir; ColumnClick keeps it in step with the grid
    ''' sort so the printout follows the on-screen order.
    ''' </summary>
    Public OrdemImprimir As ObsaRen.Functions.OrdemImp

    ''' <summary>
    ''' Set by the caller; used only when Tag is "Principal" and Principal.TipoMaterial is
    ''' "Armazem", to load the article for that store.
    ''' </summary>
    Public Armazem As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub ArtSubstitutos_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Setting DialogResult on a form shown modally closes it with Cancel.
        If e.KeyCode = Keys.Escape Then DialogResult = DialogResult.Cancel
    End Sub

    Private Sub ArtSubstitutos_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Read before the dot positions below, because those are computed from MateriaisParam.
        Idioma = Propriedades.Idioma
        MateriaisParam = Propriedades.MateriaisParam
        With Funções
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.ArtSubstitutos)
            Text = .LoadString("F3159")
            Incluir.Text = .LoadString("F0047")
            Abrir.Text = .LoadString("F0086")
            Excluir.Text = .LoadString("F0089")
            Imprimir.Text = .LoadString("F0074")
            MoveFirst.Text = .LoadString("F0186")
            MovePrevious.Text = .LoadString("F0187")
            MoveNext.Text = .LoadString("F0188")
            MoveLast.Text = .LoadString("F0189")
            LimparFiltro.Text = .LoadString("F0002")
            VaiPara.Text = .LoadString("F0307")
            Artigo.Text = .LoadString("F0045")
            IncluirMenuItem.Text = .LoadString("F0047")
            AbrirMenuItem.Text = .LoadString("F0086")
            ExcluirMenuItem.Text = .LoadString("F0089")
            ImprimirMenuItem.Text = .LoadString("F0074")
            LimparFiltroMenuItem.Text = .LoadString("F0002")
            VaiParaMenuItem.Text = .LoadString("F0307")
        End With

        ' Each position adds the previous one, one dot and the next segment length; the fields
        ' stay 0 otherwise, and KeyUp checks the same flag.
        If Propriedades.PontosAutoCodArtigo Then
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If

        ListView = LVArtSubstitutos

        ' Starts disabled; only VerificarArtigo enables it when the typed article is not an exact
        ' row of the main list.
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False

        CondImprimir = ""
        FiltroArtSubstituto = ""
        ' Default print order matches the initial grid sort on column 0 ascending.
        With OrdemImprimir
            .Tabela = "Substitutos"
            .Campo = "CodArtigo"
            .Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End With

        With LVArtSubstitutos
            .View = View.Details
            .Columns.Add(Funções.LoadString("F0045"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F3161"), 330, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F3160"), 330, HorizontalAlignment.Left)

            ' Installs the sorter and icon on the still-empty grid so later fills come out sorted
            ' by column 0.
            CSListagem.SortColumn = 0
            CSListagem.Order = SortOrder.Ascending
            .ListViewItemSorter = CSListagem
            .Sort()
            .Select()
            .SetSortIcon(CSListagem.SortColumn, CSListagem.Order)
        End With

        ' "Principal" hides the go-to controls; "Encomenda" locks CodArtigo so the article can
        ' only change through navigation. With any other Tag the grid stays empty until an article
        ' is entered or picked.
        If Tag = "Principal" Then
            Sep5.Visible = False : VaiPara.Visible = False
            Sep3MenuItem.Visible = False : VaiParaMenuItem.Visible = False
            AbrirArtigoPrincipal()
        ElseIf Tag = "Encomenda" Then
            Artigo.Enabled = False
            CodArtigo.ReadOnly = True : CodArtigo.BackColor = SystemColors.Window
            AbrirArtigoEncomenda()
        End If
    End Sub

    Private Sub ArtSubstitutos_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Funções.RedimListView(LVArtSubstitutos)
    End Sub

    Private Sub Abrir_Click(sender As Object, e As EventArgs) Handles Abrir.Click, AbrirMenuItem.Click
        ' Count is used as a Boolean: any selected row counts as True.
        If LVArtSubstitutos.SelectedItems.Count Then
            AbrirArtigoSubstituto()
        Else
            MsgBox(Funções.LoadString("F3162"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

    Private Sub Artigo_Click(sender As Object, e As EventArgs) Handles Artigo.Click
        SeleccionarArtigo()
    End Sub

    Private Sub CMListagem_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CMListagem.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        CMListagem.Show(Control.MousePosition.X, Control.MousePosition.Y)
        NoRato = False
    End Sub

    Private Sub CodArtigo_GotFocus(sender As Object, e As EventArgs) Handles CodArtigo.GotFocus
        ' Snapshot taken on entry; LostFocus compares the final text with it.
        Texto = CodArtigo.Text
    End Sub

    Private Sub CodArtigo_KeyDown(sender As Object, e As KeyEventArgs) Handles CodArtigo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Clearing the snapshot makes LostFocus treat the text as changed, so Enter
            ' re-verifies the code even when it was not edited; selecting the grid is what moves
            ' focus away and raises LostFocus.
            Texto = ""
            NArtigos = False
            LVArtSubstitutos.Select()
        Else
            ' F4 opens the article picker, just like the Artigo button.
            If e.KeyCode = Keys.F4 Then SeleccionarArtigo()
        End If
    End Sub

    Private Sub CodArtigo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodArtigo.KeyPress
        ' A typed dot clears the stored code, so LostFocus takes the whole text as the new code
        ' instead of keeping the old one as a prefix match.
        If CStr(e.KeyChar) = "." Then
            CodArtigo.Tag = ""
        End If
    End Sub

    Private Sub CodArtigo_KeyUp(sender As Object, e As KeyEventArgs) Handles CodArtigo.KeyUp
        If Propriedades.PontosAutoCodArtigo Then
            ' Backspace and the arrow keys are skipped so the user can delete or move past a dot
            ' without it being re-added at once.
            If e.KeyCode <> Keys.Back And Not e.KeyCode = Keys.Left And Not e.KeyCode = Keys.Right Then
                ' A dot is added only when the caret is at the end of the text and exactly on a
                ' segment boundary; typing in the middle never inserts one.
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
        End If
    End Sub

    Private Sub CodArtigo_LostFocus(sender As Object, e As EventArgs) Handles CodArtigo.LostFocus
        ' Skipped in "Encomenda" mode, where the box is read-only.
        If CodArtigo.ReadOnly = False Then
            ' An emptied box gets its previous text back and nothing is reloaded.
            If CodArtigo.Text = "" Then
                CodArtigo.Text = Texto
            Else
                If Not CodArtigo.Text = Texto Then
                    ' When the new text still starts with the stored code, that code is kept;
                    ' otherwise the whole text becomes the code to look up.
                    If Not CodArtigo.Tag = "" Then
                        If Not CodArtigo.Text.StartsWith(CStr(CodArtigo.Tag)) Then CodArtigo.Tag = CodArtigo.Text
                    Else
                        CodArtigo.Tag = CodArtigo.Text
                    End If

                    ' Cleared so that VerificarArtigo's call to CarregarArtigo refills the grid.
                    NArtigos = False
                    VerificarArtigo()

                    ' If the loaded record has no text, the previous text is shown again and
                    ' NArtigos is set, so the grid is left as it is.
                    If CodArtigo.Text = "" Then
                        CodArtigo.Text = Texto
                        NArtigos = True
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub CodArtigo_TextChanged(sender As Object, e As EventArgs) Handles CodArtigo.TextChanged
        ' Keeps the stored code only while the text still begins with it; any edit that breaks the
        ' prefix drops it, so LostFocus then uses the full text.
        If Not String.IsNullOrEmpty(CStr(CodArtigo.Tag)) Then
            If Not CodArtigo.Text.StartsWith(CStr(CodArtigo.Tag)) Then CodArtigo.Tag = ""
        End If
    End Sub

    Private Sub Excluir_Click(sender As Object, e As EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click
        ' Adding and deleting both require the "MAT011" permission for the current user.
        If Funções.VerificarAcesso(Principal.Utilizador, "MAT011", True) Then
            If LVArtSubstitutos.SelectedItems.Count Then
                ExcluirArtigoSubstituto()
            Else
                MsgBox(Funções.LoadString("F3162"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If
    End Sub

    Private Sub Imprimir_Click(sender As Object, e As EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click
        ' Printing needs at least one row in the grid.
        If LVArtSubstitutos.Items.Count Then
            ImprimirArtigoSubstituto()
        Else
            MsgBox(Funções.LoadString("F3170"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

    Private Sub Incluir_Click(sender As Object, e As EventArgs) Handles Incluir.Click, IncluirMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "MAT011", True) Then IncluirArtigoSubstituto()
    End Sub

    Private Sub LimparFiltro_Click(sender As Object, e As EventArgs) Handles LimparFiltro.Click, LimparFiltroMenuItem.Click
        Dim TmpListView As ListView

        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False
        NArtigos = False
        CondImprimir = ""
        FiltroArtSubstituto = ""
        ' Always uses Principal.ListView and the item Text as the code, whatever the form's Tag.
        TmpListView = Principal.ListView
        If TmpListView.Items.Count Then
            ' Reloads the article at Reg, the last position kept while navigation was off;
            ' NArtigos is False here, so the grid is refilled and the print condition rebuilt.
            CarregarArtigo(TmpListView.Items(Reg).Text)
            MoveFirst.Enabled = True
            MoveLast.Enabled = True
            MoveNext.Enabled = True
            MovePrevious.Enabled = True
            Registo.Enabled = True
        Else
            CodArtigo.Tag = ""
            CodArtigo.Text = ""
            LVArtSubstitutos.Items.Clear()
            MoveFirst.Enabled = False
            MoveLast.Enabled = False
            MoveNext.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False
        End If
        TmpListView = Nothing
    End Sub

    Private Sub LVArtSubstitutos_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVArtSubstitutos.ColumnClick
        ' Every column sorts as plain text; each one maps to the Substitutos field that the
        ' printout should be ordered by.
        Select Case e.Column
            Case 0
                CSListagem.Data = False
                CSListagem.Numeric = False
                With OrdemImprimir
                    .Tabela = "Substitutos"
                    .Campo = "CodArtigo"
                End With
            Case 1
                CSListagem.Data = False
                CSListagem.Numeric = False
                With OrdemImprimir
                    .Tabela = "Substitutos"
                    .Campo = "CodArtSbs"
                End With
            Case 2
                CSListagem.Data = False
                CSListagem.Numeric = False
                With OrdemImprimir
                    .Tabela = "Substitutos"
                    .Campo = "TxtArtSbs"
                End With
        End Select

        ' Clicking the sorted column again flips both the grid and print direction; a new column
        ' always starts ascending. Clicking column 1 twice sorts by CodArtSbs ascending, then
        ' descending.
        If e.Column = CSListagem.SortColumn Then
            If CSListagem.Order = SortOrder.Ascending Then
                CSListagem.Order = SortOrder.Descending
            Else
                CSListagem.Order = SortOrder.Ascending
            End If

            If OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder Then
                OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.DescendingOrder
            Else
                OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
            End If
        Else
            CSListagem.SortColumn = e.Column
            CSListagem.Order = SortOrder.Ascending

            OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End If

        ' Reassigning the sorter and calling Sort reorders the rows that are already loaded; no
        ' query runs.
        LVArtSubstitutos.ListViewItemSorter = CSListagem
        LVArtSubstitutos.Sort()
        LVArtSubstitutos.SetSortIcon(CSListagem.SortColumn, CSListagem.Order)
    End Sub

    Private Sub LVArtSubstitutos_DoubleClick(sender As Object, e As EventArgs) Handles LVArtSubstitutos.DoubleClick
        If LVArtSubstitutos.SelectedItems.Count Then AbrirArtigoSubstituto()
    End Sub

    Private Sub LVArtSubstitutos_KeyDown(sender As Object, e As KeyEventArgs) Handles LVArtSubstitutos.KeyDown
        If LVArtSubstitutos.SelectedItems.Count Then
            If e.KeyCode = Keys.Enter Then AbrirArtigoSubstituto()
        End If
    End Sub

    Private Sub LVArtSubstitutos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVArtSubstitutos.SelectedIndexChanged
        ' Only while NArtigos is True does a row selection reload the header from that row's main
        ' code; since CarregarArtigo then skips the grid refill, the selection cannot trigger
        ' another reload.
        If NArtigos Then
            If LVArtSubstitutos.SelectedItems.Count Then CarregarArtigo(LVArtSubstitutos.SelectedItems(0).Text)
        End If
    End Sub

    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click
        Dim TmpListView As ListView

        ' At the first record it only beeps; Reg is unchanged.
        If Not Reg = 0 Then
            Reg = 0 'Íncide do primeiro registo.
            ' The "Principal" list keeps the article code in the item Text, the "Encomenda" list
            ' in the item Tag; the matching source row is selected so both forms stay in step.
            If Tag = "Principal" Then
                TmpListView = Principal.ListView
                NArtigos = False
                LimparFiltro.Enabled = False
                LimparFiltroMenuItem.Enabled = False
                CarregarArtigo(TmpListView.Items(Reg).Text)
                TmpListView.Items(Reg).Selected = True
                TmpListView.Items(Reg).Focused = True
                TmpListView.Items(Reg).EnsureVisible()
                TmpListView = Nothing
            ElseIf Tag = "Encomenda" Then
                TmpListView = RegEncomenda.LV1
                NArtigos = False
                LimparFiltro.Enabled = False
                LimparFiltroMenuItem.Enabled = False
                CarregarArtigo(CStr(TmpListView.Items(Reg).Tag))
                TmpListView.Items(Reg).Selected = True
                TmpListView.Items(Reg).Focused = True
                TmpListView.Items(Reg).EnsureVisible()
                TmpListView = Nothing
            End If
            ' Position shown one-based.
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click
        Dim TmpListView As ListView

        ' With TotalReg at 0 the target would be -1, but Load and the Abrir methods disable the
        ' Move buttons when the list is empty.
        If Not Reg = TotalReg - 1 Then
            Reg = TotalReg - 1 'Índice do último registo.
            If Tag = "Principal" Then
                TmpListView = Principal.ListView
                NArtigos = False
                LimparFiltro.Enabled = False
                LimparFiltroMenuItem.Enabled = False
                CarregarArtigo(TmpListView.Items(Reg).Text)
                TmpListView.Items(Reg).Selected = True
                TmpListView.Items(Reg).Focused = True
                TmpListView.Items(Reg).EnsureVisible()
                TmpListView = Nothing
            ElseIf Tag = "Encomenda" Then
                TmpListView = RegEncomenda.LV1
                NArtigos = False
                LimparFiltro.Enabled = False
                LimparFiltroMenuItem.Enabled = False
                CarregarArtigo(CStr(TmpListView.Items(Reg).Tag))
                TmpListView.Items(Reg).Selected = True
                TmpListView.Items(Reg).Focused = True
                TmpListView.Items(Reg).EnsureVisible()
                TmpListView = Nothing
            End If
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click
        Dim TmpListView As ListView

        ' Stops at the last index; moving past the end only beeps.
        If Not Reg = TotalReg - 1 Then
            Reg += 1 'Incrementa o registo corrente.
            If Tag = "Principal" Then
                TmpListView = Principal.ListView
                NArtigos = False
                LimparFiltro.Enabled = False
                LimparFiltroMenuItem.Enabled = False
                CarregarArtigo(TmpListView.Items(Reg).Text)
                TmpListView.Items(Reg).Selected = True
                TmpListView.Items(Reg).Focused = True
                TmpListView.Items(Reg).EnsureVisible()
                TmpListView = Nothing
            ElseIf Tag = "Encomenda" Then
                TmpListView = RegEncomenda.LV1
                NArtigos = False
                LimparFiltro.Enabled = False
                LimparFiltroMenuItem.Enabled = False
                ' Order lines keep the article code in Tag, so the same article can appear on
                ' several lines and each one is reached in turn.
                CarregarArtigo(CStr(TmpListView.Items(Reg).Tag))
                TmpListView.Items(Reg).Selected = True
                TmpListView.Items(Reg).Focused = True
                TmpListView.Items(Reg).EnsureVisible()
                TmpListView = Nothing
            End If
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If
    End Sub

    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click
        Dim TmpListView As ListView

        ' Stops at index 0; moving before the start only beeps.
        If Not Reg = 0 Then
            Reg -= 1 'decrementa o registo corrente.
            If Tag = "Principal" Then
                TmpListView = Principal.ListView
                NArtigos = False
                LimparFiltro.Enabled = False
                LimparFiltroMenuItem.Enabled = False
                CarregarArtigo(TmpListView.Items(Reg).Text)
                TmpListView.Items(Reg).Selected = True
                TmpListView.Items(Reg).Focused = True
                TmpListView.Items(Reg).EnsureVisible()
                TmpListView = Nothing
            ElseIf Tag = "Encomenda" Then
                TmpListView = RegEncomenda.LV1
                NArtigos = False
                LimparFiltro.Enabled = False
                LimparFiltroMenuItem.Enabled = False
                CarregarArtigo(CStr(TmpListView.Items(Reg).Tag))
                TmpListView.Items(Reg).Selected = True
                TmpListView.Items(Reg).Focused = True
                TmpListView.Items(Reg).EnsureVisible()
                TmpListView = Nothing
            End If
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If
    End Sub

    Private Sub VaiPara_Click(sender As Object, e As EventArgs) Handles VaiPara.Click, VaiParaMenuItem.Click
        If LVArtSubstitutos.SelectedItems.Count Then
            ' Closes the modal form with OK only when a substitute row is selected.
            DialogResult = Windows.Forms.DialogResult.OK
        Else
            MsgBox(Funções.LoadString("F3162"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

    Public Sub AbrirArtigoEncomenda()
        Dim TmpListView As ListView

        TmpListView = RegEncomenda.LV1
        'Total de registos na listagem.
        TotalReg = TmpListView.Items.Count
        ' With rows present, Reg follows the row already selected in the order list; otherwise the
        ' row at Reg, 0 on first open, is selected there.
        If TotalReg Then
            If TmpListView.SelectedItems.Count Then
                Reg = TmpListView.SelectedItems(0).Index
            Else
                TmpListView.Items(Reg).Selected = True
                TmpListView.Items(Reg).Focused = True
                TmpListView.Items(Reg).EnsureVisible()
            End If
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            ' Order lines keep the article code in Tag, not in Text.
            CarregarArtigo(CStr(TmpListView.Items(Reg).Tag))
        Else
            CodArtigo.Tag = ""
            CodArtigo.Text = ""
            LVArtSubstitutos.Items.Clear()
            ' Shows Reg over a total of 0, so "0 / 0" on first open, and every navigation control
            ' is disabled.
            Registo.Text = CStr(Reg) & " / " & CStr(TotalReg)
            MoveFirst.Enabled = False
            MoveLast.Enabled = False
            MoveNext.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False
        End If
        TmpListView = Nothing
    End Sub

    Public Sub AbrirArtigoPrincipal()
        Dim TmpListView As ListView

        TmpListView = Principal.ListView
        'Total de registos na listagem.
        TotalReg = TmpListView.Items.Count
        ' Same flow as AbrirArtigoEncomenda, but on the main list, where the code is the item
        ' Text.
        If TotalReg Then
            If TmpListView.SelectedItems.Count Then
                Reg = TmpListView.SelectedItems(0).Index
            Else
                TmpListView.Items(Reg).Selected = True
                TmpListView.Items(Reg).Focused = True
                TmpListView.Items(Reg).EnsureVisible()
            End If
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            CarregarArtigo(TmpListView.Items(Reg).Text)
        Else
            CodArtigo.Tag = ""
            CodArtigo.Text = ""
            LVArtSubstitutos.Items.Clear()
            Registo.Text = CStr(Reg) & " / " & CStr(TotalReg)
            MoveFirst.Enabled = False
            MoveLast.Enabled = False
            MoveNext.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False
        End If
        TmpListView = Nothing
    End Sub

    Public Sub AbrirArtigoSubstituto()
        ' Opens the substitute record modally in open mode, marked by Tag; afterwards the grid
        ' only gets focus back and is not reloaded.
        With New RegArtSubstituto()
            .Tag = "AbrirArtSubstituto"
            .ShowDialog()
        End With
        LVArtSubstitutos.Select()
        LVArtSubstitutos.Focus()
    End Sub

    Public Sub CarregarArtigo(ByVal Artigo As String)
        Dim DscArtigo As String = String.Empty
        With RegArtigo
            ' The record is reloaded only when the code differs from the cached one or none is
            ' held yet, so repeated navigation to the same article reuses RegArtigo.
            If String.IsNullOrEmpty(.CodArtigo) OrElse Not .CodArtigo = Artigo Then
                .CodArtigo = Artigo
                ' In the main list with store materials, the article is loaded for the form's
                ' Armazem; in every other case the plain loader is used.
                If Tag = "Principal" And Principal.TipoMaterial = "Armazem" Then
                    Funções.CarregarArtigoArmazem(RegArtigo, Armazem, Principal.Utilizador)
                Else
                    Funções.CarregarArtigo(RegArtigo, Principal.Utilizador)
                End If
            End If
            ' Tag keeps the code that later lookups and queries use, while the box shows the
            ' record's text in upper case.
            CodArtigo.Tag = .CodArtigo : CodArtigo.Text = .Texto.ToUpper
            If Not NArtigos Then
                If Not CodArtigo.Tag = "" Then
                    ' Crystal selection formula for the printout, with the code passed through
                    ' FixString before it goes inside the quotes; code "AB.001" gives
                    ' "{Substitutos.CodArtigo} = 'AB.001' ".
                    CondImprimir = "{Substitutos.CodArtigo} = '" & Funções.FixString(CodArtigo.Tag) & "' "
                    FiltroArtSubstituto = Funções.LoadString("F3163") & ": " & RegArtigo.Texto
                End If
                ' Runs even when the code is empty, and then lists the rows whose CodArtigo equals
                ' that empty value.
                CarregarArtigoSubstituto("WHERE Substitutos.CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "' ")
            End If
        End With
    End Sub

    Public Sub CarregarArtigoSubstituto(ByVal Condicao As String)
        Dim Items As List(Of ListViewItem) = New List(Of ListViewItem)
        Dim ItemTexto As String = String.Empty
        Dim SelSQL As String

        ' The sorter is detached so rows are not sorted while they are added, BeginUpdate stops
        ' repainting, and DoEvents lets the wait cursor and cleared status paint before the query
        ' runs.
        Cursor = Cursors.WaitCursor
        LVArtSubstitutos.Items.Clear()
        LVArtSubstitutos.ListViewItemSorter = Nothing
        LVArtSubstitutos.BeginUpdate()
        StatusLabel.Text = ""
        Application.DoEvents()

        ' Condicao is placed between FROM and ORDER BY, so it must start with WHERE and end with a
        ' space, or be empty to list every row; the LEFT JOIN keeps substitutes that have no
        ' master article.
        SelSQL = "SELECT Substitutos.CodArtigo, Substitutos.CodArtSbs, " & DscParam.DscMestreArtigos(Idioma) & ", Substitutos.TxtArtSbs " & _
                   "FROM (Substitutos LEFT JOIN MestreArtigos ON Substitutos.CodArtSbs = MestreArtigos.CodArtigo) " & Condicao & _
                   "ORDER BY Substitutos.CodArtigo, Substitutos.CodArtSbs"
        Using Rs As DataSet = Funções.BDSelect(SelSQL)
            If Rs.Tables.Count Then
                Try
                    For Each Rw As DataRow In Rs.Tables(0).Rows
                        ' Rows whose main or substitute code is null or empty are left out of the
                        ' grid.
                        If Not Rw.IsNull("CodArtigo") Then
                            If Not Rw.Item("CodArtigo") = "" Then
                                If Not Rw.IsNull("CodArtSbs") Then
                                    If Not Rw.Item("CodArtSbs") = "" Then
                                        ' Tag keeps the substitute code used by the delete; Text
                                        ' keeps the main code that SelectedIndexChanged loads.
                                        Dim Item As ListViewItem = New ListViewItem() With {
                                            .Tag = Rw.Item("CodArtSbs"),
                                            .Text = CStr(Rw.Item("CodArtigo"))
                                        }
                                        Item.Text = CStr(Rw.Item("CodArtigo"))
                                        ' The second column joins the substitute code and its
                                        ' description from the joined master article.
                                        Item.SubItems.Add(Rw.Item("CodArtSbs") & DscParam.DscMestreArtigos(Rw, Idioma, True))

                                        ' Only the first line of a multi-line note is shown, so
                                        ' "Use X" followed by a new line and "more" displays "Use
                                        ' X".
                                        ItemTexto = If(Not Rw.IsNull("TxtArtSbs"), Rw.Item("TxtArtSbs"), "")
                                        If ItemTexto.Contains(Environment.NewLine) Then
                                            ItemTexto = ItemTexto.Substring(0, ItemTexto.IndexOf(Environment.NewLine))
                                        End If
                                        Item.SubItems.Add(ItemTexto)

                                        Items.Add(Item)
                                    End If
                                End If
                            End If
                        End If
                    Next
                    ' Rows are added in one batch after the loop, so an exception part way through
                    ' leaves the grid empty and shows the error dialog.
                    LVArtSubstitutos.Items.AddRange(Items.ToArray)
                Catch ex As Exception
                    With New ObsaRen.Erro()
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            Rs.Clear()
        End Using

        With LVArtSubstitutos
            ' Reattaching the sorter applies the current column and direction to the new rows
            ' before repainting resumes.
            .ListViewItemSorter = CSListagem
            .Sort()
            .EndUpdate()
            If .Items.Count Then
                ' Selecting the first row raises SelectedIndexChanged, which does nothing when the
                ' fill came from CarregarArtigo, since that only refills while NArtigos is False.
                .Items(0).Selected = True : .Items(0).Focused = True
                .Items(0).EnsureVisible()
                StatusLabel.Text = CStr(.Items.Count) & " " & Funções.LoadString("F3159")
            End If
            .Select()
            .Focus()
        End With
        Funções.RedimListView(LVArtSubstitutos)
        Cursor = Cursors.Default
    End Sub

    Public Sub ExcluirArtigoSubstituto()
        ' Single-element parameter array for BDActualizar.
        Dim TMPParam(0) As ObsaRen.Functions.Param
        ' This local Reg shadows the form's record index, so deleting never moves the navigation
        ' position.
        Dim Reg As Integer

        With LVArtSubstitutos
            ' YesNoCancel with the second button as default, so Enter answers No and only an
            ' explicit Yes deletes.
            If MsgBox(Funções.LoadString("F3169") & " " & .SelectedItems(0).SubItems(1).Text & Environment.NewLine & _
                      Funções.LoadString("F1788") & " " & CodArtigo.Text & " ?", _
                      MsgBoxStyle.YesNoCancel Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question, _
                      Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                ' Deletes the pair with the row's main code (Text) and substitute code (Tag).
                If Funções.BDDelete("DELETE FROM Substitutos WHERE CodArtigo = '" & Funções.FixString(.SelectedItems(0).Text) & _
                                    "' AND CodArtSbs = '" & Funções.FixString(CStr(.SelectedItems(0).Tag)) & "'") Then
                    ' After the delete, the reverse pair, with the substitute as main article and
                    ' this article as its substitute, gets FlgArtSbs set to False.
                    With TMPParam(0)
                        .Campo = "FlgArtSbs" : .Tipo = DbType.Boolean : .Valor = False
                    End With
                    Funções.BDActualizar("Substitutos", TMPParam, "CodArtigo = '" & Funções.FixString(CStr(.SelectedItems(0).Tag)) & _
                                         "' AND CodArtSbs = '" & Funções.FixString(.SelectedItems(0).Text) & "'")
                    ' Selects the row that now holds the same index, or the new last row; deleting
                    ' index 2 of 3 rows selects index 1.
                    Reg = .SelectedItems(0).Index
                    .Items.RemoveAt(Reg)
                    If .Items.Count Then
                        StatusLabel.Text = CStr(.Items.Count) & " " & Funções.LoadString("F3159")
                        If .Items.Count <= Reg Then Reg = .Items.Count - 1
                        .Items(Reg).Selected = True : .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    Else
                        StatusLabel.Text = ""
                    End If
                End If
            End If
            .Select()
            .Focus()
        End With
    End Sub

    Public Sub ImprimirArtigoSubstituto()
        ' Hands the current condition, filter caption and sort order to the print dialog.
        With New Imprimir()
            .Tag = "ArtigosSubstitutos"
            .Condição = CondImprimir
            .Filtro = FiltroArtSubstituto
            .OrdImprimir = OrdemImprimir
            .ShowDialog()
        End With
    End Sub

    Public Sub IncluirArtigoSubstituto()
        With New RegArtSubstituto()
            ' Passes the current article code to the new-record dialog through its CodArtigo.Tag.
            .Tag = "IncluirArtSubstituto"
            .CodArtigo.Tag = CodArtigo.Tag
            .ShowDialog()
        End With
        ' With NArtigos True, the CarregarArtigo call below only refreshes the header and leaves
        ' the grid rows as they are.
        NArtigos = True
        With LVArtSubstitutos
            If .SelectedItems.Count Then CarregarArtigo(.SelectedItems(0).Text)
            ' An empty grid leaves the status blank instead of showing "0".
            StatusLabel.Text = If(.Items.Count, CStr(.Items.Count) & " " & Funções.LoadString("F3159"), "")
            .Select()
            .Focus()
        End With
    End Sub

    Public Sub SeleccionarArtigo()
        With Principal.SelArtigos
            ' The shared picker is reset to single selection with empty filters before it is
            ' shown.
            .MultiArtigos = False
            .CodigoOT = "" : .CodObjecto.Tag = "" : .CodObjecto.Text = ""
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The picked row's Tag becomes the code, then VerificarArtigo syncs the position
                ' and loads the article.
                CodArtigo.Tag = .LVParam.SelectedItems(0).Tag
                NArtigos = False
                VerificarArtigo()
            End If
        End With
    End Sub

    Public Sub VerificarArtigo()
        Dim TmpItem As ListViewItem
        Dim TmpListView As ListView

        TmpListView = Principal.ListView
        ' Always checks against Principal.ListView, even in "Encomenda" mode.
        If TmpListView.Items.Count Then
            'Verificar se o artigo existe na lisatgem geral.
            TmpItem = TmpListView.FindItemWithText(CStr(CodArtigo.Tag))
            'Se o artigo não existir na listagem geral inactiva a movimentação de registos.
            If TmpItem Is Nothing Then
                MoveFirst.Enabled = False
                MoveLast.Enabled = False
                MoveNext.Enabled = False
                MovePrevious.Enabled = False
                Registo.Enabled = False
                LimparFiltro.Enabled = True
                LimparFiltroMenuItem.Enabled = True
            ElseIf TmpItem.Text = CodArtigo.Tag Then
                ' An exact match moves Reg to that row and selects it in the main list, so later
                ' Move clicks continue from there.
                Reg = TmpItem.Index
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                TmpListView.Items(Reg).Selected = True
                TmpListView.Items(Reg).Focused = True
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
            ' With an empty main list only the clear-filter action is enabled; the Move buttons
            ' keep their current state.
            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True
        End If
        TmpListView = Nothing
        ' Whatever the lookup found, the article is loaded and, with NArtigos False, the grid is
        ' refilled.
        CarregarArtigo(CStr(CodArtigo.Tag))
    End Sub

End Class
