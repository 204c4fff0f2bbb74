' Collects filter criteria for supply records or for warehouse exits, depending on whether the
' form's Tag is "RegAbastecimento" or "SaidasArmazem". It turns them into three public strings: a
' SQL fragment, a matching report-formula fragment and a readable summary. Each code box keeps the
' resolved code in its Tag and the display text in its Text. Focus loss, the F4 pickers and the
' Carregar methods keep the two in step. ProcurarRegistos validates the dates, rebuilds all three
' strings from empty and closes with OK, while Escape closes with Cancel. Principal.Produto is
' copied into the helper objects before they are used.
Imports ObsaRen

Public Class ConjuntoRegAbastecimento

#Region " Variaveis Friend "
    ''' <summary>
    ''' Helper objects that each read Principal.Produto. The constructor, Load and LimparFiltro all
    ''' copy that value in again before the helpers are used.
    ''' </summary>
    Dim Funções As New Functions
    ''' <summary>
    ''' Replaced in Load by Propriedades.MateriaisParam. Its digit counts set the maximum length of
    ''' the class, family and subfamily boxes and the auto-dot positions.
    ''' </summary>
    Dim MateriaisParam As New MateriaisParam
    Dim Parametros As New Parametros
    Dim Propriedades As New Properties
    ''' <summary>
    ''' Caret positions at which CodEstruturado_KeyUp appends a dot. They stay 0 unless
    ''' PontosAutoCodArtigo is on, in which case Load sets them. Each later position adds one for
    ''' the dot before it, so levels of 2, 3 and 2 digits give 2, 6 and 9.
    ''' </summary>
    Private NClasse As Integer = 0
    Private NFamilia As Integer = 0
    Private NSubFamilia As Integer = 0
#End Region

#Region "Variaveis Privadas"
    ''' <summary>
    ''' Lookup records kept for the life of the form. Each Carregar method copies a box's Tag into
    ''' its record, lets Parametros or Funções fill the record, then writes the code and text back
    ''' to the box.
    ''' </summary>
    Private RegArmazem As New Parametros.Armazem
    Private RegArtigo As New Functions.MestreArtigos
    Private RegCentroCusto As New Parametros.CentroCusto
    Private RegCliente As Functions.Cliente
    Private RegFuncionario As New Parametros.Funcionario
    Private RegObjecto As Functions.Objecto
    Private RegRubrica As New Parametros.Rubrica
#End Region

#Region "Variaveis Publicas"
    ''' <summary>
    ''' SQL fragment built by ProcurarRegistos. Every clause starts with "AND " and ends with a
    ''' space, so the whole string can follow an existing condition. An empty string means no
    ''' criteria were given.
    ''' </summary>
    Public Condição As String = String.Empty
    ''' <summary>
    ''' The same criteria in report-formula syntax, with field names in braces and IsNull for null
    ''' tests. It is kept clause for clause alongside Condição.
    ''' </summary>
    Public CondImprimir As String = String.Empty
    ''' <summary>
    ''' Readable summary with one criterion per line, joined with Environment.NewLine. When no
    ''' criterion applies, ProcurarRegistos fills in a mode-specific default text for either of the
    ''' two known form Tags.
    ''' </summary>
    Public FiltroRegAbastecimento As String = String.Empty
#End Region

    ''' <summary>
    ''' The Produto copies here make the helpers usable before Load runs. Load repeats them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
    End Sub

