' Records an "other" cost entry against each work order selected in RegProjecto.LV1, and can tie
' that entry to a cost document in the Gastos table. Load copies the selected orders into LVOT,
' picks the working currency and proposes an entry code. The cost, total and VAT boxes keep their
' numeric values in Tag and their formatted text in Text, and each edit spreads the cost evenly
' over the listed orders. The document type, reference and supplier fields all lead to
' VerificarDocumentoCusto, which finds a matching Gastos row and sets CodIntDocCusto. Aplicar and
' OK both run IncluirRegisto, which reloads the orders, validates, creates the document if needed,
' inserts one Cadap row per order and writes new totals back to RegProjecto.LV1.
Imports ObsaRen
Imports WindowsControl

Public Class RegProjectoOutro

#Region "Variáveis Globais"

    ''' <summary>
    ''' Variável que indica se é para alterar os dados (_true_) ou não (_false_).
    ''' </summary>
    Dim Alterar As Boolean = True

    ''' <summary>
    ''' Stays True while DscRegisto still mirrors DscDocCusto. DscRegisto_LostFocus clears it once
    ''' the user types a different entry description, and after that loading or leaving the document
    ''' description no longer overwrites the entry description.
    ''' </summary>
    Dim AlterarTexto As Boolean = True

    ''' <summary>
    ''' Sorter shared by LVOT. Load sets its starting state to text sort on column 0, ascending, and
    ''' LVOT_ColumnClick changes its mode and direction.
    ''' </summary>
    Dim CSOT As New ListViewSorter

    ''' <summary>
    ''' Work-order rows for the project. CarregarOTS replaces it at the start of each
    ''' IncluirRegisto, ValidarDados and the insert loop read table 0, and it is cleared after a
    ''' save or on cancel.
    ''' </summary>
    Dim DSProjecto As DataSet = New DataSet

    Dim Encomendas As New Encomendas With {.Produto = Principal.Produto}

    ''' <summary>
    ''' Each helper object below is created with the current product code from Principal, and they
    ''' hold no state that this form relies on between calls.
    ''' </summary>
    Dim Funções As New Functions With {.Produto = Principal.Produto}

    Dim Licenciamento As New License With {.Produto = Principal.Produto}

    Dim Parametros As New Parametros With {.Produto = Principal.Produto}

    Dim Propriedades As New Properties With {.Produto = Principal.Produto}


    ''' <summary>
    ''' Readable code of the cost document, stored in every Cadap row. IncluirDocCusto builds it as
    ''' type and reference joined by a dash, and VerificarDocumentoCusto reads it from CodDocCst.
    ''' </summary>
    Dim CodDocumentoCusto As String = String.Empty

    ''' <summary>
    ''' -1 means the chosen document is not linked to an order. VerificarDocumentoCusto fills it
    ''' from Gastos.UltRqcEnc or GastosEnc. Any other value makes ValidarDados reject the save and
    ''' disables the supplier controls.
    ''' </summary>
    Dim CodDocCustoEncomenda As Integer = -1

    ''' <summary>
    ''' Compared with CodIntDocCusto in VerificarDocumentoCusto. When they match and CodRegistoBD is
    ''' not -1, the saved entry code is shown again instead of a newly calculated one. Load resets
    ''' both.
    ''' </summary>
    Dim CodIntDocCustoBD As String = String.Empty

    ''' <summary>
    ''' Internal id of the Cadap row being inserted, and -1 when none exists. IncluirRegisto takes a
    ''' new id for each row. The per-document branch of CalcularCodRegisto treats a row whose
    ''' UltAptReg equals this id as the current entry and reuses its code.
    ''' </summary>
    Dim CodReg As Integer = -1

    ''' <summary>
    ''' Entry code paired with CodIntDocCustoBD. -1 means there is no saved code to restore.
    ''' </summary>
    Dim CodRegistoBD As Integer = -1

    ''' <summary>
    ''' Variável do tipo _RegFornecedor_ que guarda os dados sobre os fornecedores usados em aprovisionamento da tabela _Fornecedores_.         
    ''' </summary>
    Dim RegFornecedor As Functions.Fornecedor

    ''' <summary>
    ''' Variável do tipo _RegMoeda_ que guarda os dados sobre as moedas da tabela _Moedas_.
    ''' </summary>
    Dim RegMoeda As New Parametros.Moeda

    ''' <summary>
    ''' Cached rubric. CarregarRubrica loads it again only when the code in CodRubrica.Tag changes.
    ''' </summary>
    Dim RegRubrica As New Parametros.Rubrica

    ''' <summary>
    ''' Cached document type. A TipoDocumento of 0 makes IncluirDocCusto store FixGastos as True and
    ''' write zero in every amount column.
    ''' </summary>
    Dim RegTipoDocumento As New Parametros.TipoDocumento

#End Region

#Region "Variáveis Públicas"

    ''' <summary>
    ''' Internal key of the Gastos row for this entry. An empty value means no document is matched
    ''' yet, and IncluirRegisto then creates one when cost-type tracking is on.
    ''' </summary>
    Public CodIntDocCusto As String = String.Empty

    Public CodIntEncomenda As Integer = -1

    ''' <summary>
    ''' Project id. It must be set before IncluirRegisto runs, because CarregarOTS filters
    ''' Calibra.UltPrjeto by this value.
    ''' </summary>
    Public CodIntProjecto As Integer

    Public ValorDocumento As Double = 0

