' Records one labour entry (worker, date, times, hours, hourly cost, factor, total, rubrica) and
' spreads it evenly over the items copied into LVOT from the selection of RegProjecto.LV1. Field
' handlers keep each control's Tag in step with its Text and recompute hours, costs and per-item
' shares. OK and Aplicar both call IncluirRegistos, which loads the Calibra rows of CodIntProjecto
' through CarregarOTS, runs ValidarDados, may create a Gastos document, then inserts one Cadap row
' per matched item. VerificarDocumentoCusto matches the cost document fields against existing
' Gastos rows. The Alterar flag, the cached Reg* records, RegMoeda and DSProjecto are state these
' methods share.
Imports System.Data
Imports ObsaRen
Imports WindowsControl
''' <summary>
''' Throughout the form a lookup TextBox keeps the resolved code in Tag and a display string in
''' Text, and a numeric TextBox keeps the raw value in Tag and a ToDecimal-formatted string in Text.
''' Calculations and database writes read Tag, so writing Text alone leaves the stored value
''' unchanged unless a TextChanged handler copies it across.
''' </summary>
Public Class RegProjectoMO

#Region "Variáveis Privadas"

    ''' <summary>
    ''' Gate for the change handlers: while True they enable Aplicar, recompute and re-run
    ''' VerificarDocumentoCusto. Aplicar_Click sets it False around its field reset so the reset
    ''' neither re-enables Aplicar nor triggers those checks, then restores it.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Column sorter for LVOT; its Numeric flag is switched per column in LVOT_ColumnClick, and its
    ''' SortColumn and Order carry the current sort from one click to the next.
    ''' </summary>
    Private CSOT As New ListViewSorter
    ''' <summary>
    ''' Holds the Calibra rows loaded by CarregarOTS; ValidarDados reads them for the currency and
    ''' object-date checks and IncluirRegistos looks up each LVOT item in them. Cleared after a save
    ''' and on Cancel.
    ''' </summary>
    Private DSProjecto As New DataSet
    ''' <summary>
    ''' Each helper gets Produto from Principal.Produto when the form is constructed, so all of them
    ''' answer for the same product.
    ''' </summary>
    Private Funções As New Functions With {.Produto = Principal.Produto}
    Private Licenciamento As New License With {.Produto = Principal.Produto}
    Private Parametros As New Parametros With {.Produto = Principal.Produto}
    Private Propriedades As New Properties With {.Produto = Principal.Produto}
    Private Trabalhos As New Trabalhos With {.Produto = Principal.Produto}

    ''' <summary>
    ''' Composite reference stored in CodDocCst: built as type code, hyphen and reference by
    ''' IncluirDocCusto, or read from a matched Gastos row by VerificarDocumentoCusto, and copied
    ''' into each Cadap row.
    ''' </summary>
    Private CodDocumentoCusto As String = String.Empty
    ''' <summary>
    ''' UltRqcEnc of the matched Gastos or GastosEnc row; -1 means none was found, and ValidarDados
    ''' refuses to save while it holds any other value.
    ''' </summary>
    Private CodDocCustoEncomenda As Integer = -1
    ''' <summary>
    ''' Used only in Load, for the default start and end times on the path where no worker record is
    ''' loaded.
    ''' </summary>
    Private Horario As Functions.PeriodoTrabalho
    ''' <summary>
    ''' Cached records: each Carregar* method reloads its record only when the cached code is empty
    ''' or differs from the control's Tag, so repeated calls with the same code do not query again.
    ''' </summary>
    Private RegFornecedor As Functions.Fornecedor
    Private RegFuncionario As New Parametros.Funcionario
    ''' <summary>
    ''' Currency for every amount on the form and for the conversions in IncluirDocCusto and
    ''' IncluirRegistos; set in Load and replaced in ValidarDados when the project rows resolve to
    ''' exactly one currency.
    ''' </summary>
    Private RegMoeda As New Parametros.Moeda
    Private RegRubrica As New Parametros.Rubrica
    Private RegTipoDocumento As New Parametros.TipoDocumento

#End Region

#Region "Variáveis Públicas"

    ''' <summary>
    ''' Internal Gastos code of the cost document in use; empty means none is matched, which makes
    ''' IncluirRegistos create one when Propriedades.TipoCusto is set. Written by
    ''' VerificarDocumentoCusto, IncluirDocCusto, SeleccionarDocumentoCusto and CarregarFuncionario.
    ''' </summary>
    Public CodIntDocCusto As String = String.Empty
    ''' <summary>
    ''' Project whose rows CarregarOTS loads, matched against Calibra.UltPrjeto; nothing in this
    ''' class assigns it.
    ''' </summary>
    Public CodIntProjecto As Integer

#End Region