#Region " Eventos do Form "

    Private Sub ConjuntoRegAbastecimento_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the dialog with Cancel. The public filter strings keep whatever the last
        ' search left in them.
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' Sets up the form for its mode, applies the localized labels and derives the auto-dot
    ''' positions. Everything here depends on Me.Tag, which must already be set before the form
    ''' loads.
    ''' </summary>
    Private Sub ConjuntoRegAbastecimento_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        MateriaisParam = Propriedades.MateriaisParam

        ' Positions are only computed when automatic dots are on. Otherwise NClasse, NFamilia and
        ' NSubFamilia stay 0, and the KeyUp handler checks the same flag and does nothing.
        If Propriedades.PontosAutoCodArtigo Then
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If

        ' In RegAbastecimento the location filter is hidden. The unit label and box move into its
        ' place and the description box is widened to use the freed width.
        If Me.Tag = "RegAbastecimento" Then
            LBLocalizacao.Visible = False
            Localizacao.Visible = False

            LBUndArtigo.Location = New Point(445, 211)
            UndArtigo.Location = New Point(448, 227)

            DscArtigo.Size = New Size(430, 20)
        End If

        With Funções
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Filtro)
            ' The title, group caption and article-list option depend on the mode. An unknown Tag
            ' leaves these three untouched but still gets all the labels below.
            If Me.Tag = "RegAbastecimento" Then
                Me.Text = .LoadString("F0644")
                GBRegisto.Text = .LoadString("F0109")
                CBListaArtigos.Visible = False
            ElseIf Me.Tag = "SaidasArmazem" Then
                Me.Text = .LoadString("F2023") & " - " & .LoadString("F0043")
                GBRegisto.Text = .LoadString("F1983") & " - " & .LoadString("F0043")

                ' Both flags are fixed and disabled, so ProcurarRegistos always adds the
                ' FlgArmaze-true clause in this mode. LimparFiltro leaves them alone because it
                ' only resets enabled boxes.
                CBAplicDirecta.Checked = False
                CBAplicDirecta.Enabled = False
                CBSaidaArmazem.Checked = True
                CBSaidaArmazem.Enabled = False

                ' The Tag is seeded before CarregarArmazem so the lookup can fill the display
                ' text. Because CodArmazem is then disabled, ProcurarRegistos skips the warehouse
                ' clause in this mode, and the box only shows the fixed warehouse.
                CodArmazem.Tag = Propriedades.Armazem
                CarregarArmazem()

                Armazem.Enabled = False
                CodArmazem.Enabled = False
            End If
            LimparFiltro.Text = .LoadString("F0002")
            Procurar.Text = .LoadString("F0003")

            LBDE.Text = .LoadString("F0006") & ":"
            LBA.Text = .LoadString("F0007") & ":"
            LBData.Text = .LoadString("F0104") & ":"
            CBListaArtigos.Text = .LoadString("F1086") & " - " & .LoadString("F1943")
            Classe.Text = .LoadString("F0161")
            ' MaxLength matches the configured digit count of each level, so a typed code cannot
            ' be longer than its level allows.
            CodClasse.MaxLength = MateriaisParam.NroCodClasse
            Familia.Text = .LoadString("F0162")
            CodFamilia.MaxLength = MateriaisParam.NroCodFamilia
            SubFamilia.Text = .LoadString("F0163")
            CodSubFamilia.MaxLength = MateriaisParam.NroCodSubFamilia
            LBCodArtigo.Text = .LoadString("F0164") & ":"
            LBCodEstruturado.Text = .LoadString("F0708") & ":"
            LBCodFabricante.Text = .LoadString("F0182") & ":"
            LBCodExterno.Text = .LoadString("F1952") & ":"
            LBDscArtigo.Text = .LoadString("F0167") & ":"
            LBUndArtigo.Text = .LoadString("F0166") & ":"
            LBLocalizacao.Text = .LoadString("F2018") & ":"
            CBAplicDirecta.Text = .LoadString("F1982")
            CBSaidaArmazem.Text = .LoadString("F1985")

            ' The employee label and the object-related labels change only when Principal.Produto
            ' is "AWW" or "AWWE".
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Funcionario.Text = .LoadString("F0115")
            Else
                Funcionario.Text = .LoadString("F0300")
            End If

            Armazem.Text = .LoadString("F1943")
            GBImputação.Text = .LoadString("F0049")
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                CBListagem.Text = .LoadString("F1522")
                Objecto.Text = .LoadString("F0617")
            Else
                CBListagem.Text = .LoadString("F1084")
                Objecto.Text = .LoadString("F0051")
            End If
            CentroCusto.Text = .LoadString("F0052")
            Cliente.Text = .LoadString("F0053")
            Rubrica.Text = .LoadString("F0054")
        End With

        ' Makes the centre and client boxes match their checkboxes when the form opens, unless the
        ' object list is on. In that case CBListagem_CheckedChanged governs them.
        If Not CBListagem.Checked Then
            CentroCusto.Enabled = CBCentroCusto.Checked
            CodCentroCusto.Enabled = CBCentroCusto.Checked

            Cliente.Enabled = CBCliente.Checked
            CodCliente.Enabled = CBCliente.Checked
        End If

    End Sub

    Private Sub Armazem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Armazem.Click
        ' Picks a warehouse, then returns focus to the code box. The same pattern is used by every
        ' picker button below.
        SeleccionarArmazem()
        CodArmazem.Focus()
    End Sub

    Private Sub CBCentroCusto_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBCentroCusto.CheckedChanged
        'Activar CentroCusto
        CentroCusto.Enabled = CBCentroCusto.Checked
        CodCentroCusto.Enabled = CBCentroCusto.Checked
    End Sub

    ''' <summary>
    ''' Enter on any option checkbox runs the search, the same as in the text boxes.
    ''' </summary>
    Private Sub CBCentroCusto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CBCentroCusto.KeyDown, CBCliente.KeyDown, CBAplicDirecta.KeyDown, CBListaArtigos.KeyDown, CBListagem.KeyDown, CBSaidaArmazem.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        End If
    End Sub

    ''' <summary>
    ''' Same rule as for the cost centre: the client box and its picker are usable only while their
    ''' checkbox is ticked.
    ''' </summary>
    Private Sub CBCliente_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBCliente.CheckedChanged
        Cliente.Enabled = CBCliente.Checked
        CodCliente.Enabled = CBCliente.Checked
    End Sub

    ''' <summary>
    ''' Listing the articles from the warehouse selection replaces the individual article criteria,
    ''' so every article box is disabled. ProcurarRegistos only reads the article boxes that are
    ''' enabled, so their text is ignored while this is ticked.
    ''' </summary>
    Private Sub CBListaArtigos_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBListaArtigos.CheckedChanged
        Classe.Enabled = Not CBListaArtigos.Checked
        CodClasse.Enabled = Not CBListaArtigos.Checked
        Familia.Enabled = Not CBListaArtigos.Checked
        CodFamilia.Enabled = Not CBListaArtigos.Checked
        SubFamilia.Enabled = Not CBListaArtigos.Checked
        CodSubFamilia.Enabled = Not CBListaArtigos.Checked
        CodArtigo.Enabled = Not CBListaArtigos.Checked
        CodEstruturado.Enabled = Not CBListaArtigos.Checked
        CodFabricante.Enabled = Not CBListaArtigos.Checked
        CodExterno.Enabled = Not CBListaArtigos.Checked
        DscArtigo.Enabled = Not CBListaArtigos.Checked
        UndArtigo.Enabled = Not CBListaArtigos.Checked
        Localizacao.Enabled = Not CBListaArtigos.Checked

    End Sub

    ''' <summary>
    ''' The object list replaces both the single-object criterion and the centre and client
    ''' criteria. When the list is unticked, each box again follows its own checkbox.
    ''' </summary>
    Private Sub CBListagem_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBListagem.CheckedChanged
        Objecto.Enabled = Not CBListagem.Checked
        CodObjecto.Enabled = Not CBListagem.Checked

        ' A login tied to an entity code keeps both option checkboxes disabled whatever the list
        ' state, so the login's own restriction cannot be switched off here.
        If Principal.LoginEntidade.CodeText <> "" Then
            CBCentroCusto.Enabled = False
        Else
            CBCentroCusto.Enabled = Not CBListagem.Checked
        End If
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

    Private Sub CentroCusto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CentroCusto.Click
        SeleccionarCentroCusto()
        CodCentroCusto.Focus()
    End Sub

    Private Sub Classe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Classe.Click
        SeleccionarClasse()
        CodClasse.Focus()
    End Sub

    Private Sub Cliente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cliente.Click
        SeleccionarCliente()
        CodCliente.Focus()
    End Sub

    ''' <summary>
    ''' Selecting all on focus lets a newly typed code replace the shown text in one go.
    ''' </summary>
    Private Sub CodArmazem_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodClasse.GotFocus, CodFamilia.GotFocus, CodSubFamilia.GotFocus, CodArmazem.GotFocus, CodCentroCusto.GotFocus, CodRubrica.GotFocus, CodObjecto.GotFocus, CodFuncionario.GotFocus, CodCliente.GotFocus
        Dim TextBox As TextBox = sender
        TextBox.SelectAll()
    End Sub

    Private Sub CodArmazem_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArmazem.KeyDown
        ' Enter searches and F4 opens the picker. The same two keys work on every coded box below.
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarArmazem()
        End If
    End Sub

    ''' <summary>
    ''' Decides which code to look up. An empty box clears the code. A text that still begins with
    ''' the current code keeps that code. Any other text becomes the code to look up. For example,
    ''' with Tag "A1", a Text of "A1 X" keeps "A1", while a Text of "B2" makes "B2" the code. The
    ''' same steps are repeated for each coded box below.
    ''' </summary>
    Private Sub CodArmazem_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodArmazem.LostFocus
        If CodArmazem.Text = "" Then
            CodArmazem.Tag = ""
        ElseIf CodArmazem.Tag <> "" Then
            If CodArmazem.Text.StartsWith(CodArmazem.Tag) = False Then
                CodArmazem.Tag = CodArmazem.Text
            End If
        Else
            CodArmazem.Tag = CodArmazem.Text
        End If
        CarregarArmazem()
    End Sub

    ''' <summary>
    ''' Clears the resolved code as soon as the text no longer begins with it, so an edited box is
    ''' treated as a new, unresolved entry. This also runs when a Carregar method writes Text after
    ''' Tag. As a result, a code survives a lookup only if the returned text begins with it.
    ''' </summary>
    Private Sub CodArmazem_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArmazem.TextChanged, CodClasse.TextChanged, CodFamilia.TextChanged, CodSubFamilia.TextChanged, CodCentroCusto.TextChanged, CodRubrica.TextChanged, CodObjecto.TextChanged, CodFuncionario.TextChanged, CodCliente.TextChanged
        Dim Textbox As TextBox = sender
        If Not String.IsNullOrEmpty(Textbox.Tag) Then
            If Textbox.Text.StartsWith(Textbox.Tag) = False Then
                Textbox.Tag = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same select-all behaviour for the free-text article boxes, which have no Tag.
    ''' </summary>
    Private Sub CodArtigo_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodArtigo.GotFocus, CodEstruturado.GotFocus, CodFabricante.GotFocus, CodExterno.GotFocus, DscArtigo.GotFocus, UndArtigo.GotFocus, Localizacao.GotFocus
        Dim TextBox As TextBox = sender
        TextBox.SelectAll()
    End Sub

    ''' <summary>
    ''' These boxes have no picker, so only Enter is handled.
    ''' </summary>
    Private Sub CodArtigo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyDown, CodEstruturado.KeyDown, CodFabricante.KeyDown, CodExterno.KeyDown, DscArtigo.KeyDown, UndArtigo.KeyDown, Localizacao.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        End If
    End Sub

    Private Sub CodCentroCusto_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCentroCusto.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarCentroCusto()
        End If
    End Sub

    ''' <summary>
    ''' Typing a dot drops the resolved code. Without this step, "CC1." still begins with "CC1", so
    ''' TextChanged and LostFocus would keep "CC1" and a child code could never be reached by
    ''' typing. LostFocus then takes the whole text as the new code.
    ''' </summary>
    Private Sub CodCentroCusto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodCentroCusto.KeyPress
        If e.KeyChar = "." Then
            CodCentroCusto.Tag = ""
        End If
    End Sub

    Private Sub CodCentroCusto_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodCentroCusto.LostFocus
        If CodCentroCusto.Text = "" Then
            CodCentroCusto.Tag = ""
        ElseIf CodCentroCusto.Tag <> "" Then
            If CodCentroCusto.Text.StartsWith(CodCentroCusto.Tag) = False Then
                CodCentroCusto.Tag = CodCentroCusto.Text
            End If
        Else
            CodCentroCusto.Tag = CodCentroCusto.Text
        End If
        ' The lookup may replace both the code and the text, and may grey the box for an inactive
        ' centre.
        CarregarCentroCusto()
    End Sub

    Private Sub CodClasse_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodClasse.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarClasse()
        End If
    End Sub

    Private Sub CodClasse_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodClasse.LostFocus
        If CodClasse.Text = "" Then
            CodClasse.Tag = ""
        ElseIf CodClasse.Tag <> "" Then
            If CodClasse.Text.StartsWith(CodClasse.Tag) = False Then
                CodClasse.Tag = CodClasse.Text
            End If
        Else
            CodClasse.Tag = CodClasse.Text
        End If
        ' Any of the three level boxes triggers a single lookup that resolves class, family and
        ' subfamily together and rewrites CodEstruturado.
        CarregarMestreArtigos()
    End Sub

    Private Sub CodCliente_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCliente.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarCliente()
        End If
    End Sub

    Private Sub CodCliente_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodCliente.LostFocus
        If CodCliente.Text = "" Then
            CodCliente.Tag = ""
        ElseIf CodCliente.Tag <> "" Then
            If CodCliente.Text.StartsWith(CodCliente.Tag) = False Then
                CodCliente.Tag = CodCliente.Text
            End If
        Else
            CodCliente.Tag = CodCliente.Text
        End If
        CarregarCliente()
    End Sub

    ''' <summary>
    ''' Only acts when the caret is at the end of the text. Backspace and the arrow keys are
    ''' ignored, so that deleting a dot or moving the caret does not add one back. With levels of 2,
    ''' 3 and 2 digits, "AB" becomes "AB.", "AB.CDE" becomes "AB.CDE.", and "AB.CDE.FG" becomes
    ''' "AB.CDE.FG.".
    ''' </summary>
    Private Sub CodEstruturado_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodEstruturado.KeyUp
        If Propriedades.PontosAutoCodArtigo Then
            If (e.KeyCode <> Keys.Back) And (e.KeyCode <> Keys.Left) And (e.KeyCode <> Keys.Right) Then
                ' The checks compare the caret position with the full-text length, so a dot is
                ' added only when the user has just typed the last character of a level.
                If CodEstruturado.SelectionStart = NClasse And CodEstruturado.Text.Length = CodEstruturado.SelectionStart Then
                    CodEstruturado.Text = CodEstruturado.Text + "."
                    CodEstruturado.SelectionStart = CodEstruturado.Text.Length
                ElseIf CodEstruturado.SelectionStart = NFamilia And CodEstruturado.Text.Length = CodEstruturado.SelectionStart Then
                    CodEstruturado.Text = CodEstruturado.Text + "."
                    CodEstruturado.SelectionStart = CodEstruturado.Text.Length
                ElseIf CodEstruturado.SelectionStart = NSubFamilia And CodEstruturado.Text.Length = CodEstruturado.SelectionStart Then
                    CodEstruturado.Text = CodEstruturado.Text + "."
                    CodEstruturado.SelectionStart = CodEstruturado.Text.Length
                End If
            End If
        End If
    End Sub

    Private Sub CodFamilia_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFamilia.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarFamilia()
        End If
    End Sub

    Private Sub CodFamilia_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodFamilia.LostFocus
        If CodFamilia.Text = "" Then
            CodFamilia.Tag = ""
        ElseIf CodFamilia.Tag <> "" Then
            If CodFamilia.Text.StartsWith(CodFamilia.Tag) = False Then
                CodFamilia.Tag = CodFamilia.Text
            End If
        Else
            CodFamilia.Tag = CodFamilia.Text
        End If
        CarregarMestreArtigos()
    End Sub

    Private Sub CodFuncionario_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFuncionario.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarFuncionario()
        End If
    End Sub

    Private Sub CodFuncionario_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodFuncionario.LostFocus
        If CodFuncionario.Text = "" Then
            CodFuncionario.Tag = ""
        ElseIf CodFuncionario.Tag <> "" Then
            If CodFuncionario.Text.StartsWith(CodFuncionario.Tag) = False Then
                CodFuncionario.Tag = CodFuncionario.Text
            End If
        Else
            CodFuncionario.Tag = CodFuncionario.Text
        End If
        ' The employee lookup depends on the login entity, as explained in CarregarFuncionario.
        CarregarFuncionario()
    End Sub

    Private Sub CodObjecto_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarObjecto()
        End If
    End Sub

    Private Sub CodObjecto_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus
        If CodObjecto.Text = "" Then
            CodObjecto.Tag = ""
        ElseIf CodObjecto.Tag <> "" Then
            If CodObjecto.Text.StartsWith(CodObjecto.Tag) = False Then
                CodObjecto.Tag = CodObjecto.Text
            End If
        Else
            CodObjecto.Tag = CodObjecto.Text
        End If
        CarregarObjecto()
    End Sub

    Private Sub CodRubrica_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodRubrica.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarRubrica()
        End If
    End Sub

    ''' <summary>
    ''' Same dot rule as for the cost centre, because rubric codes are also matched with a
    ''' trailing-dot pattern in ProcurarRegistos.
    ''' </summary>
    Private Sub CodRubrica_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodRubrica.KeyPress
        If e.KeyChar = "." Then
            CodRubrica.Tag = ""
        End If
    End Sub

    Private Sub CodRubrica_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodRubrica.LostFocus
        If CodRubrica.Text = "" Then
            CodRubrica.Tag = ""
        ElseIf CodRubrica.Tag <> "" Then
            If CodRubrica.Text.StartsWith(CodRubrica.Tag) = False Then
                CodRubrica.Tag = CodRubrica.Text
            End If
        Else
            CodRubrica.Tag = CodRubrica.Text
        End If
        CarregarRubrica()
    End Sub

    Private Sub CodSubFamilia_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodSubFamilia.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarSubFamilia()
        End If
    End Sub

    Private Sub CodSubFamilia_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodSubFamilia.LostFocus
        If CodSubFamilia.Text = "" Then
            CodSubFamilia.Tag = ""
        ElseIf CodSubFamilia.Tag <> "" Then
            If CodSubFamilia.Text.StartsWith(CodSubFamilia.Tag) = False Then
                CodSubFamilia.Tag = CodSubFamilia.Text
            End If
        Else
            CodSubFamilia.Tag = CodSubFamilia.Text
        End If
        CarregarMestreArtigos()
    End Sub

    ''' <summary>
    ''' Enter in either date box runs the search, and the dates are validated there.
    ''' </summary>
    Private Sub DataFim_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataInicio.KeyDown, DataFim.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        End If
    End Sub

    Private Sub Familia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Familia.Click
        SeleccionarFamilia()
        CodFamilia.Focus()
    End Sub

    Private Sub Funcionario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Funcionario.Click
        SeleccionarFuncionario()
        CodFuncionario.Focus()
    End Sub

    ''' <summary>
    ''' Resets every criterion to empty. The exceptions are boxes the mode has disabled (the exit
    ''' flags and the warehouse in SaidasArmazem), and the centre or client when the login is tied
    ''' to one, which is ticked again and reloaded with the login's code. Tags are cleared along
    ''' with texts, so ProcurarRegistos finds no stale code.
    ''' </summary>
    Private Sub LimparFiltro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimparFiltro.Click
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        DataInicio.DateValue = ""
        DataFim.DateValue = ""

        ' Unticking the article list fires its CheckedChanged, which enables the article boxes
        ' again before they are emptied.
        CBListaArtigos.Checked = False
        CodClasse.Tag = ""
        CodClasse.Text = ""
        CodFamilia.Tag = ""
        CodFamilia.Text = ""
        CodSubFamilia.Tag = ""
        CodSubFamilia.Text = ""
        CodArtigo.Text = ""
        CodEstruturado.Text = ""
        CodFabricante.Text = ""
        CodExterno.Text = ""
        DscArtigo.Text = ""
        UndArtigo.Text = ""
        Localizacao.Text = ""
        ' Only enabled flags are reset, so the values that Load forced in SaidasArmazem survive.
        If CBAplicDirecta.Enabled Then
            CBAplicDirecta.Checked = False
        End If
        If CBSaidaArmazem.Enabled Then
            CBSaidaArmazem.Checked = False
        End If
        CodFuncionario.Tag = ""
        CodFuncionario.Text = ""
        If CodArmazem.Enabled Then
            CodArmazem.Tag = ""
            CodArmazem.Text = ""
        End If

        ' Unticking the object list re-enables the object box and lets the centre and client boxes
        ' follow their checkboxes again.
        CBListagem.Checked = False
        CodObjecto.Tag = ""
        CodObjecto.Text = ""

        ' A cost-centre login re-imposes its own centre. Seeding the Tag before the lookup lets
        ' CarregarCentroCusto fill in the text and the colour.
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            CBCentroCusto.Checked = True
            CodCentroCusto.Tag = Principal.LoginEntidade.CodeText
            CarregarCentroCusto()
        Else
            CBCentroCusto.Checked = False
            ' The colour is reset because an earlier lookup may have greyed the box for an
            ' inactive centre.
            CodCentroCusto.ForeColor = SystemColors.WindowText
            CodCentroCusto.Tag = ""
            CodCentroCusto.Text = ""
        End If

        ' A client login likewise re-imposes its own client.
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

    Private Sub Procurar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Procurar.Click
        ProcurarRegistos()
    End Sub

    Private Sub Rubrica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rubrica.Click
        SeleccionarRubrica()
        CodRubrica.Focus()
    End Sub

    Private Sub SubFamilia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubFamilia.Click
        SeleccionarSubFamilia()
        CodSubFamilia.Focus()
    End Sub

#End Region

#Region " Métodos Privados "

    ''' <summary>
    ''' Resolves CodArmazem.Tag through Parametros.CarregarArmazem for the current user and writes
    ''' back the code and the upper-cased text. Tag is set before Text so that the TextChanged check
    ''' compares the new text with the new code.
    ''' </summary>
    Public Sub CarregarArmazem()
        With RegArmazem
            .CodArmazem = CodArmazem.Tag

            Parametros.CarregarArmazem(RegArmazem, Principal.Utilizador, True)
            CodArmazem.Tag = .CodArmazem
            CodArmazem.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' When the login is tied to an entity, the lookup receives that entity's code instead of the
    ''' user. Inactive centres are shown in grey, active ones in the normal text colour.
    ''' </summary>
    Public Sub CarregarCentroCusto()
        With RegCentroCusto
            .CodCenCusto = CodCentroCusto.Tag
            If Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarCentroCusto(RegCentroCusto, Principal.LoginEntidade.CodeText)
            Else
                Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)
            End If
            CodCentroCusto.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
            CodCentroCusto.Tag = .CodCenCusto
            CodCentroCusto.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Same flow as the centre lookup, using Funções.CarregarCliente and the login's entity code
    ''' when there is one. The colour is not changed.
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
    ''' The lookup receives "I" with a cost-centre login code, "E" with a client login code, and the
    ''' user otherwise.
    ''' </summary>
    Public Sub CarregarFuncionario()
        With RegFuncionario
            .CodFuncionario = CodFuncionario.Tag

            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(RegFuncionario, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(RegFuncionario, "E", Principal.LoginEntidade.CodeText)
            Else
                Parametros.CarregarFuncionario(RegFuncionario, Principal.Utilizador)
            End If

            CodFuncionario.Tag = .CodFuncionario
            CodFuncionario.Text = .Texto.ToUpper

            ' Inactive employees are greyed only when Principal.Produto is "AWW", "IWW" or "MWW".
            ' In other products inactive and active employees look the same.
            If .Inactivo Then
                If Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW" Then
                    CodFuncionario.ForeColor = Color.Gray
                Else
                    CodFuncionario.ForeColor = SystemColors.ControlText
                End If
            Else
                CodFuncionario.ForeColor = SystemColors.ControlText
            End If

        End With
    End Sub

    ''' <summary>
    ''' Resolves class, family and subfamily together from their Tags and writes each one back. It
    ''' then rebuilds the structured-code prefix from the levels that came back non-empty, stopping
    ''' at the first empty level.
    ''' </summary>
    Public Sub CarregarMestreArtigos()
        Dim CodArtigoMww As String = String.Empty
        With RegArtigo
            .CodClasse = CodClasse.Tag
            .CodFamilia = CodFamilia.Tag
            .CodSubFamilia = CodSubFamilia.Tag

            Funções.CarregarMestreArtigos(RegArtigo)
            CodClasse.Tag = .CodClasse
            CodClasse.Text = .TxtClasse.ToUpper
            CodFamilia.Tag = .CodFamilia
            CodFamilia.Text = .TxtFamilia.ToUpper
            CodSubFamilia.Tag = .CodSubFamilia
            CodSubFamilia.Text = .TxtSubFamilia.ToUpper

            ' With class "01", family "002" and no subfamily the prefix is "01.002.". An empty
            ' class gives an empty prefix even when a family is set. Whatever the user had typed
            ' in CodEstruturado is replaced.
            If .CodClasse <> "" Then
                CodArtigoMww = .CodClasse & "."
                If .CodFamilia <> "" Then
                    CodArtigoMww = CodArtigoMww & .CodFamilia & "."
                    If .CodSubFamilia <> "" Then
                        CodArtigoMww = CodArtigoMww & .CodSubFamilia & "."
                    End If
                End If
            End If
            CodEstruturado.Text = CodArtigoMww
        End With
    End Sub

    ''' <summary>
    ''' The lookup depends on the login entity, as for employees. Here the colour follows the
    ''' record's Activo flag for every product.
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
                CodObjecto.ForeColor = SystemColors.WindowText
            Else
                CodObjecto.ForeColor = Color.Gray
            End If
        End With
    End Sub

    ''' <summary>
    ''' The rubric lookup takes only the code and a True argument. There is no dependence on the
    ''' login or the user.
    ''' </summary>
    Public Sub CarregarRubrica()
        With RegRubrica
            .CodRubrica = CodRubrica.Tag

            Parametros.CarregarRubrica(RegRubrica, True)
            CodRubrica.Tag = .CodRubrica
            CodRubrica.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Validates the dates, rebuilds the three public strings from empty and closes the dialog with
    ''' OK. Each criterion adds one SQL clause, one report clause and one summary line. Disabled
    ''' boxes are skipped, and in a code box an unresolved typed text is used as the code as it
    ''' stands.
    ''' </summary>
    Public Sub ProcurarRegistos()

        ' An empty date means no bound. Only non-empty text that IsDate rejects stops the search,
        ' with a message and the box selected. Returning here happens before anything is reset, so
        ' the previous strings remain.
        If DataInicio.DateValue <> String.Empty And Not IsDate(DataInicio.DateValue) Then
            MsgBox(Funções.LoadString("F0019"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataInicio.SelectAll()
            DataInicio.Focus()
            Exit Sub
        End If
        If DataFim.DateValue <> String.Empty And Not IsDate(DataFim.DateValue) Then
            MsgBox(Funções.LoadString("F0021"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataFim.SelectAll()
            DataFim.Focus()
            Exit Sub
        End If

        ' Both dates are known to be valid here, so CDate cannot fail. A start date later than the
        ' end date is refused, and the end box gets focus.
        If DataInicio.DateValue <> String.Empty And DataFim.DateValue <> String.Empty Then
            If (CDate(DataInicio.DateValue) > CDate(DataFim.DateValue)) Then
                MsgBox(Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                DataFim.SelectAll()
                DataFim.Focus()
                Exit Sub
            End If
        End If

        Condição = ""
        CondImprimir = ""
        FiltroRegAbastecimento = ""

        ' The SQL side formats the date with FData and the report side with FImpData. The summary
        ' shows the date text as typed.
        If DataInicio.DateValue <> String.Empty Then
            Condição = "AND Cadap.DatAptReg >= " & Funções.FData(DataInicio.DateValue) & " "
            CondImprimir = "AND {Cadap.DatAptReg} >= " & Funções.FImpData(DataInicio.DateValue) & " "
            FiltroRegAbastecimento = Funções.LoadString("F0023") & " " & DataInicio.DateValue
        End If

        If DataFim.DateValue <> String.Empty Then
            ' The end date goes through Funções.DiaCompleto before formatting, in both strings.
            Condição = Condição & "AND Cadap.DatAptReg <= " & Funções.FData(Funções.DiaCompleto(DataFim.DateValue)) & " "
            CondImprimir = CondImprimir & "AND {Cadap.DatAptReg} <= " & Funções.FImpData(Funções.DiaCompleto(DataFim.DateValue)) & " "
            ' The summary wording depends on whether a start date was also given: one label
            ' continues a range, another introduces an end-only bound.
            If DataInicio.DateValue <> String.Empty Then
                FiltroRegAbastecimento = FiltroRegAbastecimento & " " & Funções.LoadString("F0025") & " " & DataFim.DateValue
            Else
                FiltroRegAbastecimento = Funções.LoadString("F0024") & " " & DataFim.DateValue
            End If
        End If

        ' The warehouse article condition comes from Principal. Nothing is added when that
        ' condition is empty, even if the box is ticked.
        If CBListaArtigos.Checked Then
            If Principal.CondiçãoMateriaisArmazem <> "" Then
                ' CondiçãoMateriaisArmazem is appended after a FROM over Artigos left-joined to
                ' MestreArtigos, which makes a subquery of article codes.
                Condição = Condição & "AND Cadap.CodArtigo IN (SELECT Artigos.CodArtigo FROM (Artigos LEFT JOIN MestreArtigos ON Artigos.CodArtigo = MestreArtigos.CodArtigo) " & Principal.CondiçãoMateriaisArmazem & ") "
                CondImprimir = CondImprimir & "AND (" & Principal.CondiçãoImpMateriaisArmazem & ") "
                If FiltroRegAbastecimento = "" Then
                    FiltroRegAbastecimento = Principal.FMateriaisArmazem
                Else
                    FiltroRegAbastecimento = FiltroRegAbastecimento & Environment.NewLine & Principal.FMateriaisArmazem
                End If
            End If
        End If

        ' Reconciles Tag and Text before use. A typed but unresolved text becomes the code, and an
        ' emptied box drops its code. With Tag empty and Text "01" the filter uses "01". With Tag
        ' "01" and Text empty no class clause is added.
        If CodClasse.Enabled Then

            If CodClasse.Tag = String.Empty Then
                If CodClasse.Text <> String.Empty Then CodClasse.Tag = CodClasse.Text
            Else
                If CodClasse.Text = String.Empty Then CodClasse.Tag = CodClasse.Text
            End If

            If CodClasse.Tag <> String.Empty Then
                ' The class code is compared for equality after FixString. The summary shows the
                ' box's Text, not the code.
                Condição = Condição & "AND MestreArtigos.CodClasse = '" & Funções.FixString(CodClasse.Tag) & "' "
                CondImprimir = CondImprimir & "AND {MestreArtigos.CodClasse} = '" & Funções.FixString(CodClasse.Tag) & "' "
                If FiltroRegAbastecimento = "" Then
                    FiltroRegAbastecimento = Funções.LoadString("F0168") & " " & CodClasse.Text
                Else
                    FiltroRegAbastecimento = FiltroRegAbastecimento & Environment.NewLine & Funções.LoadString("F0168") & " " & CodClasse.Text
                End If
            End If
        End If

        ' Same reconciliation and equality test for the family, independent of whether a class was
        ' given.
        If CodFamilia.Enabled Then

            If CodFamilia.Tag = String.Empty Then
                If CodFamilia.Text <> String.Empty Then CodFamilia.Tag = CodFamilia.Text
            Else
                If CodFamilia.Text = String.Empty Then CodFamilia.Tag = CodFamilia.Text
            End If

            If CodFamilia.Tag <> String.Empty Then
                Condição = Condição & "AND MestreArtigos.CodFamLia = '" & Funções.FixString(CodFamilia.Tag) & "' "
                CondImprimir = CondImprimir & "AND {MestreArtigos.CodFamLia} = '" & Funções.FixString(CodFamilia.Tag) & "' "
                If FiltroRegAbastecimento = "" Then
                    FiltroRegAbastecimento = Funções.LoadString("F0169") & " " & CodFamilia.Text
                Else
                    FiltroRegAbastecimento = FiltroRegAbastecimento & Environment.NewLine & Funções.LoadString("F0169") & " " & CodFamilia.Text
                End If
            End If
        End If

        ' Same again for the subfamily.
        If CodSubFamilia.Enabled Then

            If CodSubFamilia.Tag = String.Empty Then
                If CodSubFamilia.Text <> String.Empty Then CodSubFamilia.Tag = CodSubFamilia.Text
            Else
                If CodSubFamilia.Text = String.Empty Then CodSubFamilia.Tag = CodSubFamilia.Text
            End If

            If CodSubFamilia.Tag <> String.Empty Then
                Condição = Condição & "AND MestreArtigos.CodSubFml = '" & Funções.FixString(CodSubFamilia.Tag) & "' "
                CondImprimir = CondImprimir & "AND {MestreArtigos.CodSubFml} = '" & Funções.FixString(CodSubFamilia.Tag) & "' "
                If FiltroRegAbastecimento = "" Then
                    FiltroRegAbastecimento = Funções.LoadString("F0170") & " " & CodSubFamilia.Text
                Else
                    FiltroRegAbastecimento = FiltroRegAbastecimento & Environment.NewLine & Funções.LoadString("F0170") & " " & CodSubFamilia.Text
                End If
            End If
        End If

        ' The free-text article criteria need no Tag. Each non-empty text becomes a LIKE pattern,
        ' passed through FixString and then through ToChildTree for SQL or ToChildTreePrint for
        ' the report.
        If CodArtigo.Enabled Then
            If CodArtigo.Text <> String.Empty Then
                Condição = Condição & "AND Cadap.CodArtigo LIKE '" & Funções.FixString(CodArtigo.Text).ToChildTree() & "' "
                CondImprimir = CondImprimir & "AND {Cadap.CodArtigo} LIKE '" & Funções.FixString(CodArtigo.Text).ToChildTreePrint() & "' "
                If FiltroRegAbastecimento = "" Then
                    FiltroRegAbastecimento = Funções.LoadString("F0171") & " " & CodArtigo.Text
                Else
                    FiltroRegAbastecimento = FiltroRegAbastecimento & Environment.NewLine & Funções.LoadString("F0171") & " " & CodArtigo.Text
                End If
            End If
        End If

        ' The structured code is matched with a LIKE pattern, including any prefix that
        ' CarregarMestreArtigos wrote.
        If CodEstruturado.Enabled Then
            If CodEstruturado.Text <> String.Empty Then
                Condição = Condição & "AND MestreArtigos.CodArtMww LIKE '" & Funções.FixString(CodEstruturado.Text).ToChildTree() & "' "
                CondImprimir = CondImprimir & "AND {MestreArtigos.CodArtMww} LIKE '" & Funções.FixString(CodEstruturado.Text).ToChildTreePrint() & "' "
                If FiltroRegAbastecimento = "" Then
                    FiltroRegAbastecimento = Funções.LoadString("F2021") & " " & CodEstruturado.Text
                Else
                    FiltroRegAbastecimento = FiltroRegAbastecimento & Environment.NewLine & Funções.LoadString("F2021") & " " & CodEstruturado.Text
                End If
            End If
        End If

        If CodFabricante.Enabled Then
            If CodFabricante.Text <> String.Empty Then
                Condição = Condição & "AND MestreArtigos.CodFabArt LIKE '" & Funções.FixString(CodFabricante.Text).ToChildTree() & "' "
                CondImprimir = CondImprimir & "AND {MestreArtigos.CodFabArt} LIKE '" & Funções.FixString(CodFabricante.Text).ToChildTreePrint() & "' "
                If FiltroRegAbastecimento = "" Then
                    FiltroRegAbastecimento = Funções.LoadString("F0172") & " " & CodFabricante.Text
                Else
                    FiltroRegAbastecimento = FiltroRegAbastecimento & Environment.NewLine & Funções.LoadString("F0172") & " " & CodFabricante.Text
                End If
            End If
        End If

        If CodExterno.Enabled Then
            If CodExterno.Text <> String.Empty Then
                Condição = Condição & "AND MestreArtigos.CodExtArt LIKE '" & Funções.FixString(CodExterno.Text).ToChildTree() & "' "
                CondImprimir = CondImprimir & "AND {MestreArtigos.CodExtArt} LIKE '" & Funções.FixString(CodExterno.Text).ToChildTreePrint() & "' "
                If FiltroRegAbastecimento = "" Then
                    FiltroRegAbastecimento = Funções.LoadString("F2022") & " " & CodExterno.Text
                Else
                    FiltroRegAbastecimento = FiltroRegAbastecimento & Environment.NewLine & Funções.LoadString("F2022") & " " & CodExterno.Text
                End If
            End If
        End If

        If DscArtigo.Enabled Then
            If DscArtigo.Text <> String.Empty Then
                Condição = Condição & "AND MestreArtigos.DscArtigo LIKE '" & Funções.FixString(DscArtigo.Text).ToChildTree() & "' "
                CondImprimir = CondImprimir & "AND {MestreArtigos.DscArtigo} LIKE '" & Funções.FixString(DscArtigo.Text).ToChildTreePrint() & "' "
                If FiltroRegAbastecimento = "" Then
                    FiltroRegAbastecimento = Funções.LoadString("F0174") & " " & DscArtigo.Text
                Else
                    FiltroRegAbastecimento = FiltroRegAbastecimento & Environment.NewLine & Funções.LoadString("F0174") & " " & DscArtigo.Text
                End If
            End If
        End If

        If UndArtigo.Enabled Then
            If UndArtigo.Text <> String.Empty Then
                Condição = Condição & "AND MestreArtigos.UndArtigo LIKE '" & Funções.FixString(UndArtigo.Text).ToChildTree() & "' "
                CondImprimir = CondImprimir & "AND {MestreArtigos.UndArtigo} LIKE '" & Funções.FixString(UndArtigo.Text).ToChildTreePrint() & "' "
                If FiltroRegAbastecimento = "" Then
                    FiltroRegAbastecimento = Funções.LoadString("F0173") & " " & UndArtigo.Text
                Else
                    FiltroRegAbastecimento = FiltroRegAbastecimento & Environment.NewLine & Funções.LoadString("F0173") & " " & UndArtigo.Text
                End If
            End If
        End If

        ' Location is used only in SaidasArmazem. In the other mode the box is hidden, and even
        ' text left in it is never filtered.
        If Localizacao.Enabled Then
            If Localizacao.Text <> String.Empty AndAlso Me.Tag = "SaidasArmazem" Then
                Condição = Condição & "AND Artigos.LocLzcArt LIKE '" & Funções.FixString(Localizacao.Text).ToChildTree() & "' "
                CondImprimir = CondImprimir & "AND {Artigos.LocLzcArt} LIKE '" & Funções.FixString(Localizacao.Text).ToChildTreePrint() & "' "
                If FiltroRegAbastecimento = "" Then
                    FiltroRegAbastecimento = Funções.LoadString("F2143") & " " & Localizacao.Text
                Else
                    FiltroRegAbastecimento = FiltroRegAbastecimento & Environment.NewLine & Funções.LoadString("F2143") & " " & Localizacao.Text
                End If
            End If
        End If

        ' A clause is added only when exactly one of the two flags is ticked. Direct application
        ' alone keeps records whose FlgArmaze is null or false. Both flags or neither add nothing.
        If CBAplicDirecta.Checked And Not CBSaidaArmazem.Checked Then
            ' The boolean literal depends on MotorBD. For any value other than JET or SQL only the
            ' report string gets the clause, so the two strings can differ.
            If Propriedades.MotorBD = "JET" Then
                Condição = Condição & "AND (Cadap.FlgArmaze IS NULL OR Cadap.FlgArmaze = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condição = Condição & "AND (Cadap.FlgArmaze IS NULL OR Cadap.FlgArmaze = 0) "
            End If
            CondImprimir = CondImprimir & "AND (IsNull({Cadap.FlgArmaze}) OR {Cadap.FlgArmaze} = False) "
            If FiltroRegAbastecimento = "" Then
                FiltroRegAbastecimento = Funções.LoadString("F1982")
            Else
                FiltroRegAbastecimento = FiltroRegAbastecimento & Environment.NewLine & Funções.LoadString("F1982")
            End If
        End If

        ' Warehouse exit alone keeps records whose FlgArmaze is true, using the same MotorBD
        ' split.
        If Not CBAplicDirecta.Checked And CBSaidaArmazem.Checked Then
            If Propriedades.MotorBD = "JET" Then
                Condição = Condição & "AND (Cadap.FlgArmaze) = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condição = Condição & "AND (Cadap.FlgArmaze) = 1 "
            End If
            CondImprimir = CondImprimir & "AND {Cadap.FlgArmaze} = True "
            ' In SaidasArmazem the exit box is disabled, so the clause is added without a summary
            ' line.
            If CBSaidaArmazem.Enabled Then
                If FiltroRegAbastecimento = "" Then
                    FiltroRegAbastecimento = Funções.LoadString("F1985")
                Else
                    FiltroRegAbastecimento = FiltroRegAbastecimento & Environment.NewLine & Funções.LoadString("F1985")
                End If
            End If
        End If

        ' The employee box is read whatever its Enabled state, with the usual Tag/Text
        ' reconciliation.
        If CodFuncionario.Tag = String.Empty Then
            If CodFuncionario.Text <> String.Empty Then CodFuncionario.Tag = CodFuncionario.Text
        Else
            If CodFuncionario.Text = String.Empty Then CodFuncionario.Tag = CodFuncionario.Text
        End If

        If CodFuncionario.Tag <> String.Empty Then
            Condição = Condição & "AND Cadap.CodFunCnr = '" & Funções.FixString(CodFuncionario.Tag) & "' "
            CondImprimir = CondImprimir & "AND {Cadap.CodFunCnr} = '" & Funções.FixString(CodFuncionario.Tag) & "' "
            If FiltroRegAbastecimento = "" Then
                FiltroRegAbastecimento = Funções.LoadString("F2024") & " " & CodFuncionario.Text
            Else
                FiltroRegAbastecimento = FiltroRegAbastecimento & Environment.NewLine & Funções.LoadString("F2024") & " " & CodFuncionario.Text
            End If
        End If

        ' The warehouse is only filtered while its box is enabled, so the fixed warehouse of
        ' SaidasArmazem never adds a clause.
        If CodArmazem.Enabled Then
            If CodArmazem.Tag = String.Empty Then
                If CodArmazem.Text <> String.Empty Then CodArmazem.Tag = CodArmazem.Text
            Else
                If CodArmazem.Text = String.Empty Then CodArmazem.Tag = CodArmazem.Text
            End If

            If CodArmazem.Tag <> String.Empty Then
                Condição = Condição & "AND Movimentos.CodArmaze = '" & Funções.FixString(CodArmazem.Tag) & "' "
                CondImprimir = CondImprimir & "AND {Movimentos.CodArmaze} = '" & Funções.FixString(CodArmazem.Tag) & "' "
                If FiltroRegAbastecimento = "" Then
                    FiltroRegAbastecimento = Funções.LoadString("F2025") & " " & CodArmazem.Text
                Else
                    FiltroRegAbastecimento = FiltroRegAbastecimento & Environment.NewLine & Funções.LoadString("F2025") & " " & CodArmazem.Text
                End If
            End If
        End If

        ' Takes Principal.CondiçãoObjecto from its first "FROM" onward and puts it behind SELECT
        ' Objectos.CodObjeto, turning the object listing's query into a subquery of object codes.
        ' The report side appends CondiçãoImpObjecto as it is.
        If CBListagem.Checked Then
            If Principal.CondiçãoObjecto <> "" Then
                Condição = Condição & "AND Cadap.CodObjeto IN (SELECT Objectos.CodObjeto " & Principal.CondiçãoObjecto.Substring(Principal.CondiçãoObjecto.IndexOf("FROM")) & ") "
                CondImprimir = CondImprimir & Principal.CondiçãoImpObjecto & " "
                If FiltroRegAbastecimento = "" Then
                    FiltroRegAbastecimento = Principal.FObjecto
                Else
                    FiltroRegAbastecimento = FiltroRegAbastecimento & Environment.NewLine & Principal.FObjecto
                End If
            End If
        End If

        ' The single-object box is disabled while the object list is ticked, so the two object
        ' criteria never combine.
        If CodObjecto.Enabled Then
            If CodObjecto.Tag = String.Empty Then
                If CodObjecto.Text <> String.Empty Then CodObjecto.Tag = CodObjecto.Text
            Else
                If CodObjecto.Text = String.Empty Then CodObjecto.Tag = CodObjecto.Text
            End If

            If CodObjecto.Tag <> String.Empty Then
                Condição = Condição & "AND Cadap.CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' "
                CondImprimir = CondImprimir & "AND {Cadap.CodObjeto} = '" & Funções.FixString(CodObjecto.Tag) & "' "
                If FiltroRegAbastecimento = "" Then
                    ' The summary label for the object depends on the product, matching the labels
                    ' chosen in Load.
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        FiltroRegAbastecimento = Funções.LoadString("F1534") & " " & CodObjecto.Text
                    Else
                        FiltroRegAbastecimento = Funções.LoadString("F0061") & " " & CodObjecto.Text
                    End If
                Else
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        FiltroRegAbastecimento = FiltroRegAbastecimento & Environment.NewLine & Funções.LoadString("F1534") & " " & CodObjecto.Text
                    Else
                        FiltroRegAbastecimento = FiltroRegAbastecimento & Environment.NewLine & Funções.LoadString("F0061") & " " & CodObjecto.Text
                    End If
                End If
            End If
        End If

        ' The centre and client clauses share one parenthesis, and SQL's AND binds before OR. With
        ' both ticked and codes CC and CL this reads AND (Cadap.FlgTipEnt = 'I' AND
        ' (Cadap.CodCenCst = 'CC' OR ...) OR Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte = 'CL' ),
        ' that is, internal records of the centre or external records of the client.
        If Not CBListagem.Checked Then
            If CBCentroCusto.Checked Or CBCliente.Checked Then
                Condição = Condição & "AND ("
                CondImprimir = CondImprimir & "AND ("
            End If

            If CBCentroCusto.Checked Then
                Condição = Condição & "Cadap.FlgTipEnt = 'I' "
                CondImprimir = CondImprimir & "{Cadap.FlgTipEnt} = 'I' "
                ' Resolves the centre code. Typed text is looked up, and if no code comes back, or
                ' the box is empty, a cost-centre login falls back to its own code and name. A box
                ' with a code but no text takes the login's code, or otherwise loses its code.
                If CodCentroCusto.Tag = String.Empty Then
                    If CodCentroCusto.Text <> String.Empty Then
                        CodCentroCusto.Tag = CodCentroCusto.Text
                        CarregarCentroCusto()
                        If CodCentroCusto.Tag = "" Then
                            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                                CodCentroCusto.Tag = Principal.LoginEntidade.CodeText
                                CodCentroCusto.Text = Principal.LoginEntidade.ValueText
                            End If
                        End If
                    Else
                        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                            CodCentroCusto.Tag = Principal.LoginEntidade.CodeText
                            CodCentroCusto.Text = Principal.LoginEntidade.ValueText
                        End If
                    End If
                Else
                    If CodCentroCusto.Text = String.Empty Then
                        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                            CodCentroCusto.Tag = Principal.LoginEntidade.CodeText
                            CodCentroCusto.Text = Principal.LoginEntidade.ValueText
                        Else
                            CodCentroCusto.Tag = CodCentroCusto.Text
                        End If
                    End If
                End If

                ' With no centre code, the group still keeps every internal record.
                If CodCentroCusto.Tag <> String.Empty Then
                    ' Matches the centre itself by equality, or any code matched by the LIKE
                    ' pattern built from the code plus a dot through ToChildTree.
                    Condição = Condição & "AND (Cadap.CodCenCst = '" & Funções.FixString(CodCentroCusto.Tag) & "' OR Cadap.CodCenCst LIKE '" & Funções.FixString(CodCentroCusto.Tag & ".").ToChildTree() & "') "
                    CondImprimir = CondImprimir & "AND ({Cadap.CodCenCst} = '" & Funções.FixString(CodCentroCusto.Tag) & "' OR {Cadap.CodCenCst} LIKE '" & Funções.FixString(CodCentroCusto.Tag & ".").ToChildTreePrint() & "') "
                    If FiltroRegAbastecimento = "" Then
                        FiltroRegAbastecimento = Funções.LoadString("F0062") & " " & CodCentroCusto.Text
                    Else
                        FiltroRegAbastecimento = FiltroRegAbastecimento & Environment.NewLine & Funções.LoadString("F0062") & " " & CodCentroCusto.Text
                    End If
                End If
            End If

            If CBCliente.Checked Then
                ' Without a centre clause the client type opens the group. Otherwise it joins the
                ' centre clause with OR.
                If CBCentroCusto.Checked = False Then
                    Condição = Condição & "Cadap.FlgTipEnt = 'E' "
                    CondImprimir = CondImprimir & "{Cadap.FlgTipEnt} = 'E' "
                Else
                    Condição = Condição & "OR Cadap.FlgTipEnt = 'E' "
                    CondImprimir = CondImprimir & "OR {Cadap.FlgTipEnt} = 'E' "
                End If
                ' Same resolution as for the centre, with the client login as the fallback.
                If CodCliente.Tag = String.Empty Then
                    If CodCliente.Text <> String.Empty Then
                        CodCliente.Tag = CodCliente.Text
                        CarregarCliente()
                        If CodCliente.Tag = "" Then
                            If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                                CodCliente.Tag = Principal.LoginEntidade.CodeText
                                CodCliente.Text = Principal.LoginEntidade.ValueText
                            End If
                        End If
                    Else
                        If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                            CodCliente.Tag = Principal.LoginEntidade.CodeText
                            CodCliente.Text = Principal.LoginEntidade.ValueText
                        End If
                    End If
                Else
                    If CodCliente.Text = String.Empty Then
                        If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                            CodCliente.Tag = Principal.LoginEntidade.CodeText
                            CodCliente.Text = Principal.LoginEntidade.ValueText
                        Else
                            CodCliente.Tag = CodCliente.Text
                        End If
                    End If
                End If

                If CodCliente.Tag <> String.Empty Then
                    Condição = Condição & "AND Cadap.CodCliNte = '" & Funções.FixString(CodCliente.Tag) & "' "
                    CondImprimir = CondImprimir & "AND {Cadap.CodCliNte} = '" & Funções.FixString(CodCliente.Tag) & "' "
                    If FiltroRegAbastecimento = "" Then
                        FiltroRegAbastecimento = Funções.LoadString("F0063") & " " & CodCliente.Text
                    Else
                        FiltroRegAbastecimento = FiltroRegAbastecimento & Environment.NewLine & Funções.LoadString("F0063") & " " & CodCliente.Text
                    End If
                End If
            End If

            ' The parenthesis is closed only when it was opened above.
            If CBCentroCusto.Checked Or CBCliente.Checked Then
                Condição = Condição & ") "
                CondImprimir = CondImprimir & ") "
            End If
        End If

        ' The rubric is read whatever its Enabled state. The reconciliation is the same rule
        ' written with ElseIf.
        If CodRubrica.Tag = String.Empty Then
            If CodRubrica.Text <> String.Empty Then CodRubrica.Tag = CodRubrica.Text
        ElseIf CodRubrica.Text = String.Empty Then
            CodRubrica.Tag = CodRubrica.Text
        End If

        If CodRubrica.Tag <> String.Empty Then
            ' Like the centre, this matches the rubric itself or the codes matched by the pattern
            ' built from the code plus a dot.
            Condição = Condição & "AND (Cadap.CodConta_ = '" & Funções.FixString(CodRubrica.Tag) & "' OR Cadap.CodConta_ LIKE '" & Funções.FixString(CodRubrica.Tag & ".").ToChildTree() & "') "
            CondImprimir = CondImprimir & "AND ({Cadap.CodConta_} = '" & Funções.FixString(CodRubrica.Tag) & "' OR {Cadap.CodConta_} LIKE '" & Funções.FixString(CodRubrica.Tag & ".").ToChildTreePrint() & "') "
            If FiltroRegAbastecimento = "" Then
                FiltroRegAbastecimento = Funções.LoadString("F0064") & " " & CodRubrica.Text
            Else
                FiltroRegAbastecimento = FiltroRegAbastecimento & Environment.NewLine & Funções.LoadString("F0064") & " " & CodRubrica.Text
            End If
        End If

        ' A mode-specific default replaces an empty summary. An unknown form Tag leaves the
        ' summary empty.
        If FiltroRegAbastecimento = "" Then
            If Me.Tag = "RegAbastecimento" Then
                FiltroRegAbastecimento = Funções.LoadString("F0647")
            ElseIf Me.Tag = "SaidasArmazem" Then
                FiltroRegAbastecimento = Funções.LoadString("F2007")
            End If
        End If

        ' Setting DialogResult closes a form shown with ShowDialog, and the public strings are
        ' complete at that point.
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    ''' <summary>
    ''' Opens the warehouse picker with the current code preselected when there is one. On OK, the
    ''' first selected item's text becomes the code and is looked up. The options are set on every
    ''' call before ShowDialog.
    ''' </summary>
    Public Sub SeleccionarArmazem()
        With Principal.SelArmazens
            .Parametrização = False
            .ValidarArmazem = True

            If CodArmazem.Tag <> "" Then
                .Item = CodArmazem.Tag
            End If

            .ShowDialog()
            ' DoEvents lets pending window messages run after the picker closes and before the
            ' lookup starts. Every picker below does the same.
            Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodArmazem.Tag = .LVParam.SelectedItems(0).Text
                CarregarArmazem()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens the centre picker in filter mode with single selection. On OK, the selected tree
    ''' node's Tag is taken as the code.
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
            Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodCentroCusto.Tag = .TVParam.SelectedNode.Tag
                CarregarCentroCusto()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Opens the materials tree at level 1 with the current class preselected. The selected node's
    ''' Tag becomes the class, while the family and subfamily Tags are left as they were until
    ''' CarregarMestreArtigos resolves all three.
    ''' </summary>
    Public Sub SeleccionarClasse()

        With Principal.SelNormaMateriais
            .Parametrização = False
            .Nível = 1
            If CodClasse.Tag <> "" Then
                .Nível1 = CodClasse.Tag
            End If

            .ShowDialog()
            Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodClasse.Tag = .TVParam.SelectedNode.Tag
                CarregarMestreArtigos()
            End If

        End With

    End Sub

    Public Sub SeleccionarCliente()
        With Principal.SelCliente
            .Filtro = True
            .MultiCliente = False
            .Parametrização = False

            If CodCliente.Tag <> "" Then
                .Item = CodCliente.Tag
            End If

            .ShowDialog()
            Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodCliente.Tag = .LVParam.SelectedItems(0).Text
                CarregarCliente()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens the tree at level 2. The parent node supplies the class so the two stay consistent,
    ''' and the subfamily is cleared because it came from the old family.
    ''' </summary>
    Public Sub SeleccionarFamilia()

        With Principal.SelNormaMateriais
            .Parametrização = False
            .Nível = 2
            If CodClasse.Tag <> "" Then
                .Nível1 = CodClasse.Tag
            End If
            If CodFamilia.Tag <> "" Then
                .Nível2 = CodFamilia.Tag
            End If

            .ShowDialog()
            Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodClasse.Tag = .TVParam.SelectedNode.Parent.Tag
                CodFamilia.Tag = .TVParam.SelectedNode.Tag
                CodSubFamilia.Tag = ""
                CarregarMestreArtigos()
            End If

        End With

    End Sub

    ''' <summary>
    ''' The employee picker opens with nothing preselected. On OK, the first selected item is looked
    ''' up with the same login rules as CarregarFuncionario.
    ''' </summary>
    Public Sub SeleccionarFuncionario()
        With Principal.SelFuncionarios
            .MultiFuncionarios = False
            .ShowDialog()
            Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodFuncionario.Tag = .LVParam.SelectedItems(0).Text
                CarregarFuncionario()
            End If
        End With
    End Sub

    ''' <summary>
    ''' The object picker also opens with no preselection, and single selection is set first.
    ''' </summary>
    Public Sub SeleccionarObjecto()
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

    ''' <summary>
    ''' Opens the rubric picker with single selection and both the Parametrização and RubApontamento
    ''' options off, preselecting the current rubric.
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
            Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodRubrica.Tag = .TVParam.SelectedNode.Tag
                CarregarRubrica()
            End If

        End With

    End Sub

    ''' <summary>
    ''' Opens the tree at level 3. The grandparent and parent nodes supply the class and family. A
    ''' node path 01 &gt; 002 &gt; 03 sets the three Tags to "01", "002" and "03" before a single
    ''' lookup.
    ''' </summary>
    Public Sub SeleccionarSubFamilia()

        With Principal.SelNormaMateriais
            .Parametrização = False
            .Nível = 3
            If CodClasse.Tag <> "" Then
                .Nível1 = CodClasse.Tag
            End If
            If CodFamilia.Tag <> "" Then
                .Nível2 = CodFamilia.Tag
            End If
            If CodSubFamilia.Tag <> "" Then
                .Nível3 = CodSubFamilia.Tag
            End If

            .ShowDialog()
            Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodClasse.Tag = .TVParam.SelectedNode.Parent.Parent.Tag
                CodFamilia.Tag = .TVParam.SelectedNode.Parent.Tag
                CodSubFamilia.Tag = .TVParam.SelectedNode.Tag
                CarregarMestreArtigos()
            End If

        End With

    End Sub

#End Region

End Class
