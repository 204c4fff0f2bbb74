''' <summary>
''' Filter dialog that turns the user's choices (date range, description, work order, object, cost
''' centre, client, rubric and an object-listing switch) into three strings: a SQL-style condition
''' in Condição, the same criteria in report-formula syntax over {Cadap.…} fields in CondImprimir,
''' and a readable summary in FiltroRegOutros. Each code text box keeps the chosen code in its Tag
''' and a display text in Text; TextChanged clears the Tag once the text stops starting with it,
''' LostFocus promotes typed text to the Tag, and the matching Carregar method looks the record up
''' and writes both back. The Seleccionar methods open shared pickers on Principal and feed the
''' picked code through the same Carregar path. ProcurarRegistos validates the dates, rebuilds all
''' three strings from scratch and closes the form with OK, while Escape closes it with Cancel. When
''' Principal.LoginEntidade carries a code, the cost-centre and client criteria are tied to that
''' entity.
''' </summary>
Public Class ConjuntoRegOutros

    ''' <summary>
    ''' Helper objects used for localized strings, formatting and record lookups; each gets
    ''' Principal.Produto before use, and several labels, lookups and summary texts depend on that
    ''' product value.
    ''' </summary>
    Dim Funções As New ObsaRen.Functions
    Dim Parametros As New ObsaRen.Parametros
    Dim Propriedades As New ObsaRen.Properties

    ''' <summary>
    ''' Record buffers reused across calls: each Carregar method sets the key from a text box Tag,
    ''' lets the helper fill the rest, then copies the code and text back into the box.
    ''' </summary>
    Dim RegCentroCusto As New ObsaRen.Parametros.CentroCusto
    Dim RegCliente As ObsaRen.Functions.Cliente
    Dim RegObjecto As ObsaRen.Functions.Objecto
    Dim RegOT As ObsaRen.Functions.OT1
    Dim RegRubrica As New ObsaRen.Parametros.Rubrica

    ''' <summary>
    ''' Built once per type from the Filtro resource bitmap and shared by every instance of the form
    ''' as its window icon.
    ''' </summary>
    Private Shared ReadOnly IconFiltro As System.Drawing.Icon = System.Drawing.Icon.FromHandle(My.Resources.Filtro.GetHicon)

    ''' <summary>
    ''' Result fields, read after the dialog closes; each fragment added by ProcurarRegistos starts
    ''' with "AND ", so the strings can be appended directly after an existing condition.
    ''' </summary>
    Public Condição As String = String.Empty
    ''' <summary>
    ''' Same criteria as Condição, written with {Cadap.Field} references and the print date format
    ''' from FImpData.
    ''' </summary>
    Public CondImprimir As String = String.Empty
    ''' <summary>
    ''' Human-readable description of the active criteria, one criterion per line; falls back to the
    ''' F0658 text when nothing is set.
    ''' </summary>
    Public FiltroRegOutros As String = String.Empty

    Public Sub New()

        ' Required for Windows Form Designer support
        InitializeComponent()

        ' Product is pushed into the helpers here and again on Load and on clearing, so they
        ' follow Principal.Produto even if it changes between uses of the form.
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

    End Sub

    ''' <summary>
    ''' Escape cancels the dialog; setting DialogResult on a modal form closes it, leaving the
    ''' result fields as they were.
    ''' </summary>
    Private Sub ConjuntoRegOutros_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then

            DialogResult = Windows.Forms.DialogResult.Cancel

        End If
    End Sub

    Private Sub ConjuntoRegOutros_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        With Funções

            Icon = IconFiltro

            ' All captions come from the localized string table; the AWW and AWWE products get
            ' different texts for the listing box and the object label.
            Me.Text = .LoadString("F0656")
            LimparFiltro.Text = .LoadString("F0002")
            Procurar.Text = .LoadString("F0003")
            GBRegisto.Text = .LoadString("F0112")
            LBDE.Text = .LoadString("F0006") & ":"
            LBA.Text = .LoadString("F0007") & ":"
            LBData.Text = .LoadString("F0104") & ":"
            LBDescrição.Text = .LoadString("F0137") & ":"
            GBImputação.Text = .LoadString("F0049")

            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                CBListagem.Text = .LoadString("F1522")
            Else
                CBListagem.Text = .LoadString("F1084")
            End If


            OT.Text = .LoadString("F0050")

            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Objecto.Text = .LoadString("F0617")
            Else
                Objecto.Text = .LoadString("F0051")
            End If


            CentroCusto.Text = .LoadString("F0052")
            Cliente.Text = .LoadString("F0053")
            Rubrica.Text = .LoadString("F0054")

        End With

        ' Brings the cost-centre and client fields in line with their checkboxes on first show;
        ' when listing is on, CBListagem_CheckedChanged is what keeps them disabled.
        If CBListagem.Checked = False Then

            CentroCusto.Enabled = CBCentroCusto.Checked
            CodCentroCusto.Enabled = CBCentroCusto.Checked

            Cliente.Enabled = CBCliente.Checked
            CodCliente.Enabled = CBCliente.Checked


        End If

    End Sub

    ''' <summary>
    ''' Cost-centre code box and its picker button are usable only while the cost-centre criterion
    ''' is ticked.
    ''' </summary>
    Private Sub CBCentroCusto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBCentroCusto.CheckedChanged

        CentroCusto.Enabled = CBCentroCusto.Checked
        CodCentroCusto.Enabled = CBCentroCusto.Checked

    End Sub

    Private Sub CBCliente_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBCliente.CheckedChanged

        Cliente.Enabled = CBCliente.Checked
        CodCliente.Enabled = CBCliente.Checked

    End Sub

    ''' <summary>
    ''' Listing mode swaps the per-record OT, object, cost-centre and client criteria for the object
    ''' list held on Principal, so all of those inputs are disabled while it is ticked.
    ''' </summary>
    Private Sub CBListagem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBListagem.CheckedChanged

        OT.Enabled = Not CBListagem.Checked
        CodOT.Enabled = Not CBListagem.Checked

        Objecto.Enabled = Not CBListagem.Checked
        CodObjecto.Enabled = Not CBListagem.Checked

        ' With a logged-in entity code the checkbox is locked regardless of listing mode, so the
        ' user cannot drop the entity restriction that ProcurarRegistos re-applies.
        If Principal.LoginEntidade.CodeText <> "" Then
            CBCentroCusto.Enabled = False
        Else
            CBCentroCusto.Enabled = Not CBListagem.Checked
        End If

        ' Leaving listing mode restores each field from its own checkbox rather than enabling it
        ' outright.
        If CBListagem.Checked Then

            CentroCusto.Enabled = Not CBListagem.Checked
            CodCentroCusto.Enabled = Not CBListagem.Checked

        Else

            CentroCusto.Enabled = CBCentroCusto.Checked
            CodCentroCusto.Enabled = CBCentroCusto.Checked

        End If

        If Principal.LoginEntidade.CodeText <> "" Then
            CBCliente.Enabled = False
        Else
            CBCliente.Enabled = Not CBListagem.Checked
        End If

        If CBListagem.Checked Then

            Cliente.Enabled = Not CBListagem.Checked
            CodCliente.Enabled = Not CBListagem.Checked

        Else

            Cliente.Enabled = CBCliente.Checked
            CodCliente.Enabled = CBCliente.Checked

        End If

    End Sub

    ''' <summary>
    ''' Enter in the listing checkbox runs the search at once, as Enter does in the other criteria
    ''' controls.
    ''' </summary>
    Private Sub CBListagem_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CBListagem.KeyDown

        If e.KeyCode = Keys.Enter Then

            ProcurarRegistos()

        End If
    End Sub

    ''' <summary>
    ''' Opens the picker, then returns focus to the code box so a later LostFocus reconciles and
    ''' reloads the value.
    ''' </summary>
    Private Sub CentroCusto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CentroCusto.Click

        SeleccionarCentroCusto()
        CodCentroCusto.Focus()

    End Sub

    Private Sub Cliente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cliente.Click

        SeleccionarCliente()
        CodCliente.Focus()

    End Sub

    ''' <summary>
    ''' Shared by all five code boxes: selecting the whole text on entry lets a new code replace the
    ''' old one by simply typing over it.
    ''' </summary>
    Private Sub CodCentroCusto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodOT.GotFocus, CodObjecto.GotFocus, CodCentroCusto.GotFocus, CodCliente.GotFocus, CodRubrica.GotFocus

        Dim Tbx As TextBox = CType(sender, TextBox)

        Tbx.SelectAll()

    End Sub

    Private Sub CodCentroCusto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCentroCusto.KeyDown

        If e.KeyCode = Keys.Enter Then

            ProcurarRegistos()

        ElseIf e.KeyCode = Keys.F4 Then

            SeleccionarCentroCusto()

        End If

    End Sub

    ''' <summary>
    ''' A dot starts a lower-level code below the current one. Because "10.5" still starts with a
    ''' Tag of "10", TextChanged would keep the old Tag; clearing it here makes LostFocus take the
    ''' whole typed text, "10.5", as the new code.
    ''' </summary>
    Private Sub CodCentroCusto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodCentroCusto.KeyPress

        If e.KeyChar = "." Then

            CodCentroCusto.Tag = ""

        End If

    End Sub

    ''' <summary>
    ''' Reconciles Tag with what was typed before reloading: empty text clears the code, text that
    ''' no longer starts with the stored code becomes the new code, and text still starting with it
    ''' keeps the stored code.
    ''' </summary>
    Private Sub CodCentroCusto_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodCentroCusto.LostFocus

        If CodCentroCusto.Text = "" Then

            CodCentroCusto.Tag = ""

        Else

            If CodCentroCusto.Tag <> "" Then

                If Not (CodCentroCusto.Text.StartsWith(CType(CodCentroCusto.Tag, String))) Then
                    CodCentroCusto.Tag = CodCentroCusto.Text
                End If

            Else

                CodCentroCusto.Tag = CodCentroCusto.Text

            End If

        End If

        ' Reloads the record, overwriting Text with the looked-up description and Tag with the
        ' code the lookup returned.
        CarregarCentroCusto()

    End Sub

    ''' <summary>
    ''' Shared by all five code boxes. Tag is set to "" rather than Nothing so later string
    ''' comparisons on it keep working. Example: Tag "10" and the user types "20" — "20" does not
    ''' start with "10", so the Tag is cleared and LostFocus will treat "20" as the new code; typing
    ''' "105" keeps Tag "10".
    ''' </summary>
    Private Sub CodCentroCusto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodOT.TextChanged, CodObjecto.TextChanged, CodCentroCusto.TextChanged, CodCliente.TextChanged, CodRubrica.TextChanged

        Dim Tbx As TextBox = CType(sender, TextBox)

        If Tbx.Tag IsNot Nothing Then
            If Not Tbx.Text.StartsWith(CType(Tbx.Tag, String)) Then
                Tbx.Tag = ""
            End If
        End If

    End Sub

    Private Sub CodCliente_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCliente.KeyDown

        If e.KeyCode = Keys.Enter Then

            ProcurarRegistos()

        ElseIf e.KeyCode = Keys.F4 Then

            SeleccionarCliente()

        End If
    End Sub

    ''' <summary>
    ''' Same reconciliation as the cost-centre box, written as one If/ElseIf chain, followed by the
    ''' client lookup.
    ''' </summary>
    Private Sub CodCliente_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodCliente.LostFocus

        If CodCliente.Text = "" Then

            CodCliente.Tag = ""

        ElseIf CodCliente.Tag <> "" Then

            If Not (CodCliente.Text.StartsWith(CType(CodCliente.Tag, String))) Then
                CodCliente.Tag = CodCliente.Text
            End If

        Else

            CodCliente.Tag = CodCliente.Text

        End If

        CarregarCliente()

    End Sub

    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown

        If e.KeyCode = Keys.Enter Then

            ProcurarRegistos()

        ElseIf e.KeyCode = Keys.F4 Then

            SeleccionarObjecto()

        End If

    End Sub

    ''' <summary>
    ''' Object box: reconciles the Tag with the typed text, then CarregarObjecto replaces both with
    ''' the looked-up values.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus

        If CodObjecto.Text = "" Then

            CodObjecto.Tag = ""

        Else

            If CodObjecto.Tag <> "" Then

                If Not (CodObjecto.Text.StartsWith(CType(CodObjecto.Tag, String))) Then
                    CodObjecto.Tag = CodObjecto.Text
                End If

            Else

                CodObjecto.Tag = CodObjecto.Text

            End If

        End If

        CarregarObjecto()

    End Sub

    Private Sub CodOT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodOT.KeyDown

        If e.KeyCode = Keys.Enter Then

            ProcurarRegistos()

        ElseIf e.KeyCode = Keys.F4 Then

            SeleccionarOT()

        End If

    End Sub

    ''' <summary>
    ''' Work-order box: reconciles the Tag with the typed text, then CarregarOT replaces both with
    ''' the looked-up values.
    ''' </summary>
    Private Sub CodOT_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodOT.LostFocus

        If CodOT.Text = "" Then

            CodOT.Tag = ""

        Else

            If CodOT.Tag <> "" Then

                If Not (CodOT.Text.StartsWith(CType(CodOT.Tag, String))) Then
                    CodOT.Tag = CodOT.Text
                End If

            Else

                CodOT.Tag = CodOT.Text

            End If

        End If

        CarregarOT()

    End Sub

    Private Sub CodRubrica_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodRubrica.KeyDown

        If e.KeyCode = Keys.Enter Then

            ProcurarRegistos()

        ElseIf e.KeyCode = Keys.F4 Then

            SeleccionarRubrica()

        End If

    End Sub

    Private Sub CodRubrica_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodRubrica.KeyPress

        If e.KeyChar = "." Then

            CodRubrica.Tag = ""

        End If

    End Sub

    ''' <summary>
    ''' Rubric box: reconciles the Tag with the typed text, then CarregarRubrica replaces both with
    ''' the looked-up values.
    ''' </summary>
    Private Sub CodRubrica_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodRubrica.LostFocus

        If CodRubrica.Text = "" Then

            CodRubrica.Tag = ""

        Else

            If CodRubrica.Tag <> "" Then

                If Not (CodRubrica.Text.StartsWith(CType(CodRubrica.Tag, String))) Then
                    CodRubrica.Tag = CodRubrica.Text
                End If

            Else

                CodRubrica.Tag = CodRubrica.Text

            End If

        End If

        CarregarRubrica()

    End Sub

    ''' <summary>
    ''' Enter in either date field or in either entity checkbox runs the search.
    ''' </summary>
    Private Sub DataFim_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataFim.KeyDown, DataInicio.KeyDown, CBCentroCusto.KeyDown, CBCliente.KeyDown

        If e.KeyCode = Keys.Enter Then

            ProcurarRegistos()

        End If
    End Sub


    Private Sub Descrição_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Descrição.GotFocus

        Descrição.SelectAll()

    End Sub

    Private Sub Descrição_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Descrição.KeyDown

        If e.KeyCode = Keys.Enter Then

            ProcurarRegistos()

        End If
    End Sub

    ''' <summary>
    ''' Resets every criterion. A logged-in cost-centre or client entity is re-imposed instead of
    ''' cleared, by ticking its box and loading its code, so clearing never widens the user's scope
    ''' beyond that entity.
    ''' </summary>
    Private Sub LimparFiltro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimparFiltro.Click

        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        DataInicio.DateValue = ""
        DataFim.DateValue = ""
        Descrição.Text = ""

        ' Unticking fires CBListagem_CheckedChanged when the value changes, which re-enables the
        ' per-record criteria before they are reset below.
        CBListagem.Checked = False

        CodOT.Tag = ""
        CodOT.Text = ""

        CodObjecto.Tag = ""
        CodObjecto.Text = ""


        ' Tag is set before CarregarCentroCusto because the lookup reads its key from the Tag and
        ' then fills the Text.
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then

            CBCentroCusto.Checked = True
            CodCentroCusto.Tag = Principal.LoginEntidade.CodeText
            CarregarCentroCusto()

        Else

            CBCentroCusto.Checked = False

            ' Resets the grey colour CarregarCentroCusto applies to inactive cost centres.
            CodCentroCusto.ForeColor = System.Drawing.SystemColors.WindowText
            CodCentroCusto.Tag = ""
            CodCentroCusto.Text = ""

        End If

        If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then

            CBCliente.Checked = True
            CodCliente.Tag = Principal.LoginEntidade.CodeText
            CarregarCliente()

        Else

            CBCliente.Checked = False

            CodCliente.Tag = ""
            CodCliente.Text = ""

        End If

        CodRubrica.Tag = ""
        CodRubrica.Text = ""

    End Sub

    Private Sub Objecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Objecto.Click

        SeleccionarObjecto()
        CodObjecto.Focus()

    End Sub

    Private Sub OT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OT.Click

        SeleccionarOT()
        CodOT.Focus()

    End Sub

    Private Sub Procurar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Procurar.Click

        ProcurarRegistos()

    End Sub
    Private Sub Rubrica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rubrica.Click

        SeleccionarRubrica()
        CodRubrica.Focus()

    End Sub

    ''' <summary>
    ''' Looks up the cost centre whose code is in the Tag, passing the login entity code when one
    ''' exists and the current user otherwise as the second argument. Inactive cost centres are
    ''' shown in grey; Text becomes the upper-cased description.
    ''' </summary>
    Public Sub CarregarCentroCusto()

        With RegCentroCusto

            .CodCenCusto = CodCentroCusto.Tag

            If Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarCentroCusto(RegCentroCusto, Principal.LoginEntidade.CodeText)
            Else
                Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)
            End If

            CodCentroCusto.ForeColor = If(.Inactivo, System.Drawing.Color.Gray, System.Drawing.SystemColors.WindowText)
            CodCentroCusto.Tag = .CodCenCusto
            CodCentroCusto.Text = .Texto.ToUpper

        End With

    End Sub

    ''' <summary>
    ''' Client lookup by the code in the Tag, with the login entity code or the current user as the
    ''' second argument; Text becomes the upper-cased description.
    ''' </summary>
    Public Sub CarregarCliente()

        With RegCliente

            .CodCliente = CodCliente.Tag

            If Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarCliente(RegCliente, Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarCliente(RegCliente, Principal.Utilizador)
            End If

            CodCliente.Tag = .CodCliente
            CodCliente.Text = .Texto.ToUpper

        End With

    End Sub

    ''' <summary>
    ''' Object lookup. The "I" or "E" argument follows the login entity kind (cost centre or
    ''' client), the same letters the search uses for FlgTipEnt; without a login entity only the
    ''' user is passed. Inactive objects are shown in grey.
    ''' </summary>
    Public Sub CarregarObjecto()

        With RegObjecto

            .CodObjecto = CodObjecto.Tag

            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
            End If


            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper

            If .Activo Then
                CodObjecto.ForeColor = System.Drawing.SystemColors.WindowText
            Else
                CodObjecto.ForeColor = System.Drawing.Color.Gray
            End If

        End With

    End Sub

    ''' <summary>
    ''' Work-order lookup, chosen the same way as CarregarObjecto: "I" with the entity code for a
    ''' cost-centre login, "E" for a client login, otherwise the current user.
    ''' </summary>
    Public Sub CarregarOT()

        With RegOT

            .CodOT = CodOT.Tag

            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarOT(RegOT, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarOT(RegOT, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarOT(RegOT, Principal.Utilizador)
            End If

            CodOT.Tag = .CodOT
            CodOT.Text = .Texto.ToUpper

        End With

    End Sub

    ''' <summary>
    ''' Rubric lookup needs only the code; Text becomes the upper-cased description.
    ''' </summary>
    Public Sub CarregarRubrica()

        With RegRubrica

            .CodRubrica = CodRubrica.Tag

            Parametros.CarregarRubrica(RegRubrica)

            CodRubrica.Tag = .CodRubrica
            CodRubrica.Text = .Texto.ToUpper

        End With

    End Sub

    ''' <summary>
    ''' Validates the dates, rebuilds Condição, CondImprimir and FiltroRegOutros from scratch in a
    ''' fixed order, and closes with OK. Any validation failure shows a message, focuses the
    ''' offending field and leaves the three result strings as they were.
    ''' </summary>
    Public Sub ProcurarRegistos()

        Dim Texto As String = String.Empty
        Dim TextoPesq As String = String.Empty

        ' Both dates are optional; a non-empty value must parse as a date.
        If Not String.IsNullOrEmpty(DataInicio.DateValue) And Not IsDate(DataInicio.DateValue) Then

            MsgBox(Funções.LoadString("F0019"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataInicio.Focus()
            Exit Sub

        End If

        If Not String.IsNullOrEmpty(DataFim.DateValue) And Not IsDate(DataFim.DateValue) Then

            MsgBox(Funções.LoadString("F0021"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataFim.Focus()
            Exit Sub

        End If

        ' A range is rejected only when both ends are present and the start is later than the end;
        ' focus goes to the end date.
        If Not String.IsNullOrEmpty(DataInicio.DateValue) AndAlso Not String.IsNullOrEmpty(DataFim.DateValue) AndAlso CType(DataInicio.DateValue, Date) > CType(DataFim.DateValue, Date) Then

            MsgBox(Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataFim.Focus()
            Exit Sub

        End If

        Condição = ""
        CondImprimir = ""
        FiltroRegOutros = ""

        If DataInicio.DateValue <> String.Empty And DataInicio.DateValue <> "" Then

            Condição = "AND (DatAptReg >= " & Funções.FData(DataInicio.DateValue) & ") "
            CondImprimir = "AND ({Cadap.DatAptReg} >= " & Funções.FImpData(DataInicio.DateValue) & ") "
            FiltroRegOutros = Funções.LoadString("F0023") & " " & DataInicio.DateValue

        End If


        If DataFim.DateValue <> String.Empty And DataFim.DateValue <> "" Then

            ' The end date goes through DiaCompleto before formatting, in both syntaxes. The
            ' summary line reads "from … to …" when both ends are set and uses a different "up to"
            ' text when only the end is set.
            Condição = Condição & "AND (DatAptReg <= " & Funções.FData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
            CondImprimir = CondImprimir & "AND ({Cadap.DatAptReg} <= " & Funções.FImpData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
            If DataInicio.DateValue <> String.Empty And DataInicio.DateValue <> "" Then
                FiltroRegOutros = FiltroRegOutros & " " & Funções.LoadString("F0025") & " " & DataFim.DateValue
            Else
                FiltroRegOutros = Funções.LoadString("F0024") & " " & DataFim.DateValue
            End If

        End If

        If Descrição.Text <> String.Empty And Descrição.Text <> "" Then

            ' The SQL fragment uses the search-normalized text and the report fragment the
            ' print-normalized text; both are passed through FixString before being quoted inside
            ' LIKE.
            Texto = Funções.ValidarTextoImpressão(Descrição.Text)
            TextoPesq = Funções.ValidarTextoPesquisa(Descrição.Text)

            Condição = Condição & "AND (DscAptReg LIKE '" & Funções.FixString(TextoPesq) & "') "
            CondImprimir = CondImprimir & "AND ({Cadap.DscAptReg} LIKE '" & Funções.FixString(Texto) & "') "
            If FiltroRegOutros = "" Then
                FiltroRegOutros = Funções.LoadString("F0657") & " " & Descrição.Text
            Else
                FiltroRegOutros = FiltroRegOutros & Environment.NewLine & Funções.LoadString("F0657") & " " & Descrição.Text
            End If
        End If

        ' Listing mode adds the object list held on Principal as a subquery: the text of
        ' CondiçãoObjecto from its first "FROM" onward is kept and prefixed with "SELECT
        ' Objectos.CodObjeto", so records match when their object is in that list. The report side
        ' takes the ready-made CondiçãoImpObjecto.
        If CBListagem.Checked AndAlso Principal.CondiçãoObjecto <> "" Then
            Condição = Condição & "AND CodObjeto IN (SELECT Objectos.CodObjeto " & Principal.CondiçãoObjecto.Substring(Principal.CondiçãoObjecto.IndexOf("FROM")) & ") "
            CondImprimir = CondImprimir & Principal.CondiçãoImpObjecto & " "
            If FiltroRegOutros = "" Then
                FiltroRegOutros = Principal.FObjecto
            Else
                FiltroRegOutros = FiltroRegOutros & Environment.NewLine & Principal.FObjecto
            End If
        End If

        ' Disabled inputs (listing mode) are skipped. The Tag is first reconciled with the Text so
        ' that a code typed without leaving the box still counts and an emptied box drops its
        ' code; the summary shows the Text while the filter uses the Tag.
        If CodOT.Enabled Then

            If CodOT.Tag = String.Empty Or CodOT.Tag = "" Then
                If CodOT.Text <> String.Empty And CodOT.Text <> "" Then
                    CodOT.Tag = CodOT.Text
                End If
            ElseIf CodOT.Text = String.Empty Or CodOT.Text = "" Then
                CodOT.Tag = CodOT.Text
            End If

            If CodOT.Tag <> String.Empty And CodOT.Tag <> "" Then
                Condição = Condição & "AND (CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "') "
                CondImprimir = CondImprimir & "AND ({Cadap.CodOrdClb} = '" & Funções.FixString(CodOT.Tag) & "') "
                If FiltroRegOutros = "" Then
                    FiltroRegOutros = Funções.LoadString("F0060") & " " & CodOT.Text
                Else
                    FiltroRegOutros = FiltroRegOutros & Environment.NewLine & Funções.LoadString("F0060") & " " & CodOT.Text
                End If
            End If

        End If

        If CodObjecto.Enabled Then

            If CodObjecto.Tag = String.Empty Or CodObjecto.Tag = "" Then
                If CodObjecto.Text <> String.Empty And CodObjecto.Text <> "" Then
                    CodObjecto.Tag = CodObjecto.Text
                End If
            ElseIf CodObjecto.Text = String.Empty Or CodObjecto.Text = "" Then
                CodObjecto.Tag = CodObjecto.Text
            End If

            If CodObjecto.Tag <> String.Empty And CodObjecto.Tag <> "" Then
                Condição = Condição & "AND (CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "') "
                CondImprimir = CondImprimir & "AND ({Cadap.CodObjeto} = '" & Funções.FixString(CodObjecto.Tag) & "') "
                If FiltroRegOutros = "" Then
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        FiltroRegOutros = Funções.LoadString("F1534") & " " & CodObjecto.Text
                    Else
                        FiltroRegOutros = Funções.LoadString("F0061") & " " & CodObjecto.Text
                    End If
                Else
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        FiltroRegOutros = FiltroRegOutros & Environment.NewLine & Funções.LoadString("F1534") & " " & CodObjecto.Text
                    Else
                        FiltroRegOutros = FiltroRegOutros & Environment.NewLine & Funções.LoadString("F0061") & " " & CodObjecto.Text
                    End If
                End If
            End If

        End If

        ' Entity criteria apply only outside listing mode. Both branches share one "AND ( … )"
        ' group opened here and closed below.
        If CBListagem.Checked = False Then

            If CBCentroCusto.Checked Or CBCliente.Checked Then
                Condição = Condição & "AND ("
                CondImprimir = CondImprimir & "AND ("
            End If

            If CBCentroCusto.Checked Then

                ' Example with cost centre "10" and client "C1" both ticked: "AND ((FlgTipEnt =
                ' 'I') AND (CodCenCst = … ) OR (FlgTipEnt = 'E') AND (CodCliNte = 'C1') ) ". Since
                ' AND binds tighter than OR in SQL, this selects internal records of that cost
                ' centre or external records of that client.
                Condição = Condição & "(FlgTipEnt = 'I') "
                CondImprimir = CondImprimir & "({Cadap.FlgTipEnt} = 'I') "

                ' A typed but unloaded code is looked up first; if the lookup empties the Tag and
                ' the login entity is a cost centre, its code and display text are forced back in,
                ' so an entity-bound user always filters on their own cost centre.
                If CodCentroCusto.Tag = String.Empty Or CodCentroCusto.Tag = "" Then
                    If CodCentroCusto.Text <> String.Empty And CodCentroCusto.Text <> "" Then
                        CodCentroCusto.Tag = CodCentroCusto.Text
                        CarregarCentroCusto()

                        If CodCentroCusto.Tag = "" AndAlso (Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "") Then

                            CodCentroCusto.Tag = Principal.LoginEntidade.CodeText
                            CodCentroCusto.Text = Principal.LoginEntidade.ValueText

                        End If
                    Else
                        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                            CodCentroCusto.Tag = Principal.LoginEntidade.CodeText
                            CodCentroCusto.Text = Principal.LoginEntidade.ValueText
                        End If
                    End If
                ElseIf CodCentroCusto.Text = String.Empty Or CodCentroCusto.Text = "" Then
                    If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                        CodCentroCusto.Tag = Principal.LoginEntidade.CodeText
                        CodCentroCusto.Text = Principal.LoginEntidade.ValueText
                    Else
                        CodCentroCusto.Tag = CodCentroCusto.Text
                    End If
                End If

                ' Matches the cost centre itself or, through the pattern ToChildTree builds from
                ' the code plus a dot, codes beneath it, in both syntaxes.
                If CodCentroCusto.Tag <> String.Empty And CodCentroCusto.Tag <> "" Then
                    Condição = Condição & "AND (CodCenCst = '" & Funções.FixString(CodCentroCusto.Tag) & "' OR CodCenCst LIKE '" & Funções.FixString(CodCentroCusto.Tag & ".").ToChildTree & "') "
                    CondImprimir = CondImprimir & "AND ({Cadap.CodCenCst} = '" & Funções.FixString(CodCentroCusto.Tag) & "' OR {Cadap.CodCenCst} LIKE '" & Funções.FixString(CodCentroCusto.Tag & ".").ToChildTreePrint & "') "
                    If FiltroRegOutros = "" Then
                        FiltroRegOutros = Funções.LoadString("F0062") & " " & CodCentroCusto.Text
                    Else
                        FiltroRegOutros = FiltroRegOutros & Environment.NewLine & Funções.LoadString("F0062") & " " & CodCentroCusto.Text
                    End If
                End If

            End If

            If CBCliente.Checked Then

                ' The entity-type test is the group's first term only when the cost-centre branch
                ' did not add one; otherwise it is joined with OR.
                If Not CBCentroCusto.Checked Then
                    Condição = Condição & "(FlgTipEnt = 'E') "
                    CondImprimir = CondImprimir & "({Cadap.FlgTipEnt} = 'E') "
                Else
                    Condição = Condição & "OR (FlgTipEnt = 'E') "
                    CondImprimir = CondImprimir & "OR ({Cadap.FlgTipEnt} = 'E')"
                End If

                ' Same reconciliation as for the cost centre, with the login entity's client code
                ' as fallback when it is a client login.
                If CodCliente.Tag = String.Empty Or CodCliente.Tag = "" Then
                    If CodCliente.Text <> String.Empty And CodCliente.Text <> "" Then
                        CodCliente.Tag = CodCliente.Text
                        CarregarCliente()

                        If CodCliente.Tag = "" AndAlso (Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "") Then

                            CodCliente.Tag = Principal.LoginEntidade.CodeText
                            CodCliente.Text = Principal.LoginEntidade.ValueText

                        End If
                    Else
                        If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                            CodCliente.Tag = Principal.LoginEntidade.CodeText
                            CodCliente.Text = Principal.LoginEntidade.ValueText
                        End If
                    End If
                ElseIf CodCliente.Text = String.Empty Or CodCliente.Text = "" Then
                    If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                        CodCliente.Tag = Principal.LoginEntidade.CodeText
                        CodCliente.Text = Principal.LoginEntidade.ValueText
                    Else
                        CodCliente.Tag = CodCliente.Text
                    End If
                End If

                If CodCliente.Tag <> String.Empty And CodCliente.Tag <> "" Then
                    Condição = Condição & "AND (CodCliNte = '" & Funções.FixString(CodCliente.Tag) & "') "
                    CondImprimir = CondImprimir & "AND ({Cadap.CodCliNte} = '" & Funções.FixString(CodCliente.Tag) & "') "
                    If FiltroRegOutros = "" Then
                        FiltroRegOutros = Funções.LoadString("F0063") & " " & CodCliente.Text
                    Else
                        FiltroRegOutros = FiltroRegOutros & Environment.NewLine & Funções.LoadString("F0063") & " " & CodCliente.Text
                    End If
                End If

            End If

            If CBCentroCusto.Checked Or CBCliente.Checked Then
                Condição = Condição & ") "
                CondImprimir = CondImprimir & ") "
            End If

        End If

        ' The rubric criterion applies in both modes. The Tag is reconciled with the Text as for
        ' the other code boxes, and the code is matched either exactly or, through ToChildTree, on
        ' codes beneath it.
        If CodRubrica.Tag = String.Empty Or CodRubrica.Tag = "" Then
            If CodRubrica.Text <> String.Empty And CodRubrica.Text <> "" Then
                CodRubrica.Tag = CodRubrica.Text
            End If
        ElseIf CodRubrica.Text = String.Empty Or CodRubrica.Text = "" Then
            CodRubrica.Tag = CodRubrica.Text
        End If

        If CodRubrica.Tag <> String.Empty And CodRubrica.Tag <> "" Then
            Texto = Funções.ValidarTextoImpressão(CodRubrica.Tag & ".")
            TextoPesq = Funções.ValidarTextoPesquisa(CodRubrica.Tag & ".")
            Condição = Condição & "AND (CodConta_ = '" & Funções.FixString(CodRubrica.Tag) & "' OR CodConta_ LIKE '" & Funções.FixString(CodRubrica.Tag & ".").ToChildTree & "') "
            CondImprimir = CondImprimir & "AND ({Cadap.CodConta_} = '" & Funções.FixString(CodRubrica.Tag) & "' OR {Cadap.CodConta_} LIKE '" & Funções.FixString(CodRubrica.Tag & ".").ToChildTreePrint & "') "
            If FiltroRegOutros = "" Then
                FiltroRegOutros = Funções.LoadString("F0064") & " " & CodRubrica.Text
            Else
                FiltroRegOutros = FiltroRegOutros & Environment.NewLine & Funções.LoadString("F0064") & " " & CodRubrica.Text
            End If

        End If

        ' Guarantees a non-empty summary: with no criteria, FiltroRegOutros gets the F0658 text
        ' while Condição and CondImprimir stay empty.
        If FiltroRegOutros = "" Then
            FiltroRegOutros = Funções.LoadString("F0658")
        End If

        ' Setting DialogResult closes the modal form; the caller reads the public result fields
        ' afterwards.
        DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    ''' <summary>
    ''' Configures the shared cost-centre picker for single selection, opens it at the current code
    ''' if one is set, and on OK loads the tree node's Tag as the new code.
    ''' </summary>
    Public Sub SeleccionarCentroCusto()

        With Principal.SelCentrosCusto

            .Filtro = True
            .MultiCentrosCusto = False
            .Parametrização = False

            If CodCentroCusto.Tag <> "" Then
                .Nível1 = CodCentroCusto.Tag
            End If

            .ShowDialog()
            ' Lets pending window messages be processed after the picker closes and before the
            ' form's fields are updated.
            System.Windows.Forms.Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then

                CodCentroCusto.Tag = .TVParam.SelectedNode.Tag
                CarregarCentroCusto()

            End If

        End With

    End Sub

    ''' <summary>
    ''' Single-selection client picker, preset to the current code; on OK the first selected list
    ''' item's text becomes the code and is loaded.
    ''' </summary>
    Public Sub SeleccionarCliente()

        With Principal.SelCliente

            .Filtro = True
            .MultiCliente = False
            .Parametrização = False

            If CodCliente.Tag <> "" Then
                .Item = CodCliente.Tag
            End If

            .ShowDialog()
            System.Windows.Forms.Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then

                CodCliente.Tag = .LVParam.SelectedItems(0).Text
                CarregarCliente()

            End If

        End With

    End Sub

    ''' <summary>
    ''' Object picker in single-selection mode with no preset; on OK the first selected item's text
    ''' is taken as the code and loaded.
    ''' </summary>
    Public Sub SeleccionarObjecto()

        With Principal.SelObjectos

            .MultiObjectos = False

            .ShowDialog()
            System.Windows.Forms.Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then

                CodObjecto.Tag = .LVParam.SelectedItems(0).Text
                CarregarObjecto()

            End If

        End With

    End Sub

    ''' <summary>
    ''' Work-order picker in single-selection mode with no preset; on OK the first selected item's
    ''' text is taken as the code and loaded.
    ''' </summary>
    Public Sub SeleccionarOT()

        With Principal.SelTiposTrabalho

            .MultiOTS = False

            .ShowDialog()
            System.Windows.Forms.Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then

                CodOT.Tag = .LVParam.SelectedItems(0).Text
                CarregarOT()

            End If

        End With

    End Sub

    ''' <summary>
    ''' Rubric picker in single-selection mode, opened at the current code when one is set; on OK
    ''' the selected tree node's Tag becomes the code and is loaded.
    ''' </summary>
    Public Sub SeleccionarRubrica()

        With Principal.SelRubricas

            .MultiRubricas = False
            .Parametrização = False
            .RubApontamento = False

            If CodRubrica.Tag <> "" Then
                .Nível1 = CodRubrica.Tag
            End If

            .ShowDialog()
            System.Windows.Forms.Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then

                CodRubrica.Tag = .TVParam.SelectedNode.Tag
                CarregarRubrica()

            End If

        End With

    End Sub

End Class
