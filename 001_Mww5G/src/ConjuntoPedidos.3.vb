' Manages the search-filter controls of the ConjuntoPedidos form: lookup code boxes, two date
' fields, a system list and checkboxes, any of which can start ProcurarRegistos with Enter. Each
' lookup box keeps its committed code in Tag and shows the loaded description in Text. Its
' LostFocus handler decides whether the typed text becomes the new code, and the matching Carregar
' method then refreshes a cached Reg record and writes code and description back to the box. F4 or
' the side button opens a picker for that box. LimparFiltro resets every filter, copying
' Principal.Produto into Funcoes, Parametros and Propriedades before it calls any loader.
Imports ObsaRen
Imports ObsaRen.Functions

Partial Public Class ConjuntoPedidos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tag holds the committed code and Text holds what the user sees or typed. Empty text clears
    ''' the code. Text that still starts with the current code keeps that code, and any other text
    ''' is taken whole as the new code. For example, with Tag "CC01", Text "CC01 X" keeps "CC01",
    ''' while Text "CC02" replaces it.
    ''' </summary>
    Private Sub CodCenCusto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCenCusto.LostFocus
        If CodCenCusto.Text = "" Then
            CodCenCusto.Tag = ""
        Else
            If CodCenCusto.Tag <> "" Then
                If Not CodCenCusto.Text.StartsWith(CodCenCusto.Tag) Then
                    CodCenCusto.Tag = CodCenCusto.Text
                End If
            Else
                CodCenCusto.Tag = CodCenCusto.Text
            End If
        End If
        ' Runs even when Tag did not change, so Text is always rewritten from the cached record;
        ' the loader is reached only if the code differs.
        CarregarCentroCusto()
    End Sub

    ''' <summary>
    ''' Enter runs the search and F4 opens the client picker; other keys are left to the text box.
    ''' </summary>
    Private Sub CodCliente_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCliente.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarCliente()
        End If
    End Sub
    ''' <summary>
    ''' Same commit rule as the cost-centre box: empty clears, a prefix match keeps the current Tag,
    ''' and anything else becomes the new code before CarregarCliente.
    ''' </summary>
    Private Sub CodCliente_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCliente.LostFocus
        If CodCliente.Text = "" Then
            CodCliente.Tag = ""
        Else
            If CodCliente.Tag <> "" Then
                If Not CodCliente.Text.StartsWith(CodCliente.Tag) Then
                    CodCliente.Tag = CodCliente.Text
                End If
            Else
                CodCliente.Tag = CodCliente.Text
            End If
        End If
        CarregarCliente()
    End Sub

    ''' <summary>
    ''' Enter searches and F4 opens the specialty picker.
    ''' </summary>
    Private Sub CodEspecialidade_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodEspecialidade.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarEspecialidade()
        End If
    End Sub
    ''' <summary>
    ''' Typing a dot clears Tag, so the next LostFocus cannot keep the old code by prefix and takes
    ''' the whole typed text. For example, with Tag "01", typed "01.2" would still start with "01"
    ''' and keep it; after the dot clears Tag, "01.2" becomes the code.
    ''' </summary>
    Private Sub CodEspecialidade_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodEspecialidade.KeyPress
        If e.KeyChar = "." Then CodEspecialidade.Tag = ""
    End Sub
    ''' <summary>
    ''' Depends on the dot rule in the KeyPress handler above for codes that extend the current one.
    ''' </summary>
    Private Sub CodEspecialidade_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodEspecialidade.LostFocus
        If CodEspecialidade.Text = "" Then
            CodEspecialidade.Tag = ""
        Else
            If CodEspecialidade.Tag <> "" Then
                If Not CodEspecialidade.Text.StartsWith(CodEspecialidade.Tag) Then
                    CodEspecialidade.Tag = CodEspecialidade.Text
                End If
            Else
                CodEspecialidade.Tag = CodEspecialidade.Text
            End If
        End If
        CarregarEspecialidade()
    End Sub

    ''' <summary>
    ''' Enter searches and F4 opens the destination-specialty picker.
    ''' </summary>
    Private Sub CodEspecialidadeDes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodEspecialidadeDes.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarEspecialidadeDestino()
        End If
    End Sub
    ''' <summary>
    ''' Same dot rule as CodEspecialidade, applied to the destination specialty box.
    ''' </summary>
    Private Sub CodEspecialidadeDes_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodEspecialidadeDes.KeyPress
        If e.KeyChar = "." Then CodEspecialidadeDes.Tag = ""
    End Sub
    ''' <summary>
    ''' Commits the destination specialty code and loads it into its own record, separate from the
    ''' origin specialty.
    ''' </summary>
    Private Sub CodEspecialidadeDes_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodEspecialidadeDes.LostFocus
        If CodEspecialidadeDes.Text = "" Then
            CodEspecialidadeDes.Tag = ""
        Else
            If CodEspecialidadeDes.Tag <> "" Then
                If Not CodEspecialidadeDes.Text.StartsWith(CodEspecialidadeDes.Tag) Then
                    CodEspecialidadeDes.Tag = CodEspecialidadeDes.Text
                End If
            Else
                CodEspecialidadeDes.Tag = CodEspecialidadeDes.Text
            End If
        End If
        CarregarEspecialidadeDestino()
    End Sub

    ''' <summary>
    ''' Enter searches and F4 opens the supplier picker.
    ''' </summary>
    Private Sub CodFornecedor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFornecedor.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarFornecedor()
        End If
    End Sub
    ''' <summary>
    ''' Commits the typed supplier code by the usual prefix rule, then reloads.
    ''' </summary>
    Private Sub CodFornecedor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFornecedor.LostFocus
        If CodFornecedor.Text = "" Then
            CodFornecedor.Tag = ""
        Else
            If CodFornecedor.Tag <> "" Then
                If Not CodFornecedor.Text.StartsWith(CodFornecedor.Tag) Then
                    CodFornecedor.Tag = CodFornecedor.Text
                End If
            Else
                CodFornecedor.Tag = CodFornecedor.Text
            End If
        End If
        CarregarFornecedor()
    End Sub

    ''' <summary>
    ''' Enter searches and F4 opens the employee picker.
    ''' </summary>
    Private Sub CodFuncionario_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFuncionario.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarFuncionario()
        End If
    End Sub
    ''' <summary>
    ''' After the commit, CarregarFuncionario also sets or unlocks the specialty filter.
    ''' </summary>
    Private Sub CodFuncionario_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFuncionario.LostFocus
        If CodFuncionario.Text = "" Then
            CodFuncionario.Tag = ""
        Else
            If CodFuncionario.Tag <> "" Then
                If Not CodFuncionario.Text.StartsWith(CodFuncionario.Tag) Then
                    CodFuncionario.Tag = CodFuncionario.Text
                End If
            Else
                CodFuncionario.Tag = CodFuncionario.Text
            End If
        End If
        CarregarFuncionario()
    End Sub

    ''' <summary>
    ''' Enter searches and F4 opens the object picker.
    ''' </summary>
    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarObjecto()
        End If
    End Sub
    ''' <summary>
    ''' Commits the object code and reloads it, which also sets its colour by the Activo flag.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus
        If CodObjecto.Text = "" Then
            CodObjecto.Tag = ""
        Else
            If CodObjecto.Tag <> "" Then
                If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then
                    CodObjecto.Tag = CodObjecto.Text
                End If
            Else
                CodObjecto.Tag = CodObjecto.Text
            End If
        End If
        CarregarObjecto()
    End Sub

    ''' <summary>
    ''' Enter searches and F4 opens the symptom picker.
    ''' </summary>
    Private Sub CodSintoma_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodSintoma.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarSintoma()
        End If
    End Sub
    ''' <summary>
    ''' Commits the symptom code by the usual prefix rule, then reloads.
    ''' </summary>
    Private Sub CodSintoma_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodSintoma.LostFocus
        If CodSintoma.Text = "" Then
            CodSintoma.Tag = ""
        Else
            If CodSintoma.Tag <> "" Then
                If Not CodSintoma.Text.StartsWith(CodSintoma.Tag) Then
                    CodSintoma.Tag = CodSintoma.Text
                End If
            Else
                CodSintoma.Tag = CodSintoma.Text
            End If
        End If
        CarregarSintoma()
    End Sub

    ''' <summary>
    ''' Shared by both date fields; only Enter is acted on.
    ''' </summary>
    Private Sub DataFim_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataInicio.KeyDown, DataFim.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        End If
    End Sub

    ''' <summary>
    ''' After the picker closes, focus goes back to the code box, so leaving it later runs its
    ''' LostFocus commit and reload.
    ''' </summary>
    Private Sub Especialidade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Especialidade.Click
        SeleccionarEspecialidade()
        CodEspecialidade.Focus()
    End Sub

    Private Sub EspecialidadeDes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EspecialidadeDes.Click
        SeleccionarEspecialidadeDestino()
        CodEspecialidadeDes.Focus()
    End Sub

    Private Sub Fornecedor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fornecedor.Click
        SeleccionarFornecedor()
        CodFornecedor.Focus()
    End Sub

    Private Sub Funcionario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Funcionario.Click
        SeleccionarFuncionario()
        CodFuncionario.Focus()
    End Sub

    ''' <summary>
    ''' Restores every filter to its default through LimparFiltro.
    ''' </summary>
    Private Sub Limpar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Limpar.Click
        LimparFiltro()
    End Sub

    ''' <summary>
    ''' Only the left button acts. Item 0 of CBSistema is the blank entry, so item i matches
    ''' CodSistema(i - 1), and both are removed together to keep that offset. With nothing or the
    ''' blank selected, only the visible text is cleared.
    ''' </summary>
    Private Sub LimparSistema_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LimparSistema.MouseDown
        Dim Index As Integer = 0
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If CBSistema.SelectedIndex <> -1 And CBSistema.SelectedIndex <> 0 Then
                Index = CBSistema.SelectedIndex
                CodSistema.RemoveAt(CBSistema.SelectedIndex - 1)
                CBSistema.Items.RemoveAt(CBSistema.SelectedIndex)
                ' Keeps the same position if a later item slid into it, otherwise steps back to
                ' the new last item. With items "", A, B and B (2) selected, the count after
                ' removal is 2, equal to Index, so A (1) is selected. With A (1) selected, the
                ' count of 2 differs, so index 1 now shows B.
                If CBSistema.Items.Count >= Index Then
                    CBSistema.SelectedIndex = If(CBSistema.Items.Count = Index, Index - 1, Index)
                Else
                    CBSistema.SelectedIndex = -1
                End If
            Else
                CBSistema.Text = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Hover feedback that makes the label look clickable; MouseLeave restores it.
    ''' </summary>
    Private Sub LimparSistema_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimparSistema.MouseEnter
        Me.Cursor = Cursors.Hand
        LimparSistema.ForeColor = Color.LightSteelBlue
    End Sub
    Private Sub LimparSistema_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimparSistema.MouseLeave
        Me.Cursor = Cursors.Default
        LimparSistema.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Shared by four text boxes; selecting all on entry lets a new value overwrite the old one at
    ''' once.
    ''' </summary>
    Private Sub NroPedido_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles NroPedido.GotFocus, TituloPedido.GotFocus, CodUtilizador01.GotFocus, CodUtilizador02.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub
    ''' <summary>
    ''' Enter in any of these four boxes runs the search.
    ''' </summary>
    Private Sub NroPedido_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NroPedido.KeyDown, TituloPedido.KeyDown, CodUtilizador01.KeyDown, CodUtilizador02.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        End If
    End Sub

    Private Sub Objecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Objecto.Click
        SeleccionarObjecto()
        CodObjecto.Focus()
    End Sub

    ''' <summary>
    ''' Runs the search with the current filters.
    ''' </summary>
    Private Sub Procurar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Procurar.Click
        ProcurarRegistos()
    End Sub

    Private Sub Sintoma_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sintoma.Click
        SeleccionarSintoma()
        CodSintoma.Focus()
    End Sub

    ''' <summary>
    ''' Opens the system picker, then returns focus to the list.
    ''' </summary>
    Private Sub Sistema_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sistema.Click
        SeleccionarSistema()
        CBSistema.Focus()
    End Sub

    ''' <summary>
    ''' Reloads RegCausa only when the record has no code or a different one from Tag, so repeated
    ''' calls with the same code skip the lookup. Tag and Text are then rewritten from the record,
    ''' so the box shows whatever code and description the loader left there. Every Carregar method
    ''' below follows this pattern.
    ''' </summary>
    Public Sub CarregarCausa()
        With RegCausa
            If String.IsNullOrEmpty(.CodCausa) OrElse .CodCausa <> CodCausa.Tag Then
                .CodCausa = Me.CodCausa.Tag
                Parametros.CarregarCausa(RegCausa)
            End If
            Me.CodCausa.Tag = .CodCausa
            Me.CodCausa.Text = .Texto.ToUpper
        End With
    End Sub
    ''' <summary>
    ''' The lookup is scoped by the login entity code when one is set, otherwise by the current
    ''' user. An inactive centre is shown in gray.
    ''' </summary>
    Public Sub CarregarCentroCusto()
        With RegCentroCusto
            If String.IsNullOrEmpty(.CodCenCusto) OrElse .CodCenCusto <> CodCenCusto.Tag Then
                .CodCenCusto = CodCenCusto.Tag
                If Principal.LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarCentroCusto(RegCentroCusto, Principal.LoginEntidade.CodeText)
                Else
                    Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)
                End If
            End If
            CodCenCusto.ForeColor = If(.Inactivo = True, Color.Gray, SystemColors.WindowText)
            CodCenCusto.Tag = .CodCenCusto
            CodCenCusto.Text = .Texto.ToUpper
        End With
    End Sub
    ''' <summary>
    ''' Scoped like the cost centre: by the login entity code when present, otherwise by user.
    ''' </summary>
    Public Sub CarregarCliente()
        With RegCliente
            If String.IsNullOrEmpty(.CodCliente) OrElse .CodCliente <> CodCliente.Tag Then
                .CodCliente = CodCliente.Tag
                If Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarCliente(RegCliente, Principal.LoginEntidade.CodeText)
                Else
                    Funcoes.CarregarCliente(RegCliente, Principal.Utilizador)
                End If
            End If
            CodCliente.Tag = .CodCliente
            CodCliente.Text = .Texto.ToUpper
        End With
    End Sub
    ''' <summary>
    ''' Specialty lookups take no scope argument.
    ''' </summary>
    Public Sub CarregarEspecialidade()
        With RegEspecialidade
            If String.IsNullOrEmpty(.CodEspecialidade) OrElse .CodEspecialidade <> CodEspecialidade.Tag Then
                .CodEspecialidade = CodEspecialidade.Tag
                Funcoes.CarregarEspecialidade(RegEspecialidade)
            End If
            CodEspecialidade.Tag = .CodEspecialidade
            CodEspecialidade.Text = .Texto.ToUpper
        End With
    End Sub
    ''' <summary>
    ''' Uses the same loader as CarregarEspecialidade but a separate record, so origin and
    ''' destination specialties are cached independently.
    ''' </summary>
    Public Sub CarregarEspecialidadeDestino()
        With RegEspecialidadeDestino
            If String.IsNullOrEmpty(.CodEspecialidade) OrElse .CodEspecialidade <> CodEspecialidadeDes.Tag Then
                .CodEspecialidade = CodEspecialidadeDes.Tag
                Funcoes.CarregarEspecialidade(RegEspecialidadeDestino)
            End If
            CodEspecialidadeDes.Tag = .CodEspecialidade
            CodEspecialidadeDes.Text = .Texto.ToUpper
        End With
    End Sub
    Public Sub CarregarFornecedor()
        With RegFornecedor
            If String.IsNullOrEmpty(.CodFornecedor) OrElse .CodFornecedor <> CodFornecedor.Tag Then
                .CodFornecedor = CodFornecedor.Tag
                Funcoes.CarregarFornecedor(RegFornecedor)
            End If
            CodFornecedor.Tag = .CodFornecedor
            CodFornecedor.Text = .Texto.ToUpper
        End With
    End Sub
    ''' <summary>
    ''' The scope is "I" with the code of a cost-centre login, "E" with the code of a client login,
    ''' and the user otherwise; a login with an empty code falls back to the user.
    ''' </summary>
    Public Sub CarregarFuncionario()
        With RegFuncionario
            If String.IsNullOrEmpty(.CodFuncionario) OrElse .CodFuncionario <> CodFuncionario.Tag Then
                .CodFuncionario = CodFuncionario.Tag
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarFuncionario(RegFuncionario, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarFuncionario(RegFuncionario, "E", Principal.LoginEntidade.CodeText)
                Else
                    Parametros.CarregarFuncionario(RegFuncionario, Principal.Utilizador)
                End If
            End If
            CodFuncionario.Tag = .CodFuncionario
            CodFuncionario.Text = .Texto.ToUpper
            ' Gray is used only when the employee is inactive and the product is one of the three
            ' listed; otherwise the normal text colour is used.
            CodFuncionario.ForeColor = If(.Inactivo = True AndAlso (Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW"), Color.Gray, SystemColors.WindowText)
            ' A chosen employee fixes the specialty filter: the employee's specialty is copied
            ' into Tag, loaded, and both specialty controls are disabled. An empty employee code
            ' re-enables them without touching the specialty.
            If .CodFuncionario <> "" Then
                CodEspecialidade.Tag = .CodEspecialidade
                CarregarEspecialidade()
                Especialidade.Enabled = False
                CodEspecialidade.Enabled = False
            Else
                Especialidade.Enabled = True
                CodEspecialidade.Enabled = True
            End If
        End With
    End Sub
    ''' <summary>
    ''' Scoped by login entity exactly as CarregarFuncionario, with "I" for a cost centre, "E" for a
    ''' client and the user otherwise.
    ''' </summary>
    Public Sub CarregarObjecto()
        With RegObjecto
            If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> CodObjecto.Tag Then
                .CodObjecto = CodObjecto.Tag
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
                Else
                    Funcoes.CarregarObjecto(RegObjecto, Principal.Utilizador)
                End If
            End If
            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            ' The colour follows the Activo flag, the reverse of the Inactivo flag used elsewhere.
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
        End With
    End Sub
    ''' <summary>
    ''' Symptom lookups are reloaded only when the code changed.
    ''' </summary>
    Public Sub CarregarSintoma()
        With RegSintoma
            If String.IsNullOrEmpty(.CodSintoma) OrElse .CodSintoma <> CodSintoma.Tag Then
                .CodSintoma = CodSintoma.Tag
                Parametros.CarregarSintoma(RegSintoma)
            End If
            CodSintoma.Tag = .CodSintoma
            CodSintoma.Text = .Texto.ToUpper
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds the list from CodSistema. The codes are sorted and copied to an array first,
    ''' because CodSistema is cleared and refilled inside the loop. The blank first item keeps the
    ''' offset of one that LimparSistema relies on. With no codes, the array is empty, the loop is
    ''' skipped and only the blank item remains.
    ''' </summary>
    Public Sub CarregarSistema()
        Dim Index As Integer = 0
        Dim ArrayCod(0 To CodSistema.Count - 1) As String

        CodSistema.Sort()
        CodSistema.CopyTo(ArrayCod)

        CBSistema.Items.Clear()
        CBSistema.Items.Add("")
        CodSistema.Clear()
        For Index = 0 To ArrayCod.Length - 1
            With RegSistema
                .CodSistema = ArrayCod(Index)
                Parametros.CarregarSistema(RegSistema, Principal.Utilizador)
                ' A code the loader leaves empty is dropped from both lists, so the list and
                ' CodSistema stay aligned.
                If .CodSistema <> "" Then
                    CodSistema.Add(.CodSistema)
                    CBSistema.Items.Add(.Texto.ToUpper)
                End If
            End With
        Next Index

    End Sub

    ''' <summary>
    ''' Resets all filters, including the lookup boxes and the system list.
    ''' </summary>
    Public Sub LimparFiltro()
        Funcoes.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        NroPedido.Text = ""
        TituloPedido.Text = ""
        DataInicio.DateValue = ""
        DataFim.DateValue = ""

        CBEmergente.Checked = False
        CBUrgente.Checked = False
        CBNormal.Checked = False
        CBConveniente.Checked = False
        CBPedConOrc.Checked = False
        CBPedSemOrc.Checked = False

        ' Status boxes are reset only when the form's Tag is "Principal"; otherwise they keep
        ' their current state.
        If Me.Tag = "Principal" Then
            CBPendente.Checked = True
            CBOrcamentado.Checked = True
            CBAprovado.Checked = True
            CBRejeitado.Checked = False
            CBEmAtendimento.Checked = False
            CBAtendido.Checked = False
            CBConcluído.Checked = False
        End If

        ' Clearing the employee and reloading re-enables the specialty controls a previous
        ' employee may have locked. The specialty is cleared afterwards, because
        ' CarregarFuncionario leaves it as it was.
        CodFuncionario.Tag = ""
        CarregarFuncionario()
        CodEspecialidade.Tag = ""
        CodEspecialidade.Text = ""
        CodUtilizador01.Text = ""
        CodUtilizador02.Text = ""

        CBInterno.Checked = False
        CodEspecialidadeDes.Tag = ""
        CodEspecialidadeDes.Text = ""
        CBExterno.Checked = False
        CodFornecedor.Tag = ""
        CodFornecedor.Text = ""

        CodObjecto.Tag = ""
        CodObjecto.Text = ""
        ' The code list and the combo items are cleared together, with the blank first item
        ' restored.
        CodSistema.Clear()
        CBSistema.Items.Clear()
        CBSistema.Items.Add("")
        CBSistema.Text = ""

        ' A cost-centre login pre-selects and loads its own centre. Otherwise the box is cleared,
        ' and its colour is reset directly because CarregarCentroCusto is not called to set it.
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            CBCentroCusto.Checked = True
            CodCenCusto.Tag = Principal.LoginEntidade.CodeText
            CarregarCentroCusto()
        Else
            CBCentroCusto.Checked = False
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = ""
            CodCenCusto.Text = ""
        End If
        ' A client login pre-selects and loads its own client; any other login clears the client
        ' filter.
        If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            CBCliente.Checked = True
            CodCliente.Tag = Principal.LoginEntidade.CodeText
            CarregarCliente()
        Else
            CBCliente.Checked = False
            CodCliente.Tag = ""
            CodCliente.Text = ""
        End If

        ' Symptom and cause are cleared without calling their loaders, so their cached records
        ' keep the last code.
        CodSintoma.Tag = ""
        CodSintoma.Text = ""
        CodCausa.Tag = ""
        CodCausa.Text = ""
    End Sub

End Class
