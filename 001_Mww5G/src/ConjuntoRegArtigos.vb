''' <summary>
''' A filter dialog that collects criteria for item movement records and turns them into three
''' public strings: an SQL fragment in Condição, a braced-field print formula in CondImprimir, and
''' readable text in FiltroRegArtigos. Me.Tag selects one of two modes, RegArtigos or SaidasArmazem,
''' and Load adapts the layout and locks fields to match. Each code text box keeps its code in Tag
''' and a description in Text. LostFocus, TextChanged and the Seleccionar dialogs set the Tag, and
''' the Carregar methods look up the record and write back both values. ProcurarRegistos reads only
''' enabled fields, builds the strings and closes the form with OK.
''' </summary>
Public Class ConjuntoRegArtigos

    'Instância e Preferências
    Private Funções As New ObsaRen.Functions
    ''' <summary>
    ''' Load replaces this instance with Propriedades.MateriaisParam. The code-length limits and the
    ''' dot positions therefore come from the properties object and not from this fresh instance.
    ''' </summary>
    Private MateriaisParam As New ObsaRen.MateriaisParam
    Private Parametros As New ObsaRen.Parametros
    Private Propriedades As New ObsaRen.Properties
    ''' <summary>
    ''' These three stay 0 unless Propriedades.PontosAutoCodArtigo is set. When it is, Load turns
    ''' them into cumulative caret positions inside the structured code, counting the separating
    ''' dots, and CodEstruturado_KeyUp adds a dot when the caret reaches each of them.
    ''' </summary>
    Private NClasse As Integer = 0                  'Número de caracters da Classe
    Private NFamilia As Integer = 0                  'Número de caracters da Família
    Private NSubFamilia As Integer = 0               'Número de caracters da SubFamilia
    'Registos
    Private RegArmazem As New ObsaRen.Parametros.Armazem
    ''' <summary>
    ''' This one record carries class, family and subfamily together, so CarregarMestreArtigos
    ''' resolves all three levels in a single call.
    ''' </summary>
    Private RegArtigo As New ObsaRen.Functions.MestreArtigos
    Private RegCentroCusto As New ObsaRen.Parametros.CentroCusto
    Private RegCliente As ObsaRen.Functions.Cliente
    Private RegFuncionario As New ObsaRen.Parametros.Funcionario
    Private RegObjecto As ObsaRen.Functions.Objecto
    Private RegOT As ObsaRen.Functions.OT1
    Private RegRubrica As New ObsaRen.Parametros.Rubrica
    'Variáveis Públicas
    Public Condição As String = String.Empty
    ''' <summary>
    ''' These strings, with Condição above, are read by the caller once the dialog returns OK. Every
    ''' criterion in them starts with "AND ", so each string can be appended directly to an existing
    ''' WHERE clause or record selection formula.
    ''' </summary>
    Public CondImprimir As String = String.Empty
    ''' <summary>
    ''' Readable summary of the active filters, one criterion per line joined with
    ''' Environment.NewLine. When no filter applies, ProcurarRegistos puts in a default text that
    ''' depends on the mode.
    ''' </summary>
    Public FiltroRegArtigos As String = String.Empty

    ''' <summary>
    ''' Copies the current product into the helper objects before any loader runs. Load repeats
    ''' this, so the value is current even if Principal.Produto changed after construction.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a form shown with ShowDialog closes it. Escape therefore cancels the
    ''' dialog, and the public filter strings keep whatever they held before.
    ''' </summary>
    Private Sub ConjuntoRegArtigos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        'Com Escape Sai do Menu
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' Load runs after the caller has set Me.Tag. Every branch on "RegArtigos" or "SaidasArmazem"
    ''' depends on that, and any other Tag value gets only the shared captions.
    ''' </summary>
    Private Sub ConjuntoRegArtigos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'S/V/F
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        ' This must come before the MaxLength settings and the NClasse computation below, because
        ' both read from MateriaisParam.
        MateriaisParam = Propriedades.MateriaisParam

        ' In RegArtigos mode the location field is hidden, and the unit label and box move into
        ' the space it leaves. The description box is widened to fill the row.
        If Me.Tag = "RegArtigos" Then
            Me.LBLocalizacao.Visible = False
            Me.Localizacao.Visible = False
            Me.LBUndArtigo.Location = New System.Drawing.Point(445, 211)
            Me.UndArtigo.Location = New System.Drawing.Point(448, 227)
            Me.DscArtigo.Size = New System.Drawing.Size(430, 20)
        End If

        'Idioma
        With Me.Funções

            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Filtro)

            If Me.Tag = "RegArtigos" Then
                Me.Text = .LoadString("F0648")
                Me.GBRegisto.Text = .LoadString("F0111")
                Me.CBListaArtigos.Visible = False
            ElseIf Me.Tag = "SaidasArmazem" Then
                Me.Text = .LoadString("F2023") + " - " + .LoadString("F0045")
                Me.GBRegisto.Text = .LoadString("F1983") + " - " + .LoadString("F0045")
                ' In SaidasArmazem mode only warehouse exits are wanted. The exit box is forced
                ' on, the direct-application box is forced off, and both are locked.
                ' ProcurarRegistos then always adds the FlgArmaze clause for exits in this mode.
                Me.CBAplicDirecta.Checked = False
                Me.CBAplicDirecta.Enabled = False
                Me.CBSaidaArmazem.Checked = True
                Me.CBSaidaArmazem.Enabled = False
                ' The warehouse code is set in Tag before CarregarArmazem, because the loader
                ' reads Tag to find the record. Both the button and the box are then disabled, and
                ' LimparFiltro also skips disabled warehouse boxes, so the warehouse stays fixed
                ' for this mode.
                Me.CodArmazem.Tag = Propriedades.Armazem
                CarregarArmazem()
                Me.Armazem.Enabled = False
                Me.CodArmazem.Enabled = False
            End If
            Me.LimparFiltro.Text = .LoadString("F0002")
            Me.Procurar.Text = .LoadString("F0003")
            Me.LBDE.Text = .LoadString("F0006") + ":"
            Me.LBA.Text = .LoadString("F0007") + ":"
            Me.LBData.Text = .LoadString("F0104") + ":"
            Me.CBListaArtigos.Text = .LoadString("F1086") + " - " + .LoadString("F1943")
            Me.Classe.Text = .LoadString("F0161")
            ' The lengths of the class, family and subfamily codes come from the materials
            ' parameters, so the user cannot type a code longer than its level allows.
            Me.CodClasse.MaxLength = MateriaisParam.NroCodClasse
            Me.Familia.Text = .LoadString("F0162")
            Me.CodFamilia.MaxLength = MateriaisParam.NroCodFamilia
            Me.SubFamilia.Text = .LoadString("F0163")
            Me.CodSubFamilia.MaxLength = MateriaisParam.NroCodSubFamilia
            Me.LBCodArtigo.Text = .LoadString("F0164") + ":"
            Me.LBCodEstruturado.Text = .LoadString("F0708") + ":"
            Me.LBCodFabricante.Text = .LoadString("F0182") + ":"
            Me.LBCodExterno.Text = .LoadString("F1952") + ":"
            Me.LBDscArtigo.Text = .LoadString("F0167") + ":"
            Me.LBUndArtigo.Text = .LoadString("F0166") + ":"
            Me.LBLocalizacao.Text = .LoadString("F2018") + ":"
            Me.CBAplicDirecta.Text = .LoadString("F1982")
            Me.CBSaidaArmazem.Text = .LoadString("F1985")
            Me.Funcionario.Text = .LoadString("F2006")
            Me.Armazem.Text = .LoadString("F1943")
            Me.GBImputação.Text = .LoadString("F0049")

            ' The captions for the listing box and the object button depend on the product. The
            ' same AWW/AWWE test picks the object label in FiltroRegArtigos, so the summary
            ' matches the screen.
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Me.CBListagem.Text = .LoadString("F1522")
            Else
                Me.CBListagem.Text = .LoadString("F1084")
            End If

            Me.OT.Text = .LoadString("F0050")

            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Me.Objecto.Text = .LoadString("F0617")
            Else
                Me.Objecto.Text = .LoadString("F0051")
            End If

            Me.CentroCusto.Text = .LoadString("F0052")
            Me.Cliente.Text = .LoadString("F0053")
            Me.Rubrica.Text = .LoadString("F0054")

        End With

        'Propriedades
        If Propriedades.PontosAutoCodArtigo = True Then
            ' Worked example: NroCodClasse 2, NroCodFamilia 3 and NroCodSubFamilia 2 give NClasse
            ' 2, NFamilia 2+1+3 = 6 and NSubFamilia 6+1+2 = 9. These are the text lengths just
            ' after each segment, where a dot is expected, as in "AB.CDE.FG.".
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If

        'Opções que podem estar activadas no Lançamento de Dados
        If CBListagem.Checked = False Then
            ' Brings the cost centre and customer fields in line with their checkboxes. The
            ' checkboxes may already be set when the form opens, and CheckedChanged does not fire
            ' for a value that was set before the handlers were attached.
            Me.CentroCusto.Enabled = CBCentroCusto.Checked
            Me.CodCentroCusto.Enabled = CBCentroCusto.Checked
            Me.Cliente.Enabled = CBCliente.Checked
            Me.CodCliente.Enabled = CBCliente.Checked
        End If

    End Sub

    ''' <summary>
    ''' After the warehouse picker closes, focus goes to the code box. Its later LostFocus then
    ''' reconciles Tag and Text again.
    ''' </summary>
    Private Sub Armazem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Armazem.Click
        SeleccionarArmazem()
        CodArmazem.Focus()
    End Sub

    ''' <summary>
    ''' The cost centre button and code are usable only while the box is checked. ProcurarRegistos
    ''' reads these fields only inside the checked branch.
    ''' </summary>
    Private Sub CBCentroCusto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBCentroCusto.CheckedChanged
        Me.CentroCusto.Enabled = CBCentroCusto.Checked
        Me.CodCentroCusto.Enabled = CBCentroCusto.Checked
    End Sub

    ''' <summary>
    ''' Same rule for the customer button and code. ProcurarRegistos uses them only when CBCliente
    ''' is checked.
    ''' </summary>
    Private Sub CBCliente_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBCliente.CheckedChanged
        Me.Cliente.Enabled = CBCliente.Checked
        Me.CodCliente.Enabled = CBCliente.Checked
    End Sub

    Private Sub CBListaArtigos_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBListaArtigos.CheckedChanged
        ' The second "=" is a comparison, so each field is enabled exactly when the article-list
        ' box is unchecked. ProcurarRegistos skips disabled fields, so the list subquery replaces
        ' the individual article criteria.
        Me.Classe.Enabled = Me.CBListaArtigos.Checked = False
        Me.CodClasse.Enabled = Me.CBListaArtigos.Checked = False
        Me.Familia.Enabled = Me.CBListaArtigos.Checked = False
        Me.CodFamilia.Enabled = Me.CBListaArtigos.Checked = False
        Me.SubFamilia.Enabled = Me.CBListaArtigos.Checked = False
        Me.CodSubFamilia.Enabled = Me.CBListaArtigos.Checked = False
        Me.CodArtigo.Enabled = Me.CBListaArtigos.Checked = False
        Me.CodEstruturado.Enabled = Me.CBListaArtigos.Checked = False
        Me.CodFabricante.Enabled = Me.CBListaArtigos.Checked = False
        Me.CodExterno.Enabled = Me.CBListaArtigos.Checked = False
        Me.DscArtigo.Enabled = Me.CBListaArtigos.Checked = False
        Me.UndArtigo.Enabled = Me.CBListaArtigos.Checked = False
        Me.Localizacao.Enabled = Me.CBListaArtigos.Checked = False
    End Sub

    Private Sub CBListagem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBListagem.CheckedChanged
        'Opção activa na GBImputação fica desactivada quando activar o CBListagem
        Me.OT.Enabled = CBListagem.Checked = False
        Me.CodOT.Enabled = CBListagem.Checked = False
        Me.Objecto.Enabled = CBListagem.Checked = False
        Me.CodObjecto.Enabled = CBListagem.Checked = False
        ' When the login has an entity code, the cost centre checkbox stays disabled whatever the
        ' listing state is. The user then cannot switch off the entity restriction that
        ' LimparFiltro set up.
        If Principal.LoginEntidade.CodeText <> "" Then
            Me.CBCentroCusto.Enabled = False
        Else
            Me.CBCentroCusto.Enabled = CBListagem.Checked = False
        End If
        'Opção activa fica desactivada quando activar o CBListagem
        If CBListagem.Checked Then
            ' With the listing on, both fields are disabled. With it off, they follow
            ' CBCentroCusto again, so turning the listing off restores the state the user had
            ' chosen.
            Me.CentroCusto.Enabled = CBListagem.Checked = False
            Me.CodCentroCusto.Enabled = CBListagem.Checked = False
        Else
            Me.CentroCusto.Enabled = CBCentroCusto.Checked
            Me.CodCentroCusto.Enabled = CBCentroCusto.Checked
        End If
        'Opção activa na GBImputação fica desactivada quando activar o CBListagem
        If Principal.LoginEntidade.CodeText <> "" Then
            ' The customer checkbox follows the same login rule as the cost centre one above.
            Me.CBCliente.Enabled = False
        Else
            Me.CBCliente.Enabled = CBListagem.Checked = False
        End If
        'Opção activa fica desactivada quando activar o CBListagem
        If CBListagem.Checked Then
            Me.Cliente.Enabled = CBListagem.Checked = False
            Me.CodCliente.Enabled = CBListagem.Checked = False
        Else
            Me.Cliente.Enabled = CBCliente.Checked
            Me.CodCliente.Enabled = CBCliente.Checked
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all the option checkboxes, so Enter on any of them runs the search just
    ''' like the Procurar button.
    ''' </summary>
    Private Sub CBCentroCusto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CBCliente.KeyDown, CBCentroCusto.KeyDown, CBAplicDirecta.KeyDown, CBListaArtigos.KeyDown, CBSaidaArmazem.KeyDown, CBListagem.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        End If
    End Sub

    Private Sub CentroCusto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CentroCusto.Click
        SeleccionarCentroCusto()
        CodCentroCusto.Focus()
    End Sub

    Private Sub Classe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Classe.Click
        SeleccionarClasse()
        CodClasse.Focus()
    End Sub

    Private Sub Cliente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cliente.Click
        SeleccionarCliente()
        CodCliente.Focus()
    End Sub

    ''' <summary>
    ''' Every code box uses the same keys: Enter runs the search, and F4 opens the matching selector
    ''' without leaving the box.
    ''' </summary>
    Private Sub CodArmazem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArmazem.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarArmazem()
        End If
    End Sub

    ''' <summary>
    ''' Reconciles Tag (the code) with Text (what the user sees). Empty text clears the code. Text
    ''' that no longer starts with the stored code becomes the new code. With no stored code, the
    ''' typed text becomes the code. Example: Tag "A1" with Text "A1 …" keeps "A1", while typing
    ''' "B2" makes Tag "B2".
    ''' </summary>
    Private Sub CodArmazem_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArmazem.LostFocus
        If CodArmazem.Text = "" Then
            CodArmazem.Tag = ""
        Else
            If CodArmazem.Tag <> "" Then
                If CodArmazem.Text.StartsWith(CodArmazem.Tag) = False Then
                    CodArmazem.Tag = CodArmazem.Text
                End If
            Else
                CodArmazem.Tag = CodArmazem.Text
            End If
        End If
        ' The loader always runs, even with an empty code, so Text is rewritten from the record.
        ' It is also uppercased whenever focus leaves the box.
        CarregarArmazem()
    End Sub

    ''' <summary>
    ''' Selecting all the text on focus lets a new value replace the old one in a single typing
    ''' action.
    ''' </summary>
    Private Sub CodArtigo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArtigo.GotFocus, CodExterno.GotFocus, CodFabricante.GotFocus, CodEstruturado.GotFocus, DscArtigo.GotFocus, UndArtigo.GotFocus, Localizacao.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodArtigo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyDown, CodExterno.KeyDown, CodFabricante.KeyDown, CodEstruturado.KeyDown, DscArtigo.KeyDown, UndArtigo.KeyDown, Localizacao.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        End If
    End Sub

    Private Sub CodCentroCusto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCentroCusto.GotFocus, CodCliente.GotFocus, CodClasse.GotFocus, CodFamilia.GotFocus, CodFuncionario.GotFocus, CodObjecto.GotFocus, CodOT.GotFocus, CodRubrica.GotFocus, CodSubFamilia.GotFocus, CodArmazem.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodCentroCusto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCentroCusto.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarCentroCusto()
        End If
    End Sub

    ''' <summary>
    ''' A typed dot clears the stored code. On the next LostFocus the Tag-empty branch then takes
    ''' the whole text, with the dot included, as the new code.
    ''' </summary>
    Private Sub CodCentroCusto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodCentroCusto.KeyPress
        If e.KeyChar = "." Then
            CodCentroCusto.Tag = ""                                         'Serve para reiniciar o Tag caso seja colocado o ponto no fim do código
        End If
    End Sub

    ''' <summary>
    ''' Same Tag and Text reconciliation as the warehouse box, followed by a cost centre lookup.
    ''' </summary>
    Private Sub CodCentroCusto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCentroCusto.LostFocus
        If CodCentroCusto.Text = "" Then
            CodCentroCusto.Tag = ""
        Else
            If CodCentroCusto.Tag <> "" Then
                If CodCentroCusto.Text.StartsWith(CodCentroCusto.Tag) = False Then
                    CodCentroCusto.Tag = CodCentroCusto.Text
                End If
            Else
                CodCentroCusto.Tag = CodCentroCusto.Text
            End If
        End If
        CarregarCentroCusto()
    End Sub
    'Para Quando Apaga Todos os Caracteres Tem que se Lhe Indicar que o Código Mudou
    Private Sub CodCentroCusto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCentroCusto.TextChanged, CodCliente.TextChanged, CodClasse.TextChanged, CodFamilia.TextChanged, CodFuncionario.TextChanged, CodObjecto.TextChanged, CodOT.TextChanged, CodRubrica.TextChanged, CodSubFamilia.TextChanged, CodArmazem.TextChanged
        ' As soon as an edit makes Text stop starting with the stored code, the code is dropped.
        ' Example: Tag "12" and Text "12 X". Deleting the "1" gives "2 X", so Tag becomes "" and
        ' stays empty, because every string starts with "". Clearing all the text behaves the same
        ' way.
        With CType(sender, TextBox)
            ' A box that has never been given a code has Tag Nothing. The check keeps StartsWith
            ' from receiving Nothing.
            If Not .Tag Is Nothing Then
                If .Text.StartsWith(.Tag) = False Then
                    .Tag = ""
                End If
            End If
        End With
    End Sub

    Private Sub CodClasse_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodClasse.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarClasse()
        End If
    End Sub

    ''' <summary>
    ''' Any change to the class, family or subfamily box reloads all three levels through
    ''' CarregarMestreArtigos. That method also rewrites CodEstruturado from the codes it resolves.
    ''' </summary>
    Private Sub CodClasse_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodClasse.LostFocus
        If CodClasse.Text = "" Then
            CodClasse.Tag = ""
        Else
            If CodClasse.Tag <> "" Then
                If CodClasse.Text.StartsWith(CodClasse.Tag) = False Then
                    CodClasse.Tag = CodClasse.Text
                End If
            Else
                CodClasse.Tag = CodClasse.Text
            End If
        End If
        CarregarMestreArtigos()
    End Sub

    Private Sub CodCliente_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCliente.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarCliente()
        End If
    End Sub

    Private Sub CodCliente_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCliente.LostFocus
        If CodCliente.Text = "" Then
            CodCliente.Tag = ""
        Else
            If CodCliente.Tag <> "" Then
                If CodCliente.Text.StartsWith(CodCliente.Tag) = False Then
                    CodCliente.Tag = CodCliente.Text
                End If
            Else
                CodCliente.Tag = CodCliente.Text
            End If
        End If
        CarregarCliente()
    End Sub

    ''' <summary>
    ''' This inserts the separator dots automatically while a structured code is typed at the end of
    ''' the box. The dot is added only when the caret is at the end and exactly at one of the
    ''' positions computed in Load. Example: with NClasse 2, typing "AB" gives "AB.", and the caret
    ''' moves after the dot.
    ''' </summary>
    Private Sub CodEstruturado_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodEstruturado.KeyUp
        If Propriedades.PontosAutoCodArtigo = True Then
            ' Backspace and the arrow keys are left out, so deleting back to a segment boundary or
            ' moving across it does not add a dot again.
            If Not (e.KeyCode = Keys.Back) And Not (e.KeyCode = Keys.Left) And Not (e.KeyCode = Keys.Right) Then
                If Me.CodEstruturado.SelectionStart = NClasse And Me.CodEstruturado.Text.Length = Me.CodEstruturado.SelectionStart Then
                    Me.CodEstruturado.Text = Me.CodEstruturado.Text + "."
                    Me.CodEstruturado.SelectionStart = Me.CodEstruturado.Text.Length
                ElseIf Me.CodEstruturado.SelectionStart = NFamilia And Me.CodEstruturado.Text.Length = Me.CodEstruturado.SelectionStart Then
                    Me.CodEstruturado.Text = Me.CodEstruturado.Text + "."
                    Me.CodEstruturado.SelectionStart = Me.CodEstruturado.Text.Length
                ElseIf Me.CodEstruturado.SelectionStart = NSubFamilia And Me.CodEstruturado.Text.Length = Me.CodEstruturado.SelectionStart Then
                    Me.CodEstruturado.Text = Me.CodEstruturado.Text + "."
                    Me.CodEstruturado.SelectionStart = Me.CodEstruturado.Text.Length
                End If
            End If
        End If
    End Sub

    Private Sub CodFamilia_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFamilia.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarFamilia()
        End If
    End Sub

    ''' <summary>
    ''' Family box: the same reconciliation, then a reload of the whole class, family and subfamily
    ''' chain.
    ''' </summary>
    Private Sub CodFamilia_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFamilia.LostFocus
        If CodFamilia.Text = "" Then
            CodFamilia.Tag = ""
        Else
            If CodFamilia.Tag <> "" Then
                If CodFamilia.Text.StartsWith(CodFamilia.Tag) = False Then
                    CodFamilia.Tag = CodFamilia.Text
                End If
            Else
                CodFamilia.Tag = CodFamilia.Text
            End If
        End If
        CarregarMestreArtigos()
    End Sub

    Private Sub CodFuncionario_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFuncionario.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarFuncionario()
        End If
    End Sub

    ''' <summary>
    ''' Employee box: the same reconciliation, then a lookup scoped by the login entity in
    ''' CarregarFuncionario.
    ''' </summary>
    Private Sub CodFuncionario_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFuncionario.LostFocus
        If CodFuncionario.Text = "" Then
            CodFuncionario.Tag = ""
        Else
            If CodFuncionario.Tag <> "" Then
                If CodFuncionario.Text.StartsWith(CodFuncionario.Tag) = False Then
                    CodFuncionario.Tag = CodFuncionario.Text
                End If
            Else
                CodFuncionario.Tag = CodFuncionario.Text
            End If
        End If
        CarregarFuncionario()
    End Sub

    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarObjecto()
        End If
    End Sub

    ''' <summary>
    ''' Object box: the same reconciliation, then CarregarObjecto, which greys out the text when the
    ''' object is not active.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus
        If CodObjecto.Text = "" Then
            CodObjecto.Tag = ""
        Else
            If CodObjecto.Tag <> "" Then
                If CodObjecto.Text.StartsWith(CodObjecto.Tag) = False Then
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
    ''' OT box: the same reconciliation, then a lookup scoped by the login entity.
    ''' </summary>
    Private Sub CodOT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodOT.LostFocus
        If CodOT.Text = "" Then
            CodOT.Tag = ""
        Else
            If CodOT.Tag <> "" Then
                If CodOT.Text.StartsWith(CodOT.Tag) = False Then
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

    ''' <summary>
    ''' Same dot rule as the cost centre box: a typed dot clears the stored rubric code.
    ''' </summary>
    Private Sub CodRubrica_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodRubrica.KeyPress
        If e.KeyChar = "." Then
            CodRubrica.Tag = ""                                         'Serve para reiniciar o Tag caso seja colocado o ponto no fim do código
        End If
    End Sub

    Private Sub CodRubrica_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodRubrica.LostFocus
        If CodRubrica.Text = "" Then
            CodRubrica.Tag = ""
        Else
            If CodRubrica.Tag <> "" Then
                If CodRubrica.Text.StartsWith(CodRubrica.Tag) = False Then
                    CodRubrica.Tag = CodRubrica.Text
                End If
            Else
                CodRubrica.Tag = CodRubrica.Text
            End If
        End If
        CarregarRubrica()
    End Sub

    Private Sub CodSubFamilia_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodSubFamilia.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarSubFamilia()
        End If
    End Sub

    ''' <summary>
    ''' Subfamily box: the same reconciliation, then a reload of all three levels.
    ''' </summary>
    Private Sub CodSubFamilia_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodSubFamilia.LostFocus
        If CodSubFamilia.Text = "" Then
            CodSubFamilia.Tag = ""
        Else
            If CodSubFamilia.Tag <> "" Then
                If CodSubFamilia.Text.StartsWith(CodSubFamilia.Tag) = False Then
                    CodSubFamilia.Tag = CodSubFamilia.Text
                End If
            Else
                CodSubFamilia.Tag = CodSubFamilia.Text
            End If
        End If
        CarregarMestreArtigos()
    End Sub

    ''' <summary>
    ''' Enter in either date box runs the search. The date checks in ProcurarRegistos then return
    ''' focus to the bad date.
    ''' </summary>
    Private Sub DataFim_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataFim.KeyDown, DataInicio.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        End If
    End Sub

    Private Sub Familia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Familia.Click
        SeleccionarFamilia()
        CodFamilia.Focus()
    End Sub

    ''' <summary>
    ''' Cancel closes a modally shown form, like Escape, and leaves the public filter strings as
    ''' they were.
    ''' </summary>
    Private Sub Fechar_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Funcionario_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Funcionario.Click
        SeleccionarFuncionario()
        CodFuncionario.Focus()
    End Sub

    ''' <summary>
    ''' Resets every criterion. Setting Tag to "" before Text to "" means the TextChanged handler
    ''' finds nothing to invalidate while the text is cleared.
    ''' </summary>
    Private Sub LimparFiltro_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimparFiltro.Click

        'S/V/F
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        'Principal
        Me.DataInicio.DateValue = ""
        Me.DataFim.DateValue = ""
        ' Unchecking raises CBListaArtigos_CheckedChanged, which enables all the article fields
        ' again.
        Me.CBListaArtigos.Checked = False
        Me.CodClasse.Tag = ""
        Me.CodClasse.Text = ""
        Me.CodFamilia.Tag = ""
        Me.CodFamilia.Text = ""
        Me.CodSubFamilia.Tag = ""
        Me.CodSubFamilia.Text = ""
        Me.CodArtigo.Text = ""
        Me.CodEstruturado.Text = ""
        Me.CodFabricante.Text = ""
        Me.CodExterno.Text = ""
        Me.DscArtigo.Text = ""
        Me.UndArtigo.Text = ""
        Me.Localizacao.Text = ""

        ' Locked boxes keep their values. In SaidasArmazem mode the exit box therefore stays
        ' checked and the direct-application box stays unchecked.
        If Me.CBAplicDirecta.Enabled = True Then
            Me.CBAplicDirecta.Checked = False
        End If
        If Me.CBSaidaArmazem.Enabled = True Then
            Me.CBSaidaArmazem.Checked = False
        End If

        Me.CodFuncionario.Tag = ""
        Me.CodFuncionario.Text = ""
        ' A disabled warehouse box holds the warehouse fixed by SaidasArmazem mode, so it is not
        ' cleared.
        If Me.CodArmazem.Enabled = True Then
            Me.CodArmazem.Tag = ""
            Me.CodArmazem.Text = ""
        End If

        'Imputação
        Me.CBListagem.Checked = False
        Me.CodOT.Tag = ""
        Me.CodOT.Text = ""
        Me.CodObjecto.Tag = ""
        Me.CodObjecto.Text = ""

        'O CodCentro de Custo Do Login Está Definido
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            Me.CBCentroCusto.Checked = True
            Me.CodCentroCusto.Tag = Principal.LoginEntidade.CodeText
            CarregarCentroCusto()
        Else
            Me.CBCentroCusto.Checked = False
            ' The colour is reset by hand here. The text is cleared without a lookup, so
            ' CarregarCentroCusto does not run to reset it.
            CodCentroCusto.ForeColor = SystemColors.WindowText
            Me.CodCentroCusto.Tag = ""
            Me.CodCentroCusto.Text = ""
        End If

        'O CodCliente do Login Está Definido
        If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            ' A login bound to a customer gets the same treatment: the box is checked, and the
            ' customer is loaded from the login code.
            Me.CBCliente.Checked = True
            Me.CodCliente.Tag = Principal.LoginEntidade.CodeText
            CarregarCliente()
        Else
            Me.CBCliente.Checked = False
            Me.CodCliente.Tag = ""
            Me.CodCliente.Text = ""
        End If

        Me.CodRubrica.Tag = ""
        Me.CodRubrica.Text = ""

    End Sub

    Private Sub Objecto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Objecto.Click
        SeleccionarObjecto()
        CodObjecto.Focus()
    End Sub

    Private Sub OT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OT.Click
        SeleccionarOT()
        CodOT.Focus()
    End Sub

    ''' <summary>
    ''' Runs the same search that Enter starts in any field.
    ''' </summary>
    Private Sub Procurar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Procurar.Click
        ProcurarRegistos()
    End Sub

    Private Sub Rubrica_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rubrica.Click
        SeleccionarRubrica()
        CodRubrica.Focus()
    End Sub

    Private Sub SubFamilia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubFamilia.Click
        SeleccionarSubFamilia()
        CodSubFamilia.Focus()
    End Sub

    ''' <summary>
    ''' Round trip through the record: the code goes in from Tag, and the loader, given the user and
    ''' True, fills the record. The code and the uppercased text come back to the box. An empty Tag
    ''' still calls the loader, and the box shows whatever the record then holds.
    ''' </summary>
    Sub CarregarArmazem()
        With RegArmazem
            .CodArmazem = CodArmazem.Tag
            Parametros.CarregarArmazem(RegArmazem, Principal.Utilizador, True)
            CodArmazem.Tag = .CodArmazem
            CodArmazem.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Cost centre lookup. When the login has an entity code, that code is passed in place of the
    ''' user, so the lookup is scoped to the entity.
    ''' </summary>
    Sub CarregarCentroCusto()
        With RegCentroCusto
            .CodCenCusto = CodCentroCusto.Tag
            If Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarCentroCusto(RegCentroCusto, Principal.LoginEntidade.CodeText)
            Else
                Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)
            End If
            ' Inactive cost centres stay selectable but are shown in grey.
            If .Inactivo Then
                CodCentroCusto.ForeColor = Color.Gray
            Else
                CodCentroCusto.ForeColor = SystemColors.WindowText
            End If
            CodCentroCusto.Tag = .CodCenCusto
            CodCentroCusto.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Customer lookup with the same entity-or-user choice as the cost centre. The code and the
    ''' uppercased text are written back to the box.
    ''' </summary>
    Sub CarregarCliente()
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
    ''' Employee lookup. "I" with a cost centre login and "E" with a customer login pass the entity
    ''' kind and code to the loader. Otherwise the lookup is by user. The same letters are matched
    ''' against Cadap.FlgTipEnt in ProcurarRegistos.
    ''' </summary>
    Sub CarregarFuncionario()

        With Me.RegFuncionario
            .CodFuncionario = Me.CodFuncionario.Tag
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(Me.RegFuncionario, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(Me.RegFuncionario, "E", Principal.LoginEntidade.CodeText)
            Else
                Parametros.CarregarFuncionario(Me.RegFuncionario, Principal.Utilizador)
            End If
            Me.CodFuncionario.Tag = .CodFuncionario
            Me.CodFuncionario.Text = .Texto.ToUpper
            ' An inactive employee is greyed only for the products AWW, IWW and MWW. Every other
            ' case uses the normal control text colour.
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
    ''' Loads class, family and subfamily together from the three Tags, writes back each code and
    ''' its uppercased name, and then rebuilds the structured code from the codes that resolved.
    ''' </summary>
    Sub CarregarMestreArtigos()
        With RegArtigo
            Dim CodigoEstruturado As String = String.Empty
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
            ' Each level is appended only if every level above it is present, and each ends with a
            ' dot. Example: class "A1", family "B2" and an empty subfamily give "A1.B2.". An empty
            ' class gives "", which clears CodEstruturado.
            If .CodClasse <> "" Then
                CodigoEstruturado = .CodClasse + "."
                If .CodFamilia <> "" Then
                    CodigoEstruturado += .CodFamilia + "."
                    If .CodSubFamilia <> "" Then
                        CodigoEstruturado += .CodSubFamilia + "."
                    End If
                End If
            End If
            CodEstruturado.Text = CodigoEstruturado
        End With
    End Sub

    ''' <summary>
    ''' Object lookup with the same "I"/"E" entity scoping as CarregarFuncionario.
    ''' </summary>
    Sub CarregarObjecto()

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
            ' The colour logic here is the inverse of the cost centre's: an object is shown grey
            ' when Activo is False.
            If .Activo Then
                CodObjecto.ForeColor = SystemColors.WindowText
            Else
                CodObjecto.ForeColor = Color.Gray
            End If
        End With

    End Sub

    ''' <summary>
    ''' OT lookup with the same "I"/"E" entity scoping. The code and the uppercased text are written
    ''' back.
    ''' </summary>
    Sub CarregarOT()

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
    ''' Rubric lookup, with True passed to the loader. Unlike the other lookups, it is not scoped by
    ''' login or user.
    ''' </summary>
    Sub CarregarRubrica()
        With RegRubrica
            .CodRubrica = CodRubrica.Tag
            Parametros.CarregarRubrica(RegRubrica, True)
            CodRubrica.Tag = .CodRubrica
            CodRubrica.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Builds the three filter strings in a fixed order: dates, article list, article fields, exit
    ''' type, employee, warehouse, object list, OT, object, the cost centre and customer group, then
    ''' rubric. Each criterion adds "AND …" to Condição and CondImprimir and one line to
    ''' FiltroRegArtigos. On success the dialog closes with OK.
    ''' </summary>
    Sub ProcurarRegistos()

        Dim DataInicioImp As String = String.Empty
        Dim DataInicioPar As String = String.Empty
        Dim ValorPar As String = String.Empty

        'Validar Data de FiltroMovimentos
        If DataInicio.DateValue <> "" And IsDate(DataInicio.DateValue) = False Then
            MsgBox(Funções.LoadString("F0019"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.DataInicio.Focus()
            Exit Sub
        ElseIf DataFim.DateValue <> "" And IsDate(DataFim.DateValue) = False Then
            MsgBox(Funções.LoadString("F0021"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.DataFim.Focus()
            Exit Sub
        ElseIf DataInicio.DateValue <> "" AndAlso DataFim.DateValue <> "" AndAlso CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
            MsgBox(Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.DataFim.Focus()
            Exit Sub
        End If

        ' All three outputs start empty, so none of a previous search is carried over.
        Condição = ""
        CondImprimir = ""
        FiltroRegArtigos = ""

        'Início da Data de Procura
        If DataInicio.DateValue <> String.Empty And DataInicio.DateValue <> "" Then
            ' The same date is formatted twice, once by FData for the SQL fragment and once by
            ' FImpData for the print formula.
            Condição = "AND (Cadap.DatAptReg >= " & Funções.FData(DataInicio.DateValue) & ") "
            CondImprimir = "AND ({Cadap.DatAptReg} >= " & Funções.FImpData(DataInicio.DateValue) & ") "
            FiltroRegArtigos = Funções.LoadString("F0023") & " " & DataInicio.DateValue
        End If

        'Fim da Data de Procura
        If DataFim.DateValue <> String.Empty And DataFim.DateValue <> "" Then
            ' The end date goes through DiaCompleto before formatting, so the "<=" limit is
            ' applied to the value that helper produces.
            Condição = Condição & "AND (Cadap.DatAptReg <= " & Funções.FData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
            CondImprimir = CondImprimir & "AND ({Cadap.DatAptReg} <= " & Funções.FImpData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
            ' With both dates given, the end date is appended to the start text on the same line.
            ' With only an end date, a different label is used on its own.
            If DataInicio.DateValue <> String.Empty And DataInicio.DateValue <> "" Then
                FiltroRegArtigos = FiltroRegArtigos & " " & Funções.LoadString("F0025") & " " & DataFim.DateValue
            Else
                FiltroRegArtigos = Funções.LoadString("F0024") & " " & DataFim.DateValue
            End If
        End If

        'Lista de Artigos
        If CBListaArtigos.Checked Then
            ' When the article-list option is on, the shared materials condition from Principal is
            ' placed after a join of Artigos and MestreArtigos, inside an IN subquery on
            ' Cadap.CodArtigo. If that shared condition is empty, the option adds nothing.
            If Principal.CondiçãoMateriaisArmazem <> "" Then
                Condição = Condição & "AND Cadap.CodArtigo IN (SELECT Artigos.CodArtigo FROM (Artigos LEFT JOIN MestreArtigos ON Artigos.CodArtigo = MestreArtigos.CodArtigo) " & Principal.CondiçãoMateriaisArmazem & ") "
                CondImprimir = CondImprimir & "AND (" & Principal.CondiçãoImpMateriaisArmazem & ") "
                If FiltroRegArtigos = "" Then
                    FiltroRegArtigos = Principal.FMateriaisArmazem
                Else
                    FiltroRegArtigos = FiltroRegArtigos & Environment.NewLine & Principal.FMateriaisArmazem
                End If
            End If
        End If

        'Procura por Classe
        If CodClasse.Enabled Then
            ' Before a code filter is used, Tag and Text are reconciled again, because the user
            ' may press Enter without leaving the box. Example: Tag "" with Text "A1" makes Tag
            ' "A1". Tag "A1" with Text "" clears Tag. The filter uses Tag, and the summary shows
            ' Text.
            If CodClasse.Tag = String.Empty Or CodClasse.Tag = "" Then
                If CodClasse.Text <> String.Empty And CodClasse.Text <> "" Then
                    CodClasse.Tag = CodClasse.Text
                End If
            Else
                If CodClasse.Text = String.Empty Or CodClasse.Text = "" Then
                    CodClasse.Tag = CodClasse.Text
                End If
            End If
            ' Class, family and subfamily are exact matches. The code passes through FixString
            ' before it is placed inside the quotes.
            If CodClasse.Tag <> String.Empty And CodClasse.Tag <> "" Then
                Condição = Condição & "AND (MestreArtigos.CodClasse = '" & Funções.FixString(CodClasse.Tag) & "') "
                CondImprimir = CondImprimir & "AND ({MestreArtigos.CodClasse} = '" & Funções.FixString(CodClasse.Tag) & "') "
                If FiltroRegArtigos = "" Then
                    FiltroRegArtigos = Funções.LoadString("F0168") & " " & CodClasse.Text
                Else
                    FiltroRegArtigos = FiltroRegArtigos & Environment.NewLine & Funções.LoadString("F0168") & " " & CodClasse.Text
                End If
            End If
        End If

        'Procura por Família
        If CodFamilia.Enabled Then
            If CodFamilia.Tag = String.Empty Or CodFamilia.Tag = "" Then
                If CodFamilia.Text <> String.Empty And CodFamilia.Text <> "" Then
                    CodFamilia.Tag = CodFamilia.Text
                End If
            Else
                If CodFamilia.Text = String.Empty Or CodFamilia.Text = "" Then
                    CodFamilia.Tag = CodFamilia.Text
                End If
            End If
            If CodFamilia.Tag <> String.Empty And CodFamilia.Tag <> "" Then
                ' The column names are written exactly as used elsewhere, such as CodFamLia and
                ' CodSubFml.
                Condição = Condição & "AND (MestreArtigos.CodFamLia = '" & Funções.FixString(CodFamilia.Tag) & "') "
                CondImprimir = CondImprimir & "AND ({MestreArtigos.CodFamLia} = '" & Funções.FixString(CodFamilia.Tag) & "') "
                If FiltroRegArtigos = "" Then
                    FiltroRegArtigos = Funções.LoadString("F0169") & " " & CodFamilia.Text
                Else
                    FiltroRegArtigos = FiltroRegArtigos & Environment.NewLine & Funções.LoadString("F0169") & " " & CodFamilia.Text
                End If
            End If
        End If

        'Procura por Sub Família
        If CodSubFamilia.Enabled Then
            If CodSubFamilia.Tag = String.Empty Or CodSubFamilia.Tag = "" Then
                If CodSubFamilia.Text <> String.Empty And CodSubFamilia.Text <> "" Then
                    CodSubFamilia.Tag = CodSubFamilia.Text
                End If
            Else
                If CodSubFamilia.Text = String.Empty Or CodSubFamilia.Text = "" Then
                    CodSubFamilia.Tag = CodSubFamilia.Text
                End If
            End If
            If CodSubFamilia.Tag <> String.Empty And CodSubFamilia.Tag <> "" Then
                Condição = Condição & "AND (MestreArtigos.CodSubFml = '" & Funções.FixString(CodSubFamilia.Tag) & "') "
                CondImprimir = CondImprimir & "AND ({MestreArtigos.CodSubFml} = '" & Funções.FixString(CodSubFamilia.Tag) & "') "
                If FiltroRegArtigos = "" Then
                    FiltroRegArtigos = Funções.LoadString("F0170") & " " & CodSubFamilia.Text
                Else
                    FiltroRegArtigos = FiltroRegArtigos & Environment.NewLine & Funções.LoadString("F0170") & " " & CodSubFamilia.Text
                End If
            End If
        End If

        'Procura por Código Artigo
        If CodArtigo.Enabled Then
            ' Free-text fields use LIKE. The SQL value comes from ValidarTextoPesquisa and the
            ' print value from ValidarTextoImpressão, in DataInicioPar and ValorPar. The two
            ' values are prepared separately because the SQL and print syntaxes differ.
            If CodArtigo.Text <> String.Empty And CodArtigo.Text <> "" Then
                ValorPar = Funções.ValidarTextoImpressão(CodArtigo.Text)
                DataInicioPar = Funções.ValidarTextoPesquisa(CodArtigo.Text)
                ' The same two working variables are reused for every text field. They are
                ' overwritten each time before they are read.
                Condição = Condição & "AND (Cadap.CodArtigo LIKE '" & Funções.FixString(DataInicioPar) & "') "
                CondImprimir = CondImprimir & "AND ({Cadap.CodArtigo} LIKE '" & Funções.FixString(ValorPar) & "') "
                If FiltroRegArtigos = "" Then
                    FiltroRegArtigos = Funções.LoadString("F0171") & " " & CodArtigo.Text
                Else
                    FiltroRegArtigos = FiltroRegArtigos & Environment.NewLine & Funções.LoadString("F0171") & " " & CodArtigo.Text
                End If
            End If
        End If

        'Procura por Código Estruturado
        If CodEstruturado.Enabled Then
            ' The structured code is matched against MestreArtigos.CodArtMww. Any dots inserted by
            ' CodEstruturado_KeyUp are part of the searched text.
            If CodEstruturado.Text <> String.Empty And CodEstruturado.Text <> "" Then
                ValorPar = Funções.ValidarTextoImpressão(CodEstruturado.Text)
                DataInicioPar = Funções.ValidarTextoPesquisa(CodEstruturado.Text)
                Condição = Condição & "AND (MestreArtigos.CodArtMww LIKE '" & Funções.FixString(DataInicioPar) & "') "
                CondImprimir = CondImprimir & "AND ({MestreArtigos.CodArtMww} LIKE '" & Funções.FixString(ValorPar) & "') "
                If FiltroRegArtigos = "" Then
                    FiltroRegArtigos = Funções.LoadString("F2021") & " " & CodEstruturado.Text
                Else
                    FiltroRegArtigos = FiltroRegArtigos & Environment.NewLine & Funções.LoadString("F2021") & " " & CodEstruturado.Text
                End If
            End If
        End If

        'Procura por Código Fabricante
        If CodFabricante.Enabled Then
            If CodFabricante.Text <> String.Empty And CodFabricante.Text <> "" Then
                ValorPar = Funções.ValidarTextoImpressão(CodFabricante.Text)
                DataInicioPar = Funções.ValidarTextoPesquisa(CodFabricante.Text)
                Condição = Condição & "AND (MestreArtigos.CodFabArt LIKE '" & Funções.FixString(DataInicioPar) & "') "
                CondImprimir = CondImprimir & "AND ({MestreArtigos.CodFabArt} LIKE '" & Funções.FixString(ValorPar) & "') "
                If FiltroRegArtigos = "" Then
                    FiltroRegArtigos = Funções.LoadString("F0172") & " " & CodFabricante.Text
                Else
                    FiltroRegArtigos = FiltroRegArtigos & Environment.NewLine & Funções.LoadString("F0172") & " " & CodFabricante.Text
                End If
            End If
        End If

        'Procura por Código Externo
        If CodExterno.Enabled Then
            If CodExterno.Text <> String.Empty And CodExterno.Text <> "" Then
                ValorPar = Funções.ValidarTextoImpressão(CodExterno.Text)
                DataInicioPar = Funções.ValidarTextoPesquisa(CodExterno.Text)
                Condição = Condição & "AND (MestreArtigos.CodExtArt LIKE '" & Funções.FixString(DataInicioPar) & "') "
                CondImprimir = CondImprimir & "AND ({MestreArtigos.CodExtArt} LIKE '" & Funções.FixString(ValorPar) & "') "
                If FiltroRegArtigos = "" Then
                    FiltroRegArtigos = Funções.LoadString("F2022") & " " & CodExterno.Text
                Else
                    FiltroRegArtigos = FiltroRegArtigos & Environment.NewLine & Funções.LoadString("F2022") & " " & CodExterno.Text
                End If
            End If
        End If

        'Procura por Designação do Artigo
        If DscArtigo.Enabled Then
            If DscArtigo.Text <> String.Empty And DscArtigo.Text <> "" Then
                ValorPar = Funções.ValidarTextoImpressão(DscArtigo.Text)
                DataInicioPar = Funções.ValidarTextoPesquisa(DscArtigo.Text)
                Condição = Condição & "AND (MestreArtigos.DscArtigo LIKE '" & Funções.FixString(DataInicioPar) & "') "
                CondImprimir = CondImprimir & "AND ({MestreArtigos.DscArtigo} LIKE '" & Funções.FixString(ValorPar) & "') "
                If FiltroRegArtigos = "" Then
                    FiltroRegArtigos = Funções.LoadString("F0174") & " " & DscArtigo.Text
                Else
                    FiltroRegArtigos = FiltroRegArtigos & Environment.NewLine & Funções.LoadString("F0174") & " " & DscArtigo.Text
                End If
            End If
        End If

        'Procura por Unidade de Medida
        If UndArtigo.Enabled Then
            If UndArtigo.Text <> String.Empty And UndArtigo.Text <> "" Then
                ValorPar = Funções.ValidarTextoImpressão(UndArtigo.Text)
                DataInicioPar = Funções.ValidarTextoPesquisa(UndArtigo.Text)
                Condição = Condição & "AND (MestreArtigos.UndArtigo LIKE '" & Funções.FixString(DataInicioPar) & "') "
                CondImprimir = CondImprimir & "AND ({MestreArtigos.UndArtigo} LIKE '" & Funções.FixString(ValorPar) & "') "
                If FiltroRegArtigos = "" Then
                    FiltroRegArtigos = Funções.LoadString("F0173") & " " & UndArtigo.Text
                Else
                    FiltroRegArtigos = FiltroRegArtigos & Environment.NewLine & Funções.LoadString("F0173") & " " & UndArtigo.Text
                End If
            End If
        End If

        'Procura por Localizacao
        If Localizacao.Enabled Then
            If Localizacao.Text <> String.Empty And Localizacao.Text <> "" Then
                ' The location criterion is applied only in SaidasArmazem mode. In RegArtigos mode
                ' the box is hidden, and any text left in it is ignored.
                If Me.Tag = "SaidasArmazem" Then
                    ValorPar = Funções.ValidarTextoImpressão(Localizacao.Text)
                    DataInicioPar = Funções.ValidarTextoPesquisa(Localizacao.Text)
                    Condição = Condição & "AND (Artigos.LocLzcArt LIKE '" & Funções.FixString(DataInicioPar) & "') "
                    CondImprimir = CondImprimir & "AND ({Artigos.LocLzcArt} LIKE '" & Funções.FixString(ValorPar) & "') "
                    If FiltroRegArtigos = "" Then
                        FiltroRegArtigos = Funções.LoadString("F2143") & " " & Localizacao.Text
                    Else
                        FiltroRegArtigos = FiltroRegArtigos & Environment.NewLine & Funções.LoadString("F2143") & " " & Localizacao.Text
                    End If
                End If
            End If
        End If

        'Procura por Aplicação Directa
        If CBAplicDirecta.Checked And CBSaidaArmazem.Checked = False Then
            ' The exit flag is tested only when exactly one of the two boxes is checked. With both
            ' checked or both unchecked, no FlgArmaze clause is added. The boolean literal follows
            ' Propriedades.MotorBD: False or True for JET, 0 or 1 for SQL.
            If Propriedades.MotorBD = "JET" Then
                Condição = Condição & "AND (Cadap.FlgArmaze IS NULL OR Cadap.FlgArmaze = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condição = Condição & "AND (Cadap.FlgArmaze IS NULL OR Cadap.FlgArmaze = 0) "
            End If
            ' The print formula always uses True/False and IsNull, whatever the database engine.
            CondImprimir = CondImprimir & "AND (IsNull({Cadap.FlgArmaze}) OR {Cadap.FlgArmaze} = False) "
            If FiltroRegArtigos = "" Then
                FiltroRegArtigos = Funções.LoadString("F1982")
            Else
                FiltroRegArtigos = FiltroRegArtigos & Environment.NewLine & Funções.LoadString("F1982")
            End If
        End If

        'Procura por Saída Armazém
        If CBAplicDirecta.Checked = False And CBSaidaArmazem.Checked Then
            ' A saved exit requires FlgArmaze set, so records where it is Null do not match,
            ' unlike the direct-application branch above.
            If Propriedades.MotorBD = "JET" Then
                Condição = Condição & "AND (Cadap.FlgArmaze) = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condição = Condição & "AND (Cadap.FlgArmaze) = 1 "
            End If
            CondImprimir = CondImprimir & "AND {Cadap.FlgArmaze} = True "
            ' When the exit box is locked, as in SaidasArmazem mode, the clause is still applied
            ' but it is left out of the readable summary.
            If CBSaidaArmazem.Enabled Then
                If FiltroRegArtigos = "" Then
                    FiltroRegArtigos = Funções.LoadString("F1985")
                Else
                    FiltroRegArtigos = FiltroRegArtigos & Environment.NewLine & Funções.LoadString("F1985")
                End If
            End If
        End If

        'Procura por Funcionário Requisitante
        If CodFuncionario.Tag = String.Empty Or CodFuncionario.Tag = "" Then
            ' The employee filter does not depend on the box being enabled. Any reconciled code
            ' filters on Movimentos.CodFunCnr.
            If CodFuncionario.Text <> String.Empty And CodFuncionario.Text <> "" Then
                CodFuncionario.Tag = CodFuncionario.Text
            End If
        Else
            If CodFuncionario.Text = String.Empty Or CodFuncionario.Text = "" Then
                CodFuncionario.Tag = CodFuncionario.Text
            End If
        End If
        If CodFuncionario.Tag <> String.Empty And CodFuncionario.Tag <> "" Then
            Condição = Condição & "AND (Movimentos.CodFunCnr = '" & Funções.FixString(CodFuncionario.Tag) & "') "
            CondImprimir = CondImprimir & "AND ({Movimentos.CodFunCnr} = '" & Funções.FixString(CodFuncionario.Tag) & "') "
            If FiltroRegArtigos = "" Then
                FiltroRegArtigos = Funções.LoadString("F2024") & " " & CodFuncionario.Text
            Else
                FiltroRegArtigos = FiltroRegArtigos & Environment.NewLine & Funções.LoadString("F2024") & " " & CodFuncionario.Text
            End If
        End If

        'Procura por Armazém
        If CodArmazem.Enabled Then
            ' The warehouse filter uses Movimentos.CodArmaze. In SaidasArmazem mode the box is
            ' disabled, so this block is skipped there.
            If CodArmazem.Tag = String.Empty Or CodArmazem.Tag = "" Then
                If CodArmazem.Text <> String.Empty And CodArmazem.Text <> "" Then
                    CodArmazem.Tag = CodArmazem.Text
                End If
            Else
                If CodArmazem.Text = String.Empty Or CodArmazem.Text = "" Then
                    CodArmazem.Tag = CodArmazem.Text
                End If
            End If
            If CodArmazem.Tag <> String.Empty And CodArmazem.Tag <> "" Then
                Condição = Condição & "AND (Movimentos.CodArmaze = '" & Funções.FixString(CodArmazem.Tag) & "') "
                CondImprimir = CondImprimir & "AND ({Movimentos.CodArmaze} = '" & Funções.FixString(CodArmazem.Tag) & "') "
                If FiltroRegArtigos = "" Then
                    FiltroRegArtigos = Funções.LoadString("F2025") & " " & CodArmazem.Text
                Else
                    FiltroRegArtigos = FiltroRegArtigos & Environment.NewLine & Funções.LoadString("F2025") & " " & CodArmazem.Text
                End If
            End If
        End If

        'Procura na Lista de Objectos
        If CBListagem.Checked Then
            If Principal.CondiçãoObjecto <> "" Then

                ' The shared object condition is cut from its first "FROM" onward and given a
                ' fixed select list. Example: "SELECT * FROM Objectos WHERE X" becomes "AND
                ' Cadap.CodObjeto IN (SELECT Objectos.CodObjeto FROM Objectos WHERE X) ". The
                ' print formula takes CondiçãoImpObjecto as it is.
                Condição = Condição & "AND Cadap.CodObjeto IN (SELECT Objectos.CodObjeto " & Principal.CondiçãoObjecto.Substring(Principal.CondiçãoObjecto.IndexOf("FROM")) + ") "
                CondImprimir = CondImprimir & Principal.CondiçãoImpObjecto & " "
                If FiltroRegArtigos = "" Then
                    FiltroRegArtigos = Principal.FObjecto
                Else
                    FiltroRegArtigos = FiltroRegArtigos & Environment.NewLine & Principal.FObjecto
                End If
            End If
        End If

        'Procura por OT
        If CodOT.Enabled Then
            ' OT and object fields are disabled while the object list is on, so these exact
            ' filters and the list never apply together.
            If CodOT.Tag = String.Empty Or CodOT.Tag = "" Then
                If CodOT.Text <> String.Empty And CodOT.Text <> "" Then
                    CodOT.Tag = CodOT.Text
                End If
            Else
                If CodOT.Text = String.Empty Or CodOT.Text = "" Then
                    CodOT.Tag = CodOT.Text
                End If
            End If
            If CodOT.Tag <> String.Empty And CodOT.Tag <> "" Then
                Condição = Condição & "AND (Cadap.CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "') "
                CondImprimir = CondImprimir & "AND ({Cadap.CodOrdClb} = '" & Funções.FixString(CodOT.Tag) & "') "
                If FiltroRegArtigos = "" Then
                    FiltroRegArtigos = Funções.LoadString("F0060") & " " & CodOT.Text
                Else
                    FiltroRegArtigos = FiltroRegArtigos & Environment.NewLine & Funções.LoadString("F0060") & " " & CodOT.Text
                End If
            End If
        End If

        'Procura por Objecto
        If CodObjecto.Enabled Then
            If CodObjecto.Tag = String.Empty Or CodObjecto.Tag = "" Then
                If CodObjecto.Text <> String.Empty And CodObjecto.Text <> "" Then
                    CodObjecto.Tag = CodObjecto.Text
                End If
            Else
                If CodObjecto.Text = String.Empty Or CodObjecto.Text = "" Then
                    CodObjecto.Tag = CodObjecto.Text
                End If
            End If
            If CodObjecto.Tag <> String.Empty And CodObjecto.Tag <> "" Then
                Condição = Condição & "AND (Cadap.CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "') "
                CondImprimir = CondImprimir & "AND ({Cadap.CodObjeto} = '" & Funções.FixString(CodObjecto.Tag) & "') "
                If FiltroRegArtigos = "" Then
                    ' The object label in the summary follows the same product test as the button
                    ' caption set in Load.
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        FiltroRegArtigos = Funções.LoadString("F1534") & " " & CodObjecto.Text
                    Else
                        FiltroRegArtigos = Funções.LoadString("F0061") & " " & CodObjecto.Text
                    End If
                Else
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        FiltroRegArtigos = FiltroRegArtigos & Environment.NewLine & Funções.LoadString("F1534") & " " & CodObjecto.Text
                    Else
                        FiltroRegArtigos = FiltroRegArtigos & Environment.NewLine & Funções.LoadString("F0061") & " " & CodObjecto.Text
                    End If
                End If
            End If
        End If

        'Procura por Centro de Custo e Cliente
        If CBListagem.Checked = False Then
            ' The cost centre and customer criteria share one bracket. With both checked the
            ' result is "AND ((FlgTipEnt='I') AND (centre…) OR (FlgTipEnt='E') AND (customer…)) ".
            ' Because AND binds tighter than OR in SQL, this matches internal records of the
            ' centre or external records of the customer.
            If CBCentroCusto.Checked Or CBCliente.Checked Then
                Condição &= "AND ("
                CondImprimir &= "AND ("
            End If

            If CBCentroCusto.Checked Then
                'Procura por Centro de Custo
                Condição = Condição & "(Cadap.FlgTipEnt = 'I') "
                ' Checking the box alone restricts the search to records of entity type 'I', even
                ' when no centre code is given.
                CondImprimir = CondImprimir & "({Cadap.FlgTipEnt} = 'I') "
                ' When no centre code is set, a cost centre login falls back to its own code and
                ' name. A typed code is first looked up. If the lookup leaves Tag empty, the
                ' login's code is used in its place.
                If CodCentroCusto.Tag = String.Empty Or CodCentroCusto.Tag = "" Then
                    If CodCentroCusto.Text <> String.Empty And CodCentroCusto.Text <> "" Then
                        CodCentroCusto.Tag = CodCentroCusto.Text
                        CarregarCentroCusto()
                        ' CarregarCentroCusto runs here because a typed value with no code has to
                        ' be resolved before the filter is built.
                        If CodCentroCusto.Tag = "" AndAlso Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                            CodCentroCusto.Tag = Principal.LoginEntidade.CodeText
                            CodCentroCusto.Text = Principal.LoginEntidade.ValueText
                        End If
                    ElseIf Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                        CodCentroCusto.Tag = Principal.LoginEntidade.CodeText
                        CodCentroCusto.Text = Principal.LoginEntidade.ValueText
                    End If
                Else
                    If CodCentroCusto.Text = String.Empty Or CodCentroCusto.Text = "" Then
                        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                            CodCentroCusto.Tag = Principal.LoginEntidade.CodeText
                            CodCentroCusto.Text = Principal.LoginEntidade.ValueText
                        Else
                            CodCentroCusto.Tag = CodCentroCusto.Text
                        End If
                    End If
                End If
                If CodCentroCusto.Tag <> String.Empty And CodCentroCusto.Tag <> "" Then
                    ' The centre matches its code exactly, or the LIKE pattern that ToChildTree
                    ' builds from the code followed by a dot. The print formula uses
                    ' ToChildTreePrint for the same purpose.
                    Condição = Condição & "AND (Cadap.CodCenCst = '" & Funções.FixString(CodCentroCusto.Tag) & "' OR Cadap.CodCenCst LIKE '" & Funções.FixString(CodCentroCusto.Tag & ".").ToChildTree & "') "
                    CondImprimir = CondImprimir & "AND ({Cadap.CodCenCst} = '" & Funções.FixString(CodCentroCusto.Tag) & "' OR {Cadap.CodCenCst} LIKE '" & Funções.FixString(CodCentroCusto.Tag & ".").ToChildTreePrint & "') "
                    If FiltroRegArtigos = "" Then
                        FiltroRegArtigos = Funções.LoadString("F0062") & " " & CodCentroCusto.Text
                    Else
                        FiltroRegArtigos = FiltroRegArtigos & Environment.NewLine & Funções.LoadString("F0062") & " " & CodCentroCusto.Text
                    End If
                End If
            End If

            'Procura por Cliente
            If CBCliente.Checked Then
                ' The customer type test opens the bracket when the cost centre is off. Otherwise
                ' it is joined to the cost centre part with OR.
                If CBCentroCusto.Checked = False Then
                    Condição = Condição & "(Cadap.FlgTipEnt = 'E') "
                    CondImprimir = CondImprimir & "({Cadap.FlgTipEnt} = 'E') "
                Else
                    Condição = Condição & "OR (Cadap.FlgTipEnt = 'E') "
                    CondImprimir = CondImprimir & "OR ({Cadap.FlgTipEnt} = 'E') "
                End If
                ' The customer code follows the same fallback rules as the cost centre, using a
                ' login bound to a customer.
                If CodCliente.Tag = String.Empty Or CodCliente.Tag = "" Then
                    If CodCliente.Text <> String.Empty And CodCliente.Text <> "" Then
                        CodCliente.Tag = CodCliente.Text
                        CarregarCliente()
                        If CodCliente.Tag = "" AndAlso Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                            CodCliente.Tag = Principal.LoginEntidade.CodeText
                            CodCliente.Text = Principal.LoginEntidade.ValueText
                        End If
                    ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                        CodCliente.Tag = Principal.LoginEntidade.CodeText
                        CodCliente.Text = Principal.LoginEntidade.ValueText
                    End If
                Else
                    If CodCliente.Text = String.Empty Or CodCliente.Text = "" Then
                        If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                            CodCliente.Tag = Principal.LoginEntidade.CodeText
                            CodCliente.Text = Principal.LoginEntidade.ValueText
                        Else
                            CodCliente.Tag = CodCliente.Text
                        End If
                    End If
                End If
                If CodCliente.Tag <> String.Empty And CodCliente.Tag <> "" Then
                    Condição = Condição & "AND (Cadap.CodCliNte = '" & Funções.FixString(CodCliente.Tag) & "') "
                    CondImprimir = CondImprimir & "AND ({Cadap.CodCliNte} = '" & Funções.FixString(CodCliente.Tag) & "') "
                    If FiltroRegArtigos = "" Then
                        FiltroRegArtigos = Funções.LoadString("F0063") & " " & CodCliente.Text
                    Else
                        FiltroRegArtigos = FiltroRegArtigos & Environment.NewLine & Funções.LoadString("F0063") & " " & CodCliente.Text
                    End If
                End If
            End If

            ' Closes the bracket opened above. It is added only when one of the two boxes is
            ' checked, so the brackets stay balanced.
            If CBCentroCusto.Checked Or CBCliente.Checked Then
                Condição &= ") "
                CondImprimir &= ") "
            End If
        End If

        'Procura por Rubrica
        If CodRubrica.Tag = String.Empty Or CodRubrica.Tag = "" Then
            If CodRubrica.Text <> String.Empty And CodRubrica.Text <> "" Then
                CodRubrica.Tag = CodRubrica.Text
            End If
        Else
            If CodRubrica.Text = String.Empty Or CodRubrica.Text = "" Then
                CodRubrica.Tag = CodRubrica.Text
            End If
        End If

        If CodRubrica.Tag <> String.Empty And CodRubrica.Tag <> "" Then
            ' A rubric matches its own code or the ToChildTree pattern built from the code plus a
            ' dot, the same as the cost centre. It applies whether or not the object list is on.
            Condição = Condição & "AND (Cadap.CodConta_ = '" & Funções.FixString(CodRubrica.Tag) & "' OR Cadap.CodConta_ LIKE '" & Funções.FixString(CodRubrica.Tag & ".").ToChildTree & "') "
            CondImprimir = CondImprimir & "AND ({Cadap.CodConta_} = '" & Funções.FixString(CodRubrica.Tag) & "' OR {Cadap.CodConta_} LIKE '" & Funções.FixString(CodRubrica.Tag & ".").ToChildTreePrint & "') "
            If FiltroRegArtigos = "" Then
                FiltroRegArtigos = Funções.LoadString("F0064") & " " & CodRubrica.Text
            Else
                FiltroRegArtigos = FiltroRegArtigos & Environment.NewLine & Funções.LoadString("F0064") & " " & CodRubrica.Text
            End If
        End If

        'Não há condição
        If FiltroRegArtigos = "" Then
            ' When no criterion produced text, a default summary depends on the mode. Any other
            ' Tag value leaves it empty.
            If Me.Tag = "RegArtigos" Then
                FiltroRegArtigos = Funções.LoadString("F0649")
            ElseIf Me.Tag = "SaidasArmazem" Then
                FiltroRegArtigos = Funções.LoadString("F2007")
            End If
        End If
        ' Setting OK closes the modal dialog. The caller then reads Condição, CondImprimir and
        ' FiltroRegArtigos.
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    ''' <summary>
    ''' The selector forms live on Principal and are reused, so every property is set again before
    ''' each show. The current code is preselected when there is one.
    ''' </summary>
    Sub SeleccionarArmazem()
        With Principal.SelArmazens
            .Parametrização = False
            .ValidarArmazem = True
            If CodArmazem.Tag <> "" Then
                .Item = CodArmazem.Tag
            End If
            ' ShowDialog blocks until the selector closes. Its DialogResult is then read from the
            ' same instance.
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                ' On OK, the first selected item's text becomes the code. CarregarArmazem then
                ' fills the description in the box.
                CodArmazem.Tag = .LVParam.SelectedItems(0).Text
                CarregarArmazem()
            End If
        End With
    End Sub

    ''' <summary>
    ''' The cost centre tree is opened in filter mode with a single selection allowed. The chosen
    ''' node's Tag holds the code.
    ''' </summary>
    Sub SeleccionarCentroCusto()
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
    ''' The materials selector is shared across the three levels. Nível 1 limits it to classes, and
    ''' the current class is preselected.
    ''' </summary>
    Sub SeleccionarClasse()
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

    Sub SeleccionarCliente()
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

    Sub SeleccionarFamilia()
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
                ' A family node's parent is its class, so both codes are taken from the tree. The
                ' subfamily is cleared because it may not belong to the new family.
                CodClasse.Tag = .TVParam.SelectedNode.Parent.Tag
                CodFamilia.Tag = .TVParam.SelectedNode.Tag
                CodSubFamilia.Tag = ""
                CarregarMestreArtigos()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Single-selection employee picker. It has no preselection, and the first selected item's text
    ''' becomes the code.
    ''' </summary>
    Sub SeleccionarFuncionario()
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
    ''' Single-selection object picker. The chosen code is loaded by CarregarObjecto, with login
    ''' scoping.
    ''' </summary>
    Sub SeleccionarObjecto()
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
    ''' Single-selection picker for the OT code. Its first selected item's text becomes the OT Tag.
    ''' </summary>
    Sub SeleccionarOT()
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

    ''' <summary>
    ''' Rubric tree in single-selection mode. The current code is preselected at level one, and the
    ''' chosen node's Tag becomes the code.
    ''' </summary>
    Sub SeleccionarRubrica()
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
    ''' Level 3 of the shared materials selector. Class, family and subfamily are all preselected
    ''' when they are known.
    ''' </summary>
    Sub SeleccionarSubFamilia()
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
                ' A subfamily node sits two levels below its class, so the grandparent, parent and
                ' node give the three codes in order.
                CodClasse.Tag = .TVParam.SelectedNode.Parent.Parent.Tag
                CodFamilia.Tag = .TVParam.SelectedNode.Parent.Tag
                CodSubFamilia.Tag = .TVParam.SelectedNode.Tag
                CarregarMestreArtigos()
            End If
        End With
    End Sub


End Class
