''' <summary>
''' Shows and maintains the documents attached to one record, which is either an article (form Tag
''' "DocumentosArtigo", table DocsArtigos) or an object (Tag "DocumentosObjecto", table DocsAuto).
''' The record on screen is held in CodObjecto.Tag. Reg and TotalReg give its position in
''' Principal.ListView or, for objects in tree mode, among its sibling nodes in Principal.TVObj, so
''' the Move buttons walk through the main window's records and select them there too.
''' CarregarArtigo and CarregarObjecto load the record header, build the SQL that CarregarDocumentos
''' runs to fill LVDocumentos, and refresh the shared CondImprimir and FiltroDocumentos that
''' ImprimirDocumento hands to the print form. NObjectos marks set mode, opened through
''' ConjuntoDocumentos, where the list spans many records and selecting a row only reloads that
''' row's header. Me.Tag must be set before Load runs, because almost every branch tests it and
''' nothing happens when it matches neither value.
''' </summary>
Public Class Documentos

    ''' <summary>
    ''' One sorter is kept for the form's life. CarregarDocumentos detaches it while filling and
    ''' then reattaches it, so the column and direction chosen by ColumnClick still apply after
    ''' every reload.
    ''' </summary>
    ReadOnly CSDocumentos As New ObsaRen.ListViewSorter
    ReadOnly Funções As New ObsaRen.Functions
    ReadOnly Parque As New ObsaRen.Parque
    ReadOnly Propriedades As New ObsaRen.Properties
    ''' <summary>
    ''' An extra SQL fragment appended to each document query. It is empty for all documents, or a
    ''' "DatDocAss &lt; today" clause after DocAtrasados. It is not cleared by navigation, so the
    ''' overdue filter follows the user from record to record until DocTodos is chosen.
    ''' </summary>
    Dim Condição As String = String.Empty
    ''' <summary>
    ''' A single dialog instance is created with the form and shown again on every Conjunto click.
    ''' After it returns OK, its Condição, CondImprimir and FiltroDocumentos are read to build the
    ''' set query and the print state.
    ''' </summary>
    ReadOnly FConjuntoDocumentos As New ConjuntoDocumentos
    ''' <summary>
    ''' Set to True after a set query, after IncluirDocumento, and when a typed code fails to load.
    ''' While it is True, CarregarArtigo and CarregarObjecto refresh only the header and skip the
    ''' requery, a row selection reloads the header for that row's owner, and the DocTodos and
    ''' DocAtrasados handlers run even if their option is already checked.
    ''' </summary>
    Dim NObjectos As Boolean = False
    Dim Node As TreeNode
    ''' <summary>
    ''' Zero-based index of the current record in the main list, or among the siblings of the
    ''' selected tree node. Registo shows it as Reg + 1, so Reg 2 with TotalReg 5 reads "3 / 5".
    ''' </summary>
    Dim Reg As Integer = 0
    ''' <summary>
    ''' Count of records the Move buttons can step through. AbrirObjecto sets it, and
    ''' VerificarObjecto resets it in tree mode when the found node has a different parent.
    ''' </summary>
    Dim TotalReg As Integer = 0
    ''' <summary>
    ''' The CodObjecto text as it was when the box got focus. LostFocus puts it back when the box is
    ''' left empty or the typed code fails to load.
    ''' </summary>
    Dim Texto As String = String.Empty
    ''' <summary>
    ''' Filled by a Funções loader after CodArtigo is set. CodArtigo and Texto are then read back
    ''' into CodObjecto.
    ''' </summary>
    Dim RegArtigo As ObsaRen.Functions.Artigo
    Dim RegObjecto As ObsaRen.Functions.Objecto
    ''' <summary>
    ''' Table, field and Crystal Reports sort direction passed to the print form. Load starts it on
    ''' DatDocAss ascending to match the initial list sort, and ColumnClick changes it together with
    ''' CSDocumentos.
    ''' </summary>
    Public OrdemImprimir As ObsaRen.Functions.OrdemImp
    Public Armazem As String
    ''' <summary>
    ''' These are Shared, so every instance of this form reads and writes the same values. Load and
    ''' LimparFiltro blank the two print strings.
    ''' </summary>
    Public Shared CondImprimir As String = String.Empty
    Public Shared FiltroDocumentos As String = String.Empty
    ''' <summary>
    ''' Load points these at this form's LVDocumentos and Ficheiro, so they refer to the most
    ''' recently loaded instance.
    ''' </summary>
    Public Shared ListView As ListView
    Public Shared Doc As Label

    Public Sub New()

        InitializeComponent()

        ' Keys "0" to "4" are added in order, so ImageIndex 0 to 4 in CarregarDocumentos select
        ' them. 0 is a date more than 30 days ahead, 1 is today up to 30 days ahead, 2 is a past
        ' date, 3 is no date and 4 is an inactive document.
        With ImageList
            .Images.Add("0", My.Resources.OTVerde)
            .Images.Add("1", My.Resources.OTAmarela)
            .Images.Add("2", My.Resources.OTVermelha)
            .Images.Add("3", My.Resources.Documento)
            .Images.Add("4", My.Resources.OTCinzento)
        End With

    End Sub

    Private Sub Documentos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Setting DialogResult on a form shown with ShowDialog closes it.
        If e.KeyCode = Keys.Escape Then Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub Documentos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The current Produto is copied to the three helper objects before any of them is used
        ' below.
        Funções.Produto = Principal.Produto

        Parque.Produto = Principal.Produto

        Propriedades.Produto = Principal.Produto

        ' Clearing the filter only makes sense once the shown record has left the main list or a
        ' set is loaded, so it starts disabled.
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False

        ' Matches the initial empty Condição, which lists all documents.
        DocTodos.Checked = True
        DocTodosMenuItem.Checked = True

        ListView = LVDocumentos
        Doc = Ficheiro

        With Funções

            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Documento)
            Text = .LoadString("F0224")

            Incluir.Text = .LoadString("F0047")
            Abrir.Text = .LoadString("F0086")
            Excluir.Text = .LoadString("F0089")
            Imprimir.Text = .LoadString("F0074")
            Documento.Text = .LoadString("F0659")
            DocTodos.Text = .LoadString("F0660")
            DocAtrasados.Text = .LoadString("F0661")
            MoveFirst.Text = .LoadString("F0186")
            MovePrevious.Text = .LoadString("F0187")
            MoveNext.Text = .LoadString("F0188")
            MoveLast.Text = .LoadString("F0189")
            Conjunto.Text = .LoadString("F0190")
            LimparFiltro.Text = .LoadString("F0002")
            ' Article codes may be up to 40 characters and object codes up to 20. The object
            ' caption depends on the Produto value.
            If Me.Tag = "DocumentosArtigo" Then
                Objecto.Text = .LoadString("F0045") : CodObjecto.MaxLength = 40
            ElseIf Me.Tag = "DocumentosObjecto" Then
                Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) : CodObjecto.MaxLength = 20
            End If
            GBFicheiro.Text = .LoadString("F0662")
            IncluirMenuItem.Text = .LoadString("F0047")
            AbrirMenuItem.Text = .LoadString("F0086")
            ExcluirMenuItem.Text = .LoadString("F0089")
            ImprimirMenuItem.Text = .LoadString("F0074")
            DocumentoMenuItem.Text = .LoadString("F0659")
            DocTodosMenuItem.Text = .LoadString("F0660")
            DocAtrasadosMenuItem.Text = .LoadString("F0661")
            ConjuntoMenuItem.Text = .LoadString("F0190")
            LimparFiltroMenuItem.Text = .LoadString("F0002")
            FicheiroVerMenuItem.Text = .LoadString("F0508")

        End With

        ' The print state is Shared and may still hold values from an earlier instance, so it is
        ' blanked before the first load rebuilds it.
        CondImprimir = ""

        FiltroDocumentos = ""

        ' Mirrors the list's initial sort on the date column, so a print made before any column
        ' click uses the same order.
        If Me.Tag = "DocumentosArtigo" Then
            With OrdemImprimir
                .Tabela = "DocsArtigos"
                .Campo = "DatDocAss"
                .Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
            End With
        ElseIf Me.Tag = "DocumentosObjecto" Then
            With OrdemImprimir
                .Tabela = "DocsAuto"
                .Campo = "DatDocAss"
                .Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
            End With
        End If

        With LVDocumentos

            .View = View.Details

            ' Four columns in both modes: owner code, document code, description and date.
            ' ColumnClick, SelectedIndexChanged and ExcluirDocumento rely on these indices 0 to 3.
            If Me.Tag = "DocumentosArtigo" Then

                .Columns.Add(Funções.LoadString("F0045"), 100, HorizontalAlignment.Left)

                .Columns.Add(Funções.LoadString("F0181"), 150, HorizontalAlignment.Left)

                .Columns.Add(Funções.LoadString("F0137"), 390, HorizontalAlignment.Left)

                .Columns.Add(Funções.LoadString("F0663"), 100, HorizontalAlignment.Left)

            ElseIf Me.Tag = "DocumentosObjecto" Then

                .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 100, HorizontalAlignment.Left)

                .Columns.Add(Funções.LoadString("F0181"), 150, HorizontalAlignment.Left)

                .Columns.Add(Funções.LoadString("F0137"), 390, HorizontalAlignment.Left)

                .Columns.Add(Funções.LoadString("F0663"), 100, HorizontalAlignment.Left)

            End If

            With CSDocumentos
                ' Column 3 with Data = True sorts by date ascending, the same order as the
                ' queries' ORDER BY DatDocAss.
                .SortColumn = 3
                .Data = True
                .Order = SortOrder.Ascending
            End With

            ' Sorting here runs on an empty list. It only fixes the sorter and the header arrow
            ' before the first fill.
            .ListViewItemSorter = CSDocumentos

            .Sort()

            .SetSortIcon(CSDocumentos.SortColumn, CSDocumentos.Order)

        End With

        ' Chooses the starting record from the main window and loads its documents. The cursor is
        ' reset afterwards.
        AbrirObjecto()

        Cursor = Cursors.Default

    End Sub

    Private Sub Documentos_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ' CarregarDocumentos makes the same RedimListView call after each reload.
        Funções.RedimListView(LVDocumentos)

    End Sub

    Private Sub Abrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abrir.Click, AbrirMenuItem.Click

        ' Opening a document needs a selected row. Otherwise a message box is shown.
        If LVDocumentos.SelectedItems.Count <> 0 Then
            AbrirDocumento()
        Else
            MsgBox(Funções.LoadString("F0664"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
        End If

    End Sub

    Private Sub CodObjecto_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodObjecto.GotFocus

        ' Captured so LostFocus can tell whether the user changed the code and can restore it.
        Texto = CodObjecto.Text

    End Sub

    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown

        If e.KeyCode = Keys.Enter Then
            ' Texto is cleared before focus moves to the list. The LostFocus that follows
            ' therefore sees any non-empty text as changed, so pressing Enter always re-verifies
            ' and reloads even when the code is unchanged.
            Texto = ""
            NObjectos = False
            LVDocumentos.Select()
        ElseIf e.KeyCode = Keys.F4 Then
            ' F4 opens the picker for the current mode, just like clicking the Objecto button.
            If Me.Tag = "DocumentosArtigo" Then
                SeleccionarArtigo()
            ElseIf Me.Tag = "DocumentosObjecto" Then
                SeleccionarObjecto()
            End If
        End If

    End Sub

    Private Sub CodObjecto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodObjecto.KeyPress

        If Me.Tag = "DocumentosArtigo" Then
            ' In article mode, typing "." drops the current code. LostFocus then takes the whole
            ' typed text as the new code instead of keeping an old prefix.
            If e.KeyChar = "." Then
                CodObjecto.Tag = ""
            End If
        End If

    End Sub

    Private Sub CodObjecto_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus

        ' An emptied box goes back to its previous text, and nothing is reloaded.
        If CodObjecto.Text = "" Then
            CodObjecto.Text = Texto
        ElseIf CodObjecto.Text <> Texto Then
            ' The code is kept when the text still starts with it. For example, Tag "A100" with
            ' text edited from "A100 - X" to "A100 - Y" keeps "A100". Otherwise the whole text,
            ' such as "B2", becomes the code.
            If CodObjecto.Tag <> "" Then
                If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then CodObjecto.Tag = CodObjecto.Text
            Else
                CodObjecto.Tag = CodObjecto.Text
            End If
            ' Normal mode is restored so the verification below requeries the list for the new
            ' code.
            NObjectos = False
            If Me.Tag = "DocumentosArtigo" Then
                VerificarArtigo()
            ElseIf Me.Tag = "DocumentosObjecto" Then
                VerificarObjecto()
            End If
            ' If loading left the box empty, the old text is put back. NObjectos is set so a later
            ' DocTodos or DocAtrasados click still reloads.
            If CodObjecto.Text = "" Then CodObjecto.Text = Texto : NObjectos = True
        End If

    End Sub

    Private Sub CodObjecto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.TextChanged

        ' Any edit that breaks the prefix clears the stored code. LostFocus then uses the full
        ' text. Tag is Nothing until a code has been assigned, so that case is skipped.
        If CodObjecto.Tag IsNot Nothing Then
            If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then CodObjecto.Tag = ""
        End If

    End Sub

    Private Sub Conjunto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Conjunto.Click, ConjuntoMenuItem.Click

        ' The set dialog and query differ by mode. Both switch the form into set mode on OK.
        If Me.Tag = "DocumentosArtigo" Then
            CarregarConjuntoArtigos()
        ElseIf Me.Tag = "DocumentosObjecto" Then
            CarregarConjuntoObjectos()
        End If

    End Sub

    Private Sub CMDocumentos_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMDocumentos.Opening

        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        ' Static keeps NoRato True while Show raises the nested Opening. It is reset once Show
        ' returns, so the next opening takes the outer path again.
        CMDocumentos.Show(MousePosition.X, MousePosition.Y)
        NoRato = False

    End Sub

    Private Sub DocAtrasados_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocAtrasados.Click, DocAtrasadosMenuItem.Click

        ' This runs when the option is not yet checked, or in set mode even if it is. Clicking the
        ' already checked option in normal mode does nothing.
        If DocAtrasados.Checked = False Or NObjectos = True Then

            NObjectos = False

            DocTodos.Checked = False
            DocTodosMenuItem.Checked = False
            DocAtrasados.Checked = True
            DocAtrasadosMenuItem.Checked = True

            If Me.Tag = "DocumentosArtigo" Then
                ' Only documents dated before today are listed. The date literal comes from
                ' Funções.FData.
                Condição = "AND DocsArtigos.DatDocAss < " & Funções.FData(Now.Date) & " "
                ' The list is loaded for the current code. VerificarArtigo then resyncs navigation
                ' with the main list and calls CarregarArtigo again itself.
                CarregarArtigo(CodObjecto.Tag)
                VerificarArtigo()
            ElseIf Me.Tag = "DocumentosObjecto" Then
                Condição = "AND DocsAuto.DatDocAss < " & Funções.FData(Now.Date) & " "
                CarregarObjecto(CodObjecto.Tag)
                VerificarObjecto()
            End If

        End If

    End Sub

    Private Sub DocTodos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocTodos.Click, DocTodosMenuItem.Click

        ' Same gate as DocAtrasados. In set mode it also leaves the set and goes back to the
        ' current record.
        If DocTodos.Checked = False Or NObjectos = True Then

            NObjectos = False

            DocTodos.Checked = True
            DocTodosMenuItem.Checked = True
            DocAtrasados.Checked = False
            DocAtrasadosMenuItem.Checked = False

            ' An empty Condição removes the date filter from every later query.
            Condição = ""

            If Me.Tag = "DocumentosArtigo" Then
                CarregarArtigo(CodObjecto.Tag)
                VerificarArtigo()
            ElseIf Me.Tag = "DocumentosObjecto" Then
                CarregarObjecto(CodObjecto.Tag)
                VerificarObjecto()
            End If

        End If

    End Sub

    Private Sub Documento_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Documento.ButtonClick

        ' Clicking the button part of the split button opens the same drop-down as its arrow.
        Documento.ShowDropDown()

    End Sub

    Private Sub Excluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click

        If Me.Tag = "DocumentosArtigo" Then

            ' Articles need access right "MAT003" and objects need "PAR004". The access check
            ' comes before the selection check, so a user without the right never gets the "select
            ' a row" message.
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT003", True) Then

                If LVDocumentos.SelectedItems.Count <> 0 Then
                    ExcluirDocumento()
                Else
                    MsgBox(Funções.LoadString("F0664"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If

            End If

        ElseIf Me.Tag = "DocumentosObjecto" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "PAR004", True) Then

                If LVDocumentos.SelectedItems.Count <> 0 Then
                    ExcluirDocumento()
                Else
                    MsgBox(Funções.LoadString("F0664"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If

            End If

        End If

    End Sub

    Private Sub Ficheiro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ficheiro.Click

        ' The label shows the linked file path and works as a link only when it holds one.
        If Not Ficheiro.Text = "" Then VerDocumento()

    End Sub

    Private Sub Ficheiro_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ficheiro.MouseEnter

        ' The link look is only applied over a non-empty path. MouseLeave always restores the
        ' regular style.
        If Not Ficheiro.Text = "" Then
            Ficheiro.ForeColor = Color.DarkBlue
            Ficheiro.Font = New Font(Ficheiro.Font, FontStyle.Underline)
        End If

    End Sub

    Private Sub Ficheiro_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ficheiro.MouseLeave

        Ficheiro.ForeColor = SystemColors.ControlText
        Ficheiro.Font = New Font(Ficheiro.Font, FontStyle.Regular)

    End Sub

    Private Sub Ficheiro_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ficheiro.TextChanged

        ' The hand cursor signals a clickable path and tracks every change of the label text.
        If Ficheiro.Text = "" Then
            Ficheiro.Cursor = Cursors.Default
        Else
            Ficheiro.Cursor = Cursors.Hand
        End If

    End Sub

    Private Sub FicheiroVerMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FicheiroVerMenuItem.Click

        VerDocumento()

    End Sub

    Private Sub Imprimir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click

        ' Printing needs at least one listed document but no selection. It prints the whole filter
        ' held in CondImprimir.
        If LVDocumentos.Items.Count <> 0 Then
            ImprimirDocumento()
        Else
            If Me.Tag = "DocumentosArtigo" Then
                MsgBox(Funções.LoadString("F1785"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            ElseIf Me.Tag = "DocumentosObjecto" Then
                MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1554", "F0665")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

    End Sub

    Private Sub Incluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Incluir.Click, IncluirMenuItem.Click

        If Me.Tag = "DocumentosArtigo" Then

            ' Same access rights as deletion: "MAT003" for articles and "PAR004" for objects.
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT003", True) Then
                IncluirDocumento()
            End If

        ElseIf Me.Tag = "DocumentosObjecto" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "PAR004", True) Then
                IncluirDocumento()
            End If

        End If

    End Sub

    Private Sub LimparFiltro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimparFiltro.Click, LimparFiltroMenuItem.Click

        ' Clearing leaves set mode and any out-of-list code, and returns to the record at Reg in
        ' the main window.
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False

        NObjectos = False

        ' The shared print state is blanked. CarregarArtigo or CarregarObjecto below rebuilds it
        ' for the restored record.
        CondImprimir = ""
        FiltroDocumentos = ""

        If Me.Tag = "DocumentosArtigo" Then

            With Principal.ListView

                ' Reg still holds the last synced index, so the record navigation was on comes
                ' back. An empty main list gives an empty code.
                CodObjecto.Tag = If(.Items.Count <> 0, .Items(Reg).Text, "")
                CodObjecto.Text = If(.Items.Count <> 0, .Items(Reg).Text + " - " + .Items(Reg).SubItems(1).Text, "")
                ' Navigation is enabled only when the main list has records.
                MoveFirst.Enabled = .Items.Count <> 0
                MoveLast.Enabled = .Items.Count <> 0
                MoveNext.Enabled = .Items.Count <> 0
                MovePrevious.Enabled = .Items.Count <> 0
                Registo.Enabled = .Items.Count <> 0

            End With

            CarregarArtigo(CodObjecto.Tag)

        ElseIf Me.Tag = "DocumentosObjecto" Then

            ' Object mode follows whichever view the main window uses: its ListView for "Lista",
            ' or its TreeView for "Arvore".
            If Principal.ModoVisualizacaoObjectos = "Lista" Then

                With Principal.ListView

                    CodObjecto.Tag = If(.Items.Count <> 0, .Items(Reg).Text, "")
                    CodObjecto.Text = If(.Items.Count <> 0, .Items(Reg).Text + " - " + .Items(Reg).SubItems(1).Text, "")
                    CodObjecto.ForeColor = If(.Items.Count <> 0, .Items(Reg).ForeColor, SystemColors.WindowText)
                    MoveFirst.Enabled = .Items.Count <> 0
                    MoveLast.Enabled = .Items.Count <> 0
                    MoveNext.Enabled = .Items.Count <> 0
                    MovePrevious.Enabled = .Items.Count <> 0
                    Registo.Enabled = .Items.Count <> 0

                End With

            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then

                With Principal.TVObj

                    ' In tree mode the currently selected node is used. A missing selection or a
                    ' level-0 root node counts as no record.
                    CodObjecto.Tag = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, .SelectedNode.Tag, "")
                    CodObjecto.Text = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, .SelectedNode.Text, "")
                    CodObjecto.ForeColor = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, .SelectedNode.ForeColor, SystemColors.WindowText)
                    MoveFirst.Enabled = .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0
                    MoveLast.Enabled = .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0
                    MoveNext.Enabled = .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0
                    MovePrevious.Enabled = .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0
                    Registo.Enabled = .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0

                End With

            End If

            ' NObjectos is False here, so this both reloads the header and requeries the
            ' documents.
            CarregarObjecto(CodObjecto.Tag)

        End If

    End Sub

    Private Sub LVDocumentos_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVDocumentos.ColumnClick

        If Me.Tag = "DocumentosArtigo" Then

            ' Each column maps to the matching DocsArtigos field for printing. Only the date
            ' column sets Data, so the sorter compares dates there and text elsewhere.
            OrdemImprimir.Tabela = "DocsArtigos"

            Select Case e.Column
                Case 0
                    CSDocumentos.Numeric = False
                    CSDocumentos.Data = False
                    OrdemImprimir.Campo = ""
                Case 1
                    CSDocumentos.Numeric = False
                    CSDocumentos.Data = False
                    OrdemImprimir.Campo = "CodDocAss"
                Case 2
                    CSDocumentos.Numeric = False
                    CSDocumentos.Data = False
                    OrdemImprimir.Campo = "DscDocAss"
                Case 3
                    CSDocumentos.Numeric = False
                    CSDocumentos.Data = True
                    OrdemImprimir.Campo = "DatDocAss"
            End Select

        ElseIf Me.Tag = "DocumentosObjecto" Then

            ' Same mapping as for articles, against DocsAuto.
            OrdemImprimir.Tabela = "DocsAuto"

            Select Case e.Column
                Case 0
                    CSDocumentos.Numeric = False
                    CSDocumentos.Data = False
                    OrdemImprimir.Campo = ""
                Case 1
                    CSDocumentos.Numeric = False
                    CSDocumentos.Data = False
                    OrdemImprimir.Campo = "CodDocAss"
                Case 2
                    CSDocumentos.Numeric = False
                    CSDocumentos.Data = False
                    OrdemImprimir.Campo = "DscDocAss"
                Case 3
                    CSDocumentos.Numeric = False
                    CSDocumentos.Data = True
                    OrdemImprimir.Campo = "DatDocAss"
            End Select

        End If

        ' Clicking the current sort column reverses both the list and the print order. Another
        ' column starts ascending. For example, column 3 ascending clicked again becomes
        ' descending, and then clicking column 1 gives column 1 ascending.
        If e.Column = CSDocumentos.SortColumn Then
            CSDocumentos.Order = If(CSDocumentos.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)

            OrdemImprimir.Ordem = If(OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder, CrystalDecisions.Shared.SortDirection.DescendingOrder, CrystalDecisions.Shared.SortDirection.AscendingOrder)

        Else
            CSDocumentos.SortColumn = e.Column
            CSDocumentos.Order = SortOrder.Ascending

            OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder

        End If

        ' The sorter is reassigned before Sort so the changed settings take effect on the current
        ' items.
        LVDocumentos.ListViewItemSorter = CSDocumentos

        LVDocumentos.Sort()

        LVDocumentos.SetSortIcon(CSDocumentos.SortColumn, CSDocumentos.Order)

    End Sub

    Private Sub LVDocumentos_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVDocumentos.DoubleClick

        If LVDocumentos.SelectedItems.Count <> 0 Then AbrirDocumento()

    End Sub

    Private Sub LVDocumentos_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVDocumentos.KeyDown

        If e.KeyCode = Keys.Enter Then
            If LVDocumentos.SelectedItems.Count <> 0 Then AbrirDocumento()
        End If

    End Sub

    Private Sub LVDocumentos_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVDocumentos.SelectedIndexChanged

        ' The local Ficheiro shadows the label of the same name, which is reached as Me.Ficheiro
        ' below.
        Dim Sql As String = String.Empty
        Dim Ficheiro As String = String.Empty

        If Me.Tag = "DocumentosArtigo" Then

            With LVDocumentos
                If .SelectedItems.Count <> 0 Then
                    ' The file link is looked up by the row's owner code and document code, the
                    ' same key ExcluirDocumento deletes by.
                    Sql = "SELECT LnkDocAss FROM DocsArtigos WHERE CodArtigo = '" & Funções.FixString(.SelectedItems(0).Text) & "' AND CodDocAss = '" & Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'"
                    Using Ds As DataSet = Funções.BDSelect(Sql)
                        If Ds.Tables.Count <> 0 Then
                            If Ds.Tables(0).Rows.Count <> 0 Then
                                Try
                                    If Not Ds.Tables(0).Rows(0).IsNull("LnkDocAss") Then
                                        Ficheiro = Ds.Tables(0).Rows(0)("LnkDocAss")
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                        Ds.Clear()
                    End Using
                    ' Ficheiro starts empty, so a missing row, a null link or a read error all
                    ' leave the label blank.
                    Me.Ficheiro.Text = Ficheiro
                    ' In set mode the rows belong to different articles, so the header follows the
                    ' selected row. NObjectos keeps this from requerying and replacing the set.
                    If NObjectos Then CarregarArtigo(.SelectedItems(0).Text)
                End If
            End With

        ElseIf Me.Tag = "DocumentosObjecto" Then

            With LVDocumentos
                If .SelectedItems.Count <> 0 Then
                    Sql = "SELECT LnkDocAss FROM DocsAuto WHERE CodObjeto = '" & Funções.FixString(.SelectedItems(0).Text) & "' AND CodDocAss = '" & Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'"
                    Using Ds As DataSet = Funções.BDSelect(Sql)
                        If Ds.Tables.Count <> 0 Then
                            If Ds.Tables(0).Rows.Count <> 0 Then
                                Try
                                    If Not Ds.Tables(0).Rows(0).IsNull("LnkDocAss") Then
                                        Ficheiro = Ds.Tables(0).Rows(0)("LnkDocAss")
                                    End If
                                Catch ex As Exception
                                    Ficheiro = ""
                                End Try
                            End If
                        End If
                        Ds.Clear()
                    End Using
                    Me.Ficheiro.Text = Ficheiro
                    ' Same as the article branch, for the selected row's object.
                    If NObjectos Then CarregarObjecto(.SelectedItems(0).Text)
                End If
            End With

        End If

    End Sub

    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click

        ' Already on the first record, so it beeps instead of reloading.
        If Reg <> 0 Then

            Reg = 0

            ' Stepping returns to normal mode and to main-list records, so the list is requeried
            ' and clearing the filter is not offered.
            NObjectos = False

            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False

            If Me.Tag = "DocumentosArtigo" Then

                ' The main window's item is selected as well, so it follows this form's
                ' navigation.
                With Principal.ListView
                    CarregarArtigo(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With

            ElseIf Me.Tag = "DocumentosObjecto" Then

                If Principal.ModoVisualizacaoObjectos = "Lista" Then

                    With Principal.ListView
                        CarregarObjecto(.Items(Reg).Text)
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End With

                ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then

                    With Principal.TVObj
                        ' Tree navigation moves among the siblings of the selected node. This
                        ' needs a selected non-root node, which AbrirObjecto and VerificarObjecto
                        ' set up.
                        Node = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode.EnsureVisible()
                        CarregarObjecto(.SelectedNode.Tag)
                    End With

                End If

            End If

            ' For example, Reg 0 of 8 displays "1 / 8".
            Registo.Text = Reg + 1 & " / " & TotalReg

        Else

            Beep()

        End If

    End Sub

    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click

        ' The last record is TotalReg - 1. If already there, it beeps.
        If Reg <> TotalReg - 1 Then

            Reg = TotalReg - 1

            NObjectos = False

            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False

            If Me.Tag = "DocumentosArtigo" Then

                With Principal.ListView
                    CarregarArtigo(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With

            ElseIf Me.Tag = "DocumentosObjecto" Then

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

            End If

            Registo.Text = Reg + 1 & " / " & TotalReg

        Else

            Beep()

        End If

    End Sub

    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click

        ' Moves one forward unless on the last record. For example, Reg 3 with TotalReg 5 becomes
        ' 4 and shows "5 / 5", and the next click beeps.
        If Reg <> TotalReg - 1 Then

            Reg += 1

            NObjectos = False

            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False

            If Me.Tag = "DocumentosArtigo" Then

                With Principal.ListView
                    CarregarArtigo(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With

            ElseIf Me.Tag = "DocumentosObjecto" Then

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

            End If

            Registo.Text = Reg + 1 & " / " & TotalReg

        Else

            Beep()

        End If

    End Sub

    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click

        ' Moves one back unless on the first record, where it beeps.
        If Reg <> 0 Then

            Reg -= 1

            NObjectos = False

            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False

            If Me.Tag = "DocumentosArtigo" Then

                With Principal.ListView
                    CarregarArtigo(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With

            ElseIf Me.Tag = "DocumentosObjecto" Then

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

            End If

            Registo.Text = Reg + 1 & " / " & TotalReg

        Else

            Beep()

        End If

    End Sub

    Private Sub Objecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Objecto.Click

        ' The caption button opens the same picker as F4 in the code box.
        If Me.Tag = "DocumentosArtigo" Then
            SeleccionarArtigo()
        ElseIf Me.Tag = "DocumentosObjecto" Then
            SeleccionarObjecto()
        End If

    End Sub

    Sub AbrirDocumento()

        ' The tag given to RegDocumento names both the action and the mode. Armazem is passed only
        ' for articles.
        Dim F As New RegDocumento

        If Me.Tag = "DocumentosArtigo" Then
            F.Tag = "AbrirDocumentoArtigo"
            F.Armazem = Armazem
        ElseIf Me.Tag = "DocumentosObjecto" Then
            F.Tag = "AbrirDocumentoObjecto"
        End If

        ' The document form receives the current owner code through its own CodObjecto.Tag.
        F.CodObjecto.Tag = CodObjecto.Tag

        F.ShowDialog()

        F = Nothing

        ' Focus goes back to the list. The list is not reloaded here, unlike after
        ' IncluirDocumento.
        LVDocumentos.Select()
        LVDocumentos.Focus()

    End Sub

    Sub AbrirObjecto()

        If Me.Tag = "DocumentosArtigo" Then

            With Principal.ListView

                ' TotalReg comes from the main list. An existing selection there sets Reg.
                ' Otherwise the item at Reg, which is 0 on first open, is selected in the main
                ' window.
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

                    CarregarArtigo(.Items(Reg).Text)

                Else

                    CodObjecto.Tag = ""
                    CodObjecto.Text = ""

                    LVDocumentos.Items.Clear()
                    FiltroDocumentos = ""
                    ' With no records this shows "0 / 0", and all navigation is disabled.
                    Registo.Text = Reg & " / " & TotalReg

                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False

                End If

            End With

        ElseIf Me.Tag = "DocumentosObjecto" Then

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
                        CodObjecto.ForeColor = SystemColors.WindowText

                        LVDocumentos.Items.Clear()
                        FiltroDocumentos = ""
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

                    ' The count is the siblings of the selected node, or the children of the
                    ' root's first node when nothing or only the root is selected. If neither
                    ' exists, TotalReg keeps its value and the empty branch below is used.
                    If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then
                        If .SelectedNode.Parent.Nodes.Count <> 0 Then TotalReg = .SelectedNode.Parent.Nodes.Count
                    ElseIf .Nodes(0).Nodes.Count <> 0 Then
                        TotalReg = .Nodes(0).Nodes.Count
                    End If

                    If TotalReg <> 0 Then

                        If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then
                            Node = .SelectedNode
                            Reg = .SelectedNode.Index
                        Else
                            ' Without a usable selection, the child of the root's first node at
                            ' position Reg is selected. For example, a parent with 7 children and
                            ' Reg 0 selects the first and shows "1 / 7".
                            .SelectedNode = .Nodes(0).Nodes(Reg)
                            .SelectedNode.EnsureVisible()
                            Node = .SelectedNode
                        End If

                        Registo.Text = Reg + 1 & " / " & TotalReg

                        CarregarObjecto(.SelectedNode.Tag)

                    Else

                        CodObjecto.Tag = ""
                        CodObjecto.Text = ""
                        CodObjecto.ForeColor = SystemColors.WindowText

                        LVDocumentos.Items.Clear()
                        Registo.Text = Reg & " / " & TotalReg

                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False

                    End If

                End With

            End If

        End If

    End Sub

    Sub CarregarArtigo(Artigo As String)

        Dim Aberto As String = String.Empty

        ' The loader depends on Principal.TipoMaterial. If neither value matches, RegArtigo keeps
        ' its earlier fields apart from CodArtigo.
        With RegArtigo
            .CodArtigo = Artigo
            If Principal.TipoMaterial = "Armazem" Then
                Funções.CarregarArtigoArmazem(RegArtigo, Armazem, Principal.Utilizador)
            ElseIf Principal.TipoMaterial = "MestreArtigos" Then
                Funções.CarregarArtigo(RegArtigo, Principal.Utilizador)
            End If
            ' The loaded record becomes the current code and the upper-cased display text in the
            ' code box.
            CodObjecto.Tag = .CodArtigo
            CodObjecto.Text = .Texto.ToUpper
        End With

        ' In set mode only the header is refreshed. The list already holds the set's documents.
        If Not NObjectos Then

            ' The active-flag literal depends on the database engine: True for JET and 1 for SQL.
            If Propriedades.MotorBD = "JET" Then
                Aberto = "WHERE DocsArtigos.FlgActivo = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Aberto = "WHERE DocsArtigos.FlgActivo = 1 "
            End If

            ' The joins to MestreArtigos and ARQ03Func exist for the optional employee filter on
            ' class, family and subfamily. DISTINCT collapses duplicate rows the join gives when
            ' several ARQ03Func rows match. Condição goes after the code filter, so its leading
            ' AND continues the WHERE.
            Aberto = "SELECT DISTINCT DocsArtigos.CodArtigo, DocsArtigos.CodDocAss, DocsArtigos.DscDocAss, DocsArtigos.DatDocAss, DocsArtigos.FlgActivo " &
                    "FROM ((DocsArtigos LEFT JOIN MestreArtigos ON DocsArtigos.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND ARQ03Func.CodFamLia = MestreArtigos.CodFamLia AND ARQ03Func.CodSubFml = MestreArtigos.CodSubFml) " &
                    Aberto &
                    "AND DocsArtigos.CodArtigo = '" & Funções.FixString(CodObjecto.Tag) & "' " &
                    Condição &
                    If(Principal.Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "") &
                    "ORDER BY DocsArtigos.DatDocAss"

            ' The print condition uses Crystal's {Table.Field} syntax, and FImpData supplies its
            ' date. It is rebuilt only when a code is present.
            If CodObjecto.Tag <> "" Then
                CondImprimir = "{DocsArtigos.FlgActivo} = True AND {DocsArtigos.CodArtigo} = '" & Funções.FixString(CodObjecto.Tag) & "' " &
                                If(Principal.Utilizador.NroNormaMateriais <> 0, "AND {ARQ03Func.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "")
                FiltroDocumentos = Funções.LoadString("F1786") & ": " & CodObjecto.Text
                ' The filter description gains one of two closing lines, depending on whether the
                ' overdue filter is on.
                If Condição = "" Then
                    FiltroDocumentos = FiltroDocumentos & Environment.NewLine & Funções.LoadString("F0611") & "."
                Else
                    CondImprimir = CondImprimir & "AND {DocsArtigos.DatDocAss} < " & Funções.FImpData(Now.Date) & " "
                    FiltroDocumentos = FiltroDocumentos & Environment.NewLine & Funções.LoadString("F0667") & "."
                End If
            End If

            ' The built query is handed to CarregarDocumentos, which runs it and fills
            ' LVDocumentos.
            CarregarDocumentos(Aberto)

        End If

    End Sub

    Sub CarregarDocumentos(Command As Object)

        Dim Items As New List(Of ListViewItem)

        ' The list, sorter, status and file label are cleared first. DoEvents lets the cleared
        ' list and wait cursor show before the query runs.
        Cursor = Cursors.WaitCursor

        LVDocumentos.Items.Clear()
        ' The sorter is detached so adding the rows does not sort them. It is reattached and run
        ' once at the end.
        LVDocumentos.ListViewItemSorter = Nothing
        StatusLabel.Text = ""
        Ficheiro.Text = ""
        Application.DoEvents()

        Using Ds As DataSet = Funções.BDSelect(Command)
            If Ds.Tables.Count <> 0 Then
                Try
                    ' Items are gathered in a List and added with one AddRange. An exception on
                    ' any row jumps to the Catch before AddRange, so none of the rows read so far
                    ' are shown.
                    For Each R As DataRow In Ds.Tables(0).Rows
                        Dim L As New ListViewItem
                        If Me.Tag = "DocumentosArtigo" Then
                            L.Text = (If(Not R.IsNull("CodArtigo"), R("CodArtigo"), ""))
                        ElseIf Me.Tag = "DocumentosObjecto" Then
                            L.Text = (If(Not R.IsNull("CodObjeto"), R("CodObjeto"), ""))
                        End If
                        L.SubItems.Add(If(Not R.IsNull("CodDocAss"), R("CodDocAss"), ""))
                        L.SubItems.Add(If(Not R.IsNull("DscDocAss"), R("DscDocAss"), ""))
                        If Not R.IsNull("DatDocAss") Then
                            L.SubItems.Add(CDate(R("DatDocAss")).ToString(Propriedades.DateFormat))
                            ' For example, a date 45 days ahead gets image 0, one 10 days ahead or
                            ' today gets 1, and yesterday gets 2.
                            If CDate(R("DatDocAss")) > Now.Date.AddDays(30) Then
                                L.ImageIndex = 0
                            ElseIf (CDate(R("DatDocAss")) <= Now.Date.AddDays(30)) And (CDate(R("DatDocAss")) >= Now.Date) Then
                                L.ImageIndex = 1
                            Else
                                L.ImageIndex = 2
                            End If
                        Else
                            ' A null date shows "N/A" with image 3.
                            L.SubItems.Add("N/A")
                            L.ImageIndex = 3
                        End If
                        ' An inactive document turns grey and takes image 4, overriding the date
                        ' image.
                        If Not R.IsNull("FlgActivo") Then
                            If Not CBool(R("FlgActivo")) Then
                                L.ForeColor = Color.Gray
                                L.ImageIndex = 4
                            End If
                        End If
                        Items.Add(L)
                    Next
                    LVDocumentos.Items.AddRange(Items.ToArray)
                Catch ex As Exception
                    ' The read error is shown in the ObsaRen.Erro dialog. The list stays empty.
                    With New ObsaRen.Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            Ds.Clear()
        End Using

        With LVDocumentos

            .ListViewItemSorter = CSDocumentos

            .Sort()

            ' Selecting the first row raises SelectedIndexChanged, which loads its file link. In
            ' set mode it also reloads that row's header.
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F0224")
            Else
                StatusLabel.Text = ""
                Ficheiro.Text = ""
            End If

            .Focus()
            .Select()

        End With

        Funções.RedimListView(LVDocumentos)

        Cursor = Cursors.Default

    End Sub

    Sub CarregarObjecto(Objecto As String)

        Dim Aberto As String = String.Empty

        With RegObjecto
            .CodObjecto = Objecto
            ' The loader depends on the logged-in entity. A cost centre code passes "I" and a
            ' client code passes "E". Otherwise the user is passed.
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
            End If
            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            ' Inactive objects are shown in grey in the code box, the same as inactive documents
            ' in the list.
            CodObjecto.ForeColor = If(.Activo = True, SystemColors.WindowText, Color.Gray)
        End With

        If Not NObjectos Then

            If Propriedades.MotorBD = "JET" Then
                Aberto = "WHERE FlgActivo = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Aberto = "WHERE FlgActivo = 1 "
            End If

            ' Unlike the article query, there is no join and no per-employee clause. Documents are
            ' filtered only by object code, active flag and Condição.
            Aberto = "SELECT CodObjeto, CodDocAss, DscDocAss, DatDocAss, FlgActivo FROM DocsAuto " & Aberto &
                    "AND CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' " &
                    Condição &
                    "ORDER BY DatDocAss"

            If CodObjecto.Tag <> "" Then
                ' This print condition starts with AND, like the object fragments
                ' CarregarConjuntoObjectos builds and joins to the dialog's CondImprimir.
                CondImprimir = "AND {DocsAuto.FlgActivo} = True AND {DocsAuto.CodObjeto} = '" & Funções.FixString(CodObjecto.Tag) & "' "
                FiltroDocumentos = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1555", "F0666")) & ": " & CodObjecto.Text
                If Condição = "" Then
                    FiltroDocumentos = FiltroDocumentos & Environment.NewLine & Funções.LoadString("F0611") & "."
                Else
                    CondImprimir = CondImprimir & "AND {DocsAuto.DatDocAss} < " & Funções.FImpData(Now.Date) & " "
                    FiltroDocumentos = FiltroDocumentos & Environment.NewLine & Funções.LoadString("F0667") & "."
                End If
            End If

            CarregarDocumentos(Aberto)

        End If

    End Sub

    Sub CarregarConjuntoArtigos()

        Dim Aberto As String = String.Empty

        ' The dialog receives this form's mode and warehouse before it is shown.
        FConjuntoDocumentos.Tag = Me.Tag
        FConjuntoDocumentos.Armazem = Armazem

        ' Nothing changes unless the dialog returns OK.
        If FConjuntoDocumentos.ShowDialog = DialogResult.OK Then

            ' Na consulta não há objecto seleccionado
            LVDocumentos.Items.Clear()
            CodObjecto.Tag = ""
            CodObjecto.Text = ""

            ' The dialog's Condição comes straight after the FROM clause, so it must provide the
            ' WHERE. The optional employee clause follows it and starts with AND.
            Aberto = "SELECT DISTINCT DocsArtigos.CodArtigo, DocsArtigos.CodDocAss, DocsArtigos.DscDocAss, DocsArtigos.DatDocAss, DocsArtigos.FlgActivo " &
                    "FROM ((DocsArtigos LEFT JOIN MestreArtigos ON DocsArtigos.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND ARQ03Func.CodFamLia = MestreArtigos.CodFamLia AND ARQ03Func.CodSubFml = MestreArtigos.CodSubFml) " &
                    FConjuntoDocumentos.Condição &
                    If(Principal.Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "") &
                    "ORDER BY DocsArtigos.DatDocAss"

            ' The employee restriction is added to the dialog's print condition, as it was to the
            ' query.
            CondImprimir = FConjuntoDocumentos.CondImprimir &
                            If(Principal.Utilizador.NroNormaMateriais <> 0, "AND {ARQ03Func.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "")
            FiltroDocumentos = FConjuntoDocumentos.FiltroDocumentos

            CarregarDocumentos(Aberto)

            ' NObjectos is set only after CarregarDocumentos. The row selection raised inside that
            ' call therefore does not load a header, so the first row's header is loaded
            ' explicitly below. That call, with NObjectos now True, does not requery and so does
            ' not replace the set.
            NObjectos = True

            With LVDocumentos
                If .Items.Count <> 0 Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                    CarregarArtigo(.Items(0).Text)
                Else
                    Ficheiro.Text = ""
                End If
            End With

            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True

            ' A set spans several records, so record navigation is disabled until the filter is
            ' cleared.
            MoveFirst.Enabled = False
            MoveLast.Enabled = False
            MoveNext.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False

        End If

    End Sub

    Sub CarregarConjuntoObjectos()

        Dim Aberto As String = String.Empty

        FConjuntoDocumentos.Tag = Me.Tag

        If FConjuntoDocumentos.ShowDialog = DialogResult.OK Then

            ' Na consulta não há objecto seleccionado
            LVDocumentos.Items.Clear()
            CodObjecto.Tag = ""
            CodObjecto.Text = ""
            CodObjecto.ForeColor = SystemColors.WindowText

            ' The inner query picks object codes by main view mode: "DMM" requires ObjEime__,
            ' "Parque" takes all active objects and "Viatura" requires ObjFrota_.
            If Principal.ModoVisualizacao = "DMM" Then
                If Propriedades.MotorBD = "JET" Then
                    Aberto = "WHERE FlgActivo = True AND ObjEime__ = True "
                    CondImprimir = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjEime__} = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Aberto = "WHERE FlgActivo = 1 AND ObjEime__ = 1 "
                    CondImprimir = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjEime__} = True "
                End If
            ElseIf Principal.ModoVisualizacao = "Parque" Then
                If Propriedades.MotorBD = "JET" Then
                    Aberto = "WHERE FlgActivo = True "
                    CondImprimir = "AND {Objectos.FlgActivo} = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Aberto = "WHERE FlgActivo = 1 "
                    CondImprimir = "AND {Objectos.FlgActivo} = True "
                End If
            ElseIf Principal.ModoVisualizacao = "Viatura" Then
                If Propriedades.MotorBD = "JET" Then
                    Aberto = "WHERE FlgActivo = True AND ObjFrota_ = True "
                    CondImprimir = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjFrota_} = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Aberto = "WHERE FlgActivo = 1 AND ObjFrota_ = 1 "
                    CondImprimir = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjFrota_} = True "
                End If
            End If

            ' A logged-in cost centre limits objects to that centre, or to codes matching the
            ' pattern ToChildTree builds from the code plus ".". The print side uses
            ' ToChildTreePrint. A logged-in client limits them by CodCliNte.
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Aberto = Aberto &
                          "AND FlgTipEnt = 'I' " &
                          "AND (CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR CodCenCSt LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText + ".").ToChildTree & "') "
                CondImprimir = CondImprimir &
                               "AND {Objectos.FlgTipEnt} = 'I' " &
                               "AND ({Objectos.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Objectos.CodCenCst} LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText + ".").ToChildTreePrint & "') "
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Aberto = Aberto &
                          "AND FlgTipEnt = 'E' " &
                          "AND Objectos.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
                CondImprimir = CondImprimir &
                               "AND {Objectos.FlgTipEnt} = 'E' " &
                               "AND {Objectos.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
            ElseIf Principal.Utilizador.NroEntidades <> 0 Then
                ' Without a logged-in entity, a user with entity lists is limited by TipoEntidade:
                ' "I" to their cost centres, "E" to their clients, "A" to either.
                If Principal.Utilizador.TipoEntidade = "I" Then
                    Aberto = Aberto &
                              "AND FlgTipEnt = 'I' " &
                              "AND CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                    CondImprimir = CondImprimir &
                                   "AND {Objectos.FlgTipEnt} = 'I' " &
                                   "AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
                ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                    Aberto = Aberto &
                              "AND FlgTipEnt = 'E' " &
                              "AND CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                    CondImprimir = CondImprimir &
                                   "AND {Objectos.FlgTipEnt} = 'E' " &
                                   "AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
                ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                    Aberto = Aberto &
                              "AND (CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                    CondImprimir = CondImprimir &
                                   "AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' OR {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                End If
            End If

            ' Users with assigned systems are limited to objects in those systems, for both the
            ' query and the print.
            If Principal.Utilizador.NroSistemas <> 0 Then
                Aberto = Aberto &
                         "AND (CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                CondImprimir = CondImprimir &
                               "AND ({SistemasFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
            End If

            ' The restrictions become a subquery of object codes.
            Aberto = "SELECT CodObjeto FROM Objectos " & Aberto

            ' Here the dialog's Condição follows an existing WHERE. In object mode it is therefore
            ' appended after the IN clause and has to start with AND.
            Aberto = "SELECT CodObjeto, CodDocAss, DscDocAss, DatDocAss, FlgActivo FROM DocsAuto " &
                      "WHERE CodObjeto IN (" & Aberto & ") " &
                      FConjuntoDocumentos.Condição &
                      "ORDER BY DatDocAss"

            ' The dialog's print condition is appended after the object restrictions.
            CondImprimir = CondImprimir & FConjuntoDocumentos.CondImprimir
            FiltroDocumentos = FConjuntoDocumentos.FiltroDocumentos

            CarregarDocumentos(Aberto)

            ' Same ordering as in CarregarConjuntoArtigos. Set mode is entered after the fill, so
            ' the explicit header load below does not requery.
            NObjectos = True

            With LVDocumentos
                If .Items.Count <> 0 Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                    CarregarObjecto(.Items(0).Text)
                Else
                    Ficheiro.Text = ""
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

    Sub ExcluirDocumento()

        Dim Sql As String = String.Empty
        Dim I As Integer = 0

        If Me.Tag = "DocumentosArtigo" Then

            With LVDocumentos

                If .SelectedItems.Count <> 0 Then
                    ' The confirmation names the document code, description and owner.
                    ' DefaultButton2 makes No the default answer.
                    If MsgBox(Funções.LoadString("F0668") & " " & .SelectedItems(0).SubItems(1).Text & " - " & .SelectedItems(0).SubItems(2).Text & " " & Funções.LoadString("F1788") & " " & .SelectedItems(0).Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        Sql = "DELETE FROM DocsArtigos WHERE CodArtigo = '" & Funções.FixString(.SelectedItems(0).Text) & "' AND CodDocAss = '" & Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'"
                        ' The row is removed only when BDDelete reports success. Otherwise the
                        ' list is left as it was.
                        If Funções.BDDelete(Sql) Then
                            I = .SelectedItems(0).Index
                            .Items.RemoveAt(I)
                            If .Items.Count <> 0 Then
                                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F0224")
                                ' The same position stays selected, or the new last row if the
                                ' last one was deleted. For example, deleting index 4 of 5 rows
                                ' leaves 4 rows and selects index 3. The selection raises
                                ' SelectedIndexChanged, which refreshes the file label.
                                If .Items.Count <= I Then I = .Items.Count - 1
                                .Items(I).Selected = True
                                .Items(I).Focused = True
                            Else
                                StatusLabel.Text = ""
                                Ficheiro.Text = ""
                            End If
                        End If
                    End If
                End If

                ' Focus returns to the list, including after a cancelled confirmation.
                .Select()
                .Focus()

            End With

        ElseIf Me.Tag = "DocumentosObjecto" Then

            With LVDocumentos

                If .SelectedItems.Count <> 0 Then
                    If MsgBox(Funções.LoadString("F0668") & " " & .SelectedItems(0).SubItems(1).Text & " - " & .SelectedItems(0).SubItems(2).Text & " " & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1537", "F0594")) & " " & .SelectedItems(0).Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        Sql = "DELETE FROM DocsAuto WHERE CodObjeto = '" & Funções.FixString(.SelectedItems(0).Text) & "' AND CodDocAss = '" & Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'"
                        If Funções.BDDelete(Sql) Then
                            I = .SelectedItems(0).Index
                            .Items.RemoveAt(I)
                            If .Items.Count <> 0 Then
                                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F0224")
                                If .Items.Count <= I Then I = .Items.Count - 1
                                .Items(I).Selected = True
                                .Items(I).Focused = True
                            Else
                                StatusLabel.Text = ""
                                Ficheiro.Text = ""
                            End If
                        End If
                    End If
                End If

                .Select()
                .Focus()

            End With

        End If

    End Sub

    Sub ImprimirDocumento()

        ' The print form gets the mode, the shared print condition and filter text, and the
        ' current sort.
        With New Imprimir
            .Tag = Me.Tag
            .Condição = CondImprimir
            .Filtro = FiltroDocumentos
            .OrdImprimir = OrdemImprimir
            .ShowDialog()
        End With

    End Sub

    Sub IncluirDocumento()

        ' Same setup as AbrirDocumento, but with the "Incluir" tags.
        Dim F As New RegDocumento

        If Me.Tag = "DocumentosArtigo" Then
            F.Tag = "IncluirDocumentoArtigo"
            F.Armazem = Armazem
        ElseIf Me.Tag = "DocumentosObjecto" Then
            F.Tag = "IncluirDocumentoObjecto"
        End If

        F.CodObjecto.Tag = CodObjecto.Tag

        F.ShowDialog()

        F = Nothing

        ' NObjectos is set True so the reload below refreshes only the header from the selected
        ' row and does not requery LVDocumentos. It stays True afterwards, so DocTodos or
        ' DocAtrasados will still reload on their next click.
        NObjectos = True

        With LVDocumentos
            If .SelectedItems.Count <> 0 Then
                If Me.Tag = "DocumentosArtigo" Then
                    CarregarArtigo(.SelectedItems(0).Text)
                ElseIf Me.Tag = "DocumentosObjecto" Then
                    CarregarObjecto(.SelectedItems(0).Text)
                End If
            End If
            ' The status count is recomputed from whatever LVDocumentos holds now.
            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0224"), "")
            .Select()
            .Focus()
        End With

    End Sub

    Sub SeleccionarArtigo()

        With Principal.SelArtigos

            ' Only a single article may be picked. The picker's OT code and code box are cleared
            ' before it is shown.
            .MultiArtigos = False

            .CodigoOT = ""
            .CodObjecto.Tag = ""
            .CodObjecto.Text = ""

            If .ShowDialog = DialogResult.OK Then
                ' For articles the code comes from the picked item's Tag. Objects take the item's
                ' Text. Verification then syncs navigation and reloads.
                CodObjecto.Tag = .LVParam.SelectedItems(0).Tag
                NObjectos = False
                VerificarArtigo()
            End If

        End With

    End Sub

    Sub SeleccionarObjecto()

        With Principal.SelObjectos

            .MultiObjectos = False

            If .ShowDialog = DialogResult.OK Then
                ' The object code is the first selected item's text in the picker.
                CodObjecto.Tag = .LVParam.SelectedItems(0).Text
                NObjectos = False
                VerificarObjecto()
            End If

        End With

    End Sub

    Sub VerDocumento()

        ' A non-empty path must exist on disk before Process.Start opens it through its associated
        ' application. A missing file gets a warning instead.
        If Not String.IsNullOrEmpty(Ficheiro.Text) Then
            If IO.File.Exists(Ficheiro.Text) Then
                Try
                    ' Any failure to start the file is shown in the ObsaRen.Erro dialog.
                    Process.Start(Ficheiro.Text)
                Catch ex As Exception
                    With New ObsaRen.Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            Else
                MsgBox(Funções.LoadString("F0669"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
            End If
        Else
            ' With no link, a warning appears only when a row is selected. Clicking with nothing
            ' selected is silent.
            If LVDocumentos.SelectedItems.Count <> 0 Then
                MsgBox(Funções.LoadString("F0670"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
            End If
        End If

    End Sub

    Sub VerificarArtigo()

        With Principal.ListView

            ' When the code is found, Reg is synced to its index and it is selected in the main
            ' window. TotalReg is not recomputed here.
            If .Items.Count <> 0 Then

                ' Procura o registo na Listview
                Dim Item As ListViewItem = .FindItemWithText(CodObjecto.Tag, False, 0, False)
                ' Only a main list item whose text equals the code is taken. When none matches,
                ' the record is outside the main
                ' list, navigation is disabled and LimparFiltro is offered.
                If Item Is Nothing Then

                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False

                    LimparFiltro.Enabled = True
                    LimparFiltroMenuItem.Enabled = True

                Else

                    ' For example, a match at index 6 of 10 shows "7 / 10" and enables navigation
                    ' again.
                    Reg = Item.Index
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

                ' An empty main list leaves navigation as it is but offers clearing the filter.
                LimparFiltro.Enabled = True
                LimparFiltroMenuItem.Enabled = True

            End If

        End With

        ' The documents load whether or not the code was found in the main list, so a code outside
        ' it still shows its documents.
        CarregarArtigo(CodObjecto.Tag)

    End Sub

    Sub VerificarObjecto()

        If Principal.ModoVisualizacaoObjectos = "Lista" Then

            With Principal.ListView

                If .Items.Count <> 0 Then

                    ' Procura o registo na Listview
                    Dim Item As ListViewItem = .FindItemWithText(CodObjecto.Tag, False, 0, False)
                    ' Only an item whose text equals the code is taken.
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

            ' Same flow as VerificarArtigo, for the main window's object list.
            CarregarObjecto(CodObjecto.Tag)

        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then

            With Principal.TVObj

                ' Tree mode searches from the root's first node through Parque.LocalizarPaiObjeto
                ' instead of matching list text.
                If .Nodes(0).Nodes.Count <> 0 Then

                    ' Procura o registo na TreeView
                    Dim Nod As TreeNode = Parque.LocalizarPaiObjeto(.Nodes(0), CodObjecto.Tag)
                    If Nod Is Nothing Then

                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False

                        LimparFiltro.Enabled = True
                        LimparFiltroMenuItem.Enabled = True

                    Else

                        ' The found node may sit under a different parent, so both Reg and
                        ' TotalReg are taken from it. For example, the second of four siblings
                        ' shows "2 / 4".
                        Reg = Nod.Index
                        TotalReg = Nod.Parent.Nodes.Count
                        Registo.Text = Reg + 1 & " / " & TotalReg
                        .SelectedNode = Nod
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

            ' As in list mode, the record loads even when it is not found in the tree.
            CarregarObjecto(CodObjecto.Tag)

        End If

    End Sub

End Class
