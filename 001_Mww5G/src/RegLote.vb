' Edits and creates stock lots of one article in one warehouse. The caller picks one of four modes
' through the form's Tag: AbrirLote and AbrirLoteParam open existing lots listed in Lotes.ListView
' or Param2.ListView, and IncluirLote and IncluirLoteParam insert new ones. Opening a lot goes
' through LerLote, which reads the Lotes row, reloads the article through CarregarArtigo and fills
' the movement list through CarregarMovimentos. Saving runs the licence and MAT015 access checks,
' then ValidarDados, then GravarLote (date update) or IncluirLote (insert), and each success is
' mirrored into the parent list's row. The Alterar flag keeps programmatic writes from enabling
' Aplicar, Reg is the parent list row that the navigation buttons walk, and Armazem must be set
' before Load because every query filters on it.
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms

Public Class RegLote

#Region " Classes "

    ''' <summary>
    ''' Sorter for the movement list. LVMovimentos_ColumnClick switches its Data, Numeric,
    ''' SortColumn and Order settings, and CarregarMovimentos detaches it and reattaches it around
    ''' each reload.
    ''' </summary>
    Private ReadOnly CSMovimentos As New ObsaRen.ListViewSorter
    ''' <summary>
    ''' Supplies the language-dependent cost-centre column placed in the movement query, and the
    ''' cost-centre text appended to each movement description.
    ''' </summary>
    Private ReadOnly DscParam As New ObsaRen.DscParametros
    ''' <summary>
    ''' Each helper receives Principal.Produto while the field is initialised, so Principal must
    ''' already hold its product when this form is constructed.
    ''' </summary>
    Private ReadOnly Funções As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private ReadOnly Licenciamento As New ObsaRen.License With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}

#End Region

#Region " Variáveis Privadas "

    ''' <summary>
    ''' Gate for the change handlers. While it is False, edits to CodArtigo, CodLote and the two
    ''' date controls do not enable Aplicar. LerLote and the post-insert reset in Aplicar_Click
    ''' lower it around their own writes and raise it again afterwards.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Default language index. Load replaces it with Propriedades.Idioma before any query or
    ''' description uses it.
    ''' </summary>
    Private Idioma As Integer = 2
    ''' <summary>
    ''' Replaced in Load. It holds the segment lengths of article codes that are used to place the
    ''' automatic dots.
    ''' </summary>
    Private MateriaisParam As New ObsaRen.MateriaisParam
    ''' <summary>
    ''' Caret positions at which CodArtigo_KeyUp appends a dot. They are only computed when
    ''' PontosAutoCodArtigo is on, and the key handler only uses them under that same setting.
    ''' </summary>
    Private NClasse As Integer = 0
    Private NFamilia As Integer = 0
    Private NSubFamilia As Integer = 0
    ''' <summary>
    ''' Zero-based index of the current row in the parent list, either Lotes.ListView or
    ''' Param2.ListView. TotalReg is that list's row count. Both are set in AbrirLote or
    ''' AbrirLoteParam and are used only by the Abrir modes.
    ''' </summary>
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' Article record that CarregarArtigo fills. ValidarDados reads its Inactivo and Lotes flags,
    ''' so an article must have been loaded before validation for those checks to reflect the
    ''' current code.
    ''' </summary>
    Private RegArtigo As ObsaRen.Functions.Artigo

#End Region

#Region " Variáveis Públicas "

    ''' <summary>
    ''' Warehouse code set by the caller. Every SELECT, UPDATE and INSERT in the form is keyed on
    ''' it.
    ''' </summary>
    Public Armazem As String

#End Region

#Region " Procedimentos Construtores "

    Public Sub New()

        InitializeComponent()

        ' Images are added in order, so their indexes 0 to 4 are the ImageIndex values that
        ' CarregarMovimentos gives entry, exit, transfer, inventory and reversal movements.
        With ImageList
            .Images.Add("0", My.Resources.Entradas)
            .Images.Add("1", My.Resources.Saidas)
            .Images.Add("2", My.Resources.Transferencia)
            .Images.Add("3", My.Resources.Inventario)
            .Images.Add("4", My.Resources.Devolver)
        End With
    End Sub

#End Region

#Region " Procedimentos Privados "

    ''' <summary>
    ''' Load runs in this order: captions, movement columns and sorter, auto-dot positions, then the
    ''' branch picked by Tag. The order matters because the branches load data into controls
    ''' configured above. A Tag other than the four handled values leaves the form with no data
    ''' loaded.
    ''' </summary>
    Private Sub RegLote_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Language and material parameters are read once here. The auto-dot positions and the
        ' Idioma-dependent cost-centre column both depend on them.
        Idioma = Propriedades.Idioma

        MateriaisParam = Propriedades.MateriaisParam

        With Funções
            Artigo.Text = .LoadString("F0045")                    ' 45    ARTIGO
            LBCodLote.Text = .LoadString("F3368") & ":"
            LBDataLoteCri.Text = .LoadString("F3372") & ":"
            LBDataLoteVal.Text = .LoadString("F0254") & ":"       ' 254
            LBQtdArtigo.Text = .LoadString("F1951") & ":"
            LBUndArtigo.Text = .LoadString("F0166") & ":"         ' 166   UNID.
            LBCustoArtigo.Text = .LoadString("F3208") & ":"

            OK.Text = .LoadString("F0075")                        ' 75    OK
            Cancelar.Text = .LoadString("F0076")                  ' 76    Cancelar
            Aplicar.Text = .LoadString("F0011")                   ' 11    Aplicar
        End With

        ' Seven columns are added in the order CarregarMovimentos fills each item: the date as
        ' item text, then movement type, description, quantity, cost, total quantity and total
        ' cost.
        With LVMovimentos
            .View = View.Details

            .Columns.Add(Funções.LoadString("F0104"), 130, HorizontalAlignment.Left)    ' Data
            .Columns.Add(Funções.LoadString("F2133"), 120, HorizontalAlignment.Left)    ' Tipo de Movimento
            .Columns.Add(Funções.LoadString("F0137"), 200, HorizontalAlignment.Left)    ' Documento
            .Columns.Add(Funções.LoadString("F0192"), 80, HorizontalAlignment.Right)    ' Requisição
            .Columns.Add(Funções.LoadString("F3207"), 90, HorizontalAlignment.Right)    ' Quantidade
            .Columns.Add(Funções.LoadString("F1951"), 80, HorizontalAlignment.Right)    ' Total Exist.
            .Columns.Add(Funções.LoadString("F3208"), 90, HorizontalAlignment.Right)    ' C. Total

            ' The list starts sorted as dates on column 0, in ascending order. These settings are
            ' the ones LVMovimentos_ColumnClick later toggles.
            CSMovimentos.Data = True
            CSMovimentos.Numeric = False
            CSMovimentos.SortColumn = 0
            CSMovimentos.Order = SortOrder.Ascending

            .ListViewItemSorter = CSMovimentos
            .Sort()
            .SetSortIcon(CSMovimentos.SortColumn, CSMovimentos.Order)
            .Select()
        End With

        ToolTip.SetToolTip(Actualizar, Funções.LoadString("F3190"))

        ' Each position adds 1 to leave room for the dot before the next segment. Example: with
        ' class, family and sub-family lengths 2, 3 and 2, NClasse is 2, NFamilia is 2 + 1 + 3 = 6
        ' and NSubFamilia is 6 + 1 + 2 = 9.
        If Propriedades.PontosAutoCodArtigo = True Then
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If

        ' In the Abrir modes the article and lot are locked, so only the dates can change.
        ' AbrirLote loads the row selected in the parent list. Aplicar is disabled last so the
        ' form opens with no pending change.
        If Me.Tag = "AbrirLote" Then
            Me.Text = Funções.LoadString("F3373")
            Artigo.Enabled = False
            CodArtigo.Enabled = False
            CodLote.Enabled = False
            AbrirLote()
            Aplicar.Enabled = False
        End If

        ' Same as AbrirLote, but the parent is Param2.ListView. Its rows hold lots of the single
        ' article that the caller put in Artigo.Tag.
        If Me.Tag = "AbrirLoteParam" Then
            Me.Text = Funções.LoadString("F3373")
            Artigo.Enabled = False
            CodArtigo.Enabled = False
            CodLote.Enabled = False
            AbrirLoteParam()
            Aplicar.Enabled = False
        End If

        ' Insert mode hides the record navigation, which only walks an existing parent list. If
        ' the caller preset CodArtigo.Tag, the article is loaded at once. Both that load and the
        ' default creation date fire change handlers while Alterar is True, which is why Aplicar
        ' is disabled again at the end of the block.
        If Me.Tag = "IncluirLote" Then
            Me.Text = Funções.LoadString("F3374")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            If CodArtigo.Tag IsNot Nothing Then
                CarregarArtigo()
            End If
            ' The creation date defaults to today in the configured format. Quantity and cost
            ' start at zero, with Tag holding the number and Text the formatted value.
            DataLoteCri.DateValue = Now.Date.ToString(Propriedades.DateFormat)
            QtdArtigo.Tag = 0
            QtdArtigo.Text = 0R.ToDecimal
            CustoArtigo.Tag = 0
            CustoArtigo.Text = 0R.ToString("#,##0.000")
            ' Consolidation needs a stored lot, so the button stays off while a new lot is being
            ' entered.
            Actualizar.Enabled = False
            ' Focus goes to the article code if none is loaded yet, and straight to the lot code
            ' otherwise.
            ActiveControl = If(CodArtigo.Text = "", CodArtigo, CodLote)
            Aplicar.Enabled = False
        End If

        ' Same as IncluirLote except that the article is fixed. CarregarArtigo always runs with
        ' the Tag set by the caller, and the article controls are locked afterwards.
        If Me.Tag = "IncluirLoteParam" Then
            Me.Text = Funções.LoadString("F3374")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            CarregarArtigo()
            Artigo.Enabled = False
            CodArtigo.Enabled = False
            DataLoteCri.DateValue = Now.Date.ToString(Propriedades.DateFormat)
            QtdArtigo.Tag = 0
            QtdArtigo.Text = 0R.ToDecimal
            CustoArtigo.Tag = 0
            CustoArtigo.Text = 0R.ToString("#,##0.000")
            Actualizar.Enabled = False
            ActiveControl = If(CodArtigo.Text = "", CodArtigo, CodLote)
            Aplicar.Enabled = False
        End If
    End Sub

    Private Sub Actualizar_Click(sender As Object, e As EventArgs) Handles Actualizar.Click
        ' Both keys must be known. And evaluates both sides, and each Object Tag is converted to
        ' String for the test. After consolidation, LerLote re-reads the lot and its movements,
        ' and the new stock is copied into the open parent row so the two agree.
        If String.IsNullOrEmpty(CodArtigo.Tag) = False And String.IsNullOrEmpty(CodLote.Tag) = False Then
            Funções.ConsolidarArtigoLote(Armazem, CodArtigo.Tag, CodLote.Tag)
            LerLote()
            If Me.Tag = "AbrirLote" Then
                ' In the Lotes.ListView row layout the item text is the article, followed by lot,
                ' expiry date, stock, unit and cost. SubItems(3) is therefore the stock.
                Lotes.ListView.Items(Reg).SubItems(3).Text = QtdArtigo.Text
            End If
            If Me.Tag = "AbrirLoteParam" Then
                ' SubItems(2) is the stock column in the Param2.ListView row layout: lot, expiry
                ' date, stock, unit, cost.
                Param2.ListView.Items(Reg).SubItems(2).Text = QtdArtigo.Text
            End If
        End If
    End Sub

    Private Sub Aplicar_Click(sender As Object, e As EventArgs) Handles Aplicar.Click

        ' AbrirLote and AbrirLoteParam behave alike here: licence check, MAT015 access check, then
        ' GravarLote. Aplicar goes off only when the update succeeds, so a failed save leaves the
        ' change pending.
        If Me.Tag = "AbrirLote" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT015", True) = True Then
                    If GravarLote() = True Then
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If

        If Me.Tag = "AbrirLoteParam" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT015", True) = True Then
                    If GravarLote() = True Then
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If

        ' After a successful insert, the lot-specific fields are cleared so another lot of the
        ' same article can be entered. The article and creation date are kept. Alterar is lowered
        ' around the clearing so these writes do not re-enable Aplicar.
        If Me.Tag = "IncluirLote" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT015", True) = True Then
                    If IncluirLote() = True Then
                        Alterar = False
                        CodLote.Tag = ""
                        CodLote.Text = ""
                        DataLoteVal.DateValue = ""
                        QtdArtigo.Tag = 0
                        QtdArtigo.Text = 0R.ToDecimal
                        UndArtigo.Text = ""
                        CustoArtigo.Tag = 0
                        CustoArtigo.Text = 0R.ToString("#,##0.000")
                        Aplicar.Enabled = False
                        Alterar = True
                    End If
                End If
            End If
        End If

        ' Identical to the IncluirLote branch. The difference between the two modes lies in which
        ' parent list IncluirLote appends the new row to.
        If Me.Tag = "IncluirLoteParam" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT015", True) = True Then
                    If IncluirLote() = True Then
                        Alterar = False
                        CodLote.Tag = ""
                        CodLote.Text = ""
                        DataLoteVal.DateValue = ""
                        QtdArtigo.Tag = 0
                        QtdArtigo.Text = 0R.ToDecimal
                        UndArtigo.Text = ""
                        CustoArtigo.Tag = 0
                        CustoArtigo.Text = 0R.ToString("#,##0.000")
                        Aplicar.Enabled = False
                        Alterar = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the same selector as F4 in CodArtigo, then returns focus to the code box once the
    ''' dialog closes.
    ''' </summary>
    Private Sub Artigo_Click(sender As Object, e As EventArgs) Handles Artigo.Click
        SeleccionarArtigo()
        CodArtigo.Focus()
    End Sub

    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        ' Setting DialogResult closes the form when it was opened with ShowDialog. Nothing is
        ' saved.
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub CodArtigo_GotFocus(sender As Object, e As EventArgs) Handles CodArtigo.GotFocus
        CodArtigo.SelectAll()
    End Sub

    Private Sub CodArtigo_KeyDown(sender As Object, e As KeyEventArgs) Handles CodArtigo.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarArtigo()
        End If
    End Sub

    Private Sub CodArtigo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodArtigo.KeyPress
        ' Typing a dot clears the resolved article code, so LostFocus takes the typed text as the
        ' new code instead of keeping the old Tag.
        If e.KeyChar = "." Then
            CodArtigo.Tag = ""
        End If
    End Sub

    Private Sub CodArtigo_KeyUp(sender As Object, e As KeyEventArgs) Handles CodArtigo.KeyUp
        ' A dot is added only when the caret is at the end of the text. Back, Left and Right are
        ' ignored, so deleting or stepping past a dot never puts it back. Example with NClasse 2:
        ' after the second character the caret is at 2 and the length is 2, so a dot is appended
        ' and the caret moved after it.
        If Propriedades.PontosAutoCodArtigo = True Then
            If (e.KeyCode <> Keys.Back) And (e.KeyCode <> Keys.Left) And (e.KeyCode <> Keys.Right) Then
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
        End If
    End Sub

    Private Sub CodArtigo_LostFocus(sender As Object, e As EventArgs) Handles CodArtigo.LostFocus
        ' Turns the typed text into CodArtigo.Tag before loading. Empty text clears the Tag. Text
        ' that no longer starts with the current Tag replaces it. A Tag that is still a prefix of
        ' the text is kept, and CarregarArtigo reloads from it and rewrites the text. A Nothing
        ' Tag compares equal to an empty string, so it takes the last branch.
        If CodArtigo.Text = "" Then
            CodArtigo.Tag = ""
        Else
            If CodArtigo.Tag <> "" Then
                If CodArtigo.Text.StartsWith(CodArtigo.Tag) = False Then
                    CodArtigo.Tag = CodArtigo.Text
                End If
            Else
                CodArtigo.Tag = CodArtigo.Text
            End If
        End If
        CarregarArtigo()
    End Sub

    Private Sub CodArtigo_TextChanged(sender As Object, e As EventArgs) Handles CodArtigo.TextChanged
        ' A user edit enables Aplicar. Once the text stops beginning with the resolved code, that
        ' code is dropped so LostFocus will adopt the new text.
        If Alterar = True Then
            Aplicar.Enabled = True
            If CodArtigo.Tag IsNot Nothing Then
                If CodArtigo.Text.StartsWith(CodArtigo.Tag) = False Then
                    CodArtigo.Tag = ""
                End If
            End If
        End If
    End Sub

    Private Sub CodLote_GotFocus(sender As Object, e As EventArgs) Handles CodLote.GotFocus, CustoArtigo.GotFocus, QtdArtigo.GotFocus
        ' Shared by the lot, cost and quantity boxes. The sender is cast to TextBox, so only
        ' TextBox controls may be wired to this handler.
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodLote_TextChanged(sender As Object, e As EventArgs) Handles CodLote.TextChanged
        If Alterar = True Then
            Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' One handler serves both date controls. Only changes made while Alterar is True count as
    ''' pending.
    ''' </summary>
    Private Sub DataLoteCri_DateValueChanged() Handles DataLoteCri.DateValueChanged, DataLoteVal.DateValueChanged
        If Alterar = True Then
            Aplicar.Enabled = True
        End If
    End Sub

    Private Sub LVMovimentos_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVMovimentos.ColumnClick
        ' Each column chooses the sorter's comparison mode. Column 0 compares as dates, columns 1
        ' and 2 as text, and columns 3 to 6 as numbers.
        Select Case e.Column
            Case 0              ' Data
                CSMovimentos.Data = True
                CSMovimentos.Numeric = False
            Case 1              ' Tipo de Movimento
                CSMovimentos.Data = False
                CSMovimentos.Numeric = False
            Case 2              ' Documento
                CSMovimentos.Data = False
                CSMovimentos.Numeric = False
            Case 3              ' Requisição
                CSMovimentos.Data = False
                CSMovimentos.Numeric = True
            Case 4              ' Quantidades
                CSMovimentos.Data = False
                CSMovimentos.Numeric = True
            Case 5              ' Quantidade Total
                CSMovimentos.Data = False
                CSMovimentos.Numeric = True
            Case 6              ' Custo Total
                CSMovimentos.Data = False
                CSMovimentos.Numeric = True
        End Select

        ' Clicking the current sort column flips its direction; any other column starts ascending.
        ' Example: starting from column 0, two clicks on column 4 sort by it ascending and then
        ' descending.
        If e.Column = CSMovimentos.SortColumn Then
            'Reverse the current sort direction for this column.
            CSMovimentos.Order = If(CSMovimentos.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            'Set the column number that is to be sorted; default to ascending.
            CSMovimentos.SortColumn = e.Column
            CSMovimentos.Order = SortOrder.Ascending
        End If

        'Perform the sort with these new sort options.
        With LVMovimentos
            ' The sorter is reassigned before Sort so the list applies the new column and order.
            ' SetSortIcon then marks that column's header with the direction.
            .ListViewItemSorter = CSMovimentos
            .Sort()
            LVMovimentos.SetSortIcon(CSMovimentos.SortColumn, CSMovimentos.Order)
        End With
    End Sub

    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click
        ' Boton decides whether the move happens. With pending changes the user is asked first:
        ' Cancel stays on the current row, No discards the change and moves, and Yes moves only if
        ' the licence check, the access check and GravarLote all pass.
        Dim Boton As Boolean = True

        ' On the first row the button only beeps.
        If Reg <> 0 Then

            '[ Aplicar muda de Registo - Abortou? ]
            If Aplicar.Enabled = True Then
                ' OR-ing AbortRetryIgnore (2) with YesNoCancel (3) gives 3, which is the
                ' YesNoCancel button set. That matches the Yes, No and Cancel results handled
                ' below.
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, Funções.LoadString("F0020"))

                    '[ Aplicar = Cancelar ]
                    Case MsgBoxResult.Cancel
                        Boton = False

                        '[ Aplicar = Ignorar ]
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        Boton = True

                        '[ Aplicar = Sim ]
                    Case MsgBoxResult.Yes
                        Boton = False
                        If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "MAT015", True) = True Then
                                If GravarLote() = True Then
                                    Aplicar.Enabled = False
                                    Boton = True
                                End If
                            End If
                        End If
                End Select
            End If

            If Boton = True Then
                ' The new row's keys are read from the parent list. In AbrirLote both the article
                ' and the lot are read, and LerLote reloads the form. The parent row is also
                ' selected and scrolled into view so the caller's list follows the form.
                Reg = 0

                If Me.Tag = "AbrirLote" Then
                    With Lotes.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodArtigo.Tag = .Text
                        CodLote.Tag = .SubItems(1).Text
                        LerLote()
                    End With
                End If

                ' Param2 rows carry only the lot, so CodArtigo.Tag keeps the article that
                ' AbrirLoteParam set.
                If Me.Tag = "AbrirLoteParam" Then
                    With Param2.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodLote.Tag = .Text
                        LerLote()
                    End With
                End If

                ' The counter is one-based: Reg 0 of 5 rows shows "1 / 5".
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click
        Dim Boton As Boolean = True

        ' TotalReg - 1 is the last index, and the button beeps there. The prompt and save flow
        ' match MoveFirst_Click.
        If Reg <> TotalReg - 1 Then

            '[ Aplicar muda de Registo - Abortou? ]
            If Aplicar.Enabled = True Then
                ' Same Yes, No and Cancel prompt as in MoveFirst_Click, with the same outcomes.
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    '[ Aplicar = Cancelar ]
                    Case MsgBoxResult.Cancel
                        Boton = False

                        '[ Aplicar = Ignorar ]
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        Boton = True

                        '[ Aplicar = Sim ]
                    Case MsgBoxResult.Yes
                        Boton = False
                        If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "MAT015", True) = True Then
                                If GravarLote() = True Then
                                    Aplicar.Enabled = False
                                    Boton = True
                                End If
                            End If
                        End If
                End Select
            End If

            If Boton = True Then
                ' Example: with 5 rows, Reg becomes 4.
                Reg = TotalReg - 1
                If Me.Tag = "AbrirLote" Then
                    With Lotes.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodArtigo.Tag = .Text
                        CodLote.Tag = .SubItems(1).Text
                        LerLote()
                    End With
                End If

                If Me.Tag = "AbrirLoteParam" Then
                    With Param2.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodLote.Tag = .Text
                        LerLote()
                    End With
                End If

                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click
        Dim Boton As Boolean = True

        ' Stepping forward is allowed only below the last index, which keeps Reg + 1 inside the
        ' parent list.
        If Reg <> TotalReg - 1 Then

            '[ Aplicar muda de Registo - Abortou? ]
            If Aplicar.Enabled = True Then
                ' Same prompt and outcomes as in MoveFirst_Click.
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, Funções.LoadString("F0020"))

                    '[ Aplicar = Cancelar ]
                    Case MsgBoxResult.Cancel
                        Boton = False

                        '[ Aplicar = Ignorar ]
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        Boton = True

                        '[ Aplicar = Sim ]
                    Case MsgBoxResult.Yes
                        Boton = False
                        If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "MAT015", True) = True Then
                                If GravarLote() = True Then
                                    Aplicar.Enabled = False
                                    Boton = True
                                End If
                            End If
                        End If
                End Select
            End If

            If Boton = True Then
                ' Reg is an index into the parent list counted when the form opened, so it stays
                ' valid only while that list keeps its rows and their order.
                Reg += 1
                If Me.Tag = "AbrirLote" Then
                    With Lotes.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodArtigo.Tag = .Text
                        CodLote.Tag = .SubItems(1).Text
                        LerLote()
                    End With
                End If

                If Me.Tag = "AbrirLoteParam" Then
                    With Param2.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodLote.Tag = .Text
                        LerLote()
                    End With
                End If

                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click
        Dim Boton As Boolean = True

        ' Stepping back is allowed only above index 0, which keeps Reg - 1 inside the parent list.
        If Reg <> 0 Then

            '[ Aplicar muda de Registo - Abortou? ]
            If Aplicar.Enabled = True Then
                ' Same prompt and outcomes as in MoveFirst_Click.
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, Funções.LoadString("F0020"))

                    '[ Aplicar = Cancelar ]
                    Case MsgBoxResult.Cancel
                        Boton = False

                        '[ Aplicar = Ignorar ]
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        Boton = True

                        '[ Aplicar = Sim ]
                    Case MsgBoxResult.Yes
                        Boton = False
                        If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "MAT015", True) = True Then
                                If GravarLote() = True Then
                                    Aplicar.Enabled = False
                                    Boton = True
                                End If
                            End If
                        End If
                End Select
            End If

            If Boton = True Then
                ' The new row is read with the same per-mode steps as the other move buttons.
                Reg -= 1
                If Me.Tag = "AbrirLote" Then
                    With Lotes.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodArtigo.Tag = .Text
                        CodLote.Tag = .SubItems(1).Text
                        LerLote()
                    End With
                End If

                If Me.Tag = "AbrirLoteParam" Then
                    With Param2.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodLote.Tag = .Text
                        LerLote()
                    End With
                End If

                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click

        ' With pending changes, OK saves first and closes only if the save succeeds. With none, it
        ' just closes. The licence and access checks run in both cases, and a failed check leaves
        ' the form open.
        If Me.Tag = "AbrirLote" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT015", True) = True Then
                    If Aplicar.Enabled = True Then
                        If GravarLote() = True Then
                            DialogResult = Windows.Forms.DialogResult.OK
                        End If
                    Else
                        DialogResult = Windows.Forms.DialogResult.OK
                    End If
                End If
            End If
        End If

        If Me.Tag = "AbrirLoteParam" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT015", True) = True Then
                    If Aplicar.Enabled = True Then
                        If GravarLote() = True Then
                            DialogResult = Windows.Forms.DialogResult.OK
                        End If
                    Else
                        DialogResult = Windows.Forms.DialogResult.OK
                    End If
                End If
            End If
        End If

        ' The insert modes always attempt an insert on OK, so an untouched form fails validation
        ' and stays open.
        If Me.Tag = "IncluirLote" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT015", True) = True Then
                    If IncluirLote() = True Then
                        DialogResult = Windows.Forms.DialogResult.OK
                    End If
                End If
            End If
        End If

        If Me.Tag = "IncluirLoteParam" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT015", True) = True Then
                    If IncluirLote() = True Then
                        DialogResult = Windows.Forms.DialogResult.OK
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub UndArtigo_Paint(sender As Object, e As PaintEventArgs) Handles UndArtigo.Paint
        ' Width - 1 and Height - 1 keep the right and bottom edges of the one-pixel border inside
        ' the control, because DrawRectangle draws one pixel beyond the given width and height.
        ' The sender is late-bound here, so Width and Height are resolved at run time.
        Dim BordaComponente = New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, BordaComponente)
    End Sub

#End Region

#Region " Procedimentos Públicos "

    Public Sub AbrirLote()

        ' A row must be selected in Lotes.ListView, because SelectedItems(0) fails otherwise. The
        ' row text is the article code and SubItems(1) is the lot; both go into the Tags that
        ' LerLote queries.
        With Lotes.ListView
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count

            Registo.Text = (Reg + 1) & " / " & TotalReg

            CodArtigo.Tag = .SelectedItems(0).Text
            CodLote.Tag = .SelectedItems(0).SubItems(1).Text

            LerLote()
        End With
    End Sub

    Public Sub AbrirLoteParam()

        ' A row must be selected in Param2.ListView, and its text is the lot code. The article
        ' comes from Artigo.Tag, which the caller must set before Load.
        With Param2.ListView
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count

            Registo.Text = (Reg + 1) & " / " & TotalReg

            CodArtigo.Tag = Artigo.Tag
            CodLote.Tag = .SelectedItems(0).Text

            LerLote()
        End With
    End Sub

    Public Sub CarregarArtigo()

        ' The lookup key is the resolved code in CodArtigo.Tag. After
        ' Funções.CarregarArtigoArmazem handles RegArtigo for this warehouse and user, Tag and
        ' Text are rewritten from RegArtigo, so the box shows .Texto in upper case. Writing Text
        ' raises TextChanged, which enables Aplicar unless Alterar is False.
        With RegArtigo
            .CodArtigo = CodArtigo.Tag

            Funções.CarregarArtigoArmazem(RegArtigo, Armazem, Principal.Utilizador)

            CodArtigo.Tag = .CodArtigo
            CodArtigo.Text = .Texto.ToUpper
            UndArtigo.Text = .UndArtigo

            ' Inactive articles are shown in grey, not refused. ValidarDados refuses them only in
            ' IncluirLote mode.
            CodArtigo.ForeColor = If(.Inactivo = True, Color.Gray, Color.Black)
        End With
    End Sub

    ''' <summary>
    ''' Lists the movements of the current warehouse, article and lot. Items are collected in
    ''' DescLista and added with a single AddRange. The sorter is detached meanwhile so the list is
    ''' not sorted after each insertion.
    ''' </summary>
    Public Sub CarregarMovimentos()
        Dim ArmLotes As String = String.Empty
        Dim DescLista As New List(Of ListViewItem)
        Dim NomeFornecedor As String = String.Empty
        Dim NomeTabela As String = String.Empty
        Dim SQL As String

        Cursor = Cursors.WaitCursor

        With LVMovimentos
            .Items.Clear()
            .ListViewItemSorter = Nothing
        End With

        ' DoEvents lets the cleared list and the wait cursor repaint before the query runs.
        Application.DoEvents()

        ' The literal for the consolidation flag depends on the engine: JET takes True and SQL
        ' takes 1. For any other MotorBD value the filter stays empty and unconsolidated movements
        ' are listed as well.
        If Propriedades.MotorBD = "JET" Then
            ArmLotes = "AND MovLotes.FlgCnsLid = True "
        ElseIf Propriedades.MotorBD = "SQL" Then
            ArmLotes = "AND MovLotes.FlgCnsLid = 1 "
        End If

        ' Every join is a LEFT JOIN, so a movement appears even when it has no linked record.
        ' Forneced is joined twice, as supplier and as client (Forneced_1), and Armazem twice,
        ' once per transfer warehouse. WHERE keeps a row only when any entry supplier is of type F
        ' and any client is of type C, then restricts to this warehouse, article and lot. The
        ' descending date order is overridden by CSMovimentos afterwards.
        SQL = "SELECT MovLotes.UltMovMto, MovLotes.CodMovMto, MovLotes.DatMovMto, MovLotes.QtdMovMto, MovLotes.QtdTotArt, Entradas.CodEntrda, Entradas.DscEntrda, Entradas.CodForNcd, Forneced.NomFtsFcd, Forneced_1.NomFtsFcd, Cadap.CodOrdClb, Calibra.DscOrdClb, Cadap.CodObjeto, Objectos.DscObjeto, Cadap.FlgTipEnt, Cadap.CodCenCst, " & DscParam.DscCentroCusto(Idioma) & ", Cadap.CodCliNte, Inventario.CodInvTar, Inventario.DscInvTar, Transferencias.CodTrfcia, Transferencias.DscTrfcia, Transferencias.CodArz01_, Transferencias.CodArz02_, Armazem.DscArmaze, Armazem_1.DscArmaze AS DscArz01_, MovLotes.CstMovMto, MovLotes.CstTotArt " &
              "FROM (((((((((((MovLotes LEFT JOIN Entradas ON MovLotes.UltEntrda = Entradas.UltEntrda) LEFT JOIN Cadap ON MovLotes.UltAptReg = Cadap.UltAptReg) LEFT JOIN Forneced ON Entradas.CodForNcd = Forneced.CodForNcd) LEFT JOIN Forneced AS Forneced_1 ON Cadap.CodCliNte = Forneced_1.CodForNcd) LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON Cadap.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Inventario ON MovLotes.UltInvTar = Inventario.UltInvTar) LEFT JOIN Transferencias ON MovLotes.UltTrfcia = Transferencias.UltTrfcia) LEFT JOIN Armazem ON Transferencias.CodArz02_ = Armazem.CodArmaze) LEFT JOIN Armazem AS Armazem_1 ON Transferencias.CodArz01_ = Armazem_1.CodArmaze) " &
              "WHERE (Entradas.CodForNcd IS NULL OR Entradas.CodForNcd = '' OR (Entradas.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) " &
                "AND (Cadap.CodCliNte IS NULL OR Cadap.CodCliNte = '' OR (Cadap.CodCliNte <> '' AND Forneced_1.CodTipEnt = 'C')) " &
                "AND MovLotes.CodArmaze = '" & Funções.FixString(Armazem) & "' " &
                "AND MovLotes.CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "' " &
                "AND MovLotes.CodLotArt = '" & Funções.FixString(CodLote.Tag) & "' " &
                  ArmLotes &
              "ORDER BY MovLotes.DatMovMto DESC"

        '[ Carrega Movimentos ]
        Using DsMovimentos As DataSet = Funções.BDSelect(SQL)
            With DsMovimentos
                ' An empty result skips straight to Clear, which leaves the list empty.
                If .Tables.Count <> 0 Then
                    If .Tables(0).Rows.Count <> 0 Then

                        ' The two NomFtsFcd fields, supplier from Forneced and client from
                        ' Forneced_1, are looked up by different column names depending on the
                        ' engine. Under SQL the supplier keeps the plain "NomFtsFcd" and the
                        ' DataTable names the second, client column "NomFtsFcd1".
                        If Propriedades.MotorBD = "JET" Then
                            NomeTabela = "Forneced_1.NomFtsFcd"
                            NomeFornecedor = "Forneced.NomFtsFcd"
                        ElseIf Propriedades.MotorBD = "SQL" Then
                            NomeTabela = "NomFtsFcd1"
                            NomeFornecedor = "NomFtsFcd"
                        End If

                        ' The Try covers the whole loop and the AddRange. An exception on any row
                        ' therefore shows the error dialog and adds none of the rows built so far.
                        Try
                            For Each Rec As DataRow In .Tables(0).Rows
                                With DescLista
                                    Dim LinhasDesc = New ListViewItem
                                    Dim DescMovimento As String = ""

                                    '[ Data ]
                                    LinhasDesc.Tag = If(Rec.IsNull("UltMovMto") = False, Rec("UltMovMto"), -1)
                                    ' The date is shown in the configured format plus hours and
                                    ' minutes, and a null date gives empty text. The item's Tag
                                    ' holds UltMovMto, or -1 when it is null.
                                    LinhasDesc.Text = If(Rec.IsNull("DatMovMto") = True, "", CDate(Rec("DatMovMto")).ToString(Propriedades.DateFormat & " HH:mm"))

                                    With LinhasDesc
                                        '[ Descrição ]
                                        DescMovimento = ""

                                        '[ Estado Vendido ]
                                        If Rec.IsNull("CodMovMto") = False Then
                                            If Rec("CodMovMto").ToString.ToUpper = "A" Then
                                                .ImageIndex = 4                                                         ' Devolver
                                                .SubItems.Add(Funções.LoadString("F2134"))                              ' Anulação de Venda
                                                ' Description parts are joined with " / " only when
                                                ' something precedes them. A name is added after " -
                                                ' " only when it is present. Example: order X1 named
                                                ' D plus object O2 with no name gives "X1 - D / O2".
                                                If Rec.IsNull("CodOrdClb") = False AndAlso Rec("CodOrdClb") <> "" Then
                                                    DescMovimento = Rec("CodOrdClb") & If(Rec.IsNull("DscOrdClb") = False AndAlso Rec("DscOrdClb") <> "", " - " & Rec("DscOrdClb"), "")
                                                End If

                                                If Rec.IsNull("CodObjeto") = False AndAlso Rec("CodObjeto") <> "" Then
                                                    DescMovimento &= If(DescMovimento <> "", " / ", "") & Rec("CodObjeto") & If(Rec.IsNull("DscObjeto") = False AndAlso Rec("DscObjeto") <> "", " - " & Rec("DscObjeto"), "")
                                                End If

                                                '[ Cliente / Centro de Custo ]
                                                If Rec.IsNull("FlgTipEnt") = False AndAlso Rec("FlgTipEnt").ToString.ToUpper = "I" Then
                                                    If Rec.IsNull("CodCenCst") = False AndAlso Rec("CodCenCst") <> "" Then
                                                        DescMovimento &= If(DescMovimento <> "", " / ", "") & Rec("CodCenCst") & DscParam.DscCentroCusto(Rec, Idioma, True)
                                                    End If
                                                ElseIf Rec.IsNull("FlgTipEnt") = False AndAlso Rec("FlgTipEnt").ToString.ToUpper = "E" Then
                                                    If Rec.IsNull("CodCliNte") = False AndAlso Rec("CodCliNte") <> "" Then
                                                        DescMovimento &= If(DescMovimento <> "", " / ", "") & Rec("CodCliNte") & If(Rec.IsNull(NomeTabela) = False AndAlso Rec(NomeTabela) <> "", " - " & Rec(NomeTabela), "")
                                                    End If
                                                End If

                                                '[ Estado Comprado ]
                                            ElseIf Rec("CodMovMto").ToString.ToUpper = "E" Then
                                                ' Entry rows describe the entry document. The
                                                ' supplier is appended only when an entry code
                                                ' exists, and its name is read from the
                                                ' NomeFornecedor column.
                                                .ImageIndex = 0                                                         ' Entradas
                                                .SubItems.Add(Funções.LoadString("F1979"))                              ' Entrada
                                                If Rec.IsNull("CodEntrda") = False AndAlso Rec("CodEntrda") <> "" Then
                                                    DescMovimento = Rec("CodEntrda") & If(Rec.IsNull("DscEntrda") = False AndAlso Rec("DscEntrda") <> "", " - " & Rec("DscEntrda"), "")
                                                    If Rec.IsNull("CodForNcd") = False AndAlso Rec("CodForNcd") <> "" Then
                                                        DescMovimento &= If(DescMovimento <> "", " / ", "") & Rec("CodForNcd") & If(Rec.IsNull(NomeFornecedor) = False AndAlso Rec(NomeFornecedor) <> "", " - " & Rec(NomeFornecedor), "")
                                                    End If
                                                End If

                                                '[ Estado Devolvido ]
                                            ElseIf Rec("CodMovMto").ToString.ToUpper = "F" Then
                                                ' Reversed entries use the same description rules as
                                                ' entries.
                                                .ImageIndex = 4                                                         ' Devolver
                                                .SubItems.Add(Funções.LoadString("F2135"))                              ' Anulação de Compra
                                                If Rec.IsNull("CodEntrda") = False AndAlso Rec("CodEntrda") <> "" Then
                                                    DescMovimento = Rec("CodEntrda") & If(Rec.IsNull("DscEntrda") = False AndAlso Rec("DscEntrda") <> "", " - " & Rec("DscEntrda"), "")
                                                    If Rec.IsNull("CodForNcd") = False AndAlso Rec("CodForNcd") <> "" Then
                                                        DescMovimento &= If(DescMovimento <> "", " / ", "") & Rec("CodForNcd") & If(Rec.IsNull(NomeFornecedor) = False AndAlso Rec(NomeFornecedor) <> "", " - " & Rec(NomeFornecedor), "")
                                                    End If
                                                End If

                                                '[ Estado Inventário ]
                                            ElseIf Rec("CodMovMto").ToString.ToUpper = "I" Then
                                                .ImageIndex = 3                                                         ' Inventário
                                                .SubItems.Add(Funções.LoadString("F2045"))                              ' Inventário
                                                If Rec.IsNull("CodInvTar") = False AndAlso Rec("CodInvTar") <> "" Then
                                                    ' Inventory rows show only the inventory code and
                                                    ' its description.
                                                    DescMovimento = Rec("CodInvTar") & If(Rec.IsNull("DscInvTar") = False AndAlso Rec("DscInvTar") <> "", " - " & Rec("DscInvTar"), "")
                                                End If

                                                '[ Estado Saídas ]
                                            ElseIf Rec("CodMovMto").ToString.ToUpper = "S" Then
                                                ' Exit rows are described exactly like type A
                                                ' reversals: order, object, then cost centre or
                                                ' client.
                                                .ImageIndex = 1                                                         ' Saídas
                                                .SubItems.Add(Funções.LoadString("F1983"))                              ' Saída
                                                If Rec.IsNull("CodOrdClb") = False AndAlso Rec("CodOrdClb") <> "" Then
                                                    DescMovimento = Rec("CodOrdClb") & If(Rec.IsNull("DscOrdClb") = False AndAlso Rec("DscOrdClb") <> "", " - " & Rec("DscOrdClb"), "")
                                                End If

                                                If Rec.IsNull("CodObjeto") = False AndAlso Rec("CodObjeto") <> "" Then
                                                    DescMovimento &= If(DescMovimento <> "", " / ", "") & Rec("CodObjeto") & If(Rec.IsNull("DscObjeto") = False AndAlso Rec("DscObjeto") <> "", " - " & Rec("DscObjeto"), "")
                                                End If

                                                '[ Cliente / Centro de Custo ]
                                                If Rec.IsNull("FlgTipEnt") = False AndAlso Rec("FlgTipEnt").ToString.ToUpper = "I" Then
                                                    If Rec.IsNull("CodCenCst") = False AndAlso Rec("CodCenCst") <> "" Then
                                                        DescMovimento &= If(DescMovimento <> "", " / ", "") & Rec("CodCenCst") & DscParam.DscCentroCusto(Rec, Idioma, True)
                                                    End If
                                                ElseIf Rec.IsNull("FlgTipEnt") = False AndAlso Rec("FlgTipEnt").ToString.ToUpper = "E" Then
                                                    If Rec.IsNull("CodCliNte") = False AndAlso Rec("CodCliNte") <> "" Then
                                                        DescMovimento &= If(DescMovimento <> "", " / ", "") & Rec("CodCliNte") & If(Rec.IsNull(NomeTabela) = False AndAlso Rec(NomeTabela) <> "", " - " & Rec(NomeTabela), "")
                                                    End If
                                                End If

                                                '[ Estado Transferencia ]
                                            ElseIf Rec("CodMovMto").ToString.ToUpper = "T" Then
                                                .ImageIndex = 2                                                         ' Transferencias
                                                .SubItems.Add(Funções.LoadString("F2090"))                              ' Transferencia de armazém
                                                If Rec.IsNull("CodTrfcia") = False AndAlso Rec("CodTrfcia") <> "" Then
                                                    DescMovimento = Rec("CodTrfcia") & If(Rec.IsNull("DscTrfcia") = False AndAlso Rec("DscTrfcia") <> "", " - " & Rec("DscTrfcia"), "")
                                                    ' For transfers, a non-negative quantity shows
                                                    ' warehouse CodArz01_ with DscArz01_, and a negative
                                                    ' one shows CodArz02_ with DscArmaze. A null or
                                                    ' non-numeric quantity shows only the transfer
                                                    ' document.
                                                    If Rec.IsNull("QtdMovMto") = False AndAlso IsNumeric(Rec("QtdMovMto")) = True Then
                                                        If CDbl(Rec("QtdMovMto")) >= 0 Then
                                                            If Rec.IsNull("CodArz01_") = False AndAlso Rec("CodArz01_") <> "" Then
                                                                DescMovimento &= If(DescMovimento <> "", " / ", "") & Rec("CodArz01_") & If(Rec.IsNull("DscArz01_") = False AndAlso Rec("DscArz01_") <> "", " - " & Rec("DscArz01_"), "")
                                                            End If
                                                        Else
                                                            If Rec.IsNull("CodArz02_") = False AndAlso Rec("CodArz02_") <> "" Then
                                                                DescMovimento &= If(DescMovimento <> "", " / ", "") & Rec("CodArz02_") & If(Rec.IsNull("DscArmaze") = False AndAlso Rec("DscArmaze") <> "", " - " & Rec("DscArmaze"), "")
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If

                                            ' These sub-items follow the type and description.
                                            ' Null values show as 0. Quantities go through
                                            ' ToDecimal, and costs use three decimals, so 1234.5
                                            ' displays as 1,234.500 under a culture that groups
                                            ' with commas.
                                            .SubItems.Add(DescMovimento)                                                                    ' Descrição
                                            .SubItems.Add((If(Rec.IsNull("QtdMovMto") = False, CDbl(Rec("QtdMovMto")), 0)).ToDecimal)       ' Quantidade
                                            .SubItems.Add((If(Rec.IsNull("CstMovMto") = False, CDbl(Rec("CstMovMto")), 0)).ToString("#,##0.000")) ' Custo
                                            .SubItems.Add((If(Rec.IsNull("QtdTotArt") = False, CDbl(Rec("QtdTotArt")), 0)).ToDecimal)       ' Quantidade Total
                                            .SubItems.Add((If(Rec.IsNull("CstTotArt") = False, CDbl(Rec("CstTotArt")), 0)).ToString("#,##0.000")) ' Custo Total

                                            DescLista.Add(LinhasDesc)
                                        End If
                                    End With
                                End With
                            Next

                            LVMovimentos.Items.AddRange(DescLista.ToArray)
                        Catch ex As Exception
                            With New ObsaRen.Erro
                                .Produto = Principal.Produto
                                .CodErro.Text = ex.Message
                                .ShowDialog()
                            End With
                        End Try
                    End If
                End If
                ' Clearing empties the dataset's tables before Using disposes it.
                .Clear()
            End With
        End Using

        With LVMovimentos
            ' The sorter is reattached and applied so the list follows the column and direction
            ' the user last chose. The first row is then selected and scrolled into view.
            .ListViewItemSorter = CSMovimentos
            .Sort()

            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If

            .Select()
            .Focus()
        End With

        Funções.RedimListView(LVMovimentos)

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Updates only the creation and expiry dates of the Lotes row keyed by warehouse, article Tag
    ''' and lot text; stock and cost are not written. Param(1) declares two elements, indexes 0 and
    ''' 1. Returns True only when both validation and the update succeed.
    ''' </summary>
    Public Function GravarLote() As Boolean
        Dim Param(1) As ObsaRen.Functions.Param

        If ValidarDados() = True Then
            Param(0).Campo = "DatCriLot"                            ' Data de Criação do Lote
            Param(0).Tipo = DbType.DateTime
            Param(0).Valor = DataLoteCri.DateValue

            Param(1).Campo = "DatValLot"                            ' Data de Validade do Lote
            Param(1).Tipo = DbType.DateTime
            ' ValidarDados accepts an empty expiry, so this parameter may carry an empty string.
            Param(1).Valor = DataLoteVal.DateValue

            ' CodLote.Text is the key here. In the Abrir modes the lot box is disabled and LerLote
            ' filled it from CodLote.Tag, so it holds the stored code.
            If Funções.BDActualizar("Lotes", Param, "CodArmaze = '" & Funções.FixString(Armazem) & "' AND " &
                                                    "CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "' AND " &
                                                    "CodLotArt = '" & Funções.FixString(CodLote.Text) & "'") = True Then

                ' The saved expiry is mirrored into the open parent row: SubItems(2) in the Lotes
                ' layout and SubItems(1) in the Param2 layout. An empty or unparsable date shows
                ' blank.
                If Me.Tag = "AbrirLote" Then
                    With Lotes.ListView.Items(Reg)
                        .SubItems(2).Text = If(IsDate(DataLoteVal.DateValue) = True, CDate(DataLoteVal.DateValue).ToString(Propriedades.DateFormat), "")
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                If Me.Tag = "AbrirLoteParam" Then
                    With Param2.ListView.Items(Reg)
                        .SubItems(1).Text = If(IsDate(DataLoteVal.DateValue) = True, CDate(DataLoteVal.DateValue).ToString(Propriedades.DateFormat), "")
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Inserts a Lotes row with seven fields; Param(6) gives indexes 0 to 6. It then appends a
    ''' matching row to the current mode's parent list. Stock and average cost come from the
    ''' formatted text of QtdArtigo and CustoArtigo, which start at zero in the insert modes.
    ''' </summary>
    Public Function IncluirLote() As Boolean
        Dim Param(6) As ObsaRen.Functions.Param

        If ValidarDados() = True Then
            Param(0).Campo = "CodArmaze"
            Param(0).Tipo = DbType.String
            Param(0).Valor = Armazem

            Param(1).Campo = "CodArtigo"
            Param(1).Tipo = DbType.String
            Param(1).Valor = CodArtigo.Tag

            Param(2).Campo = "CodLotArt"                            ' Código de Lote sem a data
            Param(2).Tipo = DbType.String
            Param(2).Valor = CodLote.Text

            Param(3).Campo = "DatCriLot"                            ' Data de Criação do Lote
            Param(3).Tipo = DbType.DateTime
            Param(3).Valor = DataLoteCri.DateValue

            Param(4).Campo = "DatValLot"                            ' Data de Validade do Lote
            Param(4).Tipo = DbType.DateTime
            Param(4).Valor = DataLoteVal.DateValue

            Param(5).Campo = "SldExsArt"
            Param(5).Tipo = DbType.Double
            Param(5).Valor = QtdArtigo.Text

            Param(6).Campo = "CstMedArt"
            Param(6).Tipo = DbType.Double
            Param(6).Valor = CustoArtigo.Text

            ' The parent list is updated only after BDInserir reports success, so a failed insert
            ' leaves it unchanged.
            If Funções.BDInserir("Lotes", Param) = True Then

                If Me.Tag = "IncluirLote" Then
                    ' The new row follows the Lotes.ListView layout: article, lot, expiry, stock,
                    ' unit and cost. Items.Add returns the added item, which is then selected and
                    ' scrolled into view.
                    Dim NovoLote As New ListViewItem With {.Text = CodArtigo.Tag}
                    With NovoLote
                        .SubItems.Add(CodLote.Text.Trim)
                        .SubItems.Add(If(IsDate(DataLoteVal.DateValue) = True, CDate(DataLoteVal.DateValue).ToString(Propriedades.DateFormat), ""))
                        .SubItems.Add(QtdArtigo.Text)
                        .SubItems.Add(UndArtigo.Text)
                        .SubItems.Add(CustoArtigo.Text)
                    End With
                    NovoLote = Lotes.ListView.Items.Add(NovoLote)
                    If NovoLote IsNot Nothing Then
                        With NovoLote
                            .Selected = True
                            .Focused = True
                            .EnsureVisible()
                        End With
                    End If
                End If

                If Me.Tag = "IncluirLoteParam" Then
                    ' Param2 rows have no article column, so the lot code becomes the item text.
                    Dim NovoLoteParam As New ListViewItem With {.Text = CodLote.Text.Trim}
                    With NovoLoteParam
                        .SubItems.Add(If(IsDate(DataLoteVal.DateValue) = True, CDate(DataLoteVal.DateValue).ToString(Propriedades.DateFormat), ""))
                        .SubItems.Add(QtdArtigo.Text)
                        .SubItems.Add(UndArtigo.Text)
                        .SubItems.Add(CustoArtigo.Text)
                    End With
                    NovoLoteParam = Param2.ListView.Items.Add(NovoLoteParam)
                    If NovoLoteParam IsNot Nothing Then
                        With NovoLoteParam
                            .Selected = True
                            .Focused = True
                            .EnsureVisible()
                        End With
                    End If
                End If

                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Alterar stays False for the whole load so the filled controls do not count as user edits. If
    ''' no Lotes row matches, the fields keep their previous values, but the movement list is still
    ''' reloaded for the new keys.
    ''' </summary>
    Public Sub LerLote()
        Dim SQL As String = String.Empty

        Alterar = False

        ' The lot row is looked up by the two Tags, not by the visible texts.
        SQL = "SELECT DatCriLot, DatValLot, SldExsArt, CstMedArt " &
              "FROM Lotes " &
              "WHERE CodArmaze = '" & Funções.FixString(Armazem) & "' " &
                "AND CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "' " &
                "AND CodLotArt = '" & Funções.FixString(CodLote.Tag) & "'"

        Using DsLote As DataSet = Funções.BDSelect(SQL)
            With DsLote
                If .Tables.Count <> 0 Then
                    If .Tables(0).Rows.Count <> 0 Then
                        Try
                            With .Tables(0).Rows(0)
                                ' CarregarArtigo runs inside the row block, so the article is
                                ' reloaded only when the lot exists. Null dates show blank, and
                                ' null stock or cost shows 0.
                                CarregarArtigo()
                                CodLote.Text = CodLote.Tag
                                DataLoteCri.DateValue = If(.IsNull("DatCriLot") = False, CDate(.Item("DatCriLot")).ToString(Propriedades.DateFormat), "")
                                DataLoteVal.DateValue = If(.IsNull("DatValLot") = False, CDate(.Item("DatValLot")).ToString(Propriedades.DateFormat), "")
                                QtdArtigo.Text = (If(.IsNull("SldExsArt") = False, CDbl(.Item("SldExsArt")), 0)).ToDecimal
                                CustoArtigo.Text = (If(.IsNull("CstMedArt") = False, CDbl(.Item("CstMedArt")), 0)).ToString("#,##0.000")
                            End With
                        Catch ex As Exception
                            With New ObsaRen.Erro
                                .Produto = Principal.Produto
                                .CodErro.Text = ex.Message
                                .ShowDialog()
                            End With
                        End Try
                    End If
                End If
                .Clear()
            End With
        End Using

        ' Movements are reloaded even when the lot row was missing or failed to load.
        CarregarMovimentos()

        Alterar = True
    End Sub

    Public Sub SeleccionarArtigo()

        ' Configures the selector shared through Principal: limited to this warehouse, warehouse
        ' choice off, a single article, and CodigoOT and CódigoObjecto emptied. The article is
        ' reloaded only if the dialog returns OK.
        With Principal.SelArtigosArmazem
            .Armazem = Armazem
            .SelArmazem = False
            .MultiArtigos = False
            .CodigoOT = ""
            .CódigoObjecto = ""
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' ObjPrincipal tells which list the choice came from. An LVParam row carries the
                ' code in its Tag, and an LVSubstitutos row in its Text. Any other value leaves
                ' CodArtigo.Tag unchanged before the reload.
                If .ObjPrincipal = .LVParam.Name Then
                    CodArtigo.Tag = .LVParam.SelectedItems(0).Tag
                ElseIf .ObjPrincipal = .LVSubstitutos.Name Then
                    CodArtigo.Tag = .LVSubstitutos.SelectedItems(0).Text
                End If
                CarregarArtigo()
            End If
        End With
    End Sub

    ''' <summary>
    ''' The checks run in order and stop at the first failure, which shows a message and focuses the
    ''' offending control. The order is: article present; active and lot-controlled (IncluirLote
    ''' only); lot code; no duplicate lot (insert modes only); valid creation date; optional expiry
    ''' not before creation.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        ' The placeholder text <--> counts as no article selected.
        If CodArtigo.Text.Trim = String.Empty Or
           CodArtigo.Text.Trim = "<-->" Then
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))      'Para continuar tem de efectuar uma selecção válida do artigo.
            CodArtigo.Focus()
            Return False
        ElseIf Me.Tag = "IncluirLote" And RegArtigo.Inactivo = True Then
            MsgBox(Funções.LoadString("F3064"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CodArtigo.Focus()
            Return False
        ElseIf Me.Tag = "IncluirLote" And RegArtigo.Lotes = False Then
            MsgBox(Funções.LoadString("F3375"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))        ' O artigo não é controlado por lotes.
            CodArtigo.Focus()
            Return False
        ElseIf CodLote.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F3376"), MsgBoxStyle.Information, Funções.LoadString("F0020"))        ' Para continuar tem de registar um código de lote válido.
            CodLote.Focus()
            Return False
        Else
            ' Duplicate check for inserts only: an existing Lotes row with the same warehouse,
            ' article and lot code blocks the insert. The dataset is cleared on both paths before
            ' the method leaves the block.
            If Me.Tag = "IncluirLote" Or Me.Tag = "IncluirLoteParam" Then
                Dim SQL As String = String.Empty
                SQL = "SELECT CodLotArt " &
                      "FROM Lotes " &
                      "WHERE CodArmaze = '" & Funções.FixString(Armazem) & "' " &
                          "AND CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "' " &
                          "AND CodLotArt = '" & Funções.FixString(CodLote.Text) & "'"

                Using DsLotes As DataSet = Funções.BDSelect(SQL)
                    With DsLotes
                        If .Tables.Count <> 0 Then
                            If .Tables(0).Rows.Count <> 0 Then
                                MsgBox(Funções.LoadString("F3377"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))  ' Já existe um lote com o mesmo código. Por favor tente uma combinação diferente.
                                CodLote.Focus()
                                .Clear()
                                Return False
                            End If
                        End If
                        .Clear()
                    End With
                End Using
            End If

            ' An empty creation date and an unparsable one get different messages.
            If DataLoteCri.DateValue = "" Then
                MsgBox(Funções.LoadString("F3378"), MsgBoxStyle.Information, Funções.LoadString("F0020"))  ' Para continuar tem de registar uma data válida para o lote.
                DataLoteCri.Focus()
                Return False
            ElseIf Not IsDate(DataLoteCri.DateValue) Then
                MsgBox(Funções.LoadString("F3379"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))   ' A data de registada não é válida. Não foi possível continuar.
                DataLoteCri.Focus()
                Return False
            Else
                ' The expiry may be left blank. When it is given it must parse and must not fall
                ' before creation; equal dates pass because the test is strictly less-than.
                ' Example: an expiry one day before creation fails, and the same day passes.
                If DataLoteVal.DateValue <> "" Then
                    If Not IsDate(DataLoteVal.DateValue) Then
                        MsgBox(Funções.LoadString("F3380"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))   ' A data de registada não é válida. Não foi possível continuar.
                        DataLoteVal.Focus()
                        Return False
                    ElseIf CDate(DataLoteVal.DateValue) < CDate(DataLoteCri.DateValue) Then
                        MsgBox(Funções.LoadString("F3384"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))   ' Para continuar tem de registar uma data de lote de validade superior à data de criação ou deixar o campo registo em branco.
                        DataLoteVal.Focus()
                        Return False
                    End If
                End If
            End If
        End If
        ' Reached only when every check above has passed.
        Return True
    End Function

#End Region

End Class
