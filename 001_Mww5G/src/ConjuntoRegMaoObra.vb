' A modal filter dialog that turns date bounds, typed or looked-up codes and two entity checkboxes
' into three public strings: an SQL condition fragment, the same condition in brace-field report
' syntax, and a readable summary. Each code TextBox keeps its confirmed code in Tag and a display
' text in Text. The TextChanged, KeyPress and LostFocus handlers keep the two in step, and the
' Carregar methods resolve a Tag through the ObsaRen loaders into a cached record, then write it
' back. The Seleccionar methods open lookup forms from Principal and send the chosen code down the
' same Carregar path. ProcurarRegistos, reached from the search button or Enter, validates the
' dates, resolves any pending Tag/Text pair, builds the strings and closes with OK; Escape closes
' with Cancel.
Imports Mww5G.Principal

Public Class ConjuntoRegMaoObra
    ''' <summary>
    ''' Helper instances whose Produto is copied from the imported Produto value in the constructor,
    ''' on Load and on LimparFiltro, so resource strings and record loads follow the value current
    ''' at each of those points.
    ''' </summary>
    Dim Funções As New ObsaRen.Functions
    Dim Parametros As New ObsaRen.Parametros
    Dim Propriedades As New ObsaRen.Properties

    ''' <summary>
    ''' Cached records, one per lookup box; RegTipoManut and RegTipoTrabalho both serve the single
    ''' CodTipoTrabalho box. Each Carregar method reloads its record only when the record's code is
    ''' empty or differs from the box's Tag, then copies the record back into the box.
    ''' </summary>
    Dim RegCentroCusto As New ObsaRen.Parametros.CentroCusto
    Dim RegCliente As ObsaRen.Functions.Cliente
    Dim RegEspecialidade As ObsaRen.Functions.Especialidade
    Dim RegFuncionario As New ObsaRen.Parametros.Funcionario
    Dim RegObjecto As ObsaRen.Functions.Objecto
    Dim RegOT As ObsaRen.Functions.OT1
    Dim RegRubrica As New ObsaRen.Parametros.Rubrica
    Dim RegTipoManut As New ObsaRen.Parametros.TipoManut
    Dim RegTipoTrabalho As New ObsaRen.Parametros.TipoTrabalho

    ''' <summary>
    ''' Output of ProcurarRegistos, read after the form returns OK: a chain of clauses over Cadap
    ''' and TipTrabalho columns, each top-level clause starting with AND, so it is appended after an
    ''' existing condition.
    ''' </summary>
    Public Condicao As String = String.Empty
    ''' <summary>
    ''' Same conditions as Condicao in report-formula form, fields written as {Table.Field} and
    ''' dates formatted by FImpData instead of FData.
    ''' </summary>
    Public CondImprimir As String = String.Empty
    ''' <summary>
    ''' Readable summary built alongside the conditions: a resource label plus the shown value per
    ''' line, lines joined by Environment.NewLine, with both dates sharing the first line.
    ''' </summary>
    Public FiltroRegHH As String = String.Empty 'Filtro para as listagens de reforço

    Public Sub New()

        ' Esta chamada é exigida pelo Windows Form Designer.
        InitializeComponent()

        ' Adicione qualquer inicialização depois da chamada InitializeComponent().
        Funções.Produto = Produto
        ' Produto must reach the helpers before anything loads strings or records through them.
        Parametros.Produto = Produto
        Propriedades.Produto = Produto

        ' TipoTrabalho.Tag decides which table the CodTipoTrabalho box refers to: TipoTrab loads
        ' RegTipoTrabalho and filters TipTrabalho.CodTipTrb, TipoManut loads RegTipoManut and
        ' filters TipTrabalho.CodTipMan. Inside this class only SeleccionarTipoTrabalho changes it
        ' after this.
        TipoTrabalho.Tag = "TipoTrab" 'By default

    End Sub

    Private Sub ConjuntoMaoObra_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        ' Cancel leaves Condicao, CondImprimir and FiltroRegHH as the last successful search set
        ' them, since only ProcurarRegistos writes them.
        If e.KeyCode = Keys.Escape Then Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub ConjuntoMaoObra_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' Repeats the constructor's assignment so the helpers use the Produto value current when
        ' the form loads; the Produto tests below read the same value.
        Funções.Produto = Produto
        Parametros.Produto = Produto
        Propriedades.Produto = Produto

        With Funções
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Filtro)
            Me.Text = .LoadString("F0652")

            Me.LimparFiltro.Text = .LoadString("F0002") 'Limpar Filtro
            Me.Procurar.Text = .LoadString("F0003")

            Me.GBRegisto.Text = .LoadString("F0112")
            Me.LBDE.Text = .LoadString("F0006") & ":"
            Me.LBA.Text = .LoadString("F0007") & ":"
            Me.LBData.Text = .LoadString("F0104") & ":"
            Me.Funcionario.Text = .LoadString("F0122")
            Me.Especialidade.Text = .LoadString("F0273")
            ' The caption follows the table currently selected through TipoTrabalho.Tag; a Tag
            ' with any other value leaves the designer text.
            If TipoTrabalho.Tag = "TipoTrab" Then
                Me.TipoTrabalho.Text = .LoadString("F1296")
            ElseIf TipoTrabalho.Tag = "TipoManut" Then
                Me.TipoTrabalho.Text = .LoadString("F2893")
            End If

            Me.GBImputacao.Text = .LoadString("F0049")
            ' Two Produto codes switch the listing checkbox and the object caption to other
            ' resource keys; ProcurarRegistos makes the same switch for the object summary line.
            Me.CBListagem.Text = .LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1522", "F1084"))
            Me.OT.Text = .LoadString("F0050")
            Me.Objecto.Text = .LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051"))
            Me.CentroCusto.Text = .LoadString("F0052")
            Me.Cliente.Text = .LoadString("F0053")
            Me.Rubrica.Text = .LoadString("F0054")
        End With

        ' With CBListagem unticked, the CentroCusto and Cliente pickers follow their own
        ' checkboxes; otherwise this block leaves them as they are.
        If Not CBListagem.Checked Then
            CentroCusto.Enabled = CBCentroCusto.Checked
            CodCentroCusto.Enabled = CBCentroCusto.Checked
            Cliente.Enabled = CBCliente.Checked
            CodCliente.Enabled = CBCliente.Checked
        End If

    End Sub

    ''' <summary>
    ''' Picker caption and code box are usable only while the box is ticked; ProcurarRegistos adds
    ''' the CentroCusto side only when it is ticked as well.
    ''' </summary>
    Private Sub CBCentroCusto_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBCentroCusto.CheckedChanged
        CentroCusto.Enabled = CBCentroCusto.Checked
        CodCentroCusto.Enabled = CBCentroCusto.Checked
    End Sub

    Private Sub CBCliente_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBCliente.CheckedChanged
        Cliente.Enabled = CBCliente.Checked
        CodCliente.Enabled = CBCliente.Checked
    End Sub

    ''' <summary>
    ''' Ticking CBListagem makes the listing condition replace the OT, Objecto, CentroCusto and
    ''' Cliente filters, so those controls are disabled; unticking restores each picker to the state
    ''' of its checkbox.
    ''' </summary>
    Private Sub CBListagem_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBListagem.CheckedChanged
        OT.Enabled = Not CBListagem.Checked
        CodOT.Enabled = Not CBListagem.Checked
        Objecto.Enabled = Not CBListagem.Checked
        CodObjecto.Enabled = Not CBListagem.Checked
        ' A login bound to an entity (non-empty LoginEntidade.CodeText) keeps both entity
        ' checkboxes disabled, so such a user cannot untick the restriction that LimparFiltro
        ' sets.
        CBCentroCusto.Enabled = LoginEntidade.CodeText = "" AndAlso Not CBListagem.Checked 'Se for utilizador de cliente
        CentroCusto.Enabled = Not CBListagem.Checked AndAlso CBCentroCusto.Checked 'Se for utilizador de cliente
        CodCentroCusto.Enabled = Not CBListagem.Checked AndAlso CBCentroCusto.Checked 'Se for utilizador de cliente
        CBCliente.Enabled = LoginEntidade.CodeText = "" AndAlso Not CBListagem.Checked 'Se for utilizador de cliente
        Cliente.Enabled = Not CBListagem.Checked AndAlso CBCliente.Checked 'Se for utilizador de cliente
        CodCliente.Enabled = Not CBListagem.Checked AndAlso CBCliente.Checked 'Se for utilizador de cliente
    End Sub

    ''' <summary>
    ''' Enter on any of these checkboxes runs the search at once, as it does in the code boxes and
    ''' date pickers.
    ''' </summary>
    Private Sub CBListagem_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CBListagem.KeyDown, CBCliente.KeyDown, CBCentroCusto.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        End If
    End Sub

    ''' <summary>
    ''' Opens the lookup, then focuses the code box so its text is selected by the shared GotFocus
    ''' handler; leaving the box later runs its LostFocus resolution again.
    ''' </summary>
    Private Sub CentroCusto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CentroCusto.Click
        SeleccionarCentroCusto()
        CodCentroCusto.Focus()
    End Sub

    Private Sub Cliente_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cliente.Click
        SeleccionarCliente()
        CodCliente.Focus()
    End Sub

    ''' <summary>
    ''' Shared by every code box: selecting the whole text on focus makes typing replace the shown
    ''' description instead of being inserted into it.
    ''' </summary>
    Private Sub CodCentroCusto_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodFuncionario.GotFocus, CodEspecialidade.GotFocus, CodTipoTrabalho.GotFocus, CodCliente.GotFocus, CodCentroCusto.GotFocus, CodObjecto.GotFocus, CodOT.GotFocus, CodRubrica.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Enter searches with whatever is in the box, resolved inside ProcurarRegistos; F4 opens the
    ''' same lookup as clicking the caption.
    ''' </summary>
    Private Sub CodCentroCusto_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodCentroCusto.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarCentroCusto()
        End If
    End Sub

    Private Sub CodCentroCusto_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles CodCentroCusto.KeyPress
        ' A dot starts a longer code, so the old Tag is dropped. Without this, inserting .02 right
        ' after a shown 01 prefix leaves text that still starts with 01, TextChanged keeps Tag 01,
        ' and LostFocus would reload 01 instead of looking up the typed code.
        If e.KeyChar = "." Then CodCentroCusto.Tag = ""
    End Sub

    Private Sub CodCentroCusto_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodCentroCusto.LostFocus
        ' Turns the text into the code to load: empty text clears the code; a Tag the text still
        ' starts with is kept, so an untouched loaded text reloads the same record; otherwise the
        ' typed text itself becomes the code.
        If CodCentroCusto.Text = "" Then
            CodCentroCusto.Tag = ""
        Else
            If CodCentroCusto.Tag <> "" Then
                If Not CodCentroCusto.Text.StartsWith(CodCentroCusto.Tag) Then
                    CodCentroCusto.Tag = CodCentroCusto.Text
                Else
                End If
            Else
                CodCentroCusto.Tag = CodCentroCusto.Text
            End If
        End If
        ' CarregarCentroCusto then replaces Tag and Text with what RegCentroCusto holds after the
        ' load, so the box always ends showing the record rather than the raw typing.
        CarregarCentroCusto()
    End Sub

    Private Sub CodCentroCusto_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CodFuncionario.TextChanged, CodEspecialidade.TextChanged, CodTipoTrabalho.TextChanged, CodCliente.TextChanged, CodCentroCusto.TextChanged, CodObjecto.TextChanged, CodOT.TextChanged, CodRubrica.TextChanged
        With CType(sender, TextBox)
            ' A Tag still set to Nothing is skipped, since String.StartsWith throws on a null
            ' argument.
            If .Tag IsNot Nothing Then
                ' Once the text no longer begins with the stored code, the code is dropped so
                ' LostFocus and ProcurarRegistos treat the text as new input. Example: Tag 07 with
                ' text 07 X; editing it to 08 X clears the Tag.
                If Not .Text.StartsWith(.Tag) Then .Tag = ""
            End If
        End With
    End Sub


    ''' <summary>
    ''' Same Enter and F4 keys as the CentroCusto box, with the Cliente lookup.
    ''' </summary>
    Private Sub CodCliente_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodCliente.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarCliente()
        End If
    End Sub

    ''' <summary>
    ''' Same Tag rule as CodCentroCusto_LostFocus, then loads into RegCliente.
    ''' </summary>
    Private Sub CodCliente_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodCliente.LostFocus
        If CodCliente.Text = "" Then
            CodCliente.Tag = ""
        Else
            If CodCliente.Tag <> "" Then
                If Not CodCliente.Text.StartsWith(CodCliente.Tag) Then
                    CodCliente.Tag = CodCliente.Text
                Else
                End If
            Else
                CodCliente.Tag = CodCliente.Text
            End If
        End If
        CarregarCliente()
    End Sub

    Private Sub CodEspecialidade_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodEspecialidade.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarEspecialidade()
        End If
    End Sub

    ''' <summary>
    ''' Same dot rule as CodCentroCusto_KeyPress; it exists only on the three boxes whose filter
    ''' also uses a ToChildTree LIKE pattern.
    ''' </summary>
    Private Sub CodEspecialidade_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles CodEspecialidade.KeyPress
        If e.KeyChar = "." Then CodEspecialidade.Tag = ""
    End Sub

    ''' <summary>
    ''' Same Tag rule as CodCentroCusto_LostFocus, then loads into RegEspecialidade.
    ''' </summary>
    Private Sub CodEspecialidade_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodEspecialidade.LostFocus
        If CodEspecialidade.Text = "" Then
            CodEspecialidade.Tag = ""
        Else
            If CodEspecialidade.Tag <> "" Then
                If Not CodEspecialidade.Text.StartsWith(CodEspecialidade.Tag) Then
                    CodEspecialidade.Tag = CodEspecialidade.Text
                Else
                End If
            Else
                CodEspecialidade.Tag = CodEspecialidade.Text
            End If
        End If
        CarregarEspecialidade()
    End Sub

    Private Sub CodFuncionario_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodFuncionario.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarFuncionario()
        End If
    End Sub

    ''' <summary>
    ''' Same Tag rule as CodCentroCusto_LostFocus, then loads into RegFuncionario.
    ''' </summary>
    Private Sub CodFuncionario_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodFuncionario.LostFocus
        If CodFuncionario.Text = "" Then
            CodFuncionario.Tag = ""
        Else
            If CodFuncionario.Tag <> "" Then
                If Not CodFuncionario.Text.StartsWith(CodFuncionario.Tag) Then
                    CodFuncionario.Tag = CodFuncionario.Text
                Else
                End If
            Else
                CodFuncionario.Tag = CodFuncionario.Text
            End If
        End If
        CarregarFuncionario()
    End Sub

    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarObjecto()
        End If
    End Sub

    ''' <summary>
    ''' Same Tag rule as CodCentroCusto_LostFocus, then loads into RegObjecto.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodObjecto.LostFocus
        If CodObjecto.Text = "" Then
            CodObjecto.Tag = ""
        Else
            If CodObjecto.Tag <> "" Then
                If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then
                    CodObjecto.Tag = CodObjecto.Text
                Else
                End If
            Else
                CodObjecto.Tag = CodObjecto.Text
            End If
        End If
        CarregarObjecto()
    End Sub

    Private Sub CodOT_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodOT.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarOT()
        End If
    End Sub

    ''' <summary>
    ''' Same Tag rule as CodCentroCusto_LostFocus, then loads into RegOT.
    ''' </summary>
    Private Sub CodOT_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodOT.LostFocus
        If CodOT.Text = "" Then
            CodOT.Tag = ""
        Else
            If CodOT.Tag <> "" Then
                If Not CodOT.Text.StartsWith(CodOT.Tag) Then
                    CodOT.Tag = CodOT.Text
                Else
                End If
            Else
                CodOT.Tag = CodOT.Text
            End If
        End If
        CarregarOT()
    End Sub

    Private Sub CodRubrica_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodRubrica.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarRubrica()
        End If
    End Sub

    Private Sub CodRubrica_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles CodRubrica.KeyPress
        If e.KeyChar = "." Then CodRubrica.Tag = ""
    End Sub

    ''' <summary>
    ''' Same Tag rule as CodCentroCusto_LostFocus, then loads into RegRubrica.
    ''' </summary>
    Private Sub CodRubrica_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodRubrica.LostFocus
        If CodRubrica.Text = "" Then
            CodRubrica.Tag = ""
        Else
            If CodRubrica.Tag <> "" Then
                If Not CodRubrica.Text.StartsWith(CodRubrica.Tag) Then
                    CodRubrica.Tag = CodRubrica.Text
                Else
                End If
            Else
                CodRubrica.Tag = CodRubrica.Text
            End If
        End If
        CarregarRubrica()
    End Sub

    Private Sub CodTipoTrabalho_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodTipoTrabalho.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarTipoTrabalho()
        End If
    End Sub

    ''' <summary>
    ''' Same Tag rule as CodCentroCusto_LostFocus; only the loader differs, chosen below.
    ''' </summary>
    Private Sub CodTipoTrabalho_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodTipoTrabalho.LostFocus
        If CodTipoTrabalho.Text = "" Then
            CodTipoTrabalho.Tag = ""
        Else
            If CodTipoTrabalho.Tag <> "" Then
                If Not CodTipoTrabalho.Text.StartsWith(CodTipoTrabalho.Tag) Then
                    CodTipoTrabalho.Tag = CodTipoTrabalho.Text
                Else
                End If
            Else
                CodTipoTrabalho.Tag = CodTipoTrabalho.Text
            End If
        End If
        ' One box serves two tables, so TipoTrabalho.Tag picks which loader resolves the code; a
        ' Tag with any other value loads nothing and the box keeps the raw text as its code.
        If TipoTrabalho.Tag = "TipoManut" Then
            CarregarTipoManutencao()
        ElseIf TipoTrabalho.Tag = "TipoTrab" Then
            CarregarTipoTrabalho()
        End If
    End Sub

    ''' <summary>
    ''' Enter in either date picker runs the search; the dates are validated there, not here.
    ''' </summary>
    Private Sub DataFim_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DataFim.KeyDown, DataInicio.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        End If
    End Sub

    Private Sub Especialidade_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Especialidade.Click
        SeleccionarEspecialidade()
        CodEspecialidade.Focus()
    End Sub

    Private Sub Funcionario_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Funcionario.Click
        SeleccionarFuncionario()
        CodFuncionario.Focus()
    End Sub

    Private Sub LimparFiltro_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LimparFiltro.Click

        ' Refreshes Produto as Load does, because CarregarCentroCusto and CarregarCliente may run
        ' further down.
        Funções.Produto = Produto
        Parametros.Produto = Produto
        Propriedades.Produto = Produto

        ' An empty DateValue means no bound on that side in ProcurarRegistos.
        DataInicio.DateValue = ""
        DataFim.DateValue = ""
        CodFuncionario.Tag = ""
        CodFuncionario.Text = ""
        CodEspecialidade.Tag = ""
        CodEspecialidade.Text = ""
        ' Emptying the cached type records makes the next load of either reload from its table
        ' even for the same code; the other Reg records keep their cached contents.
        RegTipoManut.CodTipoManut = ""
        RegTipoManut.DscTipoManut = ""
        RegTipoManut.Texto = ""
        RegTipoTrabalho.CodTipoTrabalho = ""
        RegTipoTrabalho.DscTipoTrabalho = ""
        RegTipoTrabalho.Texto = ""
        CodTipoTrabalho.Tag = ""
        CodTipoTrabalho.Text = ""

        ' If it was ticked, unticking fires CBListagem_CheckedChanged and re-enables the OT,
        ' Objecto and entity controls before they are reset below.
        CBListagem.Checked = False

        CodOT.Tag = ""
        CodOT.Text = ""
        CodObjecto.Tag = ""
        CodObjecto.Text = ""

        'Para utilizadores de centros de custo
        If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
            CBCentroCusto.Checked = True
            CodCentroCusto.Tag = LoginEntidade.CodeText
            CarregarCentroCusto()
        Else
            CBCentroCusto.Checked = False
            ' The colour is reset because CarregarCentroCusto may have greyed the box for an
            ' inactive centre.
            CodCentroCusto.ForeColor = SystemColors.WindowText
            CodCentroCusto.Tag = ""
            CodCentroCusto.Text = ""
        End If

        'Para utilizadores de cliente
        If LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
            CBCliente.Checked = True
            CodCliente.Tag = LoginEntidade.CodeText
            CarregarCliente()
        Else
            CBCliente.Checked = False
            CodCliente.Tag = ""
            CodCliente.Text = ""
        End If

        ' TipoTrabalho.Tag is not reset, so the type box keeps pointing at the last selected table
        ' after clearing.
        CodRubrica.Tag = ""
        CodRubrica.Text = ""

    End Sub

    Private Sub Procurar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Procurar.Click
        ProcurarRegistos()
    End Sub

    Private Sub Objecto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Objecto.Click
        SeleccionarObjecto()
        CodObjecto.Focus()
    End Sub

    Private Sub OT_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OT.Click
        SeleccionarOT()
        CodOT.Focus()
    End Sub

    Private Sub Rubrica_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Rubrica.Click
        SeleccionarRubrica()
        CodRubrica.Focus()
    End Sub

    Private Sub TipoTrabalho_Click(sender As Object, e As EventArgs) Handles TipoTrabalho.Click
        SeleccionarTipoTrabalho()
        CodTipoTrabalho.Focus()
    End Sub

    ''' <summary>
    ''' Carrega o registo da tabela 
    ''' Centros de Custo (CenCusto)
    ''' no objecto global RegCentroCusto e
    ''' mostra na TextBox CodCentroCusto
    ''' </summary>
    Public Sub CarregarCentroCusto()
        ' A cached record holding the same code is shown again without calling the loader.
        With RegCentroCusto
            If String.IsNullOrEmpty(.CodCenCusto) OrElse
               .CodCenCusto <> CodCentroCusto.Tag Then
                .CodCenCusto = CodCentroCusto.Tag
                ' A login bound to an entity passes its code to the loader; otherwise the current
                ' Utilizador is passed instead.
                If LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarCentroCusto(RegCentroCusto, LoginEntidade.CodeText)
                Else
                    Parametros.CarregarCentroCusto(RegCentroCusto, Utilizador)
                End If
            End If
            ' Inactive centres show in grey; the colour is set on every call, cached or not.
            CodCentroCusto.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
            ' The Tag is rewritten from the record, so whatever code the loader leaves in
            ' RegCentroCusto is the code ProcurarRegistos filters on.
            CodCentroCusto.Tag = .CodCenCusto
            CodCentroCusto.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Carrega o registo da tabela 
    ''' Clientes (Cliente)
    ''' no objecto global RegCliente e
    ''' mostra na TextBox CodCliente
    ''' </summary>
    Public Sub CarregarCliente()
        ' Same caching and login rule as CarregarCentroCusto, through Funções instead of
        ' Parametros; the colour is not touched for clients.
        With RegCliente
            If String.IsNullOrEmpty(.CodCliente) OrElse
               .CodCliente <> CodCliente.Tag Then
                .CodCliente = CodCliente.Tag
                If LoginEntidade.CodeText <> "" Then
                    Funções.CarregarCliente(RegCliente, LoginEntidade.CodeText)
                Else
                    Funções.CarregarCliente(RegCliente, Utilizador)
                End If
            End If
            CodCliente.Tag = .CodCliente
            CodCliente.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Carrega o registo da tabela 
    ''' Especialidades (Especialidade)
    ''' no objecto global RegEspecialidade e
    ''' mostra na TextBox CodEspecialidade
    ''' </summary>
    Public Sub CarregarEspecialidade()
        ' The loader receives only the record; no login code or Utilizador is passed for this
        ' table.
        With RegEspecialidade
            If String.IsNullOrEmpty(.CodEspecialidade) OrElse
               .CodEspecialidade <> CodEspecialidade.Tag Then
                .CodEspecialidade = CodEspecialidade.Tag
                Funções.CarregarEspecialidade(RegEspecialidade)
            End If
            CodEspecialidade.Tag = .CodEspecialidade
            CodEspecialidade.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Carrega o registo da tabela 
    ''' Funcionario (Funcionario)
    ''' no objecto global RegFuncionario e
    ''' mostra na TextBox CodFuncionario
    ''' </summary>
    Public Sub CarregarFuncionario()
        With RegFuncionario
            If String.IsNullOrEmpty(.CodFuncionario) OrElse
               .CodFuncionario <> CodFuncionario.Tag Then
                .CodFuncionario = CodFuncionario.Tag
                If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarFuncionario(RegFuncionario, "I", LoginEntidade.CodeText)
                ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarFuncionario(RegFuncionario, "E", LoginEntidade.CodeText)
                Else
                    Parametros.CarregarFuncionario(RegFuncionario, Utilizador)
                End If
            End If
            CodFuncionario.Tag = .CodFuncionario
            CodFuncionario.Text = .Texto.ToUpper
            ' Grey marks an inactive record only under three Produto codes; with any other Produto
            ' the box stays WindowText even when Inactivo is set.
            CodFuncionario.ForeColor = If(.Inactivo And (Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW"),
                                          Color.Gray,
                                          SystemColors.WindowText)
        End With
    End Sub

    ''' <summary>
    ''' Carrega o registo da tabela 
    ''' Objectos (Objecto)
    ''' no objecto global RegObjecto e
    ''' mostra na TextBox CodObjecto
    ''' </summary>
    Public Sub CarregarObjecto()
        ' Same login branching as CarregarFuncionario, through Funções.
        With RegObjecto
            If String.IsNullOrEmpty(.CodObjecto) OrElse
               .CodObjecto <> CodObjecto.Tag Then
                .CodObjecto = CodObjecto.Tag
                If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "I", LoginEntidade.CodeText)
                ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "E", LoginEntidade.CodeText)
                Else
                    Funções.CarregarObjecto(RegObjecto, Utilizador)
                End If
            End If
            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            ' This record exposes Activo instead of Inactivo, so the test is inverted: WindowText
            ' when active, grey otherwise.
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
        End With
    End Sub

    ''' <summary>
    ''' Carrega o registo da tabela 
    ''' Ordens de Trabalho (OT)
    ''' no objecto global RegOT e
    ''' mostra na TextBox CodOT
    ''' </summary>
    Public Sub CarregarOT()
        ' Same caching and login branching as CarregarObjecto; no colour is set.
        With RegOT
            If String.IsNullOrEmpty(.CodOT) OrElse
               .CodOT <> CodOT.Tag Then
                .CodOT = CodOT.Tag
                If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                    Funções.CarregarOT(RegOT, "I", LoginEntidade.CodeText)
                ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                    Funções.CarregarOT(RegOT, "E", LoginEntidade.CodeText)
                Else
                    Funções.CarregarOT(RegOT, Utilizador)
                End If
            End If
            CodOT.Tag = .CodOT
            CodOT.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Carrega o registo da tabela 
    ''' Rubricas (Conta)
    ''' no objecto global RegRubrica e
    ''' mostra na TextBox CodRubrica
    ''' </summary>
    Public Sub CarregarRubrica()
        With RegRubrica
            If String.IsNullOrEmpty(.CodRubrica) OrElse
               .CodRubrica <> CodRubrica.Tag Then
                .CodRubrica = CodRubrica.Tag
                ' The loader receives the record and True, with no login or Utilizador value.
                Parametros.CarregarRubrica(RegRubrica, True)
            End If
            CodRubrica.Tag = .CodRubrica
            CodRubrica.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Carrega o registo da tabela 
    ''' Tipos de Manutenção (TipManut)
    ''' no objecto global RegTipoManut e
    ''' mostra na TextBox CodTipoTrabalho
    ''' </summary>
    Public Sub CarregarTipoManutencao()
        ' Reads the shared CodTipoTrabalho box into RegTipoManut; callers pick this method or
        ' CarregarTipoTrabalho from TipoTrabalho.Tag.
        With RegTipoManut
            If String.IsNullOrEmpty(.CodTipoManut) OrElse
               .CodTipoManut <> CodTipoTrabalho.Tag Then
                .CodTipoManut = CodTipoTrabalho.Tag
                Parametros.CarregarTipoManutencao(RegTipoManut)
            End If
            CodTipoTrabalho.Tag = .CodTipoManut
            CodTipoTrabalho.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Carrega o registo da tabela 
    ''' Tipo de Trabalho (TipTrb)
    ''' no objecto global RegTipoTrabalho e
    ''' mostra na TextBox CodTipoTrabalho
    ''' </summary>
    Public Sub CarregarTipoTrabalho()
        ' Twin of CarregarTipoManutencao for the TipoTrab table, writing back into the same box.
        With RegTipoTrabalho
            If String.IsNullOrEmpty(.CodTipoTrabalho) OrElse
               .CodTipoTrabalho <> CodTipoTrabalho.Tag Then
                .CodTipoTrabalho = CodTipoTrabalho.Tag
                Parametros.CarregarTipoTrabalho(RegTipoTrabalho)
            End If
            CodTipoTrabalho.Tag = .CodTipoTrabalho
            CodTipoTrabalho.Text = .Texto.ToUpper
        End With
    End Sub

    Public Sub ProcurarRegistos()

        ' Checks run in order and stop at the first failure, focusing the picker concerned and
        ' leaving the form open with the previous outputs untouched: invalid start date, invalid
        ' end date, then start after end.
        If Not String.IsNullOrEmpty(DataInicio.DateValue) And Not IsDate(DataInicio.DateValue) Then
            MsgBox(Funções.LoadString("F0019"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataInicio.Focus()
        ElseIf Not String.IsNullOrEmpty(DataFim.DateValue) And Not IsDate(DataFim.DateValue) Then
            MsgBox(Funções.LoadString("F0021"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataFim.Focus()
        ElseIf Not String.IsNullOrEmpty(DataInicio.DateValue) AndAlso Not String.IsNullOrEmpty(DataFim.DateValue) AndAlso CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
            MsgBox(Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataFim.Focus()
        Else
            ' All three outputs are rebuilt from nothing on every successful search, so no clause
            ' from a previous search carries over.
            Condicao = ""
            CondImprimir = ""
            FiltroRegHH = ""

            If DataInicio.DateValue <> String.Empty Then
                ' The start bound is inclusive; FData formats the date for the SQL string and
                ' FImpData for the report formula.
                Condicao = "AND Cadap.DatAptReg >= " & Funções.FData(DataInicio.DateValue) & " "
                CondImprimir = "AND {Cadap.DatAptReg} >= " & Funções.FImpData(DataInicio.DateValue) & " "
                FiltroRegHH = Funções.LoadString("F0023") & " " & DataInicio.DateValue
            End If

            If Not (DataFim.DateValue = String.Empty) Then
                ' The end date passes through DiaCompleto before formatting, so the upper bound is
                ' whatever that helper returns for the chosen day rather than the bare date.
                Condicao = Condicao & "AND Cadap.DatAptReg <= " & Funções.FData(Funções.DiaCompleto(DataFim.DateValue)) & " "
                CondImprimir = CondImprimir & "AND {Cadap.DatAptReg} <= " & Funções.FImpData(Funções.DiaCompleto(DataFim.DateValue)) & " "
                ' The end label uses one resource key when a start date exists and another when it
                ' does not, and is added with a space, so both dates share one summary line.
                FiltroRegHH = FiltroRegHH & " " & Funções.LoadString(If(DataInicio.DateValue <> String.Empty, "F0025", "F0024")) & " " & DataFim.DateValue
            End If

            ' Resolves a box whose LostFocus has not run, such as after Enter inside it: typed
            ' text without a Tag becomes the code and is loaded, and emptied text with an old Tag
            ' sends an empty code through the loader.
            If CodFuncionario.Tag = String.Empty And CodFuncionario.Text <> String.Empty Then
                CodFuncionario.Tag = CodFuncionario.Text
                CarregarFuncionario()
            ElseIf CodFuncionario.Tag <> String.Empty And CodFuncionario.Text = String.Empty Then
                CodFuncionario.Tag = CodFuncionario.Text
                CarregarFuncionario()
            End If

            ' Only a non-empty code adds a clause; every code passes through FixString before it
            ' is quoted.
            If CodFuncionario.Tag <> String.Empty Then
                Condicao = Condicao & "AND Cadap.CodFunCnr = '" & Funções.FixString(CodFuncionario.Tag) & "' "
                CondImprimir = CondImprimir & "AND {Cadap.CodFunCnr} = '" & Funções.FixString(CodFuncionario.Tag) & "' "
                ' The summary shows the box text, the record text in upper case, while both
                ' conditions use the Tag.
                FiltroRegHH = FiltroRegHH & If(FiltroRegHH <> "", Environment.NewLine, "") & Funções.LoadString("F0653") & " " & CodFuncionario.Text
            End If

            If CodEspecialidade.Tag = String.Empty And CodEspecialidade.Text <> String.Empty Then
                CodEspecialidade.Tag = CodEspecialidade.Text
                CarregarEspecialidade()
            ElseIf CodEspecialidade.Tag <> String.Empty And CodEspecialidade.Text = String.Empty Then
                CodEspecialidade.Tag = CodEspecialidade.Text
                CarregarEspecialidade()
            End If

            If CodEspecialidade.Tag <> String.Empty Then
                ' Matches the code itself or whatever the LIKE pattern that ToChildTree builds
                ' from the code plus a dot matches; ToChildTreePrint builds the report form, and
                ' doubled braces in the interpolated string emit literal braces.
                Condicao = Condicao & $"AND (Cadap.CodEspCld = '{Funções.FixString(CodEspecialidade.Tag)}' OR Cadap.CodEspCld LIKE '{Funções.FixString(CodEspecialidade.Tag & ".").ToChildTree}') "
                CondImprimir = CondImprimir & $"AND ({{Cadap.CodEspCld}} = '{Funções.FixString(CodEspecialidade.Tag)}' OR {{Cadap.CodEspCld}} LIKE '{Funções.FixString(CodEspecialidade.Tag & ".").ToChildTreePrint}') "

                FiltroRegHH = FiltroRegHH & If(FiltroRegHH <> "", Environment.NewLine, "") & Funções.LoadString("F0654") & " " & CodEspecialidade.Text
            End If

            ' Same resolution as the Funcionario box, with TipoTrabalho.Tag choosing the loader.
            If CodTipoTrabalho.Tag = String.Empty And CodTipoTrabalho.Text <> String.Empty Then
                CodTipoTrabalho.Tag = CodTipoTrabalho.Text
                If TipoTrabalho.Tag = "TipoManut" Then
                    CarregarTipoManutencao()
                ElseIf TipoTrabalho.Tag = "TipoTrab" Then
                    CarregarTipoTrabalho()
                End If
            ElseIf CodTipoTrabalho.Tag <> String.Empty And CodTipoTrabalho.Text = String.Empty Then
                CodTipoTrabalho.Tag = CodTipoTrabalho.Text
                If TipoTrabalho.Tag = "TipoManut" Then
                    CarregarTipoManutencao()
                ElseIf TipoTrabalho.Tag = "TipoTrab" Then
                    CarregarTipoTrabalho()
                End If
            End If

            ' TipoTrabalho.Tag picks the column and summary label; a Tag with any other value adds
            ' no clause even with a code present.
            If CodTipoTrabalho.Tag <> String.Empty Then
                If TipoTrabalho.Tag = "TipoManut" Then
                    Condicao = Condicao & "AND TipTrabalho.CodTipMan = '" & Funções.FixString(CodTipoTrabalho.Tag) & "' "
                    CondImprimir = CondImprimir & "AND {TipTrabalho.CodTipMan} = '" & Funções.FixString(CodTipoTrabalho.Tag) & "' "
                    FiltroRegHH = FiltroRegHH & If(FiltroRegHH <> "", Environment.NewLine, "") & Funções.LoadString("F1091") & " " & CodTipoTrabalho.Text
                ElseIf TipoTrabalho.Tag = "TipoTrab" Then
                    Condicao = Condicao & "AND TipTrabalho.CodTipTrb = '" & Funções.FixString(CodTipoTrabalho.Tag) & "' "
                    CondImprimir = CondImprimir & "AND {TipTrabalho.CodTipTrb} = '" & Funções.FixString(CodTipoTrabalho.Tag) & "' "
                    FiltroRegHH = FiltroRegHH & If(FiltroRegHH <> "", Environment.NewLine, "") & Funções.LoadString("F0640") & " " & CodTipoTrabalho.Text
                End If
            End If

            ' With the listing ticked, the object restriction comes from CondiçãoObjecto and its
            ' print and summary counterparts, appended as they stand; an empty CondiçãoObjecto
            ' adds nothing.
            If CBListagem.Checked AndAlso CondiçãoObjecto <> "" Then
                ' Everything from the first FROM is reused as a subquery, so the text must contain
                ' FROM in upper case. Example: SELECT x FROM Objectos WHERE y becomes AND
                ' Cadap.CodObjeto IN (SELECT Objectos.CodObjeto FROM Objectos WHERE y).
                Condicao = Condicao & "AND Cadap.CodObjeto IN (SELECT Objectos.CodObjeto " & CondiçãoObjecto.Substring(CondiçãoObjecto.IndexOf("FROM")) & ") "
                CondImprimir = CondImprimir & CondiçãoImpObjecto & " "
                FiltroRegHH = FiltroRegHH & If(FiltroRegHH <> "", Environment.NewLine, "") & FObjecto
            End If

            ' Enabled is cleared by CBListagem_CheckedChanged while the listing is ticked, so
            ' these clauses are skipped whenever the listing subquery above is in use.
            If CodOT.Enabled Then

                If CodOT.Tag = String.Empty And CodOT.Text <> String.Empty Then
                    CodOT.Tag = CodOT.Text
                    CarregarOT()
                ElseIf CodOT.Tag <> String.Empty And CodOT.Text = String.Empty Then
                    CodOT.Tag = CodOT.Text
                    CarregarOT()
                End If

                If CodOT.Tag <> String.Empty Then
                    Condicao = Condicao & "AND Cadap.CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' "
                    CondImprimir = CondImprimir & "AND {Cadap.CodOrdClb} = '" & Funções.FixString(CodOT.Tag) & "' "
                    FiltroRegHH = FiltroRegHH & If(FiltroRegHH <> "", Environment.NewLine, "") & Funções.LoadString("F0060") & " " & CodOT.Text
                End If

            End If

            If CodObjecto.Enabled Then

                If CodObjecto.Tag = String.Empty And CodObjecto.Text <> String.Empty Then
                    CodObjecto.Tag = CodObjecto.Text
                    CarregarObjecto()
                ElseIf CodObjecto.Tag <> String.Empty And CodObjecto.Text = String.Empty Then
                    CodObjecto.Tag = CodObjecto.Text
                    CarregarObjecto()
                End If

                If CodObjecto.Tag <> String.Empty Then
                    Condicao = Condicao & "AND Cadap.CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' "
                    CondImprimir = CondImprimir & "AND {Cadap.CodObjeto} = '" & Funções.FixString(CodObjecto.Tag) & "' "
                    ' The summary label switches on the same two Produto codes as the Objecto
                    ' caption in Load.
                    FiltroRegHH = FiltroRegHH & If(FiltroRegHH <> "", Environment.NewLine, "") & Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1534", "F0061")) & " " & CodObjecto.Text
                End If
            End If

            If Not CBListagem.Checked Then
                If CBCentroCusto.Checked Or CBCliente.Checked Then
                    Condicao = Condicao & "AND ("
                    CondImprimir = CondImprimir & "AND ("
                End If

                If CBCentroCusto.Checked Then
                    Condicao = Condicao & "Cadap.FlgTipEnt = 'I' "
                    CondImprimir = CondImprimir & "{Cadap.FlgTipEnt} = 'I' "
                    ' Typed text without a code is loaded; if the load leaves no code and the
                    ' login is bound to a CentroCusto, the login's code and ValueText are put
                    ' back, so an unknown code cannot lift that login's restriction.
                    If CodCentroCusto.Tag = String.Empty Then
                        If CodCentroCusto.Text <> String.Empty Then
                            CodCentroCusto.Tag = CodCentroCusto.Text
                            CarregarCentroCusto()
                            'Só não carrega o CC caso não exista ou seja obsoleto.
                            If CodCentroCusto.Tag = "" And LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                                CodCentroCusto.Tag = LoginEntidade.CodeText
                                CodCentroCusto.Text = LoginEntidade.ValueText
                            End If
                        Else
                            If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                                CodCentroCusto.Tag = LoginEntidade.CodeText
                                CodCentroCusto.Text = LoginEntidade.ValueText
                            End If
                        End If
                    ElseIf CodCentroCusto.Text = String.Empty Then
                        If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                            CodCentroCusto.Tag = LoginEntidade.CodeText
                            CodCentroCusto.Text = LoginEntidade.ValueText
                        Else
                            CodCentroCusto.Tag = CodCentroCusto.Text
                        End If
                    End If
                    ' A ticked box with no code still limits to FlgTipEnt I; a code narrows that
                    ' side inside the group.
                    If CodCentroCusto.Tag <> String.Empty Then
                        Condicao = Condicao & "AND (Cadap.CodCenCst = '" & Funções.FixString(CodCentroCusto.Tag) & "' OR Cadap.CodCenCst LIKE '" & Funções.FixString(CodCentroCusto.Tag & ".").ToChildTree & "') "
                        CondImprimir = CondImprimir & "AND ({Cadap.CodCenCst} = '" & Funções.FixString(CodCentroCusto.Tag) & "' OR {Cadap.CodCenCst} LIKE '" & Funções.FixString(CodCentroCusto.Tag & ".").ToChildTreePrint & "') "
                        FiltroRegHH = FiltroRegHH & If(FiltroRegHH <> "", Environment.NewLine, "") & Funções.LoadString("F0062") & " " & CodCentroCusto.Text
                    End If
                End If

                If CBCliente.Checked Then
                    ' Whichever side is written first starts the group without OR.
                    If Not CBCentroCusto.Checked Then
                        Condicao = Condicao & "Cadap.FlgTipEnt = 'E' "
                        CondImprimir = CondImprimir & "{Cadap.FlgTipEnt} = 'E' "
                    Else
                        Condicao = Condicao & "OR Cadap.FlgTipEnt = 'E' "
                        CondImprimir = CondImprimir & "OR {Cadap.FlgTipEnt} = 'E' "
                    End If
                    ' Same resolution as the centre side, using the Cliente login and
                    ' CarregarCliente.
                    If CodCliente.Tag = String.Empty Or CodCliente.Tag = "" Then
                        If CodCliente.Text <> String.Empty Then
                            CodCliente.Tag = CodCliente.Text
                            CarregarCliente()
                            'Só não carrega o cliente caso não exista foi o utilizador que fez com o passo anterior.
                            If CodCliente.Tag = "" And LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                                CodCliente.Tag = LoginEntidade.CodeText
                                CodCliente.Text = LoginEntidade.ValueText
                            End If
                        Else
                            If LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                                CodCliente.Tag = LoginEntidade.CodeText
                                CodCliente.Text = LoginEntidade.ValueText
                            End If
                        End If
                    ElseIf CodCliente.Text = String.Empty Then
                        If LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                            CodCliente.Tag = LoginEntidade.CodeText
                            CodCliente.Text = LoginEntidade.ValueText
                        Else
                            CodCliente.Tag = CodCliente.Text
                        End If
                    End If
                    ' The client code is matched exactly, with no ToChildTree pattern.
                    If CodCliente.Tag <> String.Empty Then
                        Condicao = Condicao & "AND Cadap.CodCliNte = '" & Funções.FixString(CodCliente.Tag) & "' "
                        CondImprimir = CondImprimir & "AND {Cadap.CodCliNte} = '" & Funções.FixString(CodCliente.Tag) & "' "
                        FiltroRegHH = FiltroRegHH & If(FiltroRegHH <> "", Environment.NewLine, "") & Funções.LoadString("F0063") & " " & CodCliente.Text
                    End If
                End If

                ' Trim drops the trailing space before the closing parenthesis.
                If CBCentroCusto.Checked Or CBCliente.Checked Then
                    Condicao = Condicao.Trim & ") "
                    CondImprimir = CondImprimir.Trim & ") "
                End If

            End If

            ' Same resolution as the Funcionario box, for the Rubrica code.
            If CodRubrica.Tag = String.Empty And CodRubrica.Text <> String.Empty Then
                CodRubrica.Tag = CodRubrica.Text
                CarregarRubrica()
            ElseIf CodRubrica.Tag <> String.Empty And CodRubrica.Text = String.Empty Then
                CodRubrica.Tag = CodRubrica.Text
                CarregarRubrica()
            End If

            ' Same exact-or-LIKE form as Especialidade, on Cadap.CodConta_.
            If CodRubrica.Tag <> String.Empty Then
                Condicao = Condicao & $"AND (Cadap.CodConta_ = '{Funções.FixString(CodRubrica.Tag)}' OR Cadap.CodConta_ LIKE '{Funções.FixString(CodRubrica.Tag & ".").ToChildTree}') "
                CondImprimir = CondImprimir & $"AND ({{Cadap.CodConta_}} = '{Funções.FixString(CodRubrica.Tag)}' OR {{Cadap.CodConta_}} LIKE '{Funções.FixString(CodRubrica.Tag & ".").ToChildTreePrint}') "
                FiltroRegHH = FiltroRegHH & If(FiltroRegHH <> "", Environment.NewLine, "") & Funções.LoadString("F0064") & " " & CodRubrica.Text
            End If

            ' A search with no filter gets its own summary text instead of an empty string.
            If FiltroRegHH = "" Then FiltroRegHH = Funções.LoadString("F0655")

            ' Setting DialogResult closes the modal form; the caller reads Condicao, CondImprimir
            ' and FiltroRegHH afterwards.
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Chama os parâmetros que permitem seleccionar
    ''' registos da tabela Centros de Custo e coloca
    ''' o código e o texto nos TextBox.
    ''' </summary>
    Public Sub SeleccionarCentroCusto()
        With Principal.SelCentrosCusto
            .Filtro = True
            .MultiCentrosCusto = False
            .Parametrização = False
            ' The lookup's mode flags are set before every ShowDialog, and the current code, when
            ' there is one, is handed to Nível1 before showing.
            If CodCentroCusto.Tag <> "" Then .Nível1 = CodCentroCusto.Tag
            If .ShowDialog = DialogResult.OK Then
                ' The chosen tree node's Tag is the code and goes through CarregarCentroCusto like
                ' a typed code; Cancel leaves the box unchanged.
                CodCentroCusto.Tag = .TVParam.SelectedNode.Tag
                CarregarCentroCusto()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Chama os parâmetros que permitem seleccionar
    ''' registos da tabela Clientes e coloca
    ''' o código e o texto nos TextBox.
    ''' </summary>
    Public Sub SeleccionarCliente()
        With Principal.SelCliente
            .Filtro = True
            .MultiCliente = False
            .Parametrização = False
            ' The current code, when there is one, is handed to Item before showing.
            If CodCliente.Tag <> "" Then .Item = CodCliente.Tag
            If .ShowDialog = DialogResult.OK Then
                ' Single-select list: the first selected item's text is taken as the code.
                CodCliente.Tag = .LVParam.SelectedItems(0).Text
                CarregarCliente()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Chama os parâmetros que permitem seleccionar
    ''' registos da tabela Especialidades e coloca
    ''' o código e o texto nos TextBox.
    ''' </summary>
    Public Sub SeleccionarEspecialidade()
        With Principal.SelEspecialidade
            .Parametrização = False
            ' Tree lookup like the CentroCusto one; the selected node's Tag becomes the code.
            If CodEspecialidade.Tag <> "" Then .Nível1 = CodEspecialidade.Tag
            If .ShowDialog = DialogResult.OK Then
                CodEspecialidade.Tag = .TVParam.SelectedNode.Tag
                CarregarEspecialidade()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Chama os parâmetros que permitem seleccionar
    ''' registos da tabela Funcionario e coloca
    ''' o código e o texto nos TextBox.
    ''' </summary>
    Public Sub SeleccionarFuncionario()
        With Principal.SelFuncionarios
            ' No current code is handed to this lookup before showing, unlike the tree lookups.
            .MultiFuncionarios = False
            If .ShowDialog = DialogResult.OK Then
                CodFuncionario.Tag = .LVParam.SelectedItems(0).Text
                CarregarFuncionario()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Chama os parâmetros que permitem seleccionar
    ''' registos da tabela Objectos e coloca
    ''' o código e o texto nos TextBox.
    ''' </summary>
    Public Sub SeleccionarObjecto()
        With Principal.SelObjectos
            ' Single-select; the first selected item's text becomes the code, then CarregarObjecto
            ' resolves it.
            .MultiObjectos = False
            If .ShowDialog = DialogResult.OK Then
                CodObjecto.Tag = .LVParam.SelectedItems(0).Text
                CarregarObjecto()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Chama os parâmetros que permitem seleccionar
    ''' registos da tabela Ordens de Trabalho e coloca
    ''' o código e o texto nos TextBox.
    ''' </summary>
    Public Sub SeleccionarOT()
        ' The code for this box comes from the form Principal.SelTiposTrabalho, not
        ' SelTiposTrabalhos used by the type box; its first selected item's text becomes the code.
        With Principal.SelTiposTrabalho
            .MultiOTS = False
            If .ShowDialog = DialogResult.OK Then
                CodOT.Tag = .LVParam.SelectedItems(0).Text
                CarregarOT()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Chama os parâmetros que permitem seleccionar
    ''' registos da tabela Rubricas e coloca
    ''' o código e a descrição nos TextBox.
    ''' </summary>
    Public Sub SeleccionarRubrica()
        With Principal.SelRubricas
            .MultiRubricas = False
            .Parametrização = False
            ' Multi-select, Parametrização and RubApontamento are all switched off before showing;
            ' the selected node's Tag becomes the code.
            .RubApontamento = False
            If CodRubrica.Tag <> "" Then .Nível1 = CodRubrica.Tag
            If .ShowDialog = DialogResult.OK Then
                CodRubrica.Tag = .TVParam.SelectedNode.Tag
                CarregarRubrica()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Chama os parâmetros que permitem seleccionar
    ''' registos da tabela Tipos de Manutenção e coloca
    ''' o código e o texto nas TextBox e actualiza a
    ''' label.
    ''' </summary>
    Public Sub SeleccionarTipoTrabalho()
        With Principal.SelTiposTrabalhos
            .Parametrização = False
            ' With TipoManut set, one tree holds both tables: a node at Level 1 is a TipoManut
            ' code, one at Level 2 a TipoTrab code; any other level, such as a root, changes
            ' nothing.
            .TipoManut = True
            If CodTipoTrabalho.Tag <> "" Then .Nível1 = CodTipoTrabalho.Tag
            If .ShowDialog = DialogResult.OK Then
                ' The table choice and its caption switch before the code is stored, so the
                ' matching loader runs now and on later LostFocus and searches.
                If .TVParam.SelectedNode.Level = 1 Then 'Manutenção
                    If TipoTrabalho.Tag <> "TipoManut" Then
                        TipoTrabalho.Tag = "TipoManut"
                        TipoTrabalho.Text = Funções.LoadString("F2893")
                    End If
                    CodTipoTrabalho.Tag = .TVParam.SelectedNode.Tag
                    CarregarTipoManutencao()
                ElseIf .TVParam.SelectedNode.Level = 2 Then
                    If TipoTrabalho.Tag <> "TipoTrab" Then
                        TipoTrabalho.Tag = "TipoTrab"
                        TipoTrabalho.Text = Funções.LoadString("F1296")
                    End If
                    ' The previously cached record of the other table is left as it is; only the
                    ' loader matching the new Tag runs.
                    CodTipoTrabalho.Tag = .TVParam.SelectedNode.Tag
                    CarregarTipoTrabalho()
                End If
            End If
        End With
    End Sub

End Class
