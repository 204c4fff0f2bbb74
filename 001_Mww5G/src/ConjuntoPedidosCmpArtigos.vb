''' <summary>
''' Filter dialog that gathers criteria for ReqCompra records and their ItReqCompra lines, and on a
''' successful search leaves them in three public fields. The criteria are number, title, date
''' range, article, receipt state, and the OT, object, cost-centre, client and rubrica codes.
''' ProcurarRegistos writes Condicao as an SQL fragment, CondImprimir as the same tests in a
''' brace-delimited report-formula syntax, and FiltroPedCompra as readable lines describing the
''' filter. Each code box keeps the resolved code in its Tag and the loaded description in its Text.
''' Typing, LostFocus and the picker dialogs on Principal set Tag, then a Carregar routine loads the
''' record and rewrites both. LimparFiltro resets every field and pre-fills the user's own cost
''' centre or client where the user record supplies one.
''' </summary>
Public Class ConjuntoPedidosCmpArtigos

    ''' <summary>
    ''' Helper objects from the ObsaRen library. Each gets Principal.Produto in the constructor,
    ''' again on Load and again in LimparFiltro.
    ''' </summary>
    Dim Funções As New ObsaRen.Functions
    Dim Parametros As New ObsaRen.Parametros
    Dim Propriedades As New ObsaRen.Properties
    ''' <summary>
    ''' Caret positions in CodArtigo after which a dot is inserted automatically. They stay 0 unless
    ''' PontosAutoCodArtigo is on, in which case Load computes them from MateriaisParam.
    ''' </summary>
    Dim NClasse As Integer = 0, NFamilia As Integer = 0, NSubFamilia As Integer = 0
    Dim MateriaisParam As New ObsaRen.MateriaisParam
    ''' <summary>
    ''' Record buffers reused by the Carregar routines. Each receives the code from a text box's
    ''' Tag, is filled by a library loader, and hands back the code and display text that the box
    ''' then shows.
    ''' </summary>
    Dim RegArtigo As ObsaRen.Functions.Artigo
    Dim RegCentroCusto As New ObsaRen.Parametros.CentroCusto
    Dim RegCliente As ObsaRen.Functions.Cliente
    Dim RegEspecialidade As ObsaRen.Functions.Especialidade
    Dim RegObjecto As ObsaRen.Functions.Objecto
    Dim RegOT As ObsaRen.Functions.OT1
    Dim RegRubrica As New ObsaRen.Parametros.Rubrica

    ''' <summary>
    ''' Set from outside the form; passed to the article loader and to the article picker, so
    ''' article lookups depend on it.
    ''' </summary>
    Public Armazem As String
    ''' <summary>
    ''' The three output fields are rebuilt from empty on each search that passes date validation.
    ''' When validation fails they keep the values of the previous search.
    ''' </summary>
    Public Condicao As String
    Public CondImprimir As String
    Public FiltroPedCompra As String

    Public Sub New()

        ' Esta chamada é necessária ao Windows Form Designer.
        InitializeComponent()

        ' Adicione quaisquer inicializações após a chamada a InitializeComponent().
        Funções.Produto = Principal.Produto
        ' Produto is given to the helpers here as well as on Load, so they are configured even
        ' before the Load event runs.
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

    End Sub

    Private Sub ConjuntoPedidosCmpArtigos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' Escape sets DialogResult to Cancel. On a form shown modally this closes it without
        ' running ProcurarRegistos, so the output fields are not rebuilt.
        If e.KeyCode = Keys.Escape Then : DialogResult = Windows.Forms.DialogResult.Cancel
        End If

    End Sub

    Private Sub ConjuntoPedidosCmpArtigos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        ' MateriaisParam is taken from Propriedades only after Produto is set, because the dot
        ' positions computed below are read from it.
        MateriaisParam = Propriedades.MateriaisParam

        With Funções

            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Filtro)
            ' Every caption is looked up through LoadString by key, not fixed in the designer.
            Text = .LoadString("F3327")

            Limpar.Text = .LoadString("F0002")
            Procurar.Text = .LoadString("F0003")

            LBNroPedido.Text = .LoadString("F3281") & ":"
            LBTituloPedido.Text = .LoadString("F3317") & ":"
            LBDataInicio.Text = .LoadString("F0023") & ":"
            LBDataFim.Text = .LoadString("F0024") & ":"

            CBListaArtigos.Text = .LoadString("F1086") & " - " & .LoadString("F1943")
            Artigo.Text = .LoadString("F0045")

            GBEstado.Text = .LoadString("F1686")
            CBPorReceber.Text = .LoadString("F3202")
            CBParcReceber.Text = .LoadString("F3203")
            CBTotalReceber.Text = .LoadString("F3204")

            GBDestino.Text = .LoadString("F1704")
            OT.Text = .LoadString("F0050")
            ' The Objecto caption depends on Principal.Produto. The same two product values switch
            ' the object label key in FiltroPedCompra inside ProcurarRegistos.
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Objecto.Text = .LoadString("F0617")
            Else
                Objecto.Text = .LoadString("F0051")
            End If
            CenCusto.Text = .LoadString("F0052")
            Cliente.Text = .LoadString("F0053")
            Rubrica.Text = .LoadString("F0054")

        End With

        ' Each position counts the previous segment, its digits and the dot. Example: with class
        ' 2, family 3 and subfamily 2 digits, NClasse = 2, NFamilia = 2+1+3 = 6 and NSubFamilia =
        ' 6+1+2 = 9.
        If Propriedades.PontosAutoCodArtigo Then
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If

        ' Enabled state is copied from the checkboxes so the code boxes match whatever Checked
        ' value the form starts with. After this, the CheckedChanged handlers keep them in step.
        CenCusto.Enabled = CBCentroCusto.Checked
        CodCenCusto.Enabled = CBCentroCusto.Checked
        Cliente.Enabled = CBCliente.Checked
        CodCliente.Enabled = CBCliente.Checked

    End Sub

    Private Sub Artigo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Artigo.Click

        ' Opens the picker, then returns focus to the code box so Enter can search from there.
        SeleccionarArtigo()
        CodArtigo.Focus()

    End Sub

    Private Sub CBCentroCusto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBCentroCusto.CheckedChanged

        CenCusto.Enabled = CBCentroCusto.Checked
        CodCenCusto.Enabled = CBCentroCusto.Checked

    End Sub

    Private Sub CBCliente_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBCliente.CheckedChanged

        Cliente.Enabled = CBCliente.Checked
        CodCliente.Enabled = CBCliente.Checked

    End Sub

    Private Sub CBListaArtigos_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBListaArtigos.CheckedChanged

        ' Checking the articles-list option disables the single-article box. ProcurarRegistos
        ' tests CodArtigo.Enabled, so it then skips the single-article filter and uses the list
        ' condition instead.
        Artigo.Enabled = Not (CBListaArtigos.Checked)
        CodArtigo.Enabled = Not (CBListaArtigos.Checked)

    End Sub

    Private Sub CBCentroCusto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CBCliente.KeyDown, CBParcReceber.KeyDown, CBPorReceber.KeyDown, CBTotalReceber.KeyDown, CBCentroCusto.KeyDown, CBListaArtigos.KeyDown

        ' Enter on any of these checkboxes runs the search directly, as Enter does on every input
        ' of the form.
        If e.KeyCode = Keys.Enter Then : ProcurarRegistos()
        End If

    End Sub

    Private Sub CenCusto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CenCusto.Click

        SeleccionarCentroCusto()
        CodCenCusto.Focus()

    End Sub

    Private Sub Cliente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cliente.Click

        SeleccionarCliente()
        CodCliente.Focus()

    End Sub

    Private Sub CodArtigo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArtigo.GotFocus, CodCenCusto.GotFocus, CodCliente.GotFocus, CodObjecto.GotFocus, CodOT.GotFocus, CodRubrica.GotFocus

        ' Selecting all on focus means typing replaces the shown description rather than appending
        ' to it.
        DirectCast(sender, TextBox).SelectAll()

    End Sub

    Private Sub CodArtigo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyDown

        ' Enter searches while focus is still in the box, so LostFocus has not run yet.
        ' ProcurarRegistos therefore resolves the typed text itself. F4 opens the same picker as
        ' the Artigo button.
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarArtigo()
        End If

    End Sub

    Private Sub CodArtigo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodArtigo.KeyPress

        ' Typing a dot discards the resolved code, so on leaving the box the whole typed text
        ' becomes the lookup code. Without this, text that still starts with the old Tag would
        ' keep the old code.
        If e.KeyChar = "." Then : CodArtigo.Tag = ""
        End If

    End Sub

    Private Sub CodArtigo_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyUp

        ' Adds a dot only when the caret is at the end of the text and exactly at a segment
        ' boundary. Back, Left and Right are excluded so deleting a dot or moving the caret does
        ' not re-insert it. Example with positions 2, 6 and 9: typing "12" gives "12.", then "345"
        ' gives "12.345.", then "67" gives "12.345.67.".
        If Propriedades.PontosAutoCodArtigo Then
            If Not (e.KeyCode = Keys.Back) And Not (e.KeyCode = Keys.Left) And Not (e.KeyCode = Keys.Right) Then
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

    Private Sub CodArtigo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArtigo.LostFocus

        ' Decides which code to load on leaving the box. Empty text clears the code. A non-empty
        ' Tag is kept while the text still starts with it, so "A10" edited to "A10X" still loads
        ' "A10". Otherwise the typed text becomes the code. CarregarArtigo then runs in every
        ' case, including the empty one.
        If CodArtigo.Text = "" Then
            CodArtigo.Tag = ""
        Else
            If CodArtigo.Tag <> "" Then
                If Not CodArtigo.Text.StartsWith(CodArtigo.Tag) Then : CodArtigo.Tag = CodArtigo.Text
                End If
            Else
                CodArtigo.Tag = CodArtigo.Text
            End If
        End If
        CarregarArtigo()

    End Sub

    Private Sub CodArtigo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArtigo.TextChanged, CodCenCusto.TextChanged, CodCliente.TextChanged, CodObjecto.TextChanged, CodOT.TextChanged, CodRubrica.TextChanged

        ' Tag is Nothing until first assigned, hence the check. Once the text no longer starts
        ' with the resolved code, Tag is cleared. Example: Tag "A10" and the text retyped as "B"
        ' leaves Tag "", so the next LostFocus or search looks up "B".
        Dim tb As TextBox = DirectCast(sender, TextBox)
        If Not tb.Tag Is Nothing Then
            If Not tb.Text.StartsWith(tb.Tag) Then : tb.Tag = ""
            End If
        End If

    End Sub

    Private Sub CodCenCusto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCenCusto.KeyDown

        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarCentroCusto()
        End If

    End Sub

    Private Sub CodCenCusto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodCenCusto.KeyPress

        ' Same dot rule as in CodArtigo: a typed dot makes the next lookup use the full text.
        If e.KeyChar = "." Then : CodCenCusto.Tag = ""
        End If

    End Sub

    Private Sub CodCenCusto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCenCusto.LostFocus

        ' Same Tag rule as CodArtigo_LostFocus, followed by loading the cost centre.
        If CodCenCusto.Text = "" Then
            CodCenCusto.Tag = ""
        Else
            If CodCenCusto.Tag <> "" Then
                If Not CodCenCusto.Text.StartsWith(CodCenCusto.Tag) Then : CodCenCusto.Tag = CodCenCusto.Text
                End If
            Else
                CodCenCusto.Tag = CodCenCusto.Text
            End If
        End If
        CarregarCentroCusto()

    End Sub

    Private Sub CodCliente_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCliente.KeyDown

        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarCliente()
        End If

    End Sub

    Private Sub CodCliente_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCliente.LostFocus

        ' Same Tag rule as CodArtigo_LostFocus, followed by loading the client.
        If CodCliente.Text = "" Then
            CodCliente.Tag = ""
        Else
            If CodCliente.Tag <> "" Then
                If Not CodCliente.Text.StartsWith(CodCliente.Tag) Then : CodCliente.Tag = CodCliente.Text
                End If
            Else
                CodCliente.Tag = CodCliente.Text
            End If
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

    Private Sub CodObjecto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus

        ' Same Tag rule as CodArtigo_LostFocus, followed by loading the object.
        If CodObjecto.Text = "" Then
            CodObjecto.Tag = ""
        Else
            If CodObjecto.Tag <> "" Then
                If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then : CodObjecto.Tag = CodObjecto.Text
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

    Private Sub CodOT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodOT.LostFocus

        ' Same Tag rule as CodArtigo_LostFocus, followed by loading the OT.
        If CodOT.Text = "" Then
            CodOT.Tag = ""
        Else
            If CodOT.Tag <> "" Then
                If Not CodOT.Text.StartsWith(CodOT.Tag) Then : CodOT.Tag = CodOT.Text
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

        ' Only the article, cost-centre and rubrica boxes clear Tag on a typed dot. In the client,
        ' object and OT boxes only TextChanged can clear it.
        If e.KeyChar = "." Then : CodRubrica.Tag = ""
        End If

    End Sub

    Private Sub CodRubrica_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodRubrica.LostFocus

        ' Same Tag rule as CodArtigo_LostFocus, followed by loading the rubrica.
        If CodRubrica.Text = "" Then
            CodRubrica.Tag = ""
        Else
            If CodRubrica.Tag <> "" Then
                If Not CodRubrica.Text.StartsWith(CodRubrica.Tag) Then : CodRubrica.Tag = CodRubrica.Text
                End If
            Else
                CodRubrica.Tag = CodRubrica.Text
            End If
        End If
        CarregarRubrica()

    End Sub

    Private Sub DataFim_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataFim.KeyDown, DataInicio.KeyDown

        ' Enter in either date box searches. The date values are validated there, not here.
        If e.KeyCode = Keys.Enter Then : ProcurarRegistos()
        End If

    End Sub

    Private Sub Limpar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Limpar.Click

        LimparFiltro()

    End Sub

    Private Sub NroPedido_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles NroPedido.GotFocus, TituloPedido.GotFocus

        DirectCast(sender, TextBox).SelectAll()

    End Sub

    Private Sub NroPedido_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NroPedido.KeyDown, TituloPedido.KeyDown

        If e.KeyCode = Keys.Enter Then : ProcurarRegistos()
        End If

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

    'Rotinas Auxiliares

    Sub CarregarArtigo()

        ' The code in Tag, which may be empty, goes to the loader together with Armazem and the
        ' current user. Tag and Text are then taken from whatever the record holds afterwards, so
        ' the box shows the loader's code and an uppercased description.
        With RegArtigo
            .CodArtigo = CodArtigo.Tag
            Funções.CarregarArtigoArmazem(RegArtigo, Armazem, Principal.Utilizador)
            ' Tag is written before Text, so the TextChanged check triggered by the new text runs
            ' against the code just loaded.
            CodArtigo.Tag = .CodArtigo
            CodArtigo.Text = .Texto.ToUpper
            ' Inactive articles stay selectable but are shown in grey.
            CodArtigo.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
        End With

    End Sub

    Sub CarregarCentroCusto()

        With RegCentroCusto
            ' Unlike the other loaders, the colour is set before Tag and Text. The cost-centre
            ' loader also receives the current user.
            .CodCenCusto = CodCenCusto.Tag
            Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)
            CodCenCusto.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
            CodCenCusto.Tag = .CodCenCusto
            CodCenCusto.Text = .Texto.ToUpper
        End With

    End Sub

    Sub CarregarCliente()

        With RegCliente
            .CodCliente = CodCliente.Tag
            Funções.CarregarCliente(RegCliente, Principal.Utilizador)
            CodCliente.Tag = .CodCliente
            ' Clients get no inactive colouring. The client Text is replaced by the loaded
            ' description like the others.
            CodCliente.Text = .Texto.ToUpper
        End With

    End Sub

    Sub CarregarObjecto()

        With RegObjecto
            .CodObjecto = CodObjecto.Tag
            Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            ' The object record exposes Activo rather than Inactivo, so the test is inverted
            ' compared with the article and cost-centre loaders.
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
        End With

    End Sub

    Sub CarregarOT()

        With RegOT
            .CodOT = CodOT.Tag
            Funções.CarregarOT(RegOT, Principal.Utilizador)
            CodOT.Tag = .CodOT
            CodOT.Text = .Texto.ToUpper
        End With

    End Sub

    Sub CarregarRubrica()

        With RegRubrica
            .CodRubrica = CodRubrica.Tag
            ' The rubrica loader is called with True and, unlike the others, without the current
            ' user.
            Parametros.CarregarRubrica(RegRubrica, True)
            CodRubrica.Tag = .CodRubrica
            CodRubrica.Text = .Texto.ToUpper
        End With

    End Sub

    Sub LimparFiltro()

        ' Resets every criterion to its starting state. Produto is reassigned first, so the
        ' helpers match the current product before any loader runs.
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        NroPedido.Text = ""
        TituloPedido.Text = ""
        DataInicio.DateValue = ""
        DataFim.DateValue = ""

        ' Unchecking fires CBListaArtigos_CheckedChanged, which re-enables the article box.
        CBListaArtigos.Checked = False
        CodArtigo.ForeColor = Drawing.SystemColors.WindowText
        CodArtigo.Tag = ""
        CodArtigo.Text = ""

        ' Default receipt-state filter: the first two states checked, the third not.
        CBPorReceber.Checked = True
        CBParcReceber.Checked = True
        CBTotalReceber.Checked = False

        CodOT.Tag = ""
        CodOT.Text = ""
        CodObjecto.ForeColor = Drawing.SystemColors.WindowText
        CodObjecto.Tag = ""
        CodObjecto.Text = ""

        ' A user with entity type "I" and a cost centre starts with the cost-centre filter on and
        ' set to that centre. Checking the box also enables its controls through CheckedChanged.
        If Principal.Utilizador.TipoEntidade = "I" And Principal.Utilizador.CodCentroCusto <> "" Then
            CBCentroCusto.Checked = True
            CodCenCusto.Tag = Principal.Utilizador.CodCentroCusto
            CarregarCentroCusto()
        Else
            CBCentroCusto.Checked = False
            CodCenCusto.ForeColor = Drawing.SystemColors.WindowText
            CodCenCusto.Tag = ""
            CodCenCusto.Text = ""
        End If

        ' Likewise a user of type "E" with a client starts filtered to that client. Otherwise the
        ' client filter is off and empty.
        If Principal.Utilizador.TipoEntidade = "E" And Principal.Utilizador.CodCliente <> "" Then
            CBCliente.Checked = True
            CodCliente.Tag = Principal.Utilizador.CodCliente
            CarregarCliente()
        Else
            CBCliente.Checked = False
            CodCliente.Tag = ""
            CodCliente.Text = ""
        End If

        CodRubrica.Tag = ""
        CodRubrica.Text = ""

    End Sub

    ''' <summary>
    ''' Validates the dates, then appends one "AND (...) " block per active criterion to Condicao
    ''' and CondImprimir, and one line per criterion to FiltroPedCompra. Every block starts with
    ''' AND, so the results can only follow an existing condition. On success it sets DialogResult
    ''' to OK.
    ''' </summary>
    Sub ProcurarRegistos()

        Dim Str As String = String.Empty
        Dim Str1 As String = String.Empty

        ' An empty date means no limit. A non-empty value that IsDate rejects stops the search
        ' with focus on that box.
        If DataInicio.DateValue <> "" And Not IsDate(DataInicio.DateValue) Then
            MsgBox(Funções.LoadString("F0019"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataInicio.Focus()
            Exit Sub
        End If

        If DataFim.DateValue <> "" And Not IsDate(DataFim.DateValue) Then
            MsgBox(Funções.LoadString("F0021"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataFim.Focus()
            Exit Sub
        End If

        ' Example: start 10/05 and end 01/05 fails this test, so the search stops with the end
        ' date selected.
        If Not String.IsNullOrEmpty(DataInicio.DateValue) And Not String.IsNullOrEmpty(DataFim.DateValue) Then
            If CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
                MsgBox(Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                DataFim.SelectAll()
                DataFim.Focus()
                Exit Sub
            End If
        End If

        ' Cleared only after validation passes, so a rejected search leaves the previous outputs
        ' intact.
        Condicao = ""
        CondImprimir = ""
        FiltroPedCompra = ""

        If NroPedido.Text <> "" Then

            Str = Funções.ValidarTextoImpressão(NroPedido.Text)
            Str1 = Funções.ValidarTextoPesquisa(NroPedido.Text)

            ' A numeric entry is matched exactly after padding to seven digits, e.g. "42" becomes
            ' '0000042'. CInt rounds fractions and raises OverflowException beyond the Integer
            ' range.
            If IsNumeric(NroPedido.Text) Then
                Condicao = "AND (ReqCompra.NroReqCmp = '" & CInt(NroPedido.Text).ToString("0000000") & "') "
                CondImprimir = "AND ({ReqCompra.NroReqCmp} = '" & CInt(NroPedido.Text).ToString("0000000") & "') "
            Else
                ' Non-numeric text is matched with LIKE. The SQL form uses the
                ' ValidarTextoPesquisa result and the print form the ValidarTextoImpressão result,
                ' each passed through FixString.
                Condicao = "AND (ReqCompra.NroReqCmp LIKE '" & Funções.FixString(Str1) & "') "
                CondImprimir = "AND ({ReqCompra.NroReqCmp} LIKE '" & Funções.FixString(Str) & "') "
            End If

            FiltroPedCompra = Funções.LoadString("F3328") & " " & NroPedido.Text

        End If

        If TituloPedido.Text <> "" Then

            Str = Funções.ValidarTextoImpressão(TituloPedido.Text)
            Str1 = Funções.ValidarTextoPesquisa(TituloPedido.Text)

            Condicao = Condicao & "AND (ReqCompra.DscPedTrb LIKE '" & Funções.FixString(Str1) & "') "
            CondImprimir = CondImprimir & "AND ({ReqCompra.DscPedTrb} LIKE '" & Funções.FixString(Str) & "') "

            ' This pattern repeats for every criterion: the first description starts
            ' FiltroPedCompra, and later ones are appended after a line break.
            If FiltroPedCompra = "" Then
                FiltroPedCompra = Funções.LoadString("F3329") & " " & TituloPedido.Text
            Else
                FiltroPedCompra = FiltroPedCompra & Environment.NewLine & Funções.LoadString("F3329") & " " & TituloPedido.Text
            End If

        End If

        If DataInicio.DateValue <> "" Then

            ' Dates are formatted with FData for SQL and FImpData for the print formula. The start
            ' date is used as given.
            Condicao = Condicao & "AND (ReqCompra.DatPedTrb >= " & Funções.FData(DataInicio.DateValue) & ") "
            CondImprimir = CondImprimir & "AND ({ReqCompra.DatPedTrb} >= " & Funções.FImpData(DataInicio.DateValue) & ") "

            If FiltroPedCompra = "" Then
                FiltroPedCompra = Funções.LoadString("F3330") & " " & DataInicio.DateValue
            Else
                FiltroPedCompra = FiltroPedCompra & Environment.NewLine & Funções.LoadString("F3330") & " " & DataInicio.DateValue
            End If

        End If

        If DataFim.DateValue <> "" Then

            ' The end date goes through DiaCompleto before formatting; the start date does not.
            Condicao = Condicao & "AND (ReqCompra.DatPedTrb <= " & Funções.FData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
            CondImprimir = CondImprimir & "AND ({ReqCompra.DatPedTrb} <= " & Funções.FImpData(Funções.DiaCompleto(DataFim.DateValue)) & ") "

            If FiltroPedCompra = "" Then
                FiltroPedCompra = Funções.LoadString("F3331") & " " & DataFim.DateValue
            Else
                ' When both dates are set, the end date joins the start-date line with the F0025
                ' connector instead of starting a new line.
                If DataInicio.DateValue <> "" Then
                    FiltroPedCompra = FiltroPedCompra & " " & Funções.LoadString("F0025") & " " & DataFim.DateValue
                Else
                    FiltroPedCompra = FiltroPedCompra & Environment.NewLine & Funções.LoadString("F3331") & " " & DataFim.DateValue
                End If
            End If

        End If

        ' Applies only when the list option is checked and Principal holds a materials condition.
        ' That condition is appended after the subquery's FROM clause, while the print form uses
        ' Principal's separate print condition.
        If CBListaArtigos.Checked AndAlso Principal.CondiçãoMateriaisArmazem <> "" Then

            Condicao = Condicao & "AND (ItReqCompra.CodArtigo IN (SELECT Artigos.CodArtigo " & _
                "FROM (Artigos LEFT JOIN MestreArtigos ON Artigos.CodArtigo = MestreArtigos.CodArtigo) " & Principal.CondiçãoMateriaisArmazem & ")) "
            CondImprimir = CondImprimir & "AND (" & Principal.CondiçãoImpMateriaisArmazem & ") "

            If FiltroPedCompra = "" Then
                FiltroPedCompra = Principal.FMateriaisArmazem
            Else
                FiltroPedCompra = FiltroPedCompra & Environment.NewLine & Principal.FMateriaisArmazem
            End If

        End If

        If CodArtigo.Enabled Then

            ' Resolves text that has not been through LostFocus, e.g. when Enter was pressed in
            ' the box. Text with no code gets looked up, and a code with empty text is cleared by
            ' loading an empty code.
            If CodArtigo.Tag = "" Then
                If CodArtigo.Text <> "" Then
                    CodArtigo.Tag = CodArtigo.Text
                    CarregarArtigo()
                End If
            Else
                If CodArtigo.Text = "" Then
                    CodArtigo.Tag = CodArtigo.Text
                    CarregarArtigo()
                End If
            End If

            If CodArtigo.Tag <> "" Then

                Condicao = Condicao & "AND (ItReqCompra.CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "') "
                CondImprimir = CondImprimir & "AND ({ItReqCompra.CodArtigo} = '" & Funções.FixString(CodArtigo.Tag) & "') "

                If FiltroPedCompra = "" Then
                    FiltroPedCompra = Funções.LoadString("F0178") & " " & CodArtigo.Text
                Else
                    FiltroPedCompra = FiltroPedCompra & Environment.NewLine & Funções.LoadString("F0178") & " " & CodArtigo.Text
                End If

            End If

        End If

        ' The checked states are combined with OR inside one AND group. Example: all three checked
        ' gives "AND ((state 1) OR (state 2) OR (state 3)) ". With none checked there is no state
        ' restriction.
        If CBPorReceber.Checked Or CBParcReceber.Checked Or CBTotalReceber.Checked Then

            Condicao = Condicao & "AND ("
            CondImprimir = CondImprimir & "AND ("

            If CBPorReceber.Checked Then

                ' JET compares the flag with False/True and SQL with 0/1, while the print formula
                ' always uses False/True. Here the line counts as not received when the received
                ' quantity is null or 0 and the flag is not set.
                If Propriedades.MotorBD = "JET" Then
                    Condicao = Condicao & "((ItReqCompra.QtdArtRec IS NULL OR ItReqCompra.QtdArtRec = 0) AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = False)) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condicao = Condicao & "((ItReqCompra.QtdArtRec IS NULL OR ItReqCompra.QtdArtRec = 0) AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = 0)) "
                End If
                CondImprimir = CondImprimir & "((IsNull({ItReqCompra.QtdArtRec}) OR {ItReqCompra.QtdArtRec} = 0) AND (IsNull({ItReqCompra.FlgArtFim}) OR {ItReqCompra.FlgArtFim} = False)) "

                If FiltroPedCompra = "" Then
                    FiltroPedCompra = Funções.LoadString("F0431") & " - " & Funções.LoadString("F3202")
                Else
                    FiltroPedCompra = FiltroPedCompra & Environment.NewLine & Funções.LoadString("F0431") & " - " & Funções.LoadString("F3202")
                End If

            End If

            If CBParcReceber.Checked Then

                ' OR is only prefixed when an earlier state was written. Partial here means some
                ' quantity received, less than ordered, and flag not set. When the first state is
                ' also checked, the "> 0" test is left out, since zero receipts already match that
                ' state.
                If CBPorReceber.Checked Then
                    If Propriedades.MotorBD = "JET" Then
                        Condicao = Condicao & "OR ((NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtEnc > ItReqCompra.QtdArtRec) AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = False)) "
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        Condicao = Condicao & "OR ((NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtEnc > ItReqCompra.QtdArtRec) AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = 0)) "
                    End If
                    CondImprimir = CondImprimir & "OR ((NOT IsNull({ItReqCompra.QtdArtRec}) AND {ItReqCompra.QtdArtEnc} > {ItReqCompra.QtdArtRec}) AND (IsNull({ItReqCompra.FlgArtFim}) OR {ItReqCompra.FlgArtFim} = False)) "
                Else
                    If Propriedades.MotorBD = "JET" Then
                        Condicao = Condicao & "((NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtRec > 0 AND ItReqCompra.QtdArtEnc > ItReqCompra.QtdArtRec) AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = False)) "
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        Condicao = Condicao & "((NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtRec > 0 AND ItReqCompra.QtdArtEnc > ItReqCompra.QtdArtRec) AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = 0)) "
                    End If
                    CondImprimir = CondImprimir & "((NOT IsNull({ItReqCompra.QtdArtRec}) AND {ItReqCompra.QtdArtRec} > 0 AND {ItReqCompra.QtdArtEnc} > {ItReqCompra.QtdArtRec}) AND (IsNull({ItReqCompra.FlgArtFim}) OR {ItReqCompra.FlgArtFim} = False)) "
                End If

                If FiltroPedCompra = "" Then
                    FiltroPedCompra = Funções.LoadString("F0431") & " - " & Funções.LoadString("F3203")
                Else
                    FiltroPedCompra = FiltroPedCompra & Environment.NewLine & Funções.LoadString("F0431") & " - " & Funções.LoadString("F3203")
                End If

            End If

            If CBTotalReceber.Checked Then

                ' The line counts as fully received when the received quantity reaches the ordered
                ' quantity or the flag is set. OR is prefixed if either earlier state was written.
                If CBPorReceber.Checked Or CBParcReceber.Checked Then
                    If Propriedades.MotorBD = "JET" Then
                        Condicao = Condicao & "OR ((NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtEnc <= ItReqCompra.QtdArtRec) OR (NOT ItReqCompra.FlgArtFim IS NULL AND ItReqCompra.FlgArtFim = True)) "
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        Condicao = Condicao & "OR ((NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtEnc <= ItReqCompra.QtdArtRec) OR (NOT ItReqCompra.FlgArtFim IS NULL AND ItReqCompra.FlgArtFim = 1)) "
                    End If
                    CondImprimir = CondImprimir & "OR ((NOT IsNull({ItReqCompra.QtdArtRec}) AND {ItReqCompra.QtdArtEnc} <= {ItReqCompra.QtdArtRec}) OR (NOT IsNull({ItReqCompra.FlgArtFim}) AND {ItReqCompra.FlgArtFim} = True)) "
                Else
                    If Propriedades.MotorBD = "JET" Then
                        Condicao = Condicao & "((NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtEnc <= ItReqCompra.QtdArtRec) OR (NOT ItReqCompra.FlgArtFim IS NULL AND ItReqCompra.FlgArtFim = True)) "
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        Condicao = Condicao & "((NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtEnc <= ItReqCompra.QtdArtRec) OR (NOT ItReqCompra.FlgArtFim IS NULL AND ItReqCompra.FlgArtFim = 1)) "
                    End If
                    CondImprimir = CondImprimir & "((NOT IsNull({ItReqCompra.QtdArtRec}) AND {ItReqCompra.QtdArtEnc} <= {ItReqCompra.QtdArtRec}) OR (NOT IsNull({ItReqCompra.FlgArtFim}) AND {ItReqCompra.FlgArtFim} = True)) "
                End If

                If FiltroPedCompra = "" Then
                    FiltroPedCompra = Funções.LoadString("F0431") & " - " & Funções.LoadString("F3204")
                Else
                    FiltroPedCompra = FiltroPedCompra & Environment.NewLine & Funções.LoadString("F0431") & " - " & Funções.LoadString("F3204")
                End If

            End If

            Condicao = Condicao & ") "
            CondImprimir = CondImprimir & ") "

        End If

        ' Same resolution step as for the article, so an OT typed without leaving the box is still
        ' looked up.
        If CodOT.Tag = "" Then
            If CodOT.Text <> "" Then
                CodOT.Tag = CodOT.Text
                CarregarOT()
            End If
        Else
            If CodOT.Text = "" Then
                CodOT.Tag = CodOT.Text
                CarregarOT()
            End If
        End If

        If CodOT.Tag <> "" Then

            Condicao = Condicao & "AND (ItReqCompra.CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "') "
            CondImprimir = CondImprimir & "AND ({ItReqCompra.CodOrdClb} = '" & Funções.FixString(CodOT.Tag) & "') "

            If FiltroPedCompra = "" Then
                FiltroPedCompra = Funções.LoadString("F0060") & " " & CodOT.Text
            Else
                FiltroPedCompra = FiltroPedCompra & Environment.NewLine & Funções.LoadString("F0060") & " " & CodOT.Text
            End If

        End If

        ' Same resolution step for the object code.
        If CodObjecto.Tag = "" Then
            If CodObjecto.Text <> "" Then
                CodObjecto.Tag = CodObjecto.Text
                CarregarObjecto()
            End If
        Else
            If CodObjecto.Text = "" Then
                CodObjecto.Tag = CodObjecto.Text
                CarregarObjecto()
            End If
        End If

        If CodObjecto.Tag <> "" Then

            Condicao = Condicao & "AND (ItReqCompra.CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "') "
            CondImprimir = CondImprimir & "AND ({ItReqCompra.CodObjeto} = '" & Funções.FixString(CodObjecto.Tag) & "') "

            If FiltroPedCompra = "" Then
                ' The object description uses F1534 for the two product values that also change
                ' the Objecto caption, and F0061 otherwise.
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    FiltroPedCompra = Funções.LoadString("F1534") & " " & CodObjecto.Text
                Else
                    FiltroPedCompra = Funções.LoadString("F0061") & " " & CodObjecto.Text
                End If
            Else
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    FiltroPedCompra = FiltroPedCompra & Environment.NewLine & Funções.LoadString("F1534") & " " & CodObjecto.Text
                Else
                    FiltroPedCompra = FiltroPedCompra & Environment.NewLine & Funções.LoadString("F0061") & " " & CodObjecto.Text
                End If
            End If

        End If

        ' Cost-centre and client tests share one group. In SQL, AND binds tighter than OR, so "(I)
        ' AND (centre) OR (E) AND (client)" means internal lines of that centre or external lines
        ' of that client.
        If CBCentroCusto.Checked Or CBCliente.Checked Then
            Condicao = Condicao & "AND ("
            CondImprimir = CondImprimir & "AND ("
        End If

        If CBCentroCusto.Checked Then

            Condicao = Condicao & "(ItReqCompra.FlgTipEnt = 'I') "
            CondImprimir = CondImprimir & "({ItReqCompra.FlgTipEnt} = 'I') "

            ' Falls back to the user's own cost centre for a type "I" user. This happens when
            ' typed text fails to resolve, when the box is empty, or when the text was cleared.
            ' For other users a cleared box loads an empty code. So an internal user with a centre
            ' always stays filtered to some centre.
            If CodCenCusto.Tag = "" Then
                If CodCenCusto.Text <> "" Then
                    CodCenCusto.Tag = CodCenCusto.Text
                    CarregarCentroCusto()
                    If CodCenCusto.Tag = "" Then
                        If Principal.Utilizador.TipoEntidade = "I" And Principal.Utilizador.CodCentroCusto <> "" Then
                            CodCenCusto.Tag = Principal.Utilizador.CodCentroCusto
                            CarregarCentroCusto()
                        End If
                    End If
                ElseIf Principal.Utilizador.TipoEntidade = "I" And Principal.Utilizador.CodCentroCusto <> "" Then
                    CodCenCusto.Tag = Principal.Utilizador.CodCentroCusto
                    CarregarCentroCusto()
                End If
            ElseIf CodCenCusto.Text = "" Then
                If Principal.Utilizador.TipoEntidade = "I" And Principal.Utilizador.CodCentroCusto <> "" Then
                    CodCenCusto.Tag = Principal.Utilizador.CodCentroCusto
                    CarregarCentroCusto()
                Else
                    CodCenCusto.Tag = CodCenCusto.Text
                    CarregarCentroCusto()
                End If
            End If

            If CodCenCusto.Tag <> "" Then

                ' Matches the exact code or a LIKE pattern built from the code plus a trailing
                ' dot. The pattern comes from ToChildTree for SQL and ToChildTreePrint for
                ' printing.
                Condicao = Condicao & "AND " & _
                        "(ItReqCompra.CodCenCst = '" & Funções.FixString(CodCenCusto.Tag) & "' OR " & _
                        "ItReqCompra.CodCenCst LIKE '" & Funções.FixString(CodCenCusto.Tag & ".").ToChildTree & "') "
                CondImprimir = CondImprimir & "AND " & _
                        "({ItReqCompra.CodCenCst} = '" & Funções.FixString(CodCenCusto.Tag) & "' OR " & _
                        "{ItReqCompra.CodCenCst} LIKE '" & Funções.FixString(CodCenCusto.Tag & ".").ToChildTreePrint & "') "

                If FiltroPedCompra = "" Then
                    FiltroPedCompra = Funções.LoadString("F0062") & " " & CodCenCusto.Text
                Else
                    FiltroPedCompra = FiltroPedCompra & Environment.NewLine & Funções.LoadString("F0062") & " " & CodCenCusto.Text
                End If

            End If

        End If

        If CBCliente.Checked Then

            ' The client test starts the group when the cost-centre option is off, and otherwise
            ' is joined to it with OR.
            If CBCentroCusto.Checked = False Then
                Condicao = Condicao & "(ItReqCompra.FlgTipEnt = 'E') "
                CondImprimir = CondImprimir & "({ItReqCompra.FlgTipEnt} = 'E') "
            Else
                Condicao = Condicao & "OR (ItReqCompra.FlgTipEnt = 'E') "
                CondImprimir = CondImprimir & "OR ({ItReqCompra.FlgTipEnt} = 'E') "
            End If

            ' Same fallback as the cost centre, using the user's client when the user's entity
            ' type is "E".
            If CodCliente.Tag = "" Then
                If CodCliente.Text <> "" Then
                    CodCliente.Tag = CodCliente.Text
                    CarregarCliente()
                    If CodCliente.Tag = "" Then
                        If Principal.Utilizador.TipoEntidade = "E" And Principal.Utilizador.CodCliente <> "" Then
                            CodCliente.Tag = Principal.Utilizador.CodCliente
                            CarregarCliente()
                        End If
                    End If
                ElseIf Principal.Utilizador.TipoEntidade = "E" And Principal.Utilizador.CodCliente <> "" Then
                    CodCliente.Tag = Principal.Utilizador.CodCliente
                    CarregarCliente()
                End If
            ElseIf CodCliente.Text = "" Then
                If Principal.Utilizador.TipoEntidade = "E" And Principal.Utilizador.CodCliente <> "" Then
                    CodCliente.Tag = Principal.Utilizador.CodCliente
                    CarregarCliente()
                Else
                    CodCliente.Tag = CodCliente.Text
                    CarregarCliente()
                End If
            End If

            If CodCliente.Tag <> "" Then

                Condicao = Condicao & "AND (ItReqCompra.CodCliNte = '" & Funções.FixString(CodCliente.Tag) & "') "
                CondImprimir = CondImprimir & "AND ({ItReqCompra.CodCliNte} = '" & Funções.FixString(CodCliente.Tag) & "') "

                If FiltroPedCompra = "" Then
                    FiltroPedCompra = Funções.LoadString("F0063") & " " & CodCliente.Text
                Else
                    FiltroPedCompra = FiltroPedCompra & Environment.NewLine & Funções.LoadString("F0063") & " " & CodCliente.Text
                End If

            End If

        End If

        If CBCentroCusto.Checked Or CBCliente.Checked Then

            Condicao = Condicao & ") "
            CondImprimir = CondImprimir & ") "

        End If

        ' Same resolution step for the rubrica. The match below uses the exact code or the dotted
        ' LIKE pattern, like the cost centre.
        If CodRubrica.Tag = "" Then
            If CodRubrica.Text <> "" Then
                CodRubrica.Tag = CodRubrica.Text
                CarregarRubrica()
            End If
        Else
            If CodRubrica.Text = "" Then
                CodRubrica.Tag = CodRubrica.Text
                CarregarRubrica()
            End If
        End If

        If CodRubrica.Tag <> "" Then

            Condicao = Condicao & "AND (ItReqCompra.CodConta_ = '" & Funções.FixString(CodRubrica.Tag) & "' OR " & _
                    "ItReqCompra.CodConta_ LIKE '" & Funções.FixString(CodRubrica.Tag & ".").ToChildTree & "') "
            CondImprimir = CondImprimir & "AND ({ItReqCompra.CodConta_} = '" & Funções.FixString(CodRubrica.Tag) & "' OR " & _
                    "{ItReqCompra.CodConta_} LIKE '" & Funções.FixString(CodRubrica.Tag & ".").ToChildTreePrint & "') "

            If FiltroPedCompra = "" Then
                FiltroPedCompra = Funções.LoadString("F0064") & " " & CodRubrica.Text
            Else
                FiltroPedCompra = FiltroPedCompra & Environment.NewLine & Funções.LoadString("F0064") & " " & CodRubrica.Text
            End If

        End If

        ' With no criteria at all, the summary falls back to a single default text.
        If FiltroPedCompra = "" Then
            FiltroPedCompra = Funções.LoadString("F3339")
        End If

        ' Setting OK closes a modally shown form and signals the caller that the three output
        ' fields are ready.
        DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Sub SeleccionarArtigo()

        ' The article picker is a shared form on Principal. Its options are set on every call so
        ' settings left by other callers do not carry over.
        With Principal.SelArtigosArmazem
            .Armazem = Armazem
            .SelArmazem = False
            .MultiArtigos = False
            .CodigoOT = ""
            .CódigoObjecto = ""
            .ShowDialog()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                ' ObjPrincipal names the list that was active. The code is read from the item Tag
                ' in LVParam but from the item Text in LVSubstitutos. Both reads take the first
                ' selected item.
                If .ObjPrincipal = .LVParam.Name Then
                    CodArtigo.Tag = .LVParam.SelectedItems(0).Tag
                ElseIf .ObjPrincipal = .LVSubstitutos.Name Then
                    CodArtigo.Tag = .LVSubstitutos.SelectedItems(0).Text
                End If
                CarregarArtigo()
            End If
        End With

    End Sub

    Sub SeleccionarCentroCusto()

        ' The shared cost-centre picker is opened in filter mode for a single selection.
        With Principal.SelCentrosCusto
            .Filtro = True
            .MultiCentrosCusto = False
            .Parametrização = False
            ' Nível1 is set only when a code exists; otherwise the picker keeps whatever Nível1 it
            ' already had.
            If CodCenCusto.Tag <> "" Then : .Nível1 = CodCenCusto.Tag
            End If
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                ' The chosen code comes from the selected tree node's Tag and is then loaded into
                ' the box.
                CodCenCusto.Tag = .TVParam.SelectedNode.Tag
                CarregarCentroCusto()
            End If
        End With

    End Sub

    Sub SeleccionarCliente()

        ' The current client is passed as Item when a code exists. On OK the first selected list
        ' item's Text becomes the code.
        With Principal.SelCliente
            .Filtro = True
            .MultiCliente = False
            .Parametrização = False
            If CodCliente.Tag <> "" Then : .Item = CodCliente.Tag
            End If
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodCliente.Tag = .LVParam.SelectedItems(0).Text
                CarregarCliente()
            End If
        End With

    End Sub

    Sub SeleccionarObjecto()

        ' Single-selection object picker. On OK the first selected item's Text becomes the code
        ' and is loaded.
        With Principal.SelObjectos
            .MultiObjectos = False
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodObjecto.Tag = .LVParam.SelectedItems(0).Text
                CarregarObjecto()
            End If
        End With

    End Sub

    Sub SeleccionarOT()

        ' The OT code is picked from SelTiposTrabalho. On OK the first selected item's Text
        ' becomes the code.
        With Principal.SelTiposTrabalho
            .MultiOTS = False
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodOT.Tag = .LVParam.SelectedItems(0).Text
                CarregarOT()
            End If
        End With

    End Sub

    Sub SeleccionarRubrica()

        ' Single-selection rubrica picker with RubApontamento on. It starts at the current code
        ' when there is one, and on OK the selected node's Tag becomes the code.
        With Principal.SelRubricas
            .MultiRubricas = False
            .Parametrização = False
            .RubApontamento = True
            If CodRubrica.Tag <> "" Then : .Nível1 = CodRubrica.Tag
            End If
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodRubrica.Tag = .TVParam.SelectedNode.Tag
                CarregarRubrica()
            End If
        End With

    End Sub

End Class