#Region "Construtor"

    ''' <summary>
    ''' Registers the status icons under keys "0" to "7" in that order, so each key equals its
    ''' index; items copied into LVOT in Load reuse the ImageIndex of their source item and rely on
    ''' this order.
    ''' </summary>
    Public Sub New()

        ' Esta chamada é exigida pelo Windows Form Designer.
        InitializeComponent()

        ' Adicionar quaisquer inicializações após a chamada InitializeComponent().

        With ImageList
            '
            .Images.Add("0", My.Resources.OTVerde)
            .Images.Add("1", My.Resources.OTAmarela)
            .Images.Add("2", My.Resources.OTVermelha)
            .Images.Add("3", My.Resources.OTEmCurso)
            .Images.Add("4", My.Resources.OTTerminada)
            .Images.Add("5", My.Resources.OTDataLimite)
            .Images.Add("6", My.Resources.ObjectoInactivo)
            .Images.Add("7", My.Resources.OTEncerrada)
            '
        End With

    End Sub

#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Sets the form currency, captions, LVOT columns and sorter, default date, worker and times,
    ''' then copies the selected source items into LVOT and splits hours and cost across them.
    ''' Filling the fields fires TextChanged handlers that enable Aplicar, so Aplicar is disabled
    ''' again as the final step.
    ''' </summary>
    Private Sub RegProjectoMO_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '
        If Principal.MoedaGlobal <> "" Then
            '
            If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                '
                RegMoeda.CodMoeda = Principal.MoedaLocal
                ' A local currency distinct from the global one is loaded from Parametros so that
                ' its Valor is available to ConverterMoedaGlobal and ConverterMoedaLocal.
                Parametros.CarregarMoeda(RegMoeda)
                '
            Else
                '
                RegMoeda.CodMoeda = Principal.MoedaGlobal
                ' With no separate local currency, the global one is used with Valor 1.
                RegMoeda.Valor = 1
                '
            End If
            '
        Else
            '
            RegMoeda.CodMoeda = Propriedades.UnidadeMonetária
            ' Without a global currency, Propriedades.UnidadeMonetária is used, again with Valor
            ' 1.
            RegMoeda.Valor = 1
            '
        End If
        '
        With Funções
            '
            Text = .LoadString("F0850")
            TBRegisto.Text = .LoadString("F0112")
            GBDocCusto.Text = .LoadString("F0041")
            DocCusto.Text = .LoadString("F0069")
            LBRefDocumento.Text = .LoadString("F0767") & ":"
            LBDscDocCusto.Text = .LoadString("F0012") & ":"
            Fornecedor.Text = .LoadString("F0013")
            LBRef01.Text = .LoadString("F0087") & ":"
            LBRef02.Text = .LoadString("F0088") & ":"
            GBHH.Text = .LoadString("F0044")
            Funcionario.Text = .LoadString("F0122")
            LBData.Text = .LoadString("F0104") & ":"
            LBHoraInicio.Text = .LoadString("F0123") & ":"
            LBHoraFim.Text = .LoadString("F0124") & ":"
            LBMobHH.Text = .LoadString("F0125") & ":"
            LBFactor.Text = .LoadString("F0126") & ":"
            LBCustoHH.Text = .LoadString("F0127") & ":"
            ' Both currency labels show the code of RegMoeda as set above; the LBMoeda mouse
            ' handlers also make them open the currency converter.
            LBMoedaHH.Text = RegMoeda.CodMoeda
            LBCustoTotal.Text = .LoadString("F0128") & ":"
            LBMoedaTotal.Text = RegMoeda.CodMoeda
            Rubrica.Text = .LoadString("F0054")
            GBImputacao.Text = .LoadString("F0049")
            TBObservacoes.Text = .LoadString("F0134")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
            '
        End With
        '
        With Funções
            '
            .CarregarFactoresCadap(Factor)
            '
            With LVOT
                '
                .Clear()
                ' Five columns: 0 to 2 are copied from the source items, 3 and 4 receive each
                ' item's share of hours and cost from CalcularImputacao; LVOT_ColumnClick sorts 3
                ' and 4 as numbers.
                .Columns.Add(Funções.LoadString("F0926"), 60, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0050"), 120, HorizontalAlignment.Left)
                ' The third caption's resource key depends on Principal.Produto.
                .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 260, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0125"), 120, HorizontalAlignment.Right)
                .Columns.Add(Funções.LoadString("F0128"), 120, HorizontalAlignment.Right)
                '
                CSOT.Data = False
                CSOT.Numeric = False
                CSOT.SortColumn = 0
                CSOT.Order = System.Windows.Forms.SortOrder.Ascending
                .ListViewItemSorter = CSOT
                .Sort()
                '
            End With
            '
        End With
        '
        If Propriedades.TipoCusto = False OrElse Licenciamento.VerificarCORC(Principal.Utilizador, False) = False Then GBDocCusto.Enabled = False
        '
        If String.IsNullOrEmpty(Data.DateValue) Then Data.DateValue = Now.ToString(Propriedades.DateFormat)
        '
        If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
            '
            CodFuncionario.Tag = Principal.Utilizador.CodFuncionario
            ' Loads the logged-in user's worker record; CarregarFuncionario also fills CustoHH,
            ' may load the worker's default cost document and recomputes hours.
            CarregarFuncionario()
            ' A start time already present is kept; the end time is always replaced by the
            ' worker's HFT.
            If String.IsNullOrEmpty(HoraInicio.Text) Then HoraInicio.Text = RegFuncionario.HIT.ToString("HH:mm")
            HoraFim.Text = RegFuncionario.HFT.ToString("HH:mm")
            ' Recomputed once both times are set, so MobHH and CustoTotal reflect the worker's
            ' default span.
            CalcularMobilidade()
            ' Falls back to Propriedades.RubHH only when the worker has no rubrica; otherwise
            ' CarregarFuncionario has already loaded it.
            If RegFuncionario.CodRubrica = "" Then
                '
                CodRubrica.Tag = Propriedades.RubHH
                CarregarRubrica()
                '
            End If
            '
        Else
            '
            Horario = Propriedades.HorárioTrabalho
            ' On this path no worker is loaded: times come from Propriedades.HorárioTrabalho, and
            ' hours and total start at zero because CalcularMobilidade is not called here.
            If String.IsNullOrEmpty(HoraInicio.Text) Then HoraInicio.Text = Horario.InicioTrabalho.ToString("HH:mm")
            HoraFim.Text = Horario.FimTrabalho.ToString("HH:mm")
            MobHH.Tag = 0
            MobHH.Text = 0D.ToDecimal
            CustoTotal.Tag = 0
            CustoTotal.Text = 0D.ToDecimal
            CodRubrica.Tag = Propriedades.RubHH
            CarregarRubrica()
            '
        End If
        '
        With LVOT
            '
            .BeginUpdate()
            '
            For Each X As ListViewItem In RegProjecto.LV1.SelectedItems
                '
                Dim NLi As New ListViewItem With {.Tag = X.Tag, .Text = X.Text}
                '
                NLi.SubItems.Add(X.SubItems(1).Text)
                ' Each copy keeps the source Tag, later used as CodOrdClb, its text and subitems 1
                ' and 2.
                NLi.SubItems.Add(X.SubItems(2).Text)
                ' Placeholders for the hour and cost shares; CalcularImputacao, called after the
                ' loop, overwrites them.
                NLi.SubItems.Add(0D.ToDecimal)
                NLi.SubItems.Add(0D.ToDecimal)
                NLi.ImageIndex = X.ImageIndex
                '
                .Items.Add(NLi)
                '
            Next
            '
            .EndUpdate()
            '
        End With
        '
        Funções.RedimListView(LVOT)
        '
        CalcularImputacao()
        '
        Aplicar.Enabled = False
        '
    End Sub

    ''' <summary>
    ''' Saves like OK but keeps the form open: after the MAN017 access check and a successful
    ''' IncluirRegistos it clears worker, factor, costs and remarks for the next entry. Date, times,
    ''' cost document fields and LVOT are not reset here.
    ''' </summary>
    Private Sub Aplicar_Click(sender As Object, e As EventArgs) Handles Aplicar.Click
        '
        Cursor = Cursors.WaitCursor
        '
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN017", True) AndAlso IncluirRegistos() Then
            '
            Alterar = False
            ' An empty Tag makes CarregarFuncionario load an empty worker; the cost fields are
            ' then zeroed explicitly, overriding whatever that load computed.
            CodFuncionario.Tag = ""
            CarregarFuncionario()
            ' Index 0 of the list filled by CarregarFactoresCadap is the default factor.
            Factor.SelectedIndex = 0
            CustoHH.Tag = 0
            CustoHH.Text = 0D.ToDecimal
            CustoTotal.Tag = 0
            CustoTotal.Text = 0D.ToDecimal
            Observacoes.Text = ""
            Aplicar.Enabled = False
            Alterar = True
            '
        End If
        '
        Cursor = Cursors.Default
        '
    End Sub

    ''' <summary>
    ''' Empties the project rows and returns Cancel, which closes the modal dialog without writing
    ''' anything.
    ''' </summary>
    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        '
        DSProjecto.Clear()
        DialogResult = DialogResult.Cancel
        '
    End Sub

    ''' <summary>
    ''' Selects the whole text on entry so typing replaces a code instead of appending to it.
    ''' </summary>
    Private Sub CodDocCusto_GotFocus(sender As Object, e As EventArgs) Handles CodFuncionario.GotFocus, CodRubrica.GotFocus, CodDocCusto.GotFocus, CodFornecedor.GotFocus
        '
        DirectCast(sender, TextBox).SelectAll()
        '
    End Sub

    ''' <summary>
    ''' F4 opens the cost document selector, the same as clicking DocCusto.
    ''' </summary>
    Private Sub CodDocCusto_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodDocCusto.KeyDown
        '
        If e.KeyCode = Keys.F4 Then SeleccionarDocumentoCusto()
        '
    End Sub

    ''' <summary>
    ''' Turns the typed text into CodDocCusto.Tag before resolving it: an empty box clears Tag; a
    ''' text that still starts with a non-empty Tag keeps that Tag; otherwise the whole text becomes
    ''' the code. Example: Tag "FT" and text "FTX" keep "FT". CarregarTipoDocumento then rewrites
    ''' the text from the resolved record.
    ''' </summary>
    Private Sub CodDocCusto_LostFocus(sender As Object, e As EventArgs) Handles CodDocCusto.LostFocus
        '
        If CodDocCusto.Text = "" Then
            '
            CodDocCusto.Tag = ""
            '
        ElseIf CodDocCusto.Tag <> "" Then
            '
            If CodDocCusto.Text.StartsWith(CodDocCusto.Tag) = False Then CodDocCusto.Tag = CodDocCusto.Text
            '
        Else
            '
            CodDocCusto.Tag = CodDocCusto.Text
            '
        End If
        '
        CarregarTipoDocumento()
        '
    End Sub

    ''' <summary>
    ''' Shared by the four lookup boxes: each edit while Alterar is True enables Aplicar, and an
    ''' edit after which the text no longer begins with Tag clears Tag, so the next LostFocus takes
    ''' the new text as the code. Example: Tag "A1" edited to "B1" clears Tag; edited to "A12" keeps
    ''' it.
    ''' </summary>
    Private Sub CodDocCusto_TextChanged(sender As Object, e As EventArgs) Handles CodDocCusto.TextChanged, CodRubrica.TextChanged, CodFuncionario.TextChanged, CodFornecedor.TextChanged
        '
        With CType(sender, TextBox)
            '
            If Alterar Then
                '
                Aplicar.Enabled = True
                If .Tag IsNot Nothing AndAlso .Text.StartsWith(.Tag) = False Then .Tag = ""
                '
            End If
            '
        End With
        '
    End Sub

    ''' <summary>
    ''' F4 opens the supplier selector.
    ''' </summary>
    Private Sub CodFornecedor_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodFornecedor.KeyDown
        '
        If e.KeyCode = Keys.F4 Then SeleccionarFornecedor()
        '
    End Sub

    ''' <summary>
    ''' Same Tag rules as CodDocCusto_LostFocus, then CarregarFornecedor resolves the supplier and
    ''' rechecks the cost document.
    ''' </summary>
    Private Sub CodFornecedor_LostFocus(sender As Object, e As EventArgs) Handles CodFornecedor.LostFocus
        '
        If CodFornecedor.Text = "" Then
            '
            CodFornecedor.Tag = ""
            '
        ElseIf CodFornecedor.Tag <> "" Then
            '
            If CodFornecedor.Text.StartsWith(CodFornecedor.Tag) = False Then CodFornecedor.Tag = CodFornecedor.Text
            '
        Else
            '
            CodFornecedor.Tag = CodFornecedor.Text
            '
        End If
        '
        CarregarFornecedor()
        '
    End Sub

    ''' <summary>
    ''' F4 opens the worker selector.
    ''' </summary>
    Private Sub CodFuncionario_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodFuncionario.KeyDown
        '
        If e.KeyCode = Keys.F4 Then SeleccionarFuncionario()
        '
    End Sub

    ''' <summary>
    ''' Same Tag rules as CodDocCusto_LostFocus, then CarregarFuncionario resolves the worker.
    ''' </summary>
    Private Sub CodFuncionario_LostFocus(sender As Object, e As EventArgs) Handles CodFuncionario.LostFocus
        '
        If CodFuncionario.Text = "" Then
            '
            CodFuncionario.Tag = ""
            '
        ElseIf CodFuncionario.Tag <> "" Then
            '
            If CodFuncionario.Text.StartsWith(CodFuncionario.Tag) = False Then CodFuncionario.Tag = CodFuncionario.Text
            '
        Else
            '
            CodFuncionario.Tag = CodFuncionario.Text
            '
        End If
        '
        CarregarFuncionario()
        '
    End Sub

    ''' <summary>
    ''' F4 opens the rubrica selector.
    ''' </summary>
    Private Sub CodRubrica_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodRubrica.KeyDown
        '
        If e.KeyCode = Keys.F4 Then SeleccionarRubrica()
        '
    End Sub

    ''' <summary>
    ''' Typing a dot clears Tag, so a dotted code that extends the current one is taken in full on
    ''' LostFocus; without it Tag "62" and text "62.1" would keep "62" because the text still starts
    ''' with it.
    ''' </summary>
    Private Sub CodRubrica_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodRubrica.KeyPress
        '
        If e.KeyChar = "." Then CodRubrica.Tag = ""
        '
    End Sub

    ''' <summary>
    ''' Same Tag rules as CodDocCusto_LostFocus, then CarregarRubrica resolves the rubrica.
    ''' </summary>
    Private Sub CodRubrica_LostFocus(sender As Object, e As EventArgs) Handles CodRubrica.LostFocus
        '
        If CodRubrica.Text = "" Then
            '
            CodRubrica.Tag = ""
            '
        ElseIf CodRubrica.Tag <> "" Then
            '
            If CodRubrica.Text.StartsWith(CodRubrica.Tag) = False Then CodRubrica.Tag = CodRubrica.Text
            '
        Else
            '
            CodRubrica.Tag = CodRubrica.Text
            '
        End If
        '
        CarregarRubrica()
        '
    End Sub

    ''' <summary>
    ''' F4 in the hourly cost opens the currency converter for that field.
    ''' </summary>
    Private Sub CustoHH_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CustoHH.KeyDown
        '
        If e.KeyCode = Keys.F4 Then SeleccionarMoedaCustoHH()
        '
    End Sub

    ''' <summary>
    ''' Each key typed into the numeric fields is replaced by whatever ValidarNumero returns for it.
    ''' </summary>
    Private Sub CustoHH_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CustoTotal.KeyPress,
                                                                                   CustoHH.KeyPress,
                                                                                   Factor.KeyPress,
                                                                                   MobHH.KeyPress
        '
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
        '
    End Sub

    ''' <summary>
    ''' On leaving a numeric field its display is rebuilt from Tag: an empty box becomes 0 and
    ''' non-numeric text shows 0, because the TextChanged handlers store 0 for it; the LVOT shares
    ''' are then refreshed.
    ''' </summary>
    Private Sub CustoHH_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CustoHH.LostFocus, MobHH.LostFocus, CustoTotal.LostFocus
        '
        With CType(sender, TextBox)
            '
            If .Text = "" Then .Tag = 0
            .Text = CDbl(.Tag).ToDecimal
            CalcularImputacao()
            '
        End With
        '
    End Sub

    ''' <summary>
    ''' Any change to the hourly cost while Alterar is True, typed or set by code, stores it in Tag
    ''' (0 if not numeric) and recomputes CustoTotal.
    ''' </summary>
    Private Sub CustoHH_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CustoHH.TextChanged
        '
        If Alterar Then
            '
            Aplicar.Enabled = True
            CustoHH.Tag = If(IsNumeric(CustoHH.Text), CustoHH.Text, 0)
            CalcularCusto()
            '
        End If
        '
    End Sub

    Private Sub CustoTotal_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CustoTotal.KeyDown
        '
        If e.KeyCode = Keys.F4 Then SeleccionarMoedaCustoTotal()
        '
    End Sub

    ''' <summary>
    ''' A typed total works backwards: only while CustoTotal has focus, so CalcularCusto's own
    ''' writes are ignored, the hourly cost is derived from total, hours and factor. The LVOT shares
    ''' are refreshed on every change, focused or not.
    ''' </summary>
    Private Sub CustoTotal_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CustoTotal.TextChanged
        '
        If Alterar And CustoTotal.Focused Then
            '
            Aplicar.Enabled = True
            CustoTotal.Tag = If(IsNumeric(CustoTotal.Text), CustoTotal.Text, 0)
            ' CustoHH = total / (hours × (1 + factor/100)); e.g. total 30, 2 h and factor 50 give
            ' 30 / (2 × 1.5) = 10. Writing CustoHH.Text fires CustoHH_TextChanged, whose
            ' CalcularCusto leaves CustoTotal alone because it still has focus.
            CustoHH.Tag = If(IsNumeric(CustoTotal.Tag) And IsNumeric(MobHH.Tag) And IsNumeric(Factor.Text), CDbl(CustoTotal.Tag) / (CDbl(MobHH.Tag) * (1 + CDbl(Factor.Text) / 100)), 0)
            CustoHH.Text = CDbl(CustoHH.Tag).ToDecimal
            '
        End If
        '
        CalcularImputacao()
        '
    End Sub

    ''' <summary>
    ''' A date change only enables Aplicar; hours are not recomputed here.
    ''' </summary>
    Private Sub Data_DateValueChanged() Handles Data.DateValueChanged
        '
        If Alterar Then Aplicar.Enabled = True
        '
    End Sub

    ''' <summary>
    ''' Opens the selector and then moves focus to RefDocumento.
    ''' </summary>
    Private Sub DocCusto_Click(sender As Object, e As EventArgs) Handles DocCusto.Click
        '
        SeleccionarDocumentoCusto()
        RefDocumento.Focus()
        '
    End Sub

    ''' <summary>
    ''' An emptied factor falls back to the first list entry, so the calculations do not keep a
    ''' blank factor after the box is left.
    ''' </summary>
    Private Sub Factor_LostFocus(sender As Object, e As EventArgs) Handles Factor.LostFocus
        '
        If Factor.Text = "" Then Factor.SelectedIndex = 0
        '
    End Sub

    ''' <summary>
    ''' A factor change recomputes CustoTotal from hours and hourly cost.
    ''' </summary>
    Private Sub Factor_TextChanged(sender As Object, e As EventArgs) Handles Factor.TextChanged
        '
        If Alterar Then
            '
            Aplicar.Enabled = True
            CalcularCusto()
            '
        End If
        '
    End Sub

    ''' <summary>
    ''' The Fornecedor control opens the selector and then returns focus to the code box;
    ''' Funcionario and Rubrica below follow the same pattern.
    ''' </summary>
    Private Sub Fornecedor_Click(sender As Object, e As EventArgs) Handles Fornecedor.Click
        '
        SeleccionarFornecedor()
        CodFornecedor.Focus()
        '
    End Sub

    Private Sub Funcionario_Click(sender As Object, e As EventArgs) Handles Funcionario.Click
        '
        SeleccionarFuncionario()
        CodFuncionario.Focus()
        '
    End Sub

    ''' <summary>
    ''' Recomputes hours whenever either time box loses focus while Alterar is True.
    ''' </summary>
    Private Sub HoraInicio_LostFocus(sender As Object, e As EventArgs) Handles HoraInicio.LostFocus, HoraFim.LostFocus
        '
        If Alterar Then CalcularMobilidade()
        '
    End Sub

    ''' <summary>
    ''' Typing in a time recomputes hours on each keystroke; the Focused test keeps the HoraFim
    ''' write from MobHH_TextChanged from looping back into CalcularMobilidade.
    ''' </summary>
    Private Sub HoraInicio_TextChanged(sender As Object, e As EventArgs) Handles HoraInicio.TextChanged, HoraFim.TextChanged
        '
        With CType(sender, TextBox)
            '
            If Alterar And .Focused Then
                '
                Aplicar.Enabled = True
                CalcularMobilidade()
                '
            End If
            '
        End With
        '
    End Sub

    ''' <summary>
    ''' A left click on the currency label opens the converter for the hourly cost, only while that
    ''' field is enabled; the enter and leave handlers give matching hover feedback.
    ''' </summary>
    Private Sub LBMoedaHH_MouseClick(sender As Object, e As MouseEventArgs) Handles LBMoedaHH.MouseClick
        '
        If CustoHH.Enabled And e.Button = MouseButtons.Left Then SeleccionarMoedaCustoHH()
        '
    End Sub

    Private Sub LBMoedaHH_MouseEnter(sender As Object, e As EventArgs) Handles LBMoedaHH.MouseEnter
        '
        If CustoHH.Enabled Then
            '
            Cursor = Cursors.Hand
            LBMoedaHH.BackColor = Color.Gainsboro
            '
        End If
        '
    End Sub

    Private Sub LBMoedaHH_MouseLeave(sender As Object, e As EventArgs) Handles LBMoedaHH.MouseLeave
        '
        If CustoHH.Enabled Then
            '
            Cursor = Cursors.Default
            LBMoedaHH.BackColor = Color.Transparent
            '
        End If
        '
    End Sub

    ''' <summary>
    ''' Draws a one-pixel border; width and height are reduced by one so the right and bottom edges
    ''' fall inside the control. sender is used late-bound here.
    ''' </summary>
    Private Sub LBMoedaHH_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles LBMoedaHH.Paint,
                                                                                                                LBMoedaTotal.Paint
        '
        Dim R As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, R)
        '
    End Sub

    ''' <summary>
    ''' Left click on the total's currency label opens the converter for the total, with the same
    ''' enabled test and hover feedback as the hourly label.
    ''' </summary>
    Private Sub LBMoedaTotal_MouseClick(sender As Object, e As MouseEventArgs) Handles LBMoedaTotal.MouseClick
        '
        If CustoTotal.Enabled And e.Button = MouseButtons.Left Then SeleccionarMoedaCustoTotal()
        '
    End Sub

    Private Sub LBMoedaTotal_MouseEnter(sender As Object, e As EventArgs) Handles LBMoedaTotal.MouseEnter
        '
        If CustoTotal.Enabled Then
            '
            Cursor = Cursors.Hand
            LBMoedaTotal.BackColor = Color.Gainsboro
            '
        End If
        '
    End Sub

    Private Sub LBMoedaTotal_MouseLeave(sender As Object, e As EventArgs) Handles LBMoedaTotal.MouseLeave
        '
        If CustoTotal.Enabled Then
            '
            Cursor = Cursors.Default
            LBMoedaTotal.BackColor = Color.Transparent
            '
        End If
        '
    End Sub

    ''' <summary>
    ''' Columns 3 and 4 sort as numbers, the others as text; Data is never set. Clicking the current
    ''' sort column flips its order, any other column starts ascending.
    ''' </summary>
    Private Sub LVOT_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVOT.ColumnClick
        '
        Select Case e.Column
            '
            Case 0
                '
                CSOT.Data = False
                CSOT.Numeric = False
                '
            Case 1
                '
                CSOT.Data = False
                CSOT.Numeric = False
                '
            Case 2
                '
                CSOT.Data = False
                CSOT.Numeric = False
                '
            Case 3
                '
                CSOT.Data = False
                CSOT.Numeric = True
                '
            Case 4
                '
                CSOT.Data = False
                CSOT.Numeric = True
                '
        End Select
        '
        If e.Column = CSOT.SortColumn Then
            '
            CSOT.Order = CInt(If(CSOT.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending))
            '
        Else
            '
            CSOT.SortColumn = e.Column
            CSOT.Order = SortOrder.Ascending
            '
        End If
        '
        LVOT.ListViewItemSorter = CSOT
        LVOT.Sort()
        '
    End Sub

    ''' <summary>
    ''' Typed hours set the end time: HoraFim = start + hours, e.g. start 08:00 and 2.5 give 10:30,
    ''' and 22:00 with 3 gives 01:00. Invalid hours or start time store 0 and blank HoraFim.
    ''' </summary>
    Private Sub MobHH_TextChanged(sender As Object, ByVal e As EventArgs) Handles MobHH.TextChanged
        '
        If Alterar And MobHH.Focused Then
            '
            Aplicar.Enabled = True
            '
            If IsNumeric(MobHH.Text) And IsDate(Now.Date & " " & HoraInicio.Text) Then
                '
                MobHH.Tag = MobHH.Text
                ' Only the HH:mm part is kept, so the date only anchors the addition.
                HoraFim.Text = CDate(Data.DateValue & " " & HoraInicio.Text).AddHours(MobHH.Text).ToString("HH:mm")
                CalcularCusto()
                CalcularImputacao()
                '
            Else
                '
                MobHH.Tag = 0
                HoraFim.Text = ""
                '
            End If
            '
        End If
        '
    End Sub

    ''' <summary>
    ''' Focus moves to OK first so the LostFocus handler of the field being edited runs before the
    ''' save reads the fields, and OK is disabled to block a second click. On success DialogResult
    ''' OK closes the dialog; on failure the form stays open with OK enabled again.
    ''' </summary>
    Private Sub OK_Click(sender As Object, ByVal e As EventArgs) Handles OK.Click
        '
        OK.Focus()
        OK.Enabled = False
        '
        Cursor = Cursors.WaitCursor
        '
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN017", True) AndAlso IncluirRegistos() Then
            '
            DSProjecto.Clear()
            OK.Enabled = True
            Cursor = Cursors.Default
            DialogResult = Windows.Forms.DialogResult.OK
            '
        End If
        '
        OK.Enabled = True
        '
        Cursor = Cursors.Default
        '
    End Sub

    ''' <summary>
    ''' Selects the whole text on entry in the free-text and numeric boxes.
    ''' </summary>
    Private Sub RefDocumento_GotFocus(sender As Object, e As EventArgs) Handles Ref01.GotFocus, Ref02.GotFocus, RefDocumento.GotFocus, DscDocCusto.GotFocus, Observacoes.GotFocus, CustoHH.GotFocus, CustoTotal.GotFocus, MobHH.GotFocus
        '
        DirectCast(sender, TextBox).SelectAll()
        '
    End Sub

    ''' <summary>
    ''' Leaving the reference re-runs the lookup of an existing cost document with the new
    ''' reference.
    ''' </summary>
    Private Sub RefDocumento_LostFocus(sender As Object, e As EventArgs) Handles RefDocumento.LostFocus
        '
        If Alterar Then VerificarDocumentoCusto()
        '
    End Sub

    ''' <summary>
    ''' Edits to the free-text fields only enable Aplicar.
    ''' </summary>
    Private Sub RefDocumento_TextChanged(sender As Object, e As EventArgs) Handles Ref01.TextChanged, Ref02.TextChanged, DscDocCusto.TextChanged, Observacoes.TextChanged, RefDocumento.TextChanged
        '
        If Alterar Then Aplicar.Enabled = True
        '
    End Sub

    Private Sub Rubrica_Click(sender As Object, e As EventArgs) Handles Rubrica.Click
        '
        SeleccionarRubrica()
        CodRubrica.Focus()
        '
    End Sub

#End Region

#Region "Métodos Públicos"

    ''' <summary>
    ''' Total = hours × hourly cost × (1 + factor/100), e.g. 2 h × 10 × 1.5 = 30; any non-numeric
    ''' input gives 0. Skipped while CustoTotal has focus so a total being typed is not overwritten.
    ''' </summary>
    Public Sub CalcularCusto()
        '
        If CustoTotal.Focused = False Then
            '
            CustoTotal.Tag = If(IsNumeric(MobHH.Tag) And IsNumeric(Factor.Text) And IsNumeric(CustoHH.Tag), CDbl(MobHH.Tag) * CDbl(CustoHH.Tag) * (1 + CDbl(Factor.Text) / 100), 0)
            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
            '
        End If
        '
    End Sub

    ''' <summary>
    ''' Splits hours and total evenly over the LVOT items and writes each share into columns 3 and
    ''' 4, e.g. 6 h and a total of 90 over 3 items give 2 and 30 each. IncluirRegistos saves shares
    ''' computed the same way.
    ''' </summary>
    Public Sub CalcularImputacao()
        '
        Dim CustoTotal As Double = If(IsNumeric(Me.CustoTotal.Tag) And LVOT.Items.Count <> 0, CDbl(Me.CustoTotal.Tag) / LVOT.Items.Count, 0)
        Dim MobHH As Double = If(IsNumeric(Me.MobHH.Tag) And LVOT.Items.Count <> 0, CDbl(Me.MobHH.Tag) / LVOT.Items.Count, 0)
        '
        For Each LI As ListViewItem In LVOT.Items
            '
            LI.SubItems(3).Text = MobHH.ToDecimal
            LI.SubItems(4).Text = CustoTotal.ToDecimal
            '
        Next
        '
    End Sub

    ''' <summary>
    ''' Hours = end minus start on Data.DateValue; an end earlier than the start is taken on the
    ''' next day, e.g. 22:00 to 02:00 gives 4 h, and equal times give 0. Missing or unparseable
    ''' times give 0. CustoTotal is recomputed in every case.
    ''' </summary>
    Public Sub CalcularMobilidade()
        '
        Dim Periodo As TimeSpan = TimeSpan.Zero
        '
        If String.IsNullOrEmpty(HoraInicio.Text) = False AndAlso IsDate(Data.DateValue & " " & HoraInicio.Text) AndAlso
           String.IsNullOrEmpty(HoraFim.Text) = False AndAlso IsDate(Data.DateValue & " " & HoraFim.Text) Then
            '
            If CDate(Data.DateValue & " " & HoraInicio.Text) <= CDate(Data.DateValue & " " & HoraFim.Text) Then
                '
                Periodo = CDate(Data.DateValue & " " & HoraFim.Text) - CDate(Data.DateValue & " " & HoraInicio.Text)
                '
            Else
                '
                Periodo = CDate(Data.DateValue & " " & HoraFim.Text).AddDays(1) - CDate(Data.DateValue & " " & HoraInicio.Text)
                '
            End If
            '
            MobHH.Tag = Periodo.TotalHours
            MobHH.Text = Periodo.TotalHours.ToDecimal
            '
        Else
            '
            MobHH.Tag = 0
            MobHH.Text = 0D.ToDecimal
            '
        End If
        '
        CalcularCusto()
        '
    End Sub

    ''' <summary>
    ''' Fills the cost document fields from the Gastos row with code CodIntDocCusto, or clears them
    ''' when no row is found or reading fails. Each loader it calls re-runs VerificarDocumentoCusto
    ''' while Alterar is True; the run from CarregarFornecedor is the first to see type, reference
    ''' and supplier together.
    ''' </summary>
    Public Sub CarregarDocumentoCusto()
        '
        Dim SQL As String = String.Empty
        Dim DocumentoValido As Boolean = False
        '
        SQL = "SELECT CodTipMov, CodRefere, DscGastos, CodForNcd, CodRef01_, CodRef02_ FROM Gastos WHERE CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"
        '
        Using DS As DataSet = Funções.BDSelect(SQL)
            '
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                '
                Try
                    '
                    With DS.Tables(0).Rows(0)
                        '
                        CodDocCusto.Tag = If(Not .IsNull("CodTipMov"), .Item("CodTipMov"), "")
                        ' CarregarTipoDocumento runs before RefDocumento is filled, so the check
                        ' it triggers still uses the previous reference.
                        CarregarTipoDocumento()
                        RefDocumento.Text = If(Not .IsNull("CodRefere"), .Item("CodRefere"), "")
                        DscDocCusto.Text = If(Not .IsNull("DscGastos"), .Item("DscGastos"), "")
                        ' The description of a loaded document is locked; it is unlocked only when
                        ' no document is found.
                        DscDocCusto.Enabled = False
                        CodFornecedor.Tag = If(Not .IsNull("CodForNcd"), .Item("CodForNcd"), "")
                        CarregarFornecedor()
                        Ref01.Text = If(Not .IsNull("CodRef01_"), .Item("CodRef01_"), "")
                        Ref02.Text = If(Not .IsNull("CodRef02_"), .Item("CodRef02_"), "")
                        '
                    End With
                    '
                    DocumentoValido = True
                    '
                Catch ex As Exception
                    '
                    With New Erro
                        '
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                        '
                    End With
                    '
                End Try
                '
            End If
            '
            DS.Clear()
            '
        End Using
        '
        If DocumentoValido = False Then
            '
            CodDocCusto.Tag = ""
            ' On failure every document field is cleared and the type and supplier loaders run
            ' with empty codes.
            CarregarTipoDocumento()
            RefDocumento.Text = ""
            DscDocCusto.Text = ""
            DscDocCusto.Enabled = True
            CodFornecedor.Tag = ""
            CarregarFornecedor()
            Ref01.Text = ""
            Ref02.Text = ""
            '
        End If
        '
    End Sub

    ''' <summary>
    ''' Resolves CodFornecedor.Tag to the cached supplier record, writes back the record's code and
    ''' upper-cased text, then rechecks the cost document while Alterar is True, since
    ''' VerificarDocumentoCusto matches on supplier.
    ''' </summary>
    Public Sub CarregarFornecedor()
        '
        With RegFornecedor
            '
            If String.IsNullOrEmpty(.CodFornecedor) OrElse .CodFornecedor <> CodFornecedor.Tag Then
                '
                .CodFornecedor = CodFornecedor.Tag
                Funções.CarregarFornecedor(RegFornecedor)
                '
            End If
            '
            CodFornecedor.Tag = .CodFornecedor
            CodFornecedor.Text = .Texto.ToUpper
            '
        End With
        '
        If Alterar Then VerificarDocumentoCusto()
        '
    End Sub

    ''' <summary>
    ''' Resolves CodFuncionario.Tag to the worker record. A "CenCusto" login entity loads with "I"
    ''' and its code, a "Cliente" one with "E", otherwise by the current user. Only after a real
    ''' reload are the default cost document, hourly cost and hours applied; a rubrica on the record
    ''' is applied on every call.
    ''' </summary>
    Public Sub CarregarFuncionario()
        '
        Dim AlterarFunc As Boolean = False
        '
        With RegFuncionario
            '
            If String.IsNullOrEmpty(.CodFuncionario) OrElse .CodFuncionario <> CodFuncionario.Tag Then
                '
                .CodFuncionario = CodFuncionario.Tag
                '
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    '
                    Parametros.CarregarFuncionario(RegFuncionario, "I", Principal.LoginEntidade.CodeText)
                    '
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    '
                    Parametros.CarregarFuncionario(RegFuncionario, "E", Principal.LoginEntidade.CodeText)
                    '
                Else
                    '
                    Parametros.CarregarFuncionario(RegFuncionario, Principal.Utilizador)
                    '
                End If
                '
                AlterarFunc = True
                '
            End If
            '
            CodFuncionario.Tag = .CodFuncionario
            ' The box shows the record's text upper-cased; an inactive worker is greyed only for
            ' some values of Principal.Produto.
            CodFuncionario.Text = .Texto.ToUpper
            CodFuncionario.ForeColor = If(.Inactivo And (Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW"), Color.Gray, SystemColors.ControlText)
            '
            If AlterarFunc Then
                '
                If Propriedades.TipoCusto And Licenciamento.VerificarCORC(Principal.Utilizador, False) AndAlso .CodDocCusto <> "" Then
                    '
                    CodIntDocCusto = .CodDocCusto
                    ' The worker's default cost document is loaded only when costing is on, the
                    ' license check passes and the worker has one; it then replaces any document
                    ' already in use.
                    CarregarDocumentoCusto()
                    '
                End If
                '
                CustoHH.Text = .CustoHH.ToDecimal
                CalcularMobilidade()
                '
            End If
            '
            If .CodRubrica <> "" Then
                '
                CodRubrica.Tag = .CodRubrica
                CarregarRubrica()
                '
            End If
            '
        End With
        '
    End Sub

    ''' <summary>
    ''' Replaces DSProjecto with every Calibra row whose UltPrjeto equals CodIntProjecto, joined to
    ''' Objectos for DatObjeto and, through two aliases each of Cencusto and Moedas, to the currency
    ''' code and value of CodCenCst and of CodCliNte.
    ''' </summary>
    Public Sub CarregarOTS()
        '
        Dim SQL As String = String.Empty
        '
        DSProjecto.Clear()
        SQL = "SELECT Calibra.CodObjeto, Objectos.DatObjeto, Calibra.CodOrdClb, Calibra.CodSistem, Calibra.FlgTipEnt, Calibra.CodCenCst, Cencusto.CodMoeda_, Moedas.VlrMoeda_, Calibra.CodCliNte, CencustoCli.CodMoeda_ As CodMoedaCli, MoedasCli.VlrMoeda_ AS VlrMoedaCli" &
              " FROM (((((Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto)" &
              " LEFT JOIN Cencusto ON Calibra.CodCenCst = Cencusto.CodCenCst)" &
              " LEFT JOIN Cencusto As CencustoCli ON Calibra.CodCliNte = CencustoCli.CodCenCst)" &
              " LEFT JOIN Moedas ON Cencusto.CodMoeda_ = Moedas.CodMoeda_)" &
              " LEFT JOIN Moedas AS MoedasCli ON CencustoCli.CodMoeda_ = MoedasCli.CodMoeda_)" &
              " WHERE Calibra.UltPrjeto = " & CodIntProjecto
        '
        DSProjecto = Funções.BDSelect(SQL)
        '
    End Sub

    ''' <summary>
    ''' Same resolve-and-write-back pattern as CarregarFornecedor, without the cost document
    ''' recheck.
    ''' </summary>
    Public Sub CarregarRubrica()
        '
        With RegRubrica
            '
            If String.IsNullOrEmpty(.CodRubrica) OrElse .CodRubrica <> CodRubrica.Tag Then
                '
                .CodRubrica = CodRubrica.Tag
                Parametros.CarregarRubrica(RegRubrica, True)
                '
            End If
            '
            CodRubrica.Tag = .CodRubrica
            CodRubrica.Text = .Texto.ToUpper
            '
        End With
        '
    End Sub

    ''' <summary>
    ''' Resolves the document type from CodDocCusto.Tag, shows it, relabels the two reference
    ''' captions with the type's TxtRef01 and TxtRef02 or the default captions when blank, and
    ''' rechecks for an existing document while Alterar is True.
    ''' </summary>
    Public Sub CarregarTipoDocumento()
        '
        With RegTipoDocumento
            '
            If String.IsNullOrEmpty(.CodTipoDocumento) OrElse .CodTipoDocumento <> CodDocCusto.Tag Then
                '
                .CodTipoDocumento = CodDocCusto.Tag
                Parametros.CarregarTipoDocumento(RegTipoDocumento)
                '
            End If
            '
            CodDocCusto.Tag = .CodTipoDocumento
            ' Shows the type code upper-cased, or the record's "<-->" text, which ValidarDados
            ' rejects as a missing type.
            CodDocCusto.Text = If(.Texto = "<-->", .Texto.ToUpper, .CodTipoDocumento.ToUpper)
            '
            LBRef01.Text = If(.TxtRef01 <> "", .TxtRef01 & ":", Funções.LoadString("F0087") & ":")
            LBRef02.Text = If(.TxtRef02 <> "", .TxtRef02 & ":", Funções.LoadString("F0088") & ":")
            '
            If Alterar Then VerificarDocumentoCusto()
            '
        End With
        '
    End Sub

    ''' <summary>
    ''' Inserts a Gastos row for the current values and makes it the document in use: CodIntDocCusto
    ''' gets a newly calculated code and CodDocumentoCusto is type, hyphen and reference, e.g. "FT"
    ''' and "123" give "FT-123". PRG has 21 slots, indices 0 to 20, one per column.
    ''' </summary>
    Public Sub IncluirDocCusto()
        '
        Dim PRG(20) As Functions.Param
        '
        CodIntDocCusto = Funções.CalcularCódigoDocCusto()
        CodDocumentoCusto = CodDocCusto.Tag & "-" & RefDocumento.Text
        '
        PRG(0).Campo = "CodGastos"
        PRG(0).Tipo = DbType.String
        PRG(0).Valor = CodIntDocCusto
        '
        PRG(1).Campo = "FixGastos"
        PRG(1).Tipo = DbType.Boolean
        ' A TipoDocumento of 0 sets FixGastos True and zeroes every amount; any other type stores
        ' CustoTotal converted to the global and local currency through RegMoeda.
        PRG(1).Valor = If(RegTipoDocumento.TipoDocumento = 0, True, False)
        '
        PRG(2).Campo = "DscGastos"
        PRG(2).Tipo = DbType.String
        PRG(2).Valor = DscDocCusto.Text
        '
        PRG(3).Campo = "DatGastos"
        PRG(3).Tipo = DbType.DateTime
        PRG(3).Valor = Data.DateValue
        '
        PRG(4).Campo = "VlrGastos"
        PRG(4).Tipo = DbType.Double
        PRG(4).Valor = If(RegTipoDocumento.TipoDocumento = 0, 0, Main.ConverterMoedaGlobal(CustoTotal.Tag, RegMoeda))
        '
        PRG(5).Campo = "VlrGastosLoc"
        PRG(5).Tipo = DbType.Double
        PRG(5).Valor = If(RegTipoDocumento.TipoDocumento = 0, 0, Main.ConverterMoedaLocal(CustoTotal.Tag, RegMoeda))
        '
        PRG(6).Campo = "IvaGastos"
        PRG(6).Tipo = DbType.Double
        PRG(6).Valor = If(RegTipoDocumento.TipoDocumento = 0, 0, Main.ConverterMoedaGlobal(CustoTotal.Tag, RegMoeda))
        '
        PRG(7).Campo = "IvaGastosLoc"
        PRG(7).Tipo = DbType.Double
        PRG(7).Valor = If(RegTipoDocumento.TipoDocumento = 0, 0, Main.ConverterMoedaLocal(CustoTotal.Tag, RegMoeda))
        '
        PRG(8).Campo = "VliGastos"
        PRG(8).Tipo = DbType.Double
        PRG(8).Valor = 0
        '
        PRG(9).Campo = "VliGastosLoc"
        PRG(9).Tipo = DbType.Double
        PRG(9).Valor = 0
        '
        PRG(10).Campo = "ImpGastos"
        PRG(10).Tipo = DbType.Double
        PRG(10).Valor = If(RegTipoDocumento.TipoDocumento = 0, 0, Main.ConverterMoedaGlobal(CustoTotal.Tag, RegMoeda))
        '
        PRG(11).Campo = "ImpGastosLoc"
        PRG(11).Tipo = DbType.Double
        PRG(11).Valor = If(RegTipoDocumento.TipoDocumento = 0, 0, Main.ConverterMoedaLocal(CustoTotal.Tag, RegMoeda))
        '
        PRG(12).Campo = "CodDocCst"
        PRG(12).Tipo = DbType.String
        PRG(12).Valor = CodDocumentoCusto
        '
        PRG(13).Campo = "CodTipMov"
        PRG(13).Tipo = DbType.String
        PRG(13).Valor = CodDocCusto.Tag
        '
        PRG(14).Campo = "CodRefere"
        PRG(14).Tipo = DbType.String
        PRG(14).Valor = RefDocumento.Text
        '
        PRG(15).Campo = "CodForNcd"
        PRG(15).Tipo = DbType.String
        PRG(15).Valor = CodFornecedor.Tag
        '
        PRG(16).Campo = "UltRqcEnc"
        PRG(16).Tipo = DbType.Double
        ' Stored as -1, which VerificarDocumentoCusto reads back into CodDocCustoEncomenda as the
        ' value ValidarDados accepts.
        PRG(16).Valor = -1
        '
        PRG(17).Campo = "CodRef01_"
        PRG(17).Tipo = DbType.String
        PRG(17).Valor = Ref01.Text
        '
        PRG(18).Campo = "CodRef02_"
        PRG(18).Tipo = DbType.String
        PRG(18).Valor = Ref02.Text
        '
        PRG(19).Campo = "CodFunCnr"
        PRG(19).Tipo = DbType.String
        ' CodFunCnr here is the logged-in user's worker code, not the worker selected on the form.
        PRG(19).Valor = Principal.Utilizador.CodFuncionario
        '
        PRG(20).Campo = "FlgActivo"
        PRG(20).Tipo = DbType.Boolean
        PRG(20).Valor = True

        Funções.BDInserir("Gastos", PRG)
        '
    End Sub

    ''' <summary>
    ''' Loads the project rows, validates, creates a cost document when costing is on and none is
    ''' matched, then inserts one "H" Cadap row per LVOT item that has a Calibra row and updates
    ''' that item's totals in RegProjecto.LV1. Finally it updates the document value and queues
    ''' indicator inputs. Returns False on a failed validation, permission check, insert or
    ''' exception; rows already inserted for earlier items stay.
    ''' </summary>
    Public Function IncluirRegistos() As Boolean
        '
        Dim UltAptReg As Integer = -1
        Dim SQL As String = String.Empty
        Dim Início As Date = Date.MinValue
        Dim OT() As DataRow = Nothing
        Dim Inputs As New List(Of InputIndicador)
        ' Reused for every item; all 37 slots, indices 0 to 36, are overwritten on each pass.
        Dim PRG(36) As Functions.Param
        Dim TotalHH As Double = 0
        Dim TotalMC As Double = 0
        Dim TotalMO As Double = 0
        Dim HH As Double = 0
        Dim Total As Double = 0
        '
        CarregarOTS()
        '
        If ValidarDados() Then
            '
            If Propriedades.TipoCusto And CodIntDocCusto = "" Then
                '
                If Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
                    '
                    IncluirDocCusto()
                    ' A created document's description is locked like that of a matched one.
                    DscDocCusto.Enabled = False
                    '
                Else
                    '
                    Return False
                    '
                End If
                '
            End If
            '
            If DSProjecto.Tables.Count <> 0 Then
                '
                HH = If(IsNumeric(MobHH.Tag) And LVOT.Items.Count <> 0, CDbl(MobHH.Tag) / LVOT.Items.Count, 0)
                ' Hours and cost are divided by all LVOT items, as in CalcularImputacao, including
                ' items later skipped for lacking a Calibra row.
                Total = If(IsNumeric(CustoTotal.Tag) And LVOT.Items.Count <> 0, CDbl(CustoTotal.Tag) / LVOT.Items.Count, 0)
                ' Start of the first record; after each successful insert it advances by HH, so
                ' the records follow one another, e.g. 08:00 with 6 h over 3 items gives
                ' 08:00–10:00, 10:00–12:00 and 12:00–14:00.
                Início = CDate(Data.DateValue & " " & HoraInicio.Text)
                '
                Try
                    '
                    For Each LI As ListViewItem In LVOT.Items
                        '
                        TotalHH = 0
                        TotalMC = 0
                        TotalMO = 0
                        ' The item's Tag is the CodOrdClb; an item without a matching row gets no
                        ' record and does not advance the start time.
                        OT = DSProjecto.Tables(0).Select("CodOrdClb = '" & Funções.FixString(LI.Tag) & "'")
                        '
                        If OT.Length <> 0 Then
                            '
                            UltAptReg = Funções.CalcularCódigoRegisto()
                            Dim InputInd As New InputIndicador
                            '
                            PRG(0).Campo = "UltAptReg"
                            PRG(0).Tipo = DbType.Double
                            PRG(0).Valor = UltAptReg
                            '
                            PRG(1).Campo = "CodTipReg"
                            PRG(1).Tipo = DbType.String
                            PRG(1).Valor = "H"
                            '
                            PRG(2).Campo = "CodGastos"
                            PRG(2).Tipo = DbType.String
                            PRG(2).Valor = CodIntDocCusto
                            '
                            PRG(3).Campo = "CodDocCst"
                            PRG(3).Tipo = DbType.String
                            PRG(3).Valor = CodDocumentoCusto
                            '
                            PRG(4).Campo = "CodTipMov"
                            PRG(4).Tipo = DbType.String
                            PRG(4).Valor = CodDocCusto.Tag
                            '
                            PRG(5).Campo = "CodRefere"
                            PRG(5).Tipo = DbType.String
                            PRG(5).Valor = RefDocumento.Text
                            '
                            PRG(6).Campo = "CodForNcd"
                            PRG(6).Tipo = DbType.String
                            PRG(6).Valor = CodFornecedor.Tag
                            '
                            PRG(7).Campo = "CodFunCnr"
                            PRG(7).Tipo = DbType.String
                            PRG(7).Valor = CodFuncionario.Tag
                            '
                            PRG(8).Campo = "CodEspCld"
                            PRG(8).Tipo = DbType.String
                            PRG(8).Valor = RegFuncionario.CodEspecialidade
                            '
                            PRG(9).Campo = "DatAptReg"
                            PRG(9).Tipo = DbType.DateTime
                            ' Date, start hour and minute, and end hour and minute are stored
                            ' separately; the end is start + HH, so a record crossing midnight
                            ' keeps the start's DatAptReg with an end hour below its start hour.
                            PRG(9).Valor = CDate(Início).Date
                            InputInd.Ano = CDate(Início).Date.Year
                            '
                            PRG(10).Campo = "HorIniMab"
                            PRG(10).Tipo = DbType.Double
                            PRG(10).Valor = CDate(Início).Hour
                            '
                            PRG(11).Campo = "MinIniMab"
                            PRG(11).Tipo = DbType.Double
                            PRG(11).Valor = CDate(Início).Minute
                            '
                            PRG(12).Campo = "HorFimMab"
                            PRG(12).Tipo = DbType.Double
                            PRG(12).Valor = CDate(Início).AddHours(HH).Hour
                            '
                            PRG(13).Campo = "MinFimMab"
                            PRG(13).Tipo = DbType.Double
                            PRG(13).Valor = CDate(Início).AddHours(HH).Minute
                            '
                            PRG(14).Campo = "CodFactor"
                            PRG(14).Tipo = DbType.Double
                            ' The factor is saved as the percentage shown in the box.
                            PRG(14).Valor = Factor.Text
                            '
                            PRG(15).Campo = "TotMaobra"
                            PRG(15).Tipo = DbType.Double
                            PRG(15).Valor = HH
                            '
                            PRG(16).Campo = "CstMaobra"
                            PRG(16).Tipo = DbType.Double
                            ' Each amount is stored twice, converted to the global and the local
                            ' currency through RegMoeda, whose code and Valor are saved further
                            ' down.
                            PRG(16).Valor = Main.ConverterMoedaGlobal(CustoHH.Tag, RegMoeda)
                            '
                            PRG(17).Campo = "CstMaobraLoc"
                            PRG(17).Tipo = DbType.Double
                            PRG(17).Valor = Main.ConverterMoedaLocal(CustoHH.Tag, RegMoeda)
                            '
                            PRG(18).Campo = "ValAptReg"
                            PRG(18).Tipo = DbType.Double
                            PRG(18).Valor = Main.ConverterMoedaGlobal(Total, RegMoeda)
                            '
                            PRG(19).Campo = "ValAptRegLoc"
                            PRG(19).Tipo = DbType.Double
                            PRG(19).Valor = Main.ConverterMoedaLocal(Total, RegMoeda)
                            '
                            PRG(20).Campo = "CodTaxIva"
                            PRG(20).Tipo = DbType.Double
                            PRG(20).Valor = 0
                            '
                            PRG(21).Campo = "ValIvaReg"
                            PRG(21).Tipo = DbType.Double
                            PRG(21).Valor = Main.ConverterMoedaGlobal(Total, RegMoeda)
                            '
                            PRG(22).Campo = "ValIvaRegLoc"
                            PRG(22).Tipo = DbType.Double
                            PRG(22).Valor = Main.ConverterMoedaLocal(Total, RegMoeda)
                            '
                            PRG(23).Campo = "ValVliReg"
                            PRG(23).Tipo = DbType.Double
                            PRG(23).Valor = 0
                            '
                            PRG(24).Campo = "ValVliRegLoc"
                            PRG(24).Tipo = DbType.Double
                            PRG(24).Valor = 0
                            '
                            PRG(25).Campo = "FlgTipEnt"
                            PRG(25).Tipo = DbType.String
                            ' FlgTipEnt defaults to "I" when null; it also picks the indicator
                            ' entity, CodCenCst for "I" and CodCliNte for "E", set below.
                            PRG(25).Valor = If(Not OT(0).IsNull("FlgTipEnt"), OT(0).Item("FlgTipEnt"), "I")
                            InputInd.FlgTipEntidade = If(Not OT(0).IsNull("FlgTipEnt"), OT(0).Item("FlgTipEnt"), "I")
                            '
                            PRG(26).Campo = "CodOrdClb"
                            PRG(26).Tipo = DbType.String
                            PRG(26).Valor = LI.Tag
                            '
                            PRG(27).Campo = "CodObjeto"
                            PRG(27).Tipo = DbType.String
                            PRG(27).Valor = If(Not OT(0).IsNull("CodObjeto"), OT(0).Item("CodObjeto"), "")
                            InputInd.CodObjeto = If(Not OT(0).IsNull("CodObjeto"), OT(0).Item("CodObjeto"), "")
                            '
                            PRG(28).Campo = "CodSistem"
                            PRG(28).Tipo = DbType.String
                            PRG(28).Valor = If(Not OT(0).IsNull("CodSistem"), OT(0).Item("CodSistem"), "")
                            InputInd.CodSistema = If(Not OT(0).IsNull("CodSistem"), OT(0).Item("CodSistem"), "")
                            '
                            PRG(29).Campo = "CodCenCst"
                            PRG(29).Tipo = DbType.String
                            PRG(29).Valor = If(Not OT(0).IsNull("CodCenCst"), OT(0).Item("CodCenCst"), "")
                            If InputInd.FlgTipEntidade = "I" Then InputInd.CodEntidade = If(Not OT(0).IsNull("CodCenCst"), OT(0).Item("CodCenCst"), "")
                            '
                            PRG(30).Campo = "CodCliNte"
                            PRG(30).Tipo = DbType.String
                            PRG(30).Valor = If(Not OT(0).IsNull("CodCliNte"), OT(0).Item("CodCliNte"), "")
                            If InputInd.FlgTipEntidade = "E" Then InputInd.CodEntidade = If(Not OT(0).IsNull("CodCliNte"), OT(0).Item("CodCliNte"), "")
                            '
                            PRG(31).Campo = "CodConta_"
                            PRG(31).Tipo = DbType.String
                            PRG(31).Valor = CodRubrica.Tag
                            '
                            PRG(32).Campo = "ObsAptReg"
                            PRG(32).Tipo = DbType.String
                            PRG(32).Valor = Observacoes.Text
                            '
                            PRG(33).Campo = "CodMoeda_"
                            PRG(33).Tipo = DbType.String
                            PRG(33).Valor = RegMoeda.CodMoeda
                            '
                            PRG(34).Campo = "VlrMoeda_"
                            PRG(34).Tipo = DbType.Double
                            PRG(34).Valor = RegMoeda.Valor
                            '
                            PRG(35).Campo = "CodRegFun"
                            PRG(35).Tipo = DbType.String
                            PRG(35).Valor = Principal.Utilizador.CodFuncionario
                            '
                            PRG(36).Campo = "DatRegFun"
                            PRG(36).Tipo = DbType.DateTime
                            PRG(36).Valor = Now
                            '
                            If Funções.BDInserir("Cadap", PRG) Then
                                '
                                Trabalhos.ActualizarOTDatasExecucao(LI.Tag)
                                ' Called only after a successful insert so these Trabalhos updates
                                ' include the new record.
                                Trabalhos.CalcularOTTempos(LI.Tag)
                                ' An indicator input is queued only for records actually inserted.
                                Inputs.Add(InputInd)
                                '
                                SQL = "SELECT Cadap.CodTipReg, SUM(Cadap.ValAptReg) As Total, SUM(Cadap.ValAptRegLoc) As TotalLoc FROM (Cadap LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) WHERE (Cadap.CodTipReg = 'H' OR Cadap.CodTipReg = 'M' OR Cadap.CodTipReg = 'O' OR Cadap.CodTipReg = 'U') AND Calibra.CodOrdClb = '" & Funções.FixString(LI.Tag) & "' GROUP BY Cadap.CodTipReg"
                                '
                                Using DS As DataSet = Funções.BDSelect(SQL)
                                    '
                                    If DS.Tables.Count <> 0 Then
                                        '
                                        Try
                                            '
                                            For Each DRow As DataRow In DS.Tables(0).Rows
                                                '
                                                If Not DRow.IsNull("CodTipReg") AndAlso DRow.Item("CodTipReg").ToString.ToUpper = "H" Then
                                                    '
                                                    If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                                        '
                                                        TotalHH = If(Not DRow.IsNull("TotalLoc"), DRow.Item("TotalLoc"), 0)
                                                        '
                                                    Else
                                                        '
                                                        TotalHH = If(Not DRow.IsNull("Total"), DRow.Item("Total"), 0)
                                                        '
                                                    End If
                                                    '
                                                ElseIf Not DRow.IsNull("CodTipReg") AndAlso DRow.Item("CodTipReg").ToString.ToUpper = "M" Then
                                                    '
                                                    If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                                        '
                                                        TotalMC = If(Not DRow.IsNull("TotalLoc"), DRow.Item("TotalLoc"), 0)
                                                        '
                                                    Else
                                                        '
                                                        TotalMC = If(Not DRow.IsNull("Total"), DRow.Item("Total"), 0)
                                                        '
                                                    End If
                                                    '
                                                ElseIf Not DRow.IsNull("CodTipReg") AndAlso DRow.Item("CodTipReg").ToString.ToUpper = "O" Then
                                                    '
                                                    If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                                        '
                                                        TotalMO += If(Not DRow.IsNull("TotalLoc"), DRow.Item("TotalLoc"), 0)
                                                        '
                                                    Else
                                                        '
                                                        TotalMO += If(Not DRow.IsNull("Total"), DRow.Item("Total"), 0)
                                                        '
                                                    End If
                                                    '
                                                ElseIf Not DRow.IsNull("CodTipReg") AndAlso DRow.Item("CodTipReg").ToString.ToUpper = "U" Then
                                                    '
                                                    If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                                        '
                                                        TotalMO += If(Not DRow.IsNull("TotalLoc"), DRow.Item("TotalLoc"), 0)
                                                        '
                                                    Else
                                                        '
                                                        TotalMO += If(Not DRow.IsNull("Total"), DRow.Item("Total"), 0)
                                                        '
                                                    End If
                                                    '
                                                End If
                                                '
                                            Next
                                            '
                                        Catch ex As Exception
                                            '
                                            With New Erro
                                                '
                                                .Produto = Principal.Produto
                                                .CodErro.Text = ex.Message
                                                .ShowDialog()
                                                '
                                            End With
                                            '
                                        End Try
                                        '
                                    End If
                                    '
                                    DS.Clear()
                                    '
                                End Using
                                '
                                Dim xLI As ListViewItem = RegProjecto.LV1.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = LI.Tag)
                                '
                                If xLI IsNot Nothing Then
                                    '
                                    xLI.SubItems(4).Text = TotalHH.ToDecimal
                                    ' Source columns 4 to 7 get the item's summed "H", "M" and
                                    ' "O"+"U" values and their total, in local amounts when a
                                    ' distinct local currency is set, else global; e.g. H 100, M
                                    ' 40, O 10 and U 5 show 100, 40, 15 and 155. The source item
                                    ' is found by equal Tag.
                                    xLI.SubItems(5).Text = TotalMC.ToDecimal
                                    xLI.SubItems(6).Text = TotalMO.ToDecimal
                                    xLI.SubItems(7).Text = (TotalHH + TotalMC + TotalMO).ToDecimal
                                    '
                                End If
                                '
                                Início = CDate(Início).AddHours(HH)
                                '
                            Else
                                '
                                Return False
                                '
                            End If
                            '
                        End If
                        '
                    Next
                    '
                Catch ex As Exception
                    '
                    With New Erro
                        '
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                        '
                    End With
                    '
                    Return False
                    '
                End Try
                '
            End If
            '
            If Propriedades.TipoCusto Or CodIntDocCusto <> "" Then Main.ActualizarValorDocumentoCusto(CodIntDocCusto)
            '
            If Inputs.Count <> 0 Then
                '
                Principal.FAguardarIndicadores.InputIndCustos.AddRange(Inputs)
                ' Inputs are appended to the shared list; the BackgroundWorker is started only
                ' when it is not already busy.
                If Principal.FAguardarIndicadores.BWIndCustos.IsBusy = False Then Principal.FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                '
            End If
            '
            DSProjecto.Clear()
            Return True
            '
        Else
            '
            Return False
            '
        End If
        '
    End Function

    ''' <summary>
    ''' Opens the shared cost document selector. A choice in its tree sets only the document type; a
    ''' choice in its list loads that whole existing document unless it is already the one in use.
    ''' </summary>
    Public Sub SeleccionarDocumentoCusto()
        '
        With Principal.SelDocumentosCusto
            '
            .NaoFornecedor = False
            .VaiParaInactivo = False
            '
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                '
                If .ObjPrincipal = .TVParam.Name Then
                    '
                    CodDocCusto.Tag = .TVParam.SelectedNode.Tag
                    CarregarTipoDocumento()
                    '
                ElseIf CodIntDocCusto <> .LVParam.SelectedItems(0).Tag Then
                    '
                    CodIntDocCusto = .LVParam.SelectedItems(0).Tag
                    CarregarDocumentoCusto()
                    '
                End If
                '
            End If
            '
        End With
        '
    End Sub

    Public Sub SeleccionarFornecedor()
        '
        With Principal.SelFornecedor
            '
            .MultiFornecedor = False
            .Parametrização = False
            ' The current supplier, when set, is passed as the initial item.
            If CodFornecedor.Tag <> "" Then .Item = CodFornecedor.Tag
            '
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                '
                If RegFornecedor.CodFornecedor <> .LVParam.SelectedItems(0).Text Then
                    '
                    CodFornecedor.Tag = .LVParam.SelectedItems(0).Text
                    ' The first selected item's text becomes the code and is loaded only when it
                    ' differs from the cached supplier.
                    CarregarFornecedor()
                    '
                End If
                '
            End If
            '
        End With
        '
    End Sub

    Public Sub SeleccionarFuncionario()
        '
        With Principal.SelFuncionarios
            '
            .MultiFuncionarios = False
            '
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                '
                CodFuncionario.Tag = .LVParam.SelectedItems(0).Text
                ' The chosen item's text goes to CarregarFuncionario, which reloads only when it
                ' differs from the cached worker.
                CarregarFuncionario()
                '
            End If
            '
        End With
        '
    End Sub

    ''' <summary>
    ''' Opens ConversorMoeda just below CustoHH (20 px down, shifted left by a quarter of its
    ''' width), seeded with RegMoeda and the current text. A numeric result becomes both Tag and
    ''' Text and CustoTotal is recomputed; focus returns to CustoHH in either case.
    ''' </summary>
    Public Sub SeleccionarMoedaCustoHH()
        '
        Dim FConsMoeda As New ConversorMoeda
        '
        With FConsMoeda
            '
            .Location = New Point(CustoHH.PointToScreen(Point.Empty).X - FConsMoeda.Width / 4, CustoHH.PointToScreen(Point.Empty).Y + 20)
            .CodMoeda.CodMoeda = RegMoeda.CodMoeda
            .CodMoeda.Valor = RegMoeda.Valor
            .Valor = CustoHH.Text
            .RegBloqueado = False
            '
            If .ShowDialog() = Windows.Forms.DialogResult.OK AndAlso IsNumeric(.ValorFinal.Text) Then
                '
                CustoHH.Tag = .ValorFinal.Text
                CustoHH.Text = .ValorFinal.Text
                CalcularCusto()
                Aplicar.Enabled = True
                '
            End If
            '
        End With
        '
        CustoHH.Focus()
        '
    End Sub

    ''' <summary>
    ''' Same as the hourly version for the total, then derives the hourly cost with the formula of
    ''' CustoTotal_TextChanged, e.g. 30 over 2 h at factor 50 gives 10.
    ''' </summary>
    Public Sub SeleccionarMoedaCustoTotal()
        '
        Dim FConsMoeda As New ConversorMoeda
        '
        With FConsMoeda
            '
            .Location = New Point(CustoTotal.PointToScreen(Point.Empty).X - FConsMoeda.Width / 4, CustoTotal.PointToScreen(Point.Empty).Y + 20)
            .CodMoeda.CodMoeda = RegMoeda.CodMoeda
            .CodMoeda.Valor = RegMoeda.Valor
            .Valor = CustoTotal.Text
            .RegBloqueado = False
            '
            If .ShowDialog() = Windows.Forms.DialogResult.OK AndAlso IsNumeric(.ValorFinal.Text) Then
                '
                CustoTotal.Tag = .ValorFinal.Text
                CustoTotal.Text = .ValorFinal.Text
                CustoHH.Tag = If(IsNumeric(MobHH.Tag) And IsNumeric(Factor.Text), CDbl(CustoTotal.Tag) / (CDbl(MobHH.Tag) * (1 + CDbl(Factor.Text) / 100)), 0)
                CustoHH.Text = CDbl(CustoHH.Tag).ToDecimal
                Aplicar.Enabled = True
                '
            End If
            '
        End With
        '
        CustoTotal.Focus()
        '
    End Sub

    Public Sub SeleccionarRubrica()
        '
        With Principal.SelRubricas
            '
            .MultiRubricas = False
            .Parametrização = False
            .RubApontamento = True
            ' Sets RubApontamento and, when a rubrica is already chosen, passes it as Nível1; the
            ' chosen node's Tag is then loaded.
            If CodRubrica.Tag <> "" Then .Nível1 = CodRubrica.Tag
            '
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                '
                CodRubrica.Tag = .TVParam.SelectedNode.Tag
                CarregarRubrica()
                '
            End If
            '
        End With
        '
    End Sub

    ''' <summary>
    ''' Checks, in order: the cost document fields, only when GBDocCusto is enabled (Load disables
    ''' it when TipoCusto is off or VerificarCORC fails); worker, date and times; project object
    ''' dates; hours, factor, costs and rubrica; overlaps with the worker's "H" records; then asks
    ''' for confirmation. Each failure sets TB1.SelectedIndex to 0, shows a message, focuses the
    ''' field and returns False. It reads DSProjecto, so CarregarOTS must run first.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        '
        Dim UltAptReg As Integer = -1
        Dim SQL As String = String.Empty
        Dim Início As Date = Date.MinValue
        Dim Fim As Date = Date.MinValue
        Dim NovoFim As Date = Date.MinValue
        Dim ObjUltTmpPer As Date = Date.MinValue
        Dim Moedas As New List(Of Parametros.Moeda)
        Dim RegistoSobreposto As Boolean = False
        '
        If GBDocCusto.Enabled Then
            '
            If Licenciamento.VerificarCORC(Principal.Utilizador, True) Then
                '
                If Principal.MoedaGlobal = "" Then
                    '
                    TB1.SelectedIndex = 0
                    ' DoEvents processes pending messages so the index change is applied on screen
                    ' before the modal message box opens.
                    Application.DoEvents()
                    MsgBox(Funções.LoadString("F4242"), vbExclamation, Funções.LoadString("F0020"))
                    CodDocCusto.Focus()
                    Return False
                    '
                End If
                '
                If CodDocCusto.Tag = String.Empty Or CodDocCusto.Text.Trim = "<-->" Then
                    '
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    ' A type counts as missing when Tag is empty or the box shows "<-->".
                    MsgBox(Funções.LoadString("F0131"), vbExclamation, Funções.LoadString("F0020"))
                    CodDocCusto.Focus()
                    Return False
                    '
                ElseIf RefDocumento.Text.Trim = "" Then
                    '
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(Funções.LoadString("F0773"), vbInformation, Funções.LoadString("F0020"))
                    RefDocumento.Focus()
                    Return False
                    '
                ElseIf DscDocCusto.Text.Trim = "" Then
                    '
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(Funções.LoadString("F1297"), vbInformation, Funções.LoadString("F0020"))
                    DscDocCusto.Focus()
                    Return False
                    '
                ElseIf CodFornecedor.Text.Trim = "<-->" Then
                    '
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(Funções.LoadString("F0774"), vbExclamation, Funções.LoadString("F0020"))
                    CodFornecedor.Focus()
                    Return False
                    '
                ElseIf Funções.VerificarUtilizadorDocumentoCusto(Principal.Utilizador, CodIntDocCusto, False) = False Then
                    '
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(Funções.LoadString("F5010"), vbExclamation, Funções.LoadString("F0020"))
                    RefDocumento.Focus()
                    Return False
                    '
                ElseIf CodDocCustoEncomenda <> -1 Then
                    '
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    ' A document with a linked UltRqcEnc, CodDocCustoEncomenda other than -1,
                    ' cannot receive these records.
                    MsgBox(Funções.LoadString("F2805"), vbExclamation, Funções.LoadString("F0020"))
                    RefDocumento.Focus()
                    Return False
                    '
                End If
                '
                If DSProjecto.Tables.Count <> 0 Then
                    '
                    Try
                        '
                        For Each DRow As DataRow In DSProjecto.Tables(0).Rows
                            '
                            If Not DRow.IsNull("FlgTipEnt") AndAlso DRow.Item("FlgTipEnt").ToString.ToUpper = "I" Then
                                '
                                If Not DRow.IsNull("CodMoeda_") AndAlso DRow.Item("CodMoeda_") <> "" AndAlso Not DRow.IsNull("VlrMoeda_") Then
                                    '
                                    If Moedas.ToList.FirstOrDefault(Function(X) X.CodMoeda = DRow.Item("CodMoeda_")) Is Nothing Then
                                        '
                                        Moedas.Add(New Parametros.Moeda With {.CodMoeda = DRow.Item("CodMoeda_"), .Valor = DRow.Item("VlrMoeda_")})
                                        '
                                    End If
                                    '
                                End If
                                '
                            ElseIf Not DRow.IsNull("FlgTipEnt") AndAlso DRow.Item("FlgTipEnt").ToString.ToUpper = "E" Then
                                '
                                If Not DRow.IsNull("CodMoedaCli") AndAlso DRow.Item("CodMoedaCli") <> "" AndAlso Not DRow.IsNull("VlrMoedaCli") Then
                                    '
                                    If Moedas.ToList.FirstOrDefault(Function(X) X.CodMoeda = DRow.Item("CodMoedaCli")) Is Nothing Then
                                        ' Each currency code is added once with its value: "I"
                                        ' rows contribute the currency of CodCenCst, "E" rows that
                                        ' of CodCliNte, rows lacking code or value are skipped. A
                                        ' read error ends the collection silently with what was
                                        ' gathered.
                                        Moedas.Add(New Parametros.Moeda With {.CodMoeda = DRow.Item("CodMoedaCli"), .Valor = DRow.Item("VlrMoedaCli")})
                                    End If
                                End If
                            End If
                            '
                        Next
                        '
                    Catch ex As Exception
                        '
                    End Try
                    '
                End If
                '
                If Moedas.Count > 1 Then
                    '
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(Funções.LoadString("F4246"), vbExclamation, Funções.LoadString("F0020"))
                    LVOT.Select()
                    LVOT.Focus()
                    Return False
                    '
                ElseIf Moedas.Count = 1 Then
                    '
                    RegMoeda.CodMoeda = Moedas(0).CodMoeda
                    ' Exactly one currency replaces RegMoeda, so amounts are saved in it; none
                    ' keeps the currency chosen in Load; more than one was rejected just above.
                    RegMoeda.Valor = Moedas(0).Valor
                    '
                End If
                '
                If Funções.VerificarDocumentoCustoMoeda(CodIntDocCusto, -1, RegMoeda.CodMoeda) = False Then
                    '
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(Funções.LoadString("F4245"), vbExclamation, Funções.LoadString("F0020"))
                    ' Checked after RegMoeda may have changed, so the document is tested against
                    ' the currency the records will carry.
                    RefDocumento.Focus()
                    Return False
                    '
                End If
                '
                If Funções.VerificarDocumentoCustoArquivado(CodIntDocCusto) Then
                    '
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(Funções.LoadString("F3645"), vbExclamation, Funções.LoadString("F0020"))
                    RefDocumento.Focus()
                    Return False
                    '
                End If
                '
            Else
                '
                Return False
                '
            End If
            '
        End If
        '
        If String.IsNullOrEmpty(CodFuncionario.Text.Trim) Or CodFuncionario.Text.Trim = "<-->" Then
            '
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0366"), vbInformation, Funções.LoadString("F0020"))
            CodFuncionario.Focus()
            Return False
            '
        ElseIf Data.DateValue = "" Then
            '
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0775"), vbInformation, Funções.LoadString("F0020"))
            Data.Focus()
            Return False
            '
        ElseIf IsDate(Data.DateValue) = False Then
            '
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0776"), vbExclamation, Funções.LoadString("F0020"))
            Data.Focus()
            Return False
            '
        ElseIf String.IsNullOrEmpty(HoraInicio.Text.Trim) Then
            '
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0852"), vbInformation, Funções.LoadString("F0020"))
            HoraInicio.Focus()
            Return False
            '
        ElseIf IsDate(Data.DateValue & " " & HoraInicio.Text) = False Then
            '
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0853"), vbExclamation, Funções.LoadString("F0020"))
            HoraInicio.Focus()
            Return False
            '
        ElseIf CDate(Data.DateValue & " " & HoraInicio.Text) > Now() Then
            '
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F1769"), vbExclamation, Funções.LoadString("F0020"))
            HoraInicio.Focus()
            Return False
            '
        ElseIf CDate(Data.DateValue & " " & HoraInicio.Text) < RegFuncionario.DataAdmissao Then
            '
            MsgBox(Funções.LoadString("F2549") &
                   If(RegFuncionario.DataAdmissao <> Date.MaxValue, " (" & RegFuncionario.DataAdmissao.ToString(Propriedades.DateFormat) & ").", "."), vbExclamation, Funções.LoadString("F0020"))
            ' A start before the worker's DataAdmissao is rejected; the date is added to the
            ' message only when it is not Date.MaxValue.
            Data.Focus()
            Return False
            '
        End If
        '
        If DSProjecto.Tables.Count <> 0 Then
            '
            Try
                '
                For Each DRow As DataRow In DSProjecto.Tables(0).Rows
                    '
                    If Not DRow.IsNull("CodObjeto") AndAlso DRow.Item("CodObjeto") <> "" AndAlso
                       Not DRow.IsNull("DatObjeto") AndAlso
                       CDate(Data.DateValue & " " & HoraInicio.Text) < CDate(DRow.Item("DatObjeto")) Then
                        '
                        MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2212", "F2211")) & " " & Environment.NewLine &
                               Environment.NewLine &
                               " - " & DRow.Item("CodObjeto") &
                               " - (" & CDate(DRow.Item("DatObjeto")).ToString(Propriedades.DateFormat) & ")." _
                               , vbExclamation, Funções.LoadString("F0020"))
                        ' Rejects a start earlier than the DatObjeto of any project row with an
                        ' object, then selects the first LVOT item whose third column starts with
                        ' that object code so the affected item is visible.
                        HoraInicio.Focus()
                        '
                        Dim LI As ListViewItem = LVOT.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.SubItems(2).Text.StartsWith(DRow.Item("CodObjeto")))
                        '
                        If LI IsNot Nothing Then
                            '
                            LI.Selected = True
                            LI.Focused = True
                            LI.EnsureVisible()
                            '
                        End If
                        '
                        Return False
                        '
                    End If
                    '
                Next
                '
            Catch ex As Exception
                '
            End Try
            '
        End If
        '
        If String.IsNullOrEmpty(HoraFim.Text.Trim) Then
            '
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0854"), vbInformation, Funções.LoadString("F0020"))
            HoraFim.Focus()
            Return False
            '
        ElseIf IsDate(Data.DateValue & " " & HoraFim.Text) = False Then
            '
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0855"), vbExclamation, Funções.LoadString("F0020"))
            HoraFim.Focus()
            Return False
            '
        ElseIf If(CDate(Data.DateValue & " " & HoraInicio.Text) < CDate(Data.DateValue & " " & HoraFim.Text),
                  CDate(Data.DateValue & " " & HoraFim.Text) > Now(),
                  CDate(CDate(Data.DateValue).AddDays(1) & " " & HoraFim.Text) > Now()) Then
            '
            TB1.SelectedIndex = 0
            Application.DoEvents()
            ' The end is taken on Data when the start is earlier, otherwise on the following day,
            ' and must not be in the future.
            MsgBox(Funções.LoadString("F1770"), vbExclamation, Funções.LoadString("F0020"))
            HoraFim.Focus()
            Return False
            '
        ElseIf IsNumeric(MobHH.Text) = False Then
            '
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0856"), vbExclamation, Funções.LoadString("F0020"))
            MobHH.Focus()
            Return False
            '
        ElseIf MobHH.Text <= 0 Or MobHH.Text >= 24 Then
            '
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0856"), vbExclamation, Funções.LoadString("F0020"))
            MobHH.Focus()
            ' Hours must be above 0 and below 24; comparing the text with numbers converts it.
            Return False
            '
        ElseIf IsNumeric(Factor.Text) = False Then
            '
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F2912"), vbExclamation, Funções.LoadString("F0020"))
            Factor.Focus()
            Return False
            '
        ElseIf IsNumeric(CustoHH.Text) = False Then
            '
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0474"), vbExclamation, Funções.LoadString("F0020"))
            CustoHH.Focus()
            Return False
            '
        ElseIf CustoHH.Text < 0 Then
            '
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0474"), vbExclamation, Funções.LoadString("F0020"))
            CustoHH.Focus()
            Return False
            '
        ElseIf Double.IsInfinity(CustoHH.Text) Then
            '
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0474"), vbExclamation, Funções.LoadString("F0020"))
            CustoHH.Focus()
            ' The hourly cost must be numeric, not negative and finite; the same three checks
            ' follow for the total.
            Return False
            '
        ElseIf IsNumeric(CustoTotal.Text) = False Then
            '
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0784"), vbExclamation, Funções.LoadString("F0020"))
            CustoTotal.Focus()
            Return False
            '
        ElseIf CustoTotal.Text < 0 Then
            '
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0784"), vbExclamation, Funções.LoadString("F0020"))
            CustoTotal.Focus()
            Return False
            '
        ElseIf Double.IsInfinity(CustoTotal.Text) Then
            '
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0784"), vbExclamation, Funções.LoadString("F0020"))
            CustoTotal.Focus()
            Return False
            '
        ElseIf String.IsNullOrEmpty(CodRubrica.Text.Trim) Or CodRubrica.Text.Trim = "<-->" Then
            '
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0314"), vbInformation, Funções.LoadString("F0020"))
            CodRubrica.Focus()
            Return False
            '
        End If
        '
        If RegFuncionario.FlgRegistosHH = False Then
            '
            SQL = "SELECT UltAptReg, DatAptReg, HorIniMab, MinIniMab, HorFimMab, MinFimMab, TotMaobra" &
                  " FROM Cadap" &
                  " WHERE CodTipReg = 'H' AND CodFunCnr = '" & Funções.FixString(CodFuncionario.Tag) & "' " &
                  "ORDER BY DatAptReg"
            '
            Using DS As DataSet = Funções.BDSelect(SQL)
                '
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    '
                    Início = CDate(Data.DateValue & " " & HoraInicio.Text)
                    ' Only workers with FlgRegistosHH False get this overlap check. The new span
                    ' runs from the start over MobHH hours, e.g. 10:00 plus 2 h ends at 12:00;
                    ' HoraFim is used only when MobHH is not numeric.
                    Fim = If(IsNumeric(MobHH.Text), Início.AddHours(CDbl(MobHH.Text)), CDate(Data.DateValue & " " & HoraFim.Text))
                    '
                    Try
                        '
                        For Each DRow As DataRow In DS.Tables(0).Rows
                            '
                            ObjUltTmpPer = Date.MinValue
                            NovoFim = Date.MinValue
                            '
                            If Not DRow.IsNull("UltAptReg") AndAlso Not DRow.IsNull("DatAptReg") Then
                                '
                                ObjUltTmpPer = CDate(DRow.Item("DatAptReg")).Date
                                ' An existing record starts at DatAptReg plus HorIniMab and
                                ' MinIniMab and ends at that start plus TotMaobra, or, without
                                ' TotMaobra, at DatAptReg plus HorFimMab and MinFimMab.
                                NovoFim = CDate(DRow.Item("DatAptReg")).Date
                                '
                                If Not DRow.IsNull("HorIniMab") AndAlso IsNumeric(DRow.Item("HorIniMab")) Then
                                    '
                                    ObjUltTmpPer = ObjUltTmpPer.AddHours(DRow.Item("HorIniMab"))
                                    If Not DRow.IsNull("MinIniMab") AndAlso IsNumeric(DRow.Item("MinIniMab")) Then ObjUltTmpPer = ObjUltTmpPer.AddMinutes(DRow.Item("MinIniMab"))
                                    '
                                End If
                                '
                                If Not DRow.IsNull("TotMaobra") AndAlso IsNumeric(DRow.Item("TotMaobra")) Then
                                    '
                                    NovoFim = ObjUltTmpPer.AddHours(DRow.Item("TotMaobra"))
                                    '
                                ElseIf Not DRow.IsNull("HorFimMab") AndAlso IsNumeric(DRow.Item("HorFimMab")) Then
                                    '
                                    NovoFim = NovoFim.AddHours(DRow.Item("HorFimMab"))
                                    If Not DRow.IsNull("MinFimMab") AndAlso IsNumeric(DRow.Item("MinFimMab")) Then NovoFim = NovoFim.AddMinutes(DRow.Item("MinFimMab"))
                                    '
                                End If
                                '
                                If ObjUltTmpPer <> Date.MinValue And NovoFim <> Date.MinValue Then
                                    '
                                    If Início >= ObjUltTmpPer And Início < NovoFim Then
                                        '
                                        UltAptReg = DRow.Item("UltAptReg")
                                        ' Overlap means the new start lies inside an existing
                                        ' span, the new end lies inside it, or the new span covers
                                        ' it; touching spans pass. Against 09:00–11:00, new
                                        ' 11:00–12:00 and 08:00–09:00 pass, 10:00–12:00 fails.
                                        ' Only the first hit in DatAptReg order is reported.
                                        RegistoSobreposto = True
                                        Exit For
                                        '
                                    ElseIf Fim > ObjUltTmpPer And Fim <= NovoFim Then
                                        '
                                        UltAptReg = DRow.Item("UltAptReg")
                                        RegistoSobreposto = True
                                        Exit For
                                        '
                                    ElseIf Início < ObjUltTmpPer And Fim > NovoFim Then
                                        '
                                        UltAptReg = DRow.Item("UltAptReg")
                                        RegistoSobreposto = True
                                        Exit For
                                        '
                                    End If
                                    '
                                End If
                                '
                            End If
                            '
                        Next
                        '
                    Catch ex As Exception
                        '
                    End Try
                    '
                End If
                '
                DS.Clear()
                '
            End Using
            '
            If RegistoSobreposto Then
                '
                SQL = Main.ApagarRegistoCadap() & "WHERE Cadap.UltAptReg = " & UltAptReg
                '
                Using DS As DataSet = Funções.BDSelect(SQL)
                    '
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    '
                    With New ApagarRegisto
                        '
                        .Tag = "Cadap"
                        .LBErro.Text = Funções.LoadString("F0857")
                        ' The overlapping record is shown in ApagarRegisto, from
                        ' Main.ApagarRegistoCadap's query limited to its UltAptReg; the save is
                        ' refused whatever happens in that dialog.
                        .DS = DS
                        '
                        .ShowDialog()
                        '
                    End With
                    '
                    HoraInicio.Focus()
                    '
                    DS.Clear()
                    '
                End Using
                '
                Return False
                '
            End If
            '
        End If
        '
        If MsgBox(Funções.LoadString("F3771"), vbQuestion + vbYesNo, Funções.LoadString("F0020")) = vbYes Then
            '
            Return True
            '
        Else
            '
            Return False
            '
        End If
        '
    End Function

    ''' <summary>
    ''' Looks for a Gastos row with the current type, reference and supplier, or with no supplier
    ''' when none is set. The first match becomes the document in use and locks description and
    ''' references; no match clears the document codes and unlocks those fields only when costing
    ''' and the license allow entry.
    ''' </summary>
    Public Sub VerificarDocumentoCusto()
        '
        Dim SQL As String = String.Empty
        Dim DocumentoValido As Boolean = False
        '
        SQL = "SELECT CodGastos, DscGastos, CodDocCst, UltRqcEnc, CodRef01_, CodRef02_" &
              " FROM Gastos WHERE CodTipMov = '" & Funções.FixString(CodDocCusto.Tag) & "'" &
              " AND CodRefere = '" & Funções.FixString(RefDocumento.Text) & "'" &
              " AND " & If(String.IsNullOrEmpty(CodFornecedor.Tag) = False, "CodForNcd = '" & Funções.FixString(CodFornecedor.Tag) & "'", "(CodForNcd IS NULL OR CodForNcd = '')")
        '
        Using DS As DataSet = Funções.BDSelect(SQL)
            '
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                '
                Try
                    '
                    With DS.Tables(0).Rows(0)
                        '
                        CodIntDocCusto = If(Not .IsNull("CodGastos"), .Item("CodGastos"), "")
                        CodDocumentoCusto = If(Not .IsNull("CodDocCst"), .Item("CodDocCst"), "")
                        DscDocCusto.Text = If(Not .IsNull("DscGastos"), .Item("DscGastos"), "")
                        DscDocCusto.Enabled = False
                        ' A null UltRqcEnc reads as -1, and only then is GastosEnc consulted for a
                        ' linked value.
                        CodDocCustoEncomenda = If(Not .IsNull("UltRqcEnc"), .Item("UltRqcEnc"), -1)
                        Ref01.Text = If(Not .IsNull("CodRef01_"), .Item("CodRef01_"), "")
                        Ref01.Enabled = False
                        Ref02.Text = If(Not .IsNull("CodRef02_"), .Item("CodRef02_"), "")
                        Ref02.Enabled = False
                        '
                    End With
                    '
                    DocumentoValido = True
                    '
                Catch ex As Exception
                    '
                End Try
                '
            End If
            '
            DS.Clear()
            '
        End Using
        '
        If DocumentoValido And CodDocCustoEncomenda = -1 Then
            '
            SQL = "SELECT UltRqcEnc FROM GastosEnc WHERE CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"
            '
            Using DS As DataSet = Funções.BDSelect(SQL)
                '
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    '
                    Try
                        CodDocCustoEncomenda = If(Not DS.Tables(0).Rows(0).IsNull("UltRqcEnc"), DS.Tables(0).Rows(0).Item("UltRqcEnc"), -1)
                    Catch ex As Exception
                        '
                    End Try
                    '
                End If
                '
                DS.Clear()
                '
            End Using
            '
        End If
        '
        If DocumentoValido = False Then
            '
            CodIntDocCusto = ""
            CodDocumentoCusto = ""
            ' Reset so a link from a previously matched document does not keep ValidarDados
            ' blocking.
            CodDocCustoEncomenda = -1
            '
            If Propriedades.TipoCusto And Licenciamento.VerificarCORC(Principal.Utilizador, False) Then
                '
                DscDocCusto.Enabled = True
                Ref01.Enabled = True
                Ref02.Enabled = True
                '
            Else
                '
                DscDocCusto.Enabled = False
                Ref01.Enabled = False
                Ref02.Enabled = False
                '
            End If
            '
        End If
        '
    End Sub

#End Region

End Class