#End Region


    ''' <summary>
    ''' The status images are added in order, so key "n" sits at index n. Items copied in Load keep
    ''' the ImageIndex of their source item and are drawn from this list.
    ''' </summary>
    Public Sub New()

        InitializeComponent()

        With ImageList
            .Images.Add("0", My.Resources.OTVerde)
            .Images.Add("1", My.Resources.OTAmarela)
            .Images.Add("2", My.Resources.OTVermelha)
            .Images.Add("3", My.Resources.OTEmCurso)
            .Images.Add("4", My.Resources.OTTerminada)
            .Images.Add("5", My.Resources.OTDataLimite)
            .Images.Add("6", My.Resources.ObjectoInactivo)
            .Images.Add("7", My.Resources.OTEncerrada)
        End With

    End Sub

    ''' <summary>
    ''' Prepares the dialog: currency, captions, columns, default values and a copy of the selected
    ''' work orders. It restores the caller's cursor at the end.
    ''' </summary>
    Private Sub RegProjectoOutro_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Cursor As Cursor = MyClass.Cursor

        MyClass.Cursor = Cursors.WaitCursor

        ' Currency choice: with no global currency, the configured monetary unit at rate 1. With a
        ' local currency set and different from the global one, the local currency, with its rate
        ' loaded by Parametros.CarregarMoeda. Otherwise, the global currency at rate 1.
        If Principal.MoedaGlobal = "" Then

            RegMoeda.CodMoeda = Propriedades.UnidadeMonetária

            RegMoeda.Valor = 1

        Else

            If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then

                RegMoeda.CodMoeda = Principal.MoedaLocal

                Parametros.CarregarMoeda(RegMoeda)

            Else

                RegMoeda.CodMoeda = Principal.MoedaGlobal

                RegMoeda.Valor = 1

            End If

        End If

        With Funções

            ' Captions come from resource keys through LoadString. The currency labels show the
            ' currency code instead.
            Text = Funções.LoadString("F0894")

            TBRegisto.Text = .LoadString("F0112")

            GBDocCusto.Text = .LoadString("F0041")

            DocCusto.Text = .LoadString("F0069")

            LBRefDocumento.Text = .LoadString("F0767") & ":"

            LBDscDocCusto.Text = .LoadString("F0012") & ":"

            Fornecedor.Text = .LoadString("F0013")

            LBRef01.Text = .LoadString("F0087") & ":"

            LBRef02.Text = .LoadString("F0088") & ":"

            GBItem.Text = .LoadString("F0102")

            LBCodRegisto.Text = .LoadString("F0102") & ":"

            LBDscRegisto.Text = .LoadString("F0137") & ":"

            LBData.Text = .LoadString("F0104") & ":"

            LBCusto.Text = .LoadString("F0128") & ":"

            LBMoedaCusto.Text = RegMoeda.CodMoeda

            LBIVA.Text = .LoadString("F0138") & " %:"

            LBCustoTotal.Text = .LoadString("F0672") & ":"

            LBMoedaTotal.Text = RegMoeda.CodMoeda

            Rubrica.Text = .LoadString("F0054")

            GBImputacao.Text = .LoadString("F0049")

            TBObservacoes.Text = .LoadString("F0134")

            OK.Text = .LoadString("F0075")

            Cancelar.Text = .LoadString("F0076")

            Aplicar.Text = .LoadString("F0011")

        End With

        ' With automatic numbering the code box is read-only, and its value comes only from
        ' CalcularCodRegisto.
        If Propriedades.RegOutroItemAuto = True Then

            CodRegisto.Enabled = False

        End If

        ' Under the "SQL" engine setting the entry description accepts up to 2500 characters.
        ' Otherwise the box keeps its designer limit.
        If Propriedades.MotorBD = "SQL" Then

            DscRegisto.MaxLength = 2500

        End If

        ' Fills the VAT rate list that TXIVA offers.
        Funções.CarregarIVACadap(TXIVA)

        With LVOT

            .Clear()

            ' Four columns. The heading of the third column depends on the product code. The
            ' fourth column holds each order's share of the cost and is sorted numerically in
            ' LVOT_ColumnClick.
            .Columns.Add(Funções.LoadString("F0926"), 60, HorizontalAlignment.Left)

            .Columns.Add(Funções.LoadString("F0050"), 200, HorizontalAlignment.Left)

            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then

                .Columns.Add(Funções.LoadString("F0617"), 240, HorizontalAlignment.Left)

            Else

                .Columns.Add(Funções.LoadString("F0051"), 240, HorizontalAlignment.Left)

            End If

            .Columns.Add(Funções.LoadString("F0128"), 120, HorizontalAlignment.Right)

            CSOT.Data = False

            CSOT.Numeric = False

            CSOT.SortColumn = 0

            CSOT.Order = SortOrder.Ascending

            .ListViewItemSorter = CSOT

            .Sort()
        End With

        ' The cost-document group stays enabled only when cost-type tracking is on and the licence
        ' check passes. ValidarDados runs all document checks only while this group is enabled.
        If (Not Propriedades.TipoCusto = True Or Not Licenciamento.VerificarCORC(Principal.Utilizador, False)) Then

            GBDocCusto.Enabled = False

        End If

        ' Clears the per-session codes so that CalcularCodRegisto and VerificarDocumentoCusto
        ' start with no current entry and no saved code.
        CodReg = -1

        CodIntDocCustoBD = ""

        CodRegistoBD = -1

        ' Runs before any document is chosen, so the per-document branch looks up rows for an
        ' empty document key.
        CalcularCodRegisto()

        ' When the date control has no value yet, today's date is the default.
        If String.IsNullOrEmpty(Data.DateValue) Then

            Data.DateValue = Now.Date

        End If

        ' Tag holds the raw number that the calculations read, and Text holds the formatted value
        ' shown to the user. Both start at zero.
        Custo.Tag = CDbl(0)

        Custo.Text = CDbl(0).ToDecimal

        CustoTotal.Tag = CDbl(0)

        CustoTotal.Text = CDbl(0).ToDecimal

        ' The default rubric code comes from the settings, and CarregarRubrica turns it into the
        ' displayed text.
        CodRubrica.Tag = Propriedades.RubOutros

        CarregarRubrica()

        LVOT.BeginUpdate()

        ' Copies each order selected in RegProjecto.LV1 at load time. Tag keeps the order code
        ' used later as CodOrdClb, the first two subitems are copied, and the cost column starts
        ' at zero.
        For Each R As ListViewItem In RegProjecto.LV1.SelectedItems

            Dim Item As New ListViewItem With {.Tag = R.Tag, .Text = R.Text}

            Item.SubItems.Add(R.SubItems(1).Text)

            Item.SubItems.Add(R.SubItems(2).Text)

            Item.SubItems.Add(CDbl(0).ToDecimal)

            Item.ImageIndex = R.ImageIndex

            LVOT.Items.Add(Item)

        Next

        LVOT.EndUpdate()

        ' Columns are resized after EndUpdate, so the widths fit the copied texts.
        Funções.RedimListView(LVOT)

        ' Fills the cost column with the split of the current cost, which is zero at this point.
        CalcularImputacao()

        ' Setting up the fields has already fired TextChanged handlers with Alterar True, for
        ' example through the code set by CalcularCodRegisto. Aplicar is therefore disabled again
        ' here, and it starts disabled until the user edits something.
        Aplicar.Enabled = False

        MyClass.Cursor = Cursor

    End Sub

    ''' <summary>
    ''' Saves the entry and keeps the dialog open for another one. The document fields are kept, so
    ''' the next entry goes to the same document.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click

        Me.Cursor = Cursors.WaitCursor

        ' Saving requires the "MAN017" access right. A failed check ends the handler without any
        ' other effect here.
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN017", True) = True Then

            If IncluirRegisto() = True Then

                ' Alterar is False while the fields are cleared, so these assignments do not
                ' enable Aplicar. It becomes True again only after Aplicar has been disabled.
                Alterar = False

                CodReg = -1

                If Propriedades.RegOutroItemAuto = True Then

                    CalcularCodRegisto()

                Else

                    CodRegisto.Text = ""

                End If

                ' The next entry starts with the document description again.
                DscRegisto.Text = DscDocCusto.Text

                Custo.Tag = 0

                Custo.Text = CDbl(0).ToDecimal

                CustoTotal.Tag = 0

                CustoTotal.Text = CDbl(0).ToDecimal

                Observacoes.Text = ""

                CodRegisto.Focus()

                Aplicar.Enabled = False

                Alterar = True

            End If

        End If

        ' The cursor is set to Default, not back to the cursor in use before the click.
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click

        ' Setting DialogResult closes the modal dialog. The order data is cleared first.
        DSProjecto.Clear()

        DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub CodDocCusto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodDocCusto.GotFocus, CodFornecedor.GotFocus, CodRubrica.GotFocus

        ' Selecting the whole code on focus lets a new code be typed over the old one.
        CType(sender, TextBox).SelectAll()

    End Sub

    Private Sub CodDocCusto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodDocCusto.KeyDown

        ' F4 opens the same picker as the DocCusto button.
        If e.KeyCode = Keys.F4 Then

            SeleccionarDocumentoCusto()

        End If

    End Sub

    ''' <summary>
    ''' Tag holds the confirmed document type code. Empty text clears it. Text that no longer starts
    ''' with the tag is taken as a new code. Text that still starts with the tag keeps it: tag "FT"
    ''' with text "FT" keeps "FT", while typing "NC" makes "NC" the code. CarregarTipoDocumento then
    ''' looks up the type.
    ''' </summary>
    Private Sub CodDocCusto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodDocCusto.LostFocus

        If CodDocCusto.Text = "" Then

            CodDocCusto.Tag = ""

        ElseIf CodDocCusto.Tag <> "" Then

            If Not CodDocCusto.Text.StartsWith(CodDocCusto.Tag) Then

                CodDocCusto.Tag = CodDocCusto.Text

            End If

        Else

            CodDocCusto.Tag = CodDocCusto.Text

        End If

        CarregarTipoDocumento()

    End Sub

    Private Sub CodDocCusto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodDocCusto.TextChanged, CodFornecedor.TextChanged, CodRubrica.TextChanged

        ' Shared by the three lookup code boxes.
        Dim TXB As TextBox = CType(sender, TextBox)

        If Alterar = True Then

            Aplicar.Enabled = True

            ' Clears the confirmed code as soon as the text diverges from it. For example, with
            ' tag "FT" and text "F", the tag becomes empty, so LostFocus takes the typed text as
            ' the new code.
            If TXB.Tag IsNot Nothing Then

                If Not TXB.Text.StartsWith(TXB.Tag) Then

                    TXB.Tag = ""

                End If

            End If

        End If

    End Sub

    Private Sub CodFornecedor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFornecedor.KeyDown

        ' F4 opens the supplier picker.
        If e.KeyCode = Keys.F4 Then

            SeleccionarFornecedor()

        End If

    End Sub

    ''' <summary>
    ''' Same tag rules as CodDocCusto_LostFocus. CarregarFornecedor then resolves the supplier and
    ''' checks the document again.
    ''' </summary>
    Private Sub CodFornecedor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFornecedor.LostFocus

        If CodFornecedor.Text = "" Then

            CodFornecedor.Tag = ""

        ElseIf CodFornecedor.Tag <> "" Then

            If Not CodFornecedor.Text.StartsWith(CodFornecedor.Tag) Then

                CodFornecedor.Tag = CodFornecedor.Text

            End If

        Else

            CodFornecedor.Tag = CodFornecedor.Text

        End If

        CarregarFornecedor()

    End Sub

    ''' <summary>
    ''' Shared select-all on focus for the free-text and amount boxes.
    ''' </summary>
    Private Sub CodRegisto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodRegisto.GotFocus, _
                                                                                                 Custo.GotFocus, _
                                                                                                 CustoTotal.GotFocus, _
                                                                                                 DscDocCusto.GotFocus, _
                                                                                                 DscRegisto.GotFocus, _
                                                                                                 RefDocumento.GotFocus, _
                                                                                                 Ref01.GotFocus, _
                                                                                                 Ref02.GotFocus, _
                                                                                                 Observacoes.GotFocus

        CType(sender, TextBox).SelectAll()

    End Sub

    Private Sub CodRegisto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodRegisto.TextChanged, _
                                                                                                    DscDocCusto.TextChanged, _
                                                                                                    DscRegisto.TextChanged, _
                                                                                                    RefDocumento.TextChanged, _
                                                                                                    Ref01.TextChanged, _
                                                                                                    Ref02.TextChanged, _
                                                                                                    Observacoes.TextChanged

        ' Any user edit in these boxes enables saving. While Alterar is False, edits made by the
        ' code do not.
        If Alterar = True Then Aplicar.Enabled = True

    End Sub

    Private Sub CodRubrica_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodRubrica.KeyDown

        ' F4 opens the rubric picker.
        If e.KeyCode = Keys.F4 Then

            SeleccionarRubrica()

        End If

    End Sub

    Private Sub CodRubrica_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodRubrica.KeyPress

        ' A "." clears the confirmed code. Without this, text such as "62." would still start with
        ' tag "62", and LostFocus would keep the old code instead of taking the typed one.
        If e.KeyChar = "." Then

            CodRubrica.Tag = ""

        End If

    End Sub

    ''' <summary>
    ''' Same tag rules as the other code boxes. CarregarRubrica then shows the resolved rubric text.
    ''' </summary>
    Private Sub CodRubrica_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodRubrica.LostFocus

        If CodRubrica.Text = "" Then

            CodRubrica.Tag = ""

        ElseIf CodRubrica.Tag <> "" Then

            If Not CodRubrica.Text.StartsWith(CodRubrica.Tag) Then

                CodRubrica.Tag = CodRubrica.Text

            End If

        Else

            CodRubrica.Tag = CodRubrica.Text

        End If

        CarregarRubrica()

    End Sub

    Private Sub Custo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Custo.KeyDown

        ' F4 opens the currency converter for the net cost.
        If e.KeyCode = Keys.F4 Then

            SeleccionarMoedaCusto()

        End If

    End Sub

    ''' <summary>
    ''' Both cost boxes accept a minus sign through ValidarNumeroNegativo. The VAT box uses the
    ''' stricter ValidarNumero.
    ''' </summary>
    Private Sub Custo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CustoTotal.KeyPress, Custo.KeyPress

        ' Para validar a introdução dos números

        e.KeyChar = Funções.ValidarNumeroNegativo(e.KeyChar)

    End Sub

    Private Sub Custo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Custo.LostFocus

        ' An empty box counts as zero. The text is then rebuilt from Tag, so the user's raw input
        ' is replaced by the formatted value.
        If Custo.Text = "" Then Custo.Tag = 0

        Custo.Text = CDbl(Custo.Tag).ToDecimal

        CalcularImputacao()

    End Sub

    Private Sub Custo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Custo.TextChanged

        ' Runs the recalculation only while Custo has focus, that is, only for the user's typing.
        ' When CustoTotal_TextChanged writes Custo.Text, the total is not recalculated back, so
        ' the two handlers do not keep triggering each other.
        If Alterar = True And Custo.Focused = True Then

            Aplicar.Enabled = True

            ' Text that is not numeric stores 0, so the total and the split still receive a
            ' number.
            Custo.Tag = If(IsNumeric(Custo.Text), Custo.Text, 0)

            ' Total = cost × (1 + rate / 100). For example, 100 at 23 % gives 123. Without a
            ' numeric rate the total equals the cost.
            CustoTotal.Tag = If(IsNumeric(Custo.Tag) And IsNumeric(TXIVA.Text), CDbl(Custo.Tag) * (1 + (TXIVA.Text / 100)), Custo.Tag)

            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal

        End If

        ' Calcula a imputação do custo em cada linha da lista

        CalcularImputacao()

    End Sub

    Private Sub CustoTotal_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CustoTotal.KeyDown

        ' F4 opens the currency converter for the total.
        If e.KeyCode = Keys.F4 Then

            SeleccionarMoedaCustoTotal()

        End If

    End Sub

    Private Sub CustoTotal_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoTotal.LostFocus

        ' An empty total counts as zero. The text is rebuilt in formatted form and the split is
        ' recalculated.
        If CustoTotal.Text = "" Then CustoTotal.Tag = 0

        CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal

        ' Calcula a imputação do custo em cada linha da lista

        CalcularImputacao()

    End Sub

    Private Sub CustoTotal_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoTotal.TextChanged

        ' Runs the recalculation only while CustoTotal has focus, like the guard in
        ' Custo_TextChanged.
        If Alterar = True And CustoTotal.Focused = True Then

            Aplicar.Enabled = True

            CustoTotal.Tag = If(IsNumeric(CustoTotal.Text), CustoTotal.Text, 0)

            ' Reverse of the cost calculation: 123 at 23 % gives 100. Without a numeric rate the
            ' cost equals the total.
            Custo.Tag = If(IsNumeric(CustoTotal.Tag) And IsNumeric(TXIVA.Text), CDbl(CustoTotal.Tag) / (1 + (TXIVA.Text / 100)), CustoTotal.Tag)

            Custo.Text = CDbl(Custo.Tag).ToDecimal

        End If

        ' Calcula a imputação do custo em cada linha da lista

        CalcularImputacao()

    End Sub

    ''' <summary>
    ''' A date change enables saving only while Alterar is True.
    ''' </summary>
    Private Sub Data_DateValueChanged() Handles Data.DateValueChanged

        ' Activa o botão para guardar a data da alteração

        If Alterar = True Then Aplicar.Enabled = True

    End Sub

    ''' <summary>
    ''' After the document picker closes, focus moves to the reference, which is the next field to
    ''' fill.
    ''' </summary>
    Private Sub DocCusto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocCusto.Click
        SeleccionarDocumentoCusto()
        RefDocumento.Focus()
    End Sub

    Private Sub DscDocCusto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DscDocCusto.LostFocus

        ' Copies the document description into the entry description only while AlterarTexto shows
        ' that the two still match, and only when the document description is not empty.
        If Alterar = True And AlterarTexto = True Then

            If DscDocCusto.Text <> "" Then

                DscRegisto.Text = DscDocCusto.Text

            End If

        End If

    End Sub

    Private Sub DscRegisto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DscRegisto.LostFocus

        ' Automatic copying continues only while both descriptions are equal. Typing a different
        ' entry description stops it until the texts match again.
        AlterarTexto = If(DscRegisto.Text = DscDocCusto.Text, True, False)

    End Sub

    Private Sub Fornecedor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fornecedor.Click

        ' Focus returns to the code box after the picker closes.
        SeleccionarFornecedor()

        CodFornecedor.Focus()

    End Sub

    Private Sub LBMoedaCusto_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles LBMoedaCusto.MouseClick

        ' Only a left click opens the converter, and only while the cost box is enabled.
        If Custo.Enabled = True And e.Button = MouseButtons.Left Then SeleccionarMoedaCusto()

    End Sub

    Private Sub LBMoedaCusto_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBMoedaCusto.MouseEnter

        ' The hand cursor and highlight appear only when a click would open the converter.
        If Custo.Enabled = True Then

            Cursor = Cursors.Hand

            LBMoedaCusto.BackColor = Color.Gainsboro

        End If

    End Sub

    Private Sub LBMoedaCusto_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBMoedaCusto.MouseLeave

        If Custo.Enabled = True Then

            Cursor = Cursors.Default

            LBMoedaCusto.BackColor = Color.Transparent

        End If

    End Sub

    ''' <summary>
    ''' Shared by both currency labels. It draws a one-pixel border inside the label. Width and
    ''' height are reduced by one so that the right and bottom edges fall inside the drawn area. The
    ''' size is read from sender through late binding.
    ''' </summary>
    Private Sub LBMoedaCusto_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles LBMoedaCusto.Paint, LBMoedaTotal.Paint

        Dim T As New Rectangle(0, 0, sender.width - 1, sender.height - 1)

        e.Graphics.DrawRectangle(Pens.CadetBlue, T)


    End Sub

    Private Sub LBMoedaTotal_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles LBMoedaTotal.MouseClick

        ' Only a left click opens the converter, and only while the total box is enabled.
        If CustoTotal.Enabled = True And e.Button = MouseButtons.Left Then SeleccionarMoedaCustoTotal()

    End Sub

    Private Sub LBMoedaTotal_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles LBMoedaTotal.MouseEnter

        ' The hover feedback matches the enabled state of CustoTotal.
        If CustoTotal.Enabled = True Then

            Cursor = Cursors.Hand

            LBMoedaTotal.BackColor = Color.Gainsboro

        End If

    End Sub

    Private Sub LBMoedaTotal_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles LBMoedaTotal.MouseLeave

        If CustoTotal.Enabled = True Then

            Cursor = Cursors.Default

            LBMoedaTotal.BackColor = Color.Transparent

        End If

    End Sub

    ''' <summary>
    ''' Columns 0 to 2 sort as text and column 3 sorts as a number. Clicking the current column
    ''' reverses the order, and clicking another column sorts it ascending.
    ''' </summary>
    Private Sub LVOT_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVOT.ColumnClick

        Select Case e.Column

            Case 0

                CSOT.Data = False

                CSOT.Numeric = False

            Case 1

                CSOT.Data = False

                CSOT.Numeric = False

            Case 2

                CSOT.Data = False

                CSOT.Numeric = False

            Case 3

                CSOT.Data = False

                CSOT.Numeric = True

        End Select

        If e.Column = CSOT.SortColumn Then

            If CSOT.Order = SortOrder.Ascending Then

                CSOT.Order = SortOrder.Descending

            Else

                CSOT.Order = SortOrder.Ascending

            End If

        Else

            CSOT.SortColumn = e.Column

            CSOT.Order = SortOrder.Ascending

        End If

        ' The sorter is assigned again before Sort so that the list uses the new mode and
        ' direction.
        LVOT.ListViewItemSorter = CSOT

        LVOT.Sort()

    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click

        ' Moving focus to OK first makes the field being edited fire its LostFocus handler, which
        ' normalises Tag and Text, before the save reads them. Disabling OK stops a second click
        ' while the save runs.
        OK.Focus()

        OK.Enabled = False

        Me.Cursor = Cursors.WaitCursor

        If Funções.VerificarAcesso(Principal.Utilizador, "MAN017", True) = True Then

            ' On success, setting DialogResult closes the dialog. The lines after this block run
            ' in either case and enable OK again.
            If IncluirRegisto() = True Then

                DSProjecto.Clear()

                OK.Enabled = True

                Me.Cursor = Cursors.Default

                DialogResult = System.Windows.Forms.DialogResult.OK

            End If

        End If

        OK.Enabled = True

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub RefDocumento_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefDocumento.LostFocus

        ' A new reference can match a different Gastos row, so the document is looked up again.
        If Alterar = True Then VerificarDocumentoCusto()

    End Sub

    Private Sub Rubrica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rubrica.Click

        ' Focus returns to the rubric code after the picker closes.
        SeleccionarRubrica()

        CodRubrica.Focus()

    End Sub

    Private Sub TXIVA_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXIVA.GotFocus

        TXIVA.SelectAll()

    End Sub

    Private Sub TXIVA_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXIVA.KeyPress

        ' Para validar a introdução dos números

        e.KeyChar = Funções.ValidarNumero(e.KeyChar)

    End Sub

    Private Sub TXIVA_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXIVA.LostFocus

        ' An empty rate selects the configured default rate, which is matched by its formatted
        ' text. Only in that case is the total recalculated here. A numeric rate is then
        ' reformatted.
        With TXIVA

            If .Text = "" Then

                .SelectedIndex = .FindStringExact(CDbl(Propriedades.TaxaIVA).ToDecimal)

                If IsNumeric(TXIVA.Text) And IsNumeric(Custo.Tag) Then

                    CustoTotal.Tag = CDbl(Custo.Tag) * (1 + (TXIVA.Text / 100))

                    CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal

                End If

            End If

            If IsNumeric(.Text) Then .Text = CDbl(.Text).ToDecimal

        End With

    End Sub

    Private Sub TXIVA_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXIVA.TextChanged

        ' Runs only while TXIVA has focus. With cost 200 and rate 23 the total becomes 246. Text
        ' that is not numeric makes the total equal to the cost.
        If Alterar = True And TXIVA.Focused = True Then

            Aplicar.Enabled = True

            If IsNumeric(TXIVA.Text) And IsNumeric(Custo.Tag) Then

                CustoTotal.Tag = CDbl(Custo.Tag) * (1 + (TXIVA.Text / 100))

            ElseIf IsNumeric(Custo.Tag) Then

                CustoTotal.Tag = Custo.Tag

            End If

            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal

        End If

    End Sub

#Region "Sub's e Function's Públicas"

    ''' <summary>
    ''' Works out the proposed entry code. Without automatic numbering the code stays 1. With
    ''' sequential numbering it takes the highest UltCodSrv of all 'O' rows plus one, so 41 gives
    ''' 42, and no rows give 1. Otherwise it numbers per document: the start is the row count plus
    ''' one, and the number moves up past each code it hits. With codes 1, 4 and 5 in that order,
    ''' the start 4 hits 4 and 5 and ends at 6.
    ''' </summary>
    Public Sub CalcularCodRegisto()

        Dim NovoCod As Integer = 1, SQLString As String = String.Empty

        If Propriedades.RegOutroItemAuto = True Then

            If Propriedades.RegOutroItemSeq = True Then

                SQLString = "SELECT TOP 1 UltCodSrv FROM Cadap WHERE CodTipReg = 'O' AND NOT UltCodSrv IS NULL ORDER BY UltCodSrv DESC"

                ' Indica o último código registo introduzido

                Using DS As DataSet = Funções.BDSelect(SQLString)

                    If Not DS.Tables.Count = 0 Then

                        If Not DS.Tables(0).Rows.Count = 0 Then

                            ' A value that cannot be converted leaves the code at 1, and the
                            ' exception is ignored.
                            Try

                                If Not DS.Tables(0).Rows(0).IsNull("UltCodSrv") Then

                                    NovoCod = CInt(DS.Tables(0).Rows(0)("UltCodSrv")) + 1

                                End If

                            Catch ex As Exception

                                ' NÃO FAZ NADA

                            End Try

                        End If

                    End If

                    DS.Clear()

                End Using

            Else

                ' Reads every 'O' row of the current document, with its internal id and its code.
                SQLString = "SELECT UltAptReg, CodAptReg FROM Cadap WHERE CodTipReg = 'O' AND CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"

                Using DS As DataSet = Funções.BDSelect(SQLString)

                    If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then

                        Try

                            NovoCod = DS.Tables(0).Rows.Count + 1

                            ' Indica o último código registo introduzido

                            For Each R As DataRow In DS.Tables(0).Rows

                                If Not R.IsNull("CodAptReg") AndAlso IsNumeric(R("CodAptReg")) Then

                                    ' A row whose UltAptReg is null or equals CodReg is taken as
                                    ' the current entry, and its own code is returned unchanged.
                                    If Not R.IsNull("UltAptReg") AndAlso CInt(R("UltAptReg")) <> CodReg Then

                                        If NovoCod = CInt(R("CodAptReg")) Then NovoCod += 1

                                    Else

                                        NovoCod = CInt(R("CodAptReg"))

                                        Exit For

                                    End If

                                End If

                            Next

                        Catch ex As Exception

                            ' NÃO FAZ NADA

                        End Try

                    End If

                    DS.Clear()

                End Using

            End If

        End If

        ' Tag keeps the plain integer that IncluirRegisto stores in UltCodSrv. Text is padded to
        ' RegOutroItemNumSeq digits, so 42 with setting 4 gives "0042". A setting outside 1 to 7
        ' leaves Text as it was.
        CodRegisto.Tag = NovoCod

        Select Case Propriedades.RegOutroItemNumSeq

            Case 1

                CodRegisto.Text = NovoCod.ToString("0")

            Case 2

                CodRegisto.Text = NovoCod.ToString("00")

            Case 3

                CodRegisto.Text = NovoCod.ToString("000")

            Case 4

                CodRegisto.Text = NovoCod.ToString("0000")

            Case 5

                CodRegisto.Text = NovoCod.ToString("00000")

            Case 6

                CodRegisto.Text = NovoCod.ToString("000000")

            Case 7

                CodRegisto.Text = NovoCod.ToString("0000000")

        End Select

    End Sub

    ''' <summary>
    ''' Rotina para calcular a imputação do custo.
    ''' </summary>
    Public Sub CalcularImputacao()

        ' Equal split of the net cost. 100 over three orders gives 33.333… on each row, shown
        ' through ToDecimal. An empty list or a cost that is not numeric gives 0, so there is no
        ' division by zero.
        Dim TotalImp As Double = If(IsNumeric(Custo.Tag) And LVOT.Items.Count <> 0, CDbl(Custo.Tag) / LVOT.Items.Count, 0)

        For Each LI As ListViewItem In LVOT.Items

            LI.SubItems(3).Text = TotalImp.ToDecimal()

        Next

    End Sub

    ''' <summary>
    ''' Fills the document fields from the Gastos row keyed by CodIntDocCusto, and locks the
    ''' description. Each Carregar* call can run VerificarDocumentoCusto while Alterar is True.
    ''' Because CarregarFornecedor runs after the type and reference are set, its lookup uses all
    ''' three keys.
    ''' </summary>
    Public Sub CarregarDocumentoCusto()

        Dim UltRqcEnc As Integer = -1, SQLString As String = String.Empty

        Dim GastosEnc(1) As Functions.Param, GastosInserido As Boolean = False

        SQLString = "SELECT CodTipMov, CodRefere, DscGastos, CodForNcd, CodRef01_, CodRef02_, UltRqcEnc FROM Gastos WHERE CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"

        Using DSFO As DataSet = Funções.BDSelect(SQLString)

            If Not DSFO.Tables.Count = 0 Then

                If Not DSFO.Tables(0).Rows.Count = 0 Then

                    Try

                        With DSFO.Tables(0).Rows(0)

                            ' The type code goes into Tag first, and CarregarTipoDocumento then
                            ' turns it into the displayed text.
                            CodDocCusto.Tag = If(Not .IsNull("CodTipMov"), .Item("CodTipMov"), "")

                            CarregarTipoDocumento()

                            RefDocumento.Text = If(Not .IsNull("CodRefere"), .Item("CodRefere"), "")

                            DscDocCusto.Text = If(Not .IsNull("DscGastos"), .Item("DscGastos"), "")

                            DscDocCusto.Enabled = False

                            ' The entry description follows the document only while the user has
                            ' not changed it.
                            If AlterarTexto = True Then

                                DscRegisto.Text = DscDocCusto.Text

                            End If

                            CodFornecedor.Tag = If(Not .IsNull("CodForNcd"), .Item("CodForNcd"), "")

                            CarregarFornecedor()

                            Ref01.Text = If(Not .IsNull("CodRef01_"), .Item("CodRef01_"), "")

                            Ref02.Text = If(Not .IsNull("CodRef02_"), .Item("CodRef02_"), "")

                            ' -1 means the document row has no order link.
                            UltRqcEnc = If(Not .IsNull("UltRqcEnc"), .Item("UltRqcEnc"), -1)

                        End With

                        ' Set only after every field has loaded. An exception shows the error form
                        ' and leaves it False, so the fields are cleared below.
                        GastosInserido = True

                    Catch ex As Exception

                        Dim FRE As New Erro With {.Produto = Principal.Produto}

                        FRE.CodErro.Text = ex.Message

                        FRE.ShowDialog()

                    End Try

                End If

            End If

            DSFO.Clear()

        End Using

        ' For a document linked to an order, makes sure a GastosEnc row exists for that document
        ' and order. A row is inserted only when the lookup finds none, so no duplicate pair is
        ' added.
        If GastosInserido = True And UltRqcEnc <> -1 Then

            SQLString = "SELECT UltRqcEnc FROM GastosEnc WHERE CodGastos = '" & Funções.FixString(CodIntDocCusto) & "' AND UltRqcEnc = " & UltRqcEnc

            Using DSFO As DataSet = Funções.BDSelect(SQLString)

                If Not DSFO.Tables.Count = 0 Then

                    If DSFO.Tables(0).Rows.Count = 0 Then

                        GastosEnc(0).Campo = "CodGastos"

                        GastosEnc(0).Tipo = DbType.String

                        GastosEnc(0).Valor = CodIntDocCusto

                        GastosEnc(1).Campo = "UltRqcEnc"

                        GastosEnc(1).Tipo = DbType.Double

                        GastosEnc(1).Valor = UltRqcEnc

                        Funções.BDInserir("GastosEnc", GastosEnc)

                    End If

                End If

                DSFO.Clear()

            End Using

        End If

        ' When the document cannot be loaded, the fields are emptied and the description is
        ' unlocked, so a new document can be entered.
        If GastosInserido = False Then

            CodDocCusto.Tag = ""

            CarregarTipoDocumento()

            RefDocumento.Text = ""

            DscDocCusto.Text = ""

            If AlterarTexto = True Then

                DscRegisto.Text = ""

            End If

            DscDocCusto.Enabled = True

            CodFornecedor.Tag = ""

            CarregarFornecedor()

            Ref01.Text = ""

            Ref02.Text = ""

        End If

    End Sub

    ''' <summary>
    ''' Rotina que carrega a descrição do fornecedor.
    ''' </summary>
    Public Sub CarregarFornecedor()

        With RegFornecedor

            ' Reloads only when the cache is empty or the code differs. The tag and text are then
            ' set from the cache, so a code that does not resolve shows whatever text the loader
            ' left.
            If String.IsNullOrEmpty(.CodFornecedor) OrElse .CodFornecedor <> CodFornecedor.Tag Then

                .CodFornecedor = CodFornecedor.Tag

                Funções.CarregarFornecedor(RegFornecedor)

            End If

            CodFornecedor.Tag = .CodFornecedor

            CodFornecedor.Text = .Texto.ToUpper

        End With

        ' A new supplier can match a different Gastos row, so the document is checked again.
        If Alterar = True Then VerificarDocumentoCusto()

    End Sub

    ''' <summary>
    ''' Rotina que carrega a lista de OTs.
    ''' </summary>
    Public Sub CarregarOTS()

        ' Replaces DSProjecto with every work order of the project. LEFT JOINs add the object date
        ' and the currency code and rate of both the internal cost centre and the client. The
        ' aliases CodMoedaCli and VlrMoedaCli are the names ValidarDados reads. Orders without
        ' matching rows are still returned, with nulls.
        Dim SQLString As String = String.Empty

        DSProjecto.Clear()

        SQLString = "SELECT Calibra.CodObjeto, " & _
                           "Objectos.DatObjeto, " & _
                           "Calibra.CodOrdClb, " & _
                           "Calibra.CodSistem, " & _
                           "Calibra.FlgTipEnt, " & _
                           "Calibra.CodCenCst, " & _
                           "Cencusto.CodMoeda_, " & _
                           "Moedas.VlrMoeda_, " & _
                           "Calibra.CodCliNte, " & _
                           "CencustoCli.CodMoeda_ As CodMoedaCli, " & _
                           "MoedasCli.VlrMoeda_ AS VlrMoedaCli " & _
                     "FROM (((((Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON Calibra.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Cencusto As CencustoCli ON Calibra.CodCliNte = CencustoCli.CodCenCst) LEFT JOIN Moedas ON Cencusto.CodMoeda_ = Moedas.CodMoeda_) LEFT JOIN Moedas AS MoedasCli ON CencustoCli.CodMoeda_ = MoedasCli.CodMoeda_) " & _
                     "WHERE Calibra.UltPrjeto = " & CodIntProjecto

        DSProjecto = Funções.BDSelect(SQLString)

    End Sub

    ''' <summary>
    ''' Rotina que carrega a descrição da rubrica.
    ''' </summary>
    Public Sub CarregarRubrica()

        With RegRubrica

            ' Reloads only when the cache is empty or the code changed. The second argument is
            ' passed on as given.
            If String.IsNullOrEmpty(.CodRubrica) OrElse .CodRubrica <> CodRubrica.Tag Then

                .CodRubrica = CodRubrica.Tag

                Parametros.CarregarRubrica(RegRubrica, True)

            End If

            CodRubrica.Tag = .CodRubrica

            CodRubrica.Text = .Texto.ToUpper

        End With

    End Sub

    ''' <summary>
    ''' Resolves the document type from CodDocCusto.Tag and adjusts the reference captions.
    ''' </summary>
    Public Sub CarregarTipoDocumento()

        With RegTipoDocumento

            If String.IsNullOrEmpty(.CodTipoDocumento) OrElse .CodTipoDocumento <> CodDocCusto.Tag Then

                .CodTipoDocumento = CodDocCusto.Tag

                Parametros.CarregarTipoDocumento(RegTipoDocumento)

            End If

            CodDocCusto.Tag = .CodTipoDocumento

            ' The box shows the type code in upper case. The text is shown only when the loader
            ' returned the "<-->" value, and ValidarDados rejects that value.
            CodDocCusto.Text = If(.Texto = "<-->", .Texto.ToUpper, .CodTipoDocumento.ToUpper)

            ' A type with its own reference captions replaces the default captions. Otherwise the
            ' default resource texts are used.
            LBRef01.Text = If(.TxtRef01 <> "", .TxtRef01 & ":", Funções.LoadString("F0087") & ":")

            LBRef02.Text = If(.TxtRef02 <> "", .TxtRef02 & ":", Funções.LoadString("F0088") & ":")

            ' A new type can match a different Gastos row, so the document is checked again.
            If Alterar = True Then VerificarDocumentoCusto()

        End With

    End Sub

    ''' <summary>
    ''' Inserts a new Gastos row from the current fields, with 21 parameters at indices 0 to 20. It
    ''' also sets CodIntDocCusto and CodDocumentoCusto, which IncluirRegisto then stores in each
    ''' Cadap row.
    ''' </summary>
    Public Sub IncluirDocCusto()

        Dim DocCusto(20) As Functions.Param

        CodIntDocCusto = Funções.CalcularCódigoDocCusto()

        ' Tag "FT" with reference "123" gives "FT-123".
        CodDocumentoCusto = CodDocCusto.Tag & "-" & RefDocumento.Text

        DocCusto(0).Campo = "CodGastos"

        DocCusto(0).Tipo = DbType.String

        DocCusto(0).Valor = CodIntDocCusto

        DocCusto(1).Campo = "FixGastos"

        DocCusto(1).Tipo = DbType.Boolean

        ' Type 0 marks the document as fixed and zeroes every amount below.
        DocCusto(1).Valor = If(RegTipoDocumento.TipoDocumento = 0, True, False)

        DocCusto(2).Campo = "DscGastos"

        DocCusto(2).Tipo = DbType.String

        DocCusto(2).Valor = DscDocCusto.Text

        DocCusto(3).Campo = "DatGastos"

        DocCusto(3).Tipo = DbType.DateTime

        DocCusto(3).Valor = Data.DateValue

        DocCusto(4).Campo = "VlrGastos"

        DocCusto(4).Tipo = DbType.Double

        ' Amount columns: Vlr and Imp hold the net cost, Iva holds the total with VAT, and Vli
        ' holds the VAT part only. Each is stored in global and local currency. Cost 100 at 23 %
        ' gives bases of 100, 123 and 23.
        DocCusto(4).Valor = If(RegTipoDocumento.TipoDocumento = 0, CDbl(0), Main.ConverterMoedaGlobal(Custo.Tag, RegMoeda))

        DocCusto(5).Campo = "VlrGastosLoc"

        DocCusto(5).Tipo = DbType.Double

        DocCusto(5).Valor = If(RegTipoDocumento.TipoDocumento = 0, CDbl(0), Main.ConverterMoedaLocal(Custo.Tag, RegMoeda))

        DocCusto(6).Campo = "IvaGastos"

        DocCusto(6).Tipo = DbType.Double

        DocCusto(6).Valor = If(RegTipoDocumento.TipoDocumento = 0, CDbl(0), Main.ConverterMoedaGlobal(CustoTotal.Tag, RegMoeda))

        DocCusto(7).Campo = "IvaGastosLoc"

        DocCusto(7).Tipo = DbType.Double

        DocCusto(7).Valor = If(RegTipoDocumento.TipoDocumento = 0, CDbl(0), Main.ConverterMoedaLocal(CustoTotal.Tag, RegMoeda))

        DocCusto(8).Campo = "VliGastos"

        DocCusto(8).Tipo = DbType.Double

        DocCusto(8).Valor = If(RegTipoDocumento.TipoDocumento = 0, CDbl(0), Main.ConverterMoedaGlobal((CDbl(Custo.Tag) * (TXIVA.Text / 100)), RegMoeda))

        DocCusto(9).Campo = "VliGastosLoc"

        DocCusto(9).Tipo = DbType.Double

        DocCusto(9).Valor = If(RegTipoDocumento.TipoDocumento = 0, CDbl(0), Main.ConverterMoedaLocal((CDbl(Custo.Tag) * (TXIVA.Text / 100)), RegMoeda))

        DocCusto(10).Campo = "ImpGastos"

        DocCusto(10).Tipo = DbType.Double

        DocCusto(10).Valor = If(RegTipoDocumento.TipoDocumento = 0, CDbl(0), Main.ConverterMoedaGlobal(Custo.Tag, RegMoeda))

        DocCusto(11).Campo = "ImpGastosLoc"

        DocCusto(11).Tipo = DbType.Double

        DocCusto(11).Valor = If(RegTipoDocumento.TipoDocumento = 0, CDbl(0), Main.ConverterMoedaLocal(Custo.Tag, RegMoeda))

        DocCusto(12).Campo = "CodDocCst"

        DocCusto(12).Tipo = DbType.String

        DocCusto(12).Valor = CodDocumentoCusto

        DocCusto(13).Campo = "CodTipMov"

        DocCusto(13).Tipo = DbType.String

        DocCusto(13).Valor = CodDocCusto.Tag

        DocCusto(14).Campo = "CodRefere"

        DocCusto(14).Tipo = DbType.String

        DocCusto(14).Valor = RefDocumento.Text

        DocCusto(15).Campo = "CodForNcd"

        DocCusto(15).Tipo = DbType.String

        DocCusto(15).Valor = CodFornecedor.Tag

        DocCusto(16).Campo = "UltRqcEnc"

        DocCusto(16).Tipo = DbType.Double

        ' A document created here has no order link.
        DocCusto(16).Valor = -1

        DocCusto(17).Campo = "CodRef01_"

        DocCusto(17).Tipo = DbType.String

        DocCusto(17).Valor = Ref01.Text

        DocCusto(18).Campo = "CodRef02_"

        DocCusto(18).Tipo = DbType.String

        DocCusto(18).Valor = Ref02.Text

        DocCusto(19).Campo = "CodFunCnr"

        DocCusto(19).Tipo = DbType.String

        DocCusto(19).Valor = Principal.Utilizador.CodFuncionario

        DocCusto(20).Campo = "FlgActivo"

        DocCusto(20).Tipo = DbType.Boolean

        DocCusto(20).Valor = True

        Funções.BDInserir("Gastos", DocCusto)

    End Sub

    ''' <summary>
    ''' Saves the entry. It reloads the work orders, validates, creates the document if needed,
    ''' inserts one Cadap row per listed order, refreshes the totals shown in RegProjecto.LV1 and
    ''' queues the cost indicators. It returns True only when all of these steps pass.
    ''' </summary>
    Public Function IncluirRegisto() As Boolean

        Dim SQLString As String = String.Empty

        Dim DR() As DataRow = Nothing

        Dim ListaIndicadores As List(Of InputIndicador) = New List(Of InputIndicador)

        Dim Registo(29) As Functions.Param

        Dim CustoHMO As Double = 0, CustoMMO As Double = 0, CustoOMO As Double = 0, CustoImputado As Double = 0

        ' Loaded before ValidarDados, which reads the object dates and currencies from this data.
        CarregarOTS()

        If ValidarDados() = True Then

            ' A new document is created only when cost-type tracking is on and no existing
            ' document matched. This also needs the licence check and the "CST001" access right,
            ' and without them the save stops.
            If Propriedades.TipoCusto = True And CodIntDocCusto = "" Then

                If Licenciamento.VerificarCORC(Principal.Utilizador, True) = True AndAlso Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) = True Then

                    IncluirDocCusto()

                    DscDocCusto.Enabled = False

                Else

                    Return False

                End If

            End If

            ' With no work-order table the inserts are skipped, and the save still continues to
            ' the final steps.
            If DSProjecto.Tables.Count <> 0 Then

                ' Each order receives the same share as in CalcularImputacao.
                CustoImputado = If(IsNumeric(Custo.Tag) And LVOT.Items.Count <> 0, CDbl(Custo.Tag) / LVOT.Items.Count, 0)

                Try

                    For Each LI As ListViewItem In LVOT.Items

                        CustoHMO = 0

                        CustoMMO = 0

                        CustoOMO = 0

                        ' Finds the order row by the code kept in the item's Tag. Items with no
                        ' matching row are skipped.
                        DR = DSProjecto.Tables(0).Select("CodOrdClb = '" & Funções.FixString(LI.Tag) & "'")

                        If DR.Length <> 0 Then

                            ' Each Cadap row receives a new internal id. With automatic numbering
                            ' the proposed code is recalculated for it before the insert.
                            CodReg = Funções.CalcularCódigoRegisto()

                            If CodRegisto.Enabled = False Then

                                CalcularCodRegisto()

                            End If

                            Dim InputInd As New InputIndicador

                            Registo(0).Campo = "UltAptReg"

                            Registo(0).Tipo = DbType.Double

                            Registo(0).Valor = CodReg

                            Registo(1).Campo = "CodTipReg"

                            Registo(1).Tipo = DbType.String

                            Registo(1).Valor = "O"

                            Registo(2).Campo = "CodGastos"

                            Registo(2).Tipo = DbType.String

                            Registo(2).Valor = CodIntDocCusto

                            Registo(3).Campo = "CodDocCst"

                            Registo(3).Tipo = DbType.String

                            Registo(3).Valor = CodDocumentoCusto

                            Registo(4).Campo = "CodTipMov"

                            Registo(4).Tipo = DbType.String

                            Registo(4).Valor = CodDocCusto.Tag

                            Registo(5).Campo = "CodRefere"

                            Registo(5).Tipo = DbType.String

                            Registo(5).Valor = RefDocumento.Text

                            Registo(6).Campo = "CodForNcd"

                            Registo(6).Tipo = DbType.String

                            Registo(6).Valor = CodFornecedor.Tag

                            Registo(7).Campo = "UltCodSrv"

                            Registo(7).Tipo = DbType.Double

                            ' UltCodSrv is empty without automatic numbering. Otherwise it holds
                            ' the integer from CodRegisto.Tag, which the sequential branch of
                            ' CalcularCodRegisto reads back.
                            Registo(7).Valor = If(Propriedades.RegOutroItemAuto = False, "", CodRegisto.Tag)

                            Registo(8).Campo = "CodAptReg"

                            Registo(8).Tipo = DbType.String

                            Registo(8).Valor = CodRegisto.Text

                            Registo(9).Campo = "DscAptReg"

                            Registo(9).Tipo = DbType.String

                            Registo(9).Valor = DscRegisto.Text

                            Registo(10).Campo = "DatAptReg"

                            Registo(10).Tipo = DbType.DateTime

                            Registo(10).Valor = CDate(Data.DateValue)

                            InputInd.Ano = CDate(Data.DateValue).Year

                            Registo(11).Campo = "ValAptReg"

                            Registo(11).Tipo = DbType.Double

                            Registo(11).Valor = Main.ConverterMoedaGlobal(CustoImputado, RegMoeda)

                            Registo(12).Campo = "ValAptRegLoc"

                            Registo(12).Tipo = DbType.Double

                            Registo(12).Valor = Main.ConverterMoedaLocal(CustoImputado, RegMoeda)

                            Registo(13).Campo = "CodTaxIva"

                            Registo(13).Tipo = DbType.Double

                            ' The rate is stored as the text shown in TXIVA, after ValidarDados
                            ' has confirmed that it is numeric.
                            Registo(13).Valor = TXIVA.Text

                            Registo(14).Campo = "ValIvaReg"

                            Registo(14).Tipo = DbType.Double

                            ' With a share of 50 and a rate of 23, ValIvaReg is based on 61.5 and
                            ' ValVliReg on 11.5, each converted to global and local currency.
                            Registo(14).Valor = Main.ConverterMoedaGlobal((CustoImputado * (1 + (TXIVA.Text / 100))), RegMoeda)

                            Registo(15).Campo = "ValIvaRegLoc"

                            Registo(15).Tipo = DbType.Double

                            Registo(15).Valor = Main.ConverterMoedaLocal((CustoImputado * (1 + (TXIVA.Text / 100))), RegMoeda)

                            Registo(16).Campo = "ValVliReg"

                            Registo(16).Tipo = DbType.Double

                            Registo(16).Valor = Main.ConverterMoedaGlobal((CustoImputado * (TXIVA.Text / 100)), RegMoeda)

                            Registo(17).Campo = "ValVliRegLoc"

                            Registo(17).Tipo = DbType.Double

                            Registo(17).Valor = Main.ConverterMoedaLocal((CustoImputado * (TXIVA.Text / 100)), RegMoeda)

                            Registo(18).Campo = "FlgTipEnt"

                            Registo(18).Tipo = DbType.String

                            ' An order without an entity flag counts as "I". The indicator's
                            ' entity is the cost centre for "I" and the client for "E".
                            Registo(18).Valor = If(DR(0).IsNull("FlgTipEnt"), "I", DR(0)("FlgTipEnt"))

                            InputInd.FlgTipEntidade = If(DR(0).IsNull("FlgTipEnt"), "I", DR(0)("FlgTipEnt"))

                            Registo(19).Campo = "CodOrdClb"

                            Registo(19).Tipo = DbType.String

                            Registo(19).Valor = LI.Tag

                            Registo(20).Campo = "CodObjeto"

                            Registo(20).Tipo = DbType.String

                            Registo(20).Valor = If(DR(0).IsNull("CodObjeto"), "", DR(0)("CodObjeto"))

                            InputInd.CodObjeto = If(DR(0).IsNull("CodObjeto"), "", DR(0)("CodObjeto"))

                            Registo(21).Campo = "CodSistem"

                            Registo(21).Tipo = DbType.String

                            Registo(21).Valor = If(DR(0).IsNull("CodSistem"), "", DR(0)("CodSistem"))

                            InputInd.CodSistema = If(DR(0).IsNull("CodSistem"), "", DR(0)("CodSistem"))

                            Registo(22).Campo = "CodCenCst"

                            Registo(22).Tipo = DbType.String

                            Registo(22).Valor = If(DR(0).IsNull("CodCenCst"), "", DR(0)("CodCenCst"))

                            If InputInd.FlgTipEntidade = "I" Then

                                InputInd.CodEntidade = If(DR(0).IsNull("CodCenCst"), "", DR(0)("CodCenCst"))

                            End If

                            Registo(23).Campo = "CodCliNte"

                            Registo(23).Tipo = DbType.String

                            Registo(23).Valor = If(DR(0).IsNull("CodCliNte"), "", DR(0)("CodCliNte"))

                            If InputInd.FlgTipEntidade = "E" Then

                                InputInd.CodEntidade = If(DR(0).IsNull("CodCliNte"), "", DR(0)("CodCliNte"))

                            End If

                            Registo(24).Campo = "CodConta_"

                            Registo(24).Tipo = DbType.String

                            Registo(24).Valor = CodRubrica.Tag

                            Registo(25).Campo = "ObsAptReg"

                            Registo(25).Tipo = DbType.String

                            Registo(25).Valor = Observacoes.Text

                            Registo(26).Campo = "CodMoeda_"

                            Registo(26).Tipo = DbType.String

                            Registo(26).Valor = RegMoeda.CodMoeda

                            Registo(27).Campo = "VlrMoeda_"

                            Registo(27).Tipo = DbType.Double

                            Registo(27).Valor = RegMoeda.Valor

                            Registo(28).Campo = "CodRegFun"

                            Registo(28).Tipo = DbType.String

                            Registo(28).Valor = Principal.Utilizador.CodFuncionario

                            Registo(29).Campo = "DatRegFun"

                            Registo(29).Tipo = DbType.DateTime

                            Registo(29).Valor = Now

                            ' A failed insert ends the save with False at once.
                            If Funções.BDInserir("Cadap", Registo) = True Then

                                ' Mecanismo do cálculo dos custos para as OTs

                                ListaIndicadores.Add(InputInd)

                                ' Sums the stored values per record type for this order. The
                                ' local-currency totals are used when a distinct local currency is
                                ' set.
                                SQLString = "SELECT Cadap.CodTipReg, " & _
                                                   "SUM(Cadap.ValAptReg) As Total, " & _
                                                   "SUM(Cadap.ValAptRegLoc) As TotalLoc " & _
                                             "FROM (Cadap LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
                                             "WHERE (Cadap.CodTipReg = 'H' OR " & _
                                                    "Cadap.CodTipReg = 'M' OR " & _
                                                    "Cadap.CodTipReg = 'O' OR " & _
                                                    "Cadap.CodTipReg = 'U') " & _
                                                  "AND Calibra.CodOrdClb = '" & Funções.FixString(LI.Tag) & "' " & _
                                             "GROUP BY Cadap.CodTipReg"

                                Using DS As DataSet = Funções.BDSelect(SQLString)

                                    If Not DS.Tables.Count = 0 Then

                                        Try

                                            For Each R As DataRow In DS.Tables(0).Rows

                                                ' Types "H" and "M" go to their own totals, while
                                                ' "O" and "U" are added together into CustoOMO.
                                                If Not R.IsNull("CodTipReg") AndAlso R("CodTipReg").ToString.ToUpper = "H" Then

                                                    If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then

                                                        CustoHMO = If(R.IsNull("TotalLoc"), 0, CDbl(R("TotalLoc")))

                                                    Else

                                                        CustoHMO = If(R.IsNull("Total"), 0, CDbl(R("Total")))

                                                    End If

                                                ElseIf Not R.IsNull("CodTipReg") AndAlso R("CodTipReg").ToString.ToUpper = "M" Then

                                                    If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then

                                                        CustoMMO = If(R.IsNull("TotalLoc"), 0, CDbl(R("TotalLoc")))

                                                    Else

                                                        CustoMMO = If(R.IsNull("Total"), 0, CDbl(R("Total")))

                                                    End If

                                                ElseIf Not R.IsNull("CodTipReg") AndAlso R("CodTipReg").ToString.ToUpper = "O" Then

                                                    If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then

                                                        CustoOMO += If(R.IsNull("TotalLoc"), 0, CDbl(R("TotalLoc")))

                                                    Else

                                                        CustoOMO += If(R.IsNull("Total"), 0, CDbl(R("Total")))

                                                    End If

                                                ElseIf Not R.IsNull("CodTipReg") AndAlso R("CodTipReg").ToString.ToUpper = "U" Then

                                                    If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then

                                                        CustoOMO += If(R.IsNull("TotalLoc"), 0, CDbl(R("TotalLoc")))

                                                    Else

                                                        CustoOMO += If(R.IsNull("Total"), 0, CDbl(R("Total")))

                                                    End If

                                                End If

                                            Next

                                        Catch ex As Exception

                                            Dim FRE As New Erro With {.Produto = Principal.Produto}

                                            FRE.CodErro.Text = ex.Message

                                            FRE.ShowDialog()

                                        End Try

                                    End If

                                    DS.Clear()

                                End Using

                                ' Devolve o registo no ListView

                                Dim FirstListViewItem As ListViewItem = (From X As ListViewItem In RegProjecto.LV1.Items Where X.Tag = LI.Tag).FirstOrDefault

                                If FirstListViewItem IsNot Nothing Then

                                    FirstListViewItem.SubItems(4).Text = CustoHMO.ToDecimal

                                    FirstListViewItem.SubItems(5).Text = CustoMMO.ToDecimal

                                    FirstListViewItem.SubItems(6).Text = CustoOMO.ToDecimal

                                    FirstListViewItem.SubItems(7).Text = (CustoHMO + CustoMMO + CustoOMO).ToDecimal

                                End If

                            Else

                                Return False

                            End If

                        End If

                    Next

                Catch ex As Exception

                    Dim FRE As New Erro With {.Produto = Principal.Produto}

                    FRE.CodErro.Text = ex.Message

                    FRE.ShowDialog()

                    Return False

                End Try

            End If

            ' Actualiza o valor do custo do documento de custo de acordo com as linhas inluídas na Tabela Gastos

            If Propriedades.TipoCusto = True Or CodIntDocCusto <> "" Then Main.ActualizarValorDocumentoCusto(CodIntDocCusto)

            ' Reloads the rate list, which can change after new rows are saved.
            Funções.CarregarIVACadap(TXIVA)

            ' Queued indicators go to the shared worker. The worker is started only when it is
            ' idle, so a running pass is not started twice.
            If ListaIndicadores.Count <> 0 Then

                Principal.FAguardarIndicadores.InputIndCustos.AddRange(ListaIndicadores)

                If Principal.FAguardarIndicadores.BWIndCustos.IsBusy = False Then Principal.FAguardarIndicadores.BWIndCustos.RunWorkerAsync()

            End If

            DSProjecto.Clear()

            Return True

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Rotina para chamar o formulário que permite seleccionar os documentos de custos.
    ''' </summary>
    Public Sub SeleccionarDocumentoCusto()

        ' The picker returns either a node in its tree, which is a document type, or an item in
        ' its list, which is an existing document. A type only sets the code. A different document
        ' reloads all the document fields.
        With Principal.SelDocumentosCusto

            .NaoFornecedor = False

            .VaiParaInactivo = False

            If .ShowDialog() = DialogResult.OK Then

                If .ObjPrincipal = CType(.TVParam, TreeViewMWW).Name Then

                    CodDocCusto.Tag = CType(.TVParam, TreeViewMWW).SelectedNode.Tag

                    CarregarTipoDocumento()

                ElseIf CodIntDocCusto <> CType(.LVParam, ListViewMWW).SelectedItems(0).Tag Then

                    CodIntDocCusto = CType(.LVParam, ListViewMWW).SelectedItems(0).Tag

                    CarregarDocumentoCusto()

                End If

            End If

        End With

    End Sub

    ''' <summary>
    ''' Rotina para chamar o formulário que permite seleccionar os fornecedores de aprovisionamento.
    ''' </summary>
    Public Sub SeleccionarFornecedor()

        ' Opens the supplier picker for a single supplier, preselected on the current code when
        ' there is one.
        With Principal.SelFornecedor

            .MultiFornecedor = False

            .Parametrização = False

            If CodFornecedor.Tag <> "" Then

                .Item = CodFornecedor.Tag

            End If

            If .ShowDialog() = DialogResult.OK Then

                ' Reloads only when the picked code differs from the cached supplier.
                If RegFornecedor.CodFornecedor <> CType(.LVParam, ListViewMWW).SelectedItems(0).Text Then

                    CodFornecedor.Tag = CType(.LVParam, ListViewMWW).SelectedItems(0).Text

                    CarregarFornecedor()

                End If

            End If

        End With

    End Sub

    ''' <summary>
    ''' Rotina que selecciona a moeda a usar num custo.
    ''' </summary>
    Public Sub SeleccionarMoedaCusto()

        ' Opens the converter below the cost box, shifted left by a quarter of its width. It
        ' passes the current currency, rate and cost. A numeric result becomes the cost exactly as
        ' typed there, and the total follows it at the current rate.
        With New ConversorMoeda

            .Location = New Point(CType(Custo.PointToScreen(Point.Empty).X - (.Width / 4), Integer), Custo.PointToScreen(Point.Empty).Y + 20)

            .CodMoeda.CodMoeda = RegMoeda.CodMoeda

            .CodMoeda.Valor = RegMoeda.Valor

            .Valor = Custo.Text

            .RegBloqueado = False

            If .ShowDialog() = DialogResult.OK AndAlso IsNumeric(.ValorFinal.Text) Then

                Custo.Tag = .ValorFinal.Text

                Custo.Text = .ValorFinal.Text

                CustoTotal.Tag = If(IsNumeric(TXIVA.Text), CDbl(Custo.Tag) * (1 + (TXIVA.Text / 100)), Custo.Tag)

                CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal

                Aplicar.Enabled = True

            End If

        End With

        Custo.Focus()

    End Sub

    ''' <summary>
    ''' Rotina que selecciona a moeda a usar num custo.
    ''' </summary>
    Public Sub SeleccionarMoedaCustoTotal()

        ' Same as SeleccionarMoedaCusto, but for the total. Without a numeric rate the cost
        ' becomes 0 here, while typing in the total box makes the cost equal to the total.
        With New ConversorMoeda

            .Location = New Point(CType(CustoTotal.PointToScreen(Point.Empty).X - (.Width / 4), Integer), CustoTotal.PointToScreen(Point.Empty).Y + 20)

            .CodMoeda.CodMoeda = RegMoeda.CodMoeda

            .CodMoeda.Valor = RegMoeda.Valor

            .Valor = CustoTotal.Text

            .RegBloqueado = False

            If .ShowDialog() = DialogResult.OK AndAlso IsNumeric(.ValorFinal.Text) Then

                CustoTotal.Tag = .ValorFinal.Text

                CustoTotal.Text = .ValorFinal.Text

                Custo.Tag = If(IsNumeric(TXIVA.Text), CDbl(CustoTotal.Tag) / (1 + (TXIVA.Text / 100)), CDbl(0))

                Custo.Text = CDbl(Custo.Tag).ToDecimal

                Aplicar.Enabled = True

            End If

        End With

        CustoTotal.Focus()

    End Sub

    ''' <summary>
    ''' Rotina que permite seleccionar os rubricas de apontamento.
    ''' </summary>
    Public Sub SeleccionarRubrica()

        ' Opens the rubric picker for a single entry rubric, opened at the current code when there
        ' is one. The chosen node's Tag becomes the new code.
        With Principal.SelRubricas

            .MultiRubricas = False

            .Parametrização = False

            .RubApontamento = True

            If CodRubrica.Tag <> "" Then

                .Nível1 = CodRubrica.Tag

            End If

            If .ShowDialog() = DialogResult.OK Then

                CodRubrica.Tag = CType(.TVParam, TreeViewMWW).SelectedNode.Tag

                CarregarRubrica()

            End If

        End With

    End Sub

    ''' <summary>
    ''' Testa as validações do _BL_ para avançar com a gravação.
    ''' </summary>
    ''' <returns>Retorna se os dados estão validados ou não.</returns>
    Public Function ValidarDados() As Boolean

        If GBDocCusto.Enabled = True Then

            If Licenciamento.VerificarCORC(Principal.Utilizador, True) = True Then

                ' validações do documento de custo

                If Principal.MoedaGlobal = "" Then

                    TB1.SelectedIndex = 0

                    Application.DoEvents()

                    MsgBox(Funções.LoadString("F4242"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                    CodDocCusto.Focus()

                    Return False

                Else

                    If CodDocCusto.Tag = String.Empty Or CodDocCusto.Text.Trim = "<-->" Then

                        TB1.SelectedIndex = 0

                        Application.DoEvents()

                        MsgBox(Funções.LoadString("F0131"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                        CodDocCusto.Focus()

                        Return False

                    ElseIf RefDocumento.Text.Trim = "" Then

                        TB1.SelectedIndex = 0

                        Application.DoEvents()

                        MsgBox(Funções.LoadString("F0773"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

                        RefDocumento.Focus()

                        Return False

                    ElseIf DscDocCusto.Text.Trim = "" Then

                        TB1.SelectedIndex = 0

                        Application.DoEvents()

                        MsgBox(Funções.LoadString("F1297"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

                        DscDocCusto.Focus()

                        Return False

                    ElseIf CodFornecedor.Text.Trim = "<-->" Then

                        TB1.SelectedIndex = 0

                        Application.DoEvents()

                        MsgBox(Funções.LoadString("F0774"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                        CodFornecedor.Focus()

                        Return False

                    ElseIf Funções.VerificarUtilizadorDocumentoCusto(Principal.Utilizador, CodIntDocCusto, False) = False Then

                        TB1.SelectedIndex = 0

                        Application.DoEvents()

                        MsgBox(Funções.LoadString("F5010"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                        RefDocumento.Focus()

                        Return False

                    ElseIf CodDocCustoEncomenda <> -1 Then

                        TB1.SelectedIndex = 0

                        Application.DoEvents()

                        MsgBox(Funções.LoadString("F2805"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                        RefDocumento.Focus()

                        Return False

                    Else

                        ' Collects the distinct currencies of the listed orders. An "I" order uses
                        ' its cost centre's currency and an "E" order uses the client's currency.
                        ' Null or empty codes are ignored.
                        Dim ListaMoedas As New List(Of Parametros.Moeda)

                        If DSProjecto.Tables.Count <> 0 Then

                            Try

                                For Each R As DataRow In DSProjecto.Tables(0).Rows

                                    If Not R.IsNull("FlgTipEnt") AndAlso R("FlgTipEnt").ToString.ToUpper = "I" Then

                                        If Not R.IsNull("CodMoeda_") AndAlso R("CodMoeda_") <> "" AndAlso Not R.IsNull("VlrMoeda_") Then

                                            If ListaMoedas.Where(Function(X) X.CodMoeda = R("CodMoeda_")).FirstOrDefault Is Nothing Then ListaMoedas.Add(New Parametros.Moeda With {.CodMoeda = R("CodMoeda_"), .Valor = R("VlrMoeda_")})

                                        End If

                                    ElseIf Not R.IsNull("FlgTipEnt") AndAlso R("FlgTipEnt").ToString.ToUpper = "E" Then

                                        If Not R.IsNull("CodMoedaCli") AndAlso R("CodMoedaCli") <> "" AndAlso Not R.IsNull("VlrMoedaCli") Then

                                            If ListaMoedas.Where(Function(X) X.CodMoeda = R("CodMoedaCli")).FirstOrDefault Is Nothing Then ListaMoedas.Add(New Parametros.Moeda With {.CodMoeda = R("CodMoedaCli"), .Valor = R("VlrMoedaCli")})

                                        End If

                                    End If

                                Next

                            Catch ex As Exception

                                ' NÃO FAZ NADA

                            End Try

                        End If

                        ' Orders in more than one currency cannot share one entry. With exactly
                        ' one currency, its code and rate become the working currency before the
                        ' document's own currency is checked.
                        If ListaMoedas.Count > 1 Then

                            TB1.SelectedIndex = 0

                            Application.DoEvents()

                            MsgBox(Funções.LoadString("F4246"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                            LVOT.Select()

                            LVOT.Focus()

                            Return False

                        Else

                            If ListaMoedas.Count = 1 Then

                                RegMoeda.CodMoeda = ListaMoedas(0).CodMoeda

                                RegMoeda.Valor = ListaMoedas(0).Valor

                            End If

                            If Funções.VerificarDocumentoCustoMoeda(CodIntDocCusto, -1, RegMoeda.CodMoeda) = False Then

                                TB1.SelectedIndex = 0

                                Application.DoEvents()

                                MsgBox(Funções.LoadString("F4245"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                                RefDocumento.Focus()

                                Return False

                            End If

                        End If

                    End If

                End If

            Else

                Return False

            End If

            ' An archived document rejects the save.
            If Funções.VerificarDocumentoCustoArquivado(CodIntDocCusto) = True Then

                TB1.SelectedIndex = 0

                Application.DoEvents()

                MsgBox(Funções.LoadString("F3645"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                RefDocumento.Focus()

                Return False

            End If

        End If

        If CodRegisto.Text.Trim = "" Then

            TB1.SelectedIndex = 0

            Application.DoEvents()

            MsgBox(Funções.LoadString("F0895"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            CodRegisto.Focus()

            Return False

        ElseIf DscRegisto.Text.Trim = "" Then

            TB1.SelectedIndex = 0

            Application.DoEvents()

            MsgBox(Funções.LoadString("F0896"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            DscRegisto.Focus()

            Return False

        ElseIf Data.DateValue = "" Then

            TB1.SelectedIndex = 0

            Application.DoEvents()

            MsgBox(Funções.LoadString("F0775"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            Data.Focus()

            Return False

        ElseIf IsDate(Data.DateValue) = False Then

            TB1.SelectedIndex = 0

            Application.DoEvents()

            MsgBox(Funções.LoadString("F0776"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

            Data.Focus()

            Return False

        Else

            If DSProjecto.Tables.Count <> 0 Then

                Try

                    For Each R As DataRow In DSProjecto.Tables(0).Rows

                        ' The entry date may not be earlier than the date of any order's object.
                        ' The first LVOT item whose third column starts with that object code is
                        ' selected to show which order it is.
                        If Not R.IsNull("CodObjeto") AndAlso R("CodObjeto") <> "" AndAlso Not R.IsNull("DatObjeto") AndAlso CDate(Data.DateValue) < CDate(R("DatObjeto")) Then

                            MsgBox(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", Funções.LoadString("F2212") & " " & Environment.NewLine & Environment.NewLine & " - ", Funções.LoadString("F2211") & " " & Environment.NewLine & Environment.NewLine & " - ") & R("CodObjeto") & " - (" & CDate(R("DatObjeto")).ToString(Propriedades.DateFormat) & ").", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                            Data.Focus()

                            Dim FirstLW As ListViewItem = (From X As ListViewItem In LVOT.Items Where X.SubItems(2).Text.StartsWith(R("CodObjeto"))).FirstOrDefault

                            If FirstLW IsNot Nothing Then

                                FirstLW.Selected = True

                                FirstLW.Focused = True

                                FirstLW.EnsureVisible()

                            End If

                            Return False

                        End If

                    Next

                Catch ex As Exception

                    ' NÃO FAZ NADA

                End Try

            End If

            ' Future dates are rejected.
            If CDate(Data.DateValue) > Now.Date Then

                TB1.SelectedIndex = 0

                Application.DoEvents()

                MsgBox(Funções.LoadString("F2014"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                Data.Focus()

                Return False

            ElseIf IsNumeric(Custo.Text) = False Then

                TB1.SelectedIndex = 0

                Application.DoEvents()

                MsgBox(Funções.LoadString("F0897"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                Custo.Focus()

                Return False

            ElseIf Double.IsInfinity(Custo.Text) Or Custo.Text = 0 Then

                TB1.SelectedIndex = 0

                Application.DoEvents()

                MsgBox(Funções.LoadString("F0897"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                Custo.Focus()

                Return False

            ElseIf IsNumeric(TXIVA.Text) = False Then

                TB1.SelectedIndex = 0

                Application.DoEvents()

                MsgBox(Funções.LoadString("F0783"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                TXIVA.Focus()

                Return False

            ElseIf Double.IsInfinity(TXIVA.Text) Then

                TB1.SelectedIndex = 0

                Application.DoEvents()

                MsgBox(Funções.LoadString("F0783"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                TXIVA.Focus()

                Return False

            ElseIf IsNumeric(CustoTotal.Text) = False Then

                TB1.SelectedIndex = 0

                Application.DoEvents()

                MsgBox(Funções.LoadString("F0784"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                CustoTotal.Focus()

                Return False

            ElseIf Double.IsInfinity(CustoTotal.Text) Then

                TB1.SelectedIndex = 0

                Application.DoEvents()

                MsgBox(Funções.LoadString("F0784"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                CustoTotal.Focus()

                Return False

            ElseIf CodRubrica.Text.Trim = String.Empty Or CodRubrica.Text.Trim = "" Or CodRubrica.Text.Trim = "<-->" Then

                TB1.SelectedIndex = 0

                Application.DoEvents()

                MsgBox(Funções.LoadString("F0314"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

                CodRubrica.Focus()

                Return False

            Else

                ' After all checks pass, the user must still confirm. Answering No returns False
                ' without a message.
                If MsgBox(Funções.LoadString("F3772"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                    Return True

                Else

                    Return False

                End If

            End If


        End If

    End Function

    ''' <summary>
    ''' Looks up a Gastos row by document type, reference and supplier. An empty supplier matches
    ''' rows whose supplier is null or empty. A match adopts the row's key, code, description, order
    ''' link and references and locks those fields. No match clears the document state and unlocks
    ''' the fields when tracking and the licence allow it. The remaining steps adjust the entry code
    ''' and the supplier controls.
    ''' </summary>
    Public Sub VerificarDocumentoCusto()

        Dim SQLString As String = String.Empty

        Dim DCCamposOK As Boolean = False

        Dim OldCodIntDocCusto As String = String.Empty

        ' The previous key decides below whether the entry code needs updating.
        OldCodIntDocCusto = CodIntDocCusto

        SQLString = "SELECT CodGastos, DscGastos, CodDocCst, UltRqcEnc, CodRef01_, CodRef02_ " & _
                     "FROM Gastos " & _
                     "WHERE CodTipMov = '" & Funções.FixString(CodDocCusto.Tag) & "' " & _
                        "AND CodRefere = '" & Funções.FixString(RefDocumento.Text) & "' " & _
                        "AND " & If(Not String.IsNullOrEmpty(CodFornecedor.Tag), "CodForNcd = '" & Funções.FixString(CodFornecedor.Tag) & "'", "(CodForNcd IS NULL OR CodForNcd = '')")

        Using DS As DataSet = Funções.BDSelect(SQLString)

            If Not DS.Tables.Count = 0 Then

                If Not DS.Tables(0).Rows.Count = 0 Then

                    Try

                        With DS.Tables(0).Rows(0)

                            CodIntDocCusto = If(Not .IsNull("CodGastos"), .Item("CodGastos"), "")

                            CodDocumentoCusto = If(Not .IsNull("CodDocCst"), .Item("CodDocCst"), "")

                            DscDocCusto.Text = If(Not .IsNull("DscGastos"), .Item("DscGastos"), "")

                            DscDocCusto.Enabled = False

                            CodDocCustoEncomenda = If(Not .IsNull("UltRqcEnc"), .Item("UltRqcEnc"), -1)

                            Ref01.Text = If(Not .IsNull("CodRef01_"), .Item("CodRef01_"), "")

                            Ref01.Enabled = False

                            Ref02.Text = If(Not .IsNull("CodRef02_"), .Item("CodRef02_"), "")

                            Ref02.Enabled = False

                        End With

                        DCCamposOK = True

                    Catch ex As Exception

                    End Try

                End If

            End If

            DS.Clear()

        End Using

        ' When the Gastos row itself has no order link, the link table is checked for one.
        If DCCamposOK = True And CodDocCustoEncomenda = -1 Then

            SQLString = "SELECT UltRqcEnc FROM GastosEnc WHERE CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"

            Using DS As DataSet = Funções.BDSelect(SQLString)

                If Not DS.Tables.Count = 0 Then

                    If Not DS.Tables(0).Rows.Count = 0 Then

                        Try

                            CodDocCustoEncomenda = If(Not DS.Tables(0).Rows(0).IsNull("UltRqcEnc"), DS.Tables(0).Rows(0)("UltRqcEnc"), -1)

                        Catch ex As Exception

                        End Try

                    End If

                End If

                DS.Clear()

            End Using

        End If

        If DCCamposOK = False Then

            CodIntDocCusto = ""

            CodDocumentoCusto = ""

            CodDocCustoEncomenda = -1

            If Propriedades.TipoCusto = True And Licenciamento.VerificarCORC(Principal.Utilizador, False) = True Then

                DscDocCusto.Enabled = True

                Ref01.Enabled = True

                Ref02.Enabled = True

            Else

                DscDocCusto.Enabled = False

                Ref01.Enabled = False

                Ref02.Enabled = False

            End If

        End If

        ' The entry code changes only when the matched document changed and numbering is
        ' automatic. A code saved for this document is restored. Without a saved code, the code is
        ' recalculated only in per-document mode, because sequential codes do not depend on the
        ' document.
        If CodIntDocCusto <> OldCodIntDocCusto AndAlso Propriedades.RegOutroItemAuto = True Then

            If CodIntDocCusto = CodIntDocCustoBD And CodRegistoBD <> -1 Then

                CodRegisto.Tag = CodRegistoBD

                Select Case Propriedades.RegOutroItemNumSeq

                    Case 1

                        CodRegisto.Text = CodRegistoBD.ToString("0")

                    Case 2

                        CodRegisto.Text = CodRegistoBD.ToString("00")

                    Case 3

                        CodRegisto.Text = CodRegistoBD.ToString("000")

                    Case 4

                        CodRegisto.Text = CodRegistoBD.ToString("0000")

                    Case 5

                        CodRegisto.Text = CodRegistoBD.ToString("00000")

                    Case 6

                        CodRegisto.Text = CodRegistoBD.ToString("000000")

                    Case 7

                        CodRegisto.Text = CodRegistoBD.ToString("0000000")

                End Select

            ElseIf Not Propriedades.RegOutroItemSeq Then

                CalcularCodRegisto()

            End If

        End If

        ' A document linked to an order fixes its supplier. Otherwise the supplier can be edited
        ' only when tracking and the licence allow it.
        If CodDocCustoEncomenda <> -1 Then

            Fornecedor.Enabled = False

            CodFornecedor.Enabled = False

        ElseIf Propriedades.TipoCusto = True And Licenciamento.VerificarCORC(Principal.Utilizador, False) = True Then

            Fornecedor.Enabled = True

            CodFornecedor.Enabled = True

        Else

            Fornecedor.Enabled = False

            CodFornecedor.Enabled = False

        End If

    End Sub

#End Region

End Class
