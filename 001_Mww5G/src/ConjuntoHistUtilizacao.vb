''' <summary>
''' Collects filter choices for a usage-history listing of objects and turns them into three outputs
''' held in public fields: Condicao, an SQL fragment over MoviObj and Objectos; CondImprimir, the
''' same criteria with braced field references for the report; and FiltroHistUtilizacao, readable
''' lines that describe the criteria. Each code box keeps the confirmed code in its Tag and the
''' displayed text in Text. The TextChanged, KeyPress and LostFocus handlers keep the two in step.
''' The Carregar methods look the code up and rewrite both, and the Seleccionar methods fill Tag
''' from shared picker dialogs on Principal before calling the matching Carregar. ProcurarRegistos
''' runs from the Procurar button or from Enter in most inputs; it validates the dates, rebuilds all
''' three outputs from scratch and sets DialogResult to OK, while Escape sets Cancel. Lookups and
''' filters depend on Principal.Produto and on Principal.LoginEntidade, whose Tag selects
''' cost-centre or client scope.
''' </summary>
Public Class ConjuntoHistUtilizacao
    ''' <summary>
    ''' Helper objects whose Produto is set from Principal.Produto in Load and again in
    ''' LimparFiltro. Funções supplies the resource strings, the lookups and the formatting used in
    ''' every condition clause.
    ''' </summary>
    Dim Funções As New ObsaRen.Functions
    Dim Parametros As New ObsaRen.Parametros
    Dim Propriedades As New ObsaRen.Properties
    ''' <summary>
    ''' Record buffers handed to the Carregar lookups. They persist between calls, which lets
    ''' CarregarFamilia, CarregarLocalizacao and CarregarSistema skip the query when the code has
    ''' not changed.
    ''' </summary>
    Dim RegCentroCusto As New ObsaRen.Parametros.CentroCusto
    Dim RegCliente As ObsaRen.Functions.Cliente
    Dim RegFamilia As New ObsaRen.Parametros.Familia
    Dim RegLocalizacao As New ObsaRen.Parametros.LocalObjecto
    Dim RegObjecto As ObsaRen.Functions.Objecto
    Dim RegObjectoPai As ObsaRen.Functions.Objecto
    Dim RegOperador As New ObsaRen.Parametros.Funcionario
    Dim RegSistema As New ObsaRen.Parametros.Sistema
    ''' <summary>
    ''' SQL fragment built by ProcurarRegistos. Every clause starts with "AND ", so the caller has
    ''' to append it after an existing condition.
    ''' </summary>
    Public Condicao As String = String.Empty
    ''' <summary>
    ''' Same criteria as Condicao but with field names in braces for the report. It is built clause
    ''' by clause alongside Condicao, so the two stay parallel.
    ''' </summary>
    Public CondImprimir As String = String.Empty
    ''' <summary>
    ''' Readable description of the active criteria, one criterion per line joined with
    ''' Environment.NewLine. When nothing is selected it falls back to resource F3144.
    ''' </summary>
    Public FiltroHistUtilizacao As String = String.Empty

    Private Sub ConjuntoHistUtilizacao_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) _
        Handles Me.KeyDown

        ' Setting DialogResult on a form shown with ShowDialog closes it, so the caller sees
        ' Cancel. The three output fields are not rebuilt on this path.
        If e.KeyCode = Keys.Escape Then DialogResult = DialogResult.Cancel
    End Sub

    Private Sub ConjuntoHistUtilizacao_Load(ByVal sender As Object, ByVal e As EventArgs) _
        Handles MyBase.Load

        ' Produto is set on the three helpers first, so they act for the current product before
        ' any string is loaded.
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        With Funções
            ' The bitmap is disposed when the Using block ends, after IconDoBitmap has produced
            ' the form icon from it.
            Using BmpFiltro As Bitmap = My.Resources.Filtro
                Me.Icon = ObsaRen.Win32.IconDoBitmap(BmpFiltro)
            End Using
            Me.Text = .LoadString("F3142")
            LimparFiltro.Text = .LoadString("F0002")
            Procurar.Text = .LoadString("F0003")
            LBDE.Text = .LoadString("F0006") & ":"
            LBA.Text = .LoadString("F0007") & ":"
            LBData.Text = .LoadString("F0104") & ":"
            ' Products "AWW" and "AWWE" get a different set of captions for the object fields;
            ' every other product uses the second set.
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Me.CBListagem.Text = .LoadString("F1522") '-- Lista Objectos
                Me.Objecto.Text = .LoadString("F0617") '-- Objectos
                Me.LBDscObjecto.Text = .LoadString("F1533") & ":" '-- Descrição Objectos
            Else
                Me.CBListagem.Text = .LoadString("F1084") '-- Lista Objectos
                Me.Objecto.Text = .LoadString("F0051") '-- Objectos
                Me.LBDscObjecto.Text = .LoadString("F0596") & ":" '-- Descrição Objecto
            End If
            Me.Pai.Text = .LoadString("F2853") '-- Objecto Pai
            Me.Sistema.Text = .LoadString("F0528")
            Me.CenCusto.Text = .LoadString("F0052")
            Me.Cliente.Text = .LoadString("F0053")
            Me.Local.Text = .LoadString("F4092") '-- Localização
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Me.Operador.Text = .LoadString("F0115")
            Else
                Me.Operador.Text = .LoadString("F0300")
            End If
            Me.Familia.Text = .LoadString("F0162")
        End With

        ' When the list option is unchecked, the cost-centre and client controls start enabled
        ' only if their checkboxes are ticked. When it is checked, those controls are left as they
        ' are.
        If Not Me.CBListagem.Checked Then
            CenCusto.Enabled = CBCentroCusto.Checked
            CodCenCusto.Enabled = CBCentroCusto.Checked
            Cliente.Enabled = CBCliente.Checked
            CodCliente.Enabled = CBCliente.Checked
        End If
    End Sub

    Private Sub CBCentroCusto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles CBCentroCusto.CheckedChanged

        ' Ticking the checkbox makes both the picker button and the code box usable. Unticking
        ' only disables them: the code stays in Tag and Text, but ProcurarRegistos ignores it
        ' because it tests the checkbox itself.
        CenCusto.Enabled = CBCentroCusto.Checked
        CodCenCusto.Enabled = CBCentroCusto.Checked
    End Sub

    Private Sub CBCliente_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles CBCliente.CheckedChanged

        Cliente.Enabled = CBCliente.Checked
        CodCliente.Enabled = CBCliente.Checked
    End Sub

    Private Sub CBListagem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles CBListagem.CheckedChanged

        ' Checking the list option replaces the single-object filters with
        ' Principal.CondiçãoObjecto, so the object code and description inputs are disabled.
        ' ProcurarRegistos skips those filters by testing Enabled.
        Objecto.Enabled = Not Me.CBListagem.Checked
        CodObjecto.Enabled = Not Me.CBListagem.Checked
        LBDscObjecto.Enabled = Not Me.CBListagem.Checked
        DscObjecto.Enabled = Not Me.CBListagem.Checked
    End Sub

    ''' <summary>
    ''' Enter in any of these three checkboxes runs the search straight away. On success the search
    ''' closes the form with OK.
    ''' </summary>
    Private Sub CBListagem_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) _
        Handles CBListagem.KeyDown,
                CBCliente.KeyDown,
                CBCentroCusto.KeyDown

        '-- '' TAB foi premido
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    Private Sub CenCusto_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles CenCusto.Click

        ' Focus returns to the code box after the picker closes, so the user can keep typing or
        ' press Enter to search.
        SeleccionarCentroCusto()
        CodCenCusto.Focus()
    End Sub

    Private Sub Cliente_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles Cliente.Click

        SeleccionarCliente()
        CodCliente.Focus()
    End Sub

    Private Sub CodCenCusto_GotFocus(ByVal sender As Object, ByVal e As EventArgs) _
        Handles CodLocal.GotFocus,
                CodObjecto.GotFocus,
                CodFamilia.GotFocus,
                CodCenCusto.GotFocus,
                CodCliente.GotFocus,
                CodSistema.GotFocus,
                CodPai.GotFocus,
                CodOperador.GotFocus

        ' One handler serves all eight code boxes, and the cast assumes each sender is a TextBox.
        ' Selecting the whole value lets typing replace the old code entirely.
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodCenCusto_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) _
        Handles CodCenCusto.KeyDown

        ' Enter searches and F4 opens the cost-centre picker. The same key pattern repeats for
        ' every code box below.
        If e.KeyCode = Keys.Enter Then
            '-- '' TAB foi premido
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarCentroCusto()
        End If
    End Sub

    Private Sub CodCenCusto_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) _
        Handles CodCenCusto.KeyPress

        ' Typing a dot clears Tag. Example: with Tag "01" and the text becoming "01.2", the text
        ' still starts with the Tag, so LostFocus would otherwise keep "01". With the Tag cleared,
        ' LostFocus takes "01.2" as the new code. CodLocal and CodSistema use the same rule.
        If e.KeyChar = "." Then CodCenCusto.Tag = ""
    End Sub

    Private Sub CodCenCusto_LostFocus(ByVal sender As Object, ByVal e As EventArgs) _
        Handles CodCenCusto.LostFocus

        ' Reconciles Tag with what the user typed before the lookup. An empty box clears the code.
        ' A text that no longer starts with the stored code becomes the new code. A text that
        ' still starts with it keeps the old code, so text left as CarregarCentroCusto wrote it
        ' keeps its selection.
        If CodCenCusto.Text = "" Then
            CodCenCusto.Tag = ""
        ElseIf CodCenCusto.Tag <> "" Then
            If Not CodCenCusto.Text.StartsWith(CodCenCusto.Tag) Then
                CodCenCusto.Tag = CodCenCusto.Text
            End If
        Else
            CodCenCusto.Tag = CodCenCusto.Text
        End If
        ' Always reloads, which rewrites both Tag and Text from the record found for the
        ' reconciled code.
        CarregarCentroCusto()
    End Sub

    Private Sub CodCenCusto_TextChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles CodLocal.TextChanged,
                CodObjecto.TextChanged,
                CodFamilia.TextChanged,
                CodCenCusto.TextChanged,
                CodCliente.TextChanged,
                CodSistema.TextChanged,
                CodOperador.TextChanged,
                CodPai.TextChanged

        ' Shared by all eight code boxes. Once the displayed text stops starting with the stored
        ' code, the code is dropped, so LostFocus and ProcurarRegistos treat the typed text as a
        ' new code. Example: Tag "A1" and Text edited to "B" leaves Tag "".
        Dim Limpar As TextBox = CType(sender, TextBox)
        ' The Nothing check avoids handing Nothing to String.StartsWith, which throws on a null
        ' argument.
        If Not (Limpar.Tag Is Nothing) Then
            If Not Limpar.Text.StartsWith(Limpar.Tag) Then
                Limpar.Tag = ""
            End If
        End If
    End Sub

    Private Sub CodCliente_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) _
        Handles CodCliente.KeyDown

        If e.KeyCode = Keys.Enter Then
            '-- '' TAB foi premido
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarCliente()
        End If
    End Sub

    Private Sub CodCliente_LostFocus(ByVal sender As Object, ByVal e As EventArgs) _
        Handles CodCliente.LostFocus

        ' Same reconciliation as CodCenCusto_LostFocus, followed by a client lookup that rewrites
        ' Tag and Text.
        If CodCliente.Text = "" Then
            CodCliente.Tag = ""
        ElseIf CodCliente.Tag <> "" Then
            If Not CodCliente.Text.StartsWith(CodCliente.Tag) Then
                CodCliente.Tag = CodCliente.Text
            End If
        Else
            CodCliente.Tag = CodCliente.Text
        End If
        CarregarCliente()
    End Sub

    Private Sub CodFamilia_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) _
        Handles CodFamilia.KeyDown

        If e.KeyCode = Keys.Enter Then
            '-- '' TAB foi premido
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarFamilia()
        End If
    End Sub

    Private Sub CodFamilia_LostFocus(ByVal sender As Object, ByVal e As EventArgs) _
        Handles CodFamilia.LostFocus

        If CodFamilia.Text = "" Then
            CodFamilia.Tag = ""
        ElseIf CodFamilia.Tag <> "" Then
            If Not CodFamilia.Text.StartsWith(CodFamilia.Tag) Then
                CodFamilia.Tag = CodFamilia.Text
            End If
        Else
            CodFamilia.Tag = CodFamilia.Text
        End If
        ' CarregarFamilia only queries when the reconciled code differs from the code cached in
        ' RegFamilia.
        CarregarFamilia()
    End Sub


    Private Sub CodLocal_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) _
        Handles CodLocal.KeyDown

        If e.KeyCode = Keys.Enter Then
            '-- '' TAB foi premido
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarLocalizacao()
        End If
    End Sub

    Private Sub CodLocal_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) _
        Handles CodLocal.KeyPress

        If e.KeyChar = "." Then CodLocal.Tag = ""
    End Sub

    Private Sub CodLocal_LostFocus(ByVal sender As Object, ByVal e As EventArgs) _
        Handles CodLocal.LostFocus

        If CodLocal.Text = "" Then
            CodLocal.Tag = ""
        ElseIf CodLocal.Tag <> "" Then
            If Not CodLocal.Text.StartsWith(CodLocal.Tag) Then
                CodLocal.Tag = CodLocal.Text
            End If
        Else
            CodLocal.Tag = CodLocal.Text
        End If
        ' The same cached lookup applies to locations; the dot rule in CodLocal_KeyPress has
        ' already cleared Tag when a deeper code was typed.
        CarregarLocalizacao()
    End Sub

    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) _
        Handles CodObjecto.KeyDown

        If e.KeyCode = Keys.Enter Then
            '-- '' TAB foi premido
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarObjecto()
        End If
    End Sub

    Private Sub CodObjecto_LostFocus(ByVal sender As Object, ByVal e As EventArgs) _
        Handles CodObjecto.LostFocus

        If CodObjecto.Text = "" Then
            CodObjecto.Tag = ""
        ElseIf CodObjecto.Tag <> "" Then
            If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then
                CodObjecto.Tag = CodObjecto.Text
            End If
        Else
            CodObjecto.Tag = CodObjecto.Text
        End If
        ' CarregarObjecto chooses its lookup scope from the login entity, so the same code can
        ' resolve differently for different logins.
        CarregarObjecto()
    End Sub

    Private Sub CodOperador_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) _
        Handles CodOperador.KeyDown

        If e.KeyCode = Keys.Enter Then
            '-- '' TAB foi premido
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarOperador()
        End If
    End Sub

    Private Sub CodOperador_LostFocus(ByVal sender As Object, ByVal e As EventArgs) _
        Handles CodOperador.LostFocus

        If CodOperador.Text = "" Then
            CodOperador.Tag = ""
        ElseIf CodOperador.Tag <> "" Then
            If Not CodOperador.Text.StartsWith(CodOperador.Tag) Then
                CodOperador.Tag = CodOperador.Text
            End If
        Else
            CodOperador.Tag = CodOperador.Text
        End If
        ' The operator lookup is scoped like the object lookup and greys inactive employees only
        ' for some products.
        CarregarOperador()
    End Sub

    Private Sub CodPai_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) _
        Handles CodPai.KeyDown

        If e.KeyCode = Keys.Enter Then
            '-- '' TAB foi premido
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarObjectoPai()
        End If
    End Sub

    Private Sub CodPai_LostFocus(ByVal sender As Object, ByVal e As EventArgs) _
        Handles CodPai.LostFocus

        If CodPai.Text = "" Then
            CodPai.Tag = ""
        ElseIf CodPai.Tag <> "" Then
            If Not CodPai.Text.StartsWith(CodPai.Tag) Then
                CodPai.Tag = CodPai.Text
            End If
        Else
            CodPai.Tag = CodPai.Text
        End If
        ' The parent code is looked up as an object, with the same scoping as CodObjecto, but into
        ' its own record buffer.
        CarregarObjectoPai()
    End Sub

    Private Sub CodSistema_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) _
        Handles CodSistema.KeyDown

        If e.KeyCode = Keys.Enter Then
            '-- '' TAB foi premido
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarSistema()
        End If
    End Sub

    Private Sub CodSistema_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) _
        Handles CodSistema.KeyPress

        If e.KeyChar = "." Then CodSistema.Tag = ""
    End Sub

    Private Sub CodSistema_LostFocus(ByVal sender As Object, ByVal e As EventArgs) _
        Handles CodSistema.LostFocus

        If CodSistema.Text = "" Then
            CodSistema.Tag = ""
        ElseIf CodSistema.Tag <> "" Then
            If Not CodSistema.Text.StartsWith(CodSistema.Tag) Then
                CodSistema.Tag = CodSistema.Text
            End If
        Else
            CodSistema.Tag = CodSistema.Text
        End If
        ' System lookups are cached like families and always scoped by the current user.
        CarregarSistema()
    End Sub

    ''' <summary>
    ''' Enter in either date box runs the search. ProcurarRegistos validates both dates before it
    ''' builds anything.
    ''' </summary>
    Private Sub DataInicio_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) _
        Handles DataInicio.KeyDown, DataFim.KeyDown

        '-- '' Se a tecla premida foi 'ENTER'
        If e.KeyCode = Keys.Enter Then
            '-- '' TAB foi premido
            ProcurarRegistos()
        End If
    End Sub

    Private Sub DscObjecto_GotFocus(ByVal sender As Object, ByVal e As EventArgs) _
        Handles DscObjecto.GotFocus

        ' DscObjecto has its own handler because it holds free text with no Tag. For the same
        ' reason it is left out of the Tag-tracking handlers.
        DscObjecto.SelectAll()
    End Sub

    Private Sub DscObjecto_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) _
        Handles DscObjecto.KeyDown

        If e.KeyCode = Keys.Enter Then
            '-- '' TAB foi premido
            ProcurarRegistos()
        End If
    End Sub

    Private Sub Familia_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles Familia.Click

        SeleccionarFamilia()
        CodFamilia.Focus()
    End Sub

    Private Sub LimparFiltro_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles LimparFiltro.Click

        ' Produto is reassigned here, as in Load, before the Carregar calls below run.
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        ' Resets every filter to empty. A login bound to a cost centre or a client is the
        ' exception: that entity is pre-selected, its checkbox ticked and its record loaded, so
        ' the reset state still shows it.
        DataInicio.DateValue = ""
        DataFim.DateValue = ""
        Me.CBListagem.Checked = False
        CodObjecto.Tag = ""
        CodObjecto.Text = ""
        DscObjecto.Text = ""
        CodPai.Tag = ""
        CodPai.Text = ""
        CodSistema.Tag = ""
        CodSistema.Text = ""
        ' Only the Tag is set before CarregarCentroCusto, which then fills Text from the record.
        ' When LoginEntidade.Tag is "Cliente" instead, this branch clears the cost centre.
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            CBCentroCusto.Checked = True
            CodCenCusto.Tag = Principal.LoginEntidade.CodeText
            CarregarCentroCusto()
        Else
            CBCentroCusto.Checked = False
            ' Clears the grey colour that CarregarCentroCusto sets for an inactive cost centre.
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = ""
            CodCenCusto.Text = ""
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
        CodLocal.Tag = ""
        CodLocal.Text = ""
        CodOperador.Tag = ""
        CodOperador.Text = ""
        CodFamilia.Tag = ""
        CodFamilia.Text = ""
    End Sub

    Private Sub Local_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles Local.Click

        SeleccionarLocalizacao()
        CodLocal.Focus()
    End Sub

    Private Sub Objecto_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles Objecto.Click

        SeleccionarObjecto()
        CodObjecto.Focus()
    End Sub

    Private Sub Operador_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles Operador.Click

        SeleccionarOperador()
        CodOperador.Focus()
    End Sub

    Private Sub Pai_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles Pai.Click

        SeleccionarObjectoPai()
        CodPai.Focus()
    End Sub


    Private Sub Procurar_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles Procurar.Click

        ProcurarRegistos()
    End Sub

    Private Sub Sistema_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles Sistema.Click

        SeleccionarSistema()
        CodSistema.Focus()
    End Sub

    ''' <summary>
    ''' Looks up the cost centre whose code is in CodCenCusto.Tag. The lookup is scoped by the login
    ''' entity code when there is one and by the current user otherwise. It then writes the record's
    ''' code back to Tag and its uppercase Texto to Text, and shows inactive cost centres in grey.
    ''' </summary>
    Public Sub CarregarCentroCusto()

        With RegCentroCusto
            .CodCenCusto = CodCenCusto.Tag
            If Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarCentroCusto(RegCentroCusto, Principal.LoginEntidade.CodeText)
            Else
                Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)
            End If

            CodCenCusto.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)

            ' Tag is taken from the record after the lookup, not from the input. ProcurarRegistos
            ' checks Tag for an empty value right after calling here to decide whether to fall
            ' back to the login entity.
            CodCenCusto.Tag = .CodCenCusto
            CodCenCusto.Text = (.Texto).ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Client counterpart of CarregarCentroCusto, with the same scoping choice but without inactive
    ''' colouring.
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
            CodCliente.Text = (.Texto).ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Cached lookup: the query runs only when the record holds no code yet or holds a code
    ''' different from CodFamilia.Tag. Example: two calls in a row with Tag "F1" query once. The
    ''' second call only rewrites Tag and Text from the buffer.
    ''' </summary>
    Public Sub CarregarFamilia()

        With RegFamilia
            If String.IsNullOrEmpty(.CodFamilia) OrElse .CodFamilia <> CodFamilia.Tag Then
                .CodFamilia = CodFamilia.Tag
                Parametros.CarregarFamilia(RegFamilia)
            End If

            CodFamilia.Tag = .CodFamilia
            CodFamilia.Text = (.Texto).ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Same cached lookup as CarregarFamilia, applied to locations.
    ''' </summary>
    Public Sub CarregarLocalizacao()

        With RegLocalizacao
            If String.IsNullOrEmpty(.CodLocalizacao) OrElse .CodLocalizacao <> CodLocal.Tag Then
                .CodLocalizacao = CodLocal.Tag
                Parametros.CarregarLocalObjecto(RegLocalizacao)
            End If

            CodLocal.Tag = .CodLocalizacao
            CodLocal.Text = (.Texto).ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Object lookup whose scope follows the login entity. A cost-centre login passes "I" with its
    ''' code, a client login passes "E" with its code, and any other login passes the current user.
    ''' The same letters mark the entity type in MoviObj.FlgTipEnt in ProcurarRegistos.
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

            ' Grey when the record's Activo flag is false; cost centres and systems use an
            ' Inactivo flag instead.
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)

            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = (.Texto).ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Same lookup as CarregarObjecto, but into RegObjectoPai and the CodPai box, so the object and
    ''' parent selections do not overwrite each other.
    ''' </summary>
    Public Sub CarregarObjectoPai()

        With RegObjectoPai
            .CodObjecto = CodPai.Tag
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjectoPai, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjectoPai, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjectoPai, Principal.Utilizador)
            End If

            CodPai.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)

            CodPai.Tag = .CodObjecto
            CodPai.Text = (.Texto).ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Employee lookup scoped like CarregarObjecto; the scope arguments go to
    ''' Parametros.CarregarFuncionario.
    ''' </summary>
    Public Sub CarregarOperador()

        With RegOperador
            .CodFuncionario = CodOperador.Tag
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(RegOperador, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(RegOperador, "E", Principal.LoginEntidade.CodeText)
            Else
                Parametros.CarregarFuncionario(RegOperador, Principal.Utilizador)
            End If

            CodOperador.Tag = .CodFuncionario
            CodOperador.Text = (.Texto).ToUpper
            ' Inactive employees are greyed only for products "AWW", "IWW" and "MWW". For any
            ' other product they keep the normal text colour.
            If .Inactivo Then
                If Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW" Then
                    CodOperador.ForeColor = Color.Gray
                Else
                    CodOperador.ForeColor = SystemColors.WindowText
                End If
            Else
                CodOperador.ForeColor = SystemColors.WindowText
            End If
        End With
    End Sub

    ''' <summary>
    ''' Cached like CarregarFamilia, but always scoped by the current user rather than the login
    ''' entity. Inactive systems are greyed.
    ''' </summary>
    Public Sub CarregarSistema()

        With RegSistema
            If String.IsNullOrEmpty(.CodSistema) OrElse .CodSistema <> CodSistema.Tag Then
                .CodSistema = CodSistema.Tag
                Parametros.CarregarSistema(RegSistema, Principal.Utilizador)
            End If

            CodSistema.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)

            CodSistema.Tag = .CodSistema
            CodSistema.Text = (.Texto).ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Validates the dates, rebuilds Condicao, CondImprimir and FiltroHistUtilizacao from the
    ''' current inputs, and closes the form with OK. On a date error it shows a message, focuses the
    ''' bad date and returns, leaving the outputs of any earlier run untouched. Each filter below
    ''' follows one pattern: settle the code in Tag from Text, then add one AND clause to both
    ''' conditions and one line to the description.
    ''' </summary>
    Public Sub ProcurarRegistos()
        Dim Email As String = String.Empty
        Dim Objecto As String = String.Empty

        '-- ''Validated data
        If Not String.IsNullOrEmpty(DataInicio.DateValue) And Not IsDate(DataInicio.DateValue) Then
            ' An empty start date is allowed; only a non-empty value that IsDate rejects stops the
            ' search.
            MsgBox(Funções.LoadString("F0019"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataInicio.SelectAll()
            DataInicio.Focus()
            Exit Sub
        End If
        '-- ''Final date
        If Not String.IsNullOrEmpty(DataFim.DateValue) And Not IsDate(DataFim.DateValue) Then
            MsgBox(Funções.LoadString("F0021"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataFim.SelectAll()
            DataFim.Focus()
            Exit Sub
        End If
        '-- ''Validate the intervals
        If Not String.IsNullOrEmpty(DataInicio.DateValue) And Not String.IsNullOrEmpty(DataFim.DateValue) Then
            ' The range check runs only when both dates are present. A start later than the end is
            ' refused, and focus goes to the end date.
            If CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
                MsgBox(Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                DataFim.SelectAll()
                DataFim.Focus()
                Exit Sub
            End If
        End If

        '-- '' Inicializar condição
        Condicao = ""
        ' The outputs are reset here, after validation, so every successful run starts from empty
        ' outputs.
        CondImprimir = ""
        FiltroHistUtilizacao = ""

        '-- ''Verificar se o array com a data está vazia
        If Not String.IsNullOrEmpty(DataInicio.DateValue) Then
            ' The SQL form of the start date uses Funções.FData and the report form uses
            ' Funções.FImpData.
            Condicao = "AND (MoviObj.DatMovMto >= " & Funções.FData(DataInicio.DateValue) & ") "
            CondImprimir = "AND ({MoviObj.DatMovMto} >= " & Funções.FImpData(DataInicio.DateValue) & ") "

            '-- '' Formar o texto do critério usado no relatório
            FiltroHistUtilizacao = Funções.LoadString("F0023") & " " & DataInicio.DateValue
        End If
        If Not String.IsNullOrEmpty(DataFim.DateValue) Then
            ' The end date goes through Funções.DiaCompleto before formatting, in both the SQL
            ' clause and the report clause. Appending with &= keeps the start clause when both
            ' dates are given.
            Condicao &= "AND (MoviObj.DatMovMto <= " & Funções.FData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
            CondImprimir &= "AND ({MoviObj.DatMovMto} <= " & Funções.FImpData(Funções.DiaCompleto(DataFim.DateValue)) & ") "

            '-- '' Formar o texto do critério usado no relatório
            If Not String.IsNullOrEmpty(DataInicio.DateValue) Then
                ' With both dates the description is one line: F0023, the start date, F0025, then
                ' the end date. With only the end date it uses F0024 instead.
                FiltroHistUtilizacao &= " " & Funções.LoadString("F0025") & " " & DataFim.DateValue
            Else
                FiltroHistUtilizacao = Funções.LoadString("F0024") & " " & DataFim.DateValue
            End If
        End If

        ' In list mode the object set comes from Principal.CondiçãoObjecto, whose text from its
        ' first "FROM" onward (case-sensitive) is reused as a subquery. Example: "SELECT * FROM
        ' Objectos WHERE X" becomes "AND MoviObj.CodObjeto IN (SELECT Objectos.CodObjeto FROM
        ' Objectos WHERE X) ". The report side appends Principal.CondiçãoImpObjecto as given.
        If Me.CBListagem.Checked = True AndAlso Principal.CondiçãoObjecto <> "" Then
            Condicao &= "AND MoviObj.CodObjeto IN (SELECT Objectos.CodObjeto " _
                        & Principal.CondiçãoObjecto.Substring(Principal.CondiçãoObjecto.IndexOf("FROM")) & ") "
            CondImprimir &= Principal.CondiçãoImpObjecto & " "

            If FiltroHistUtilizacao = "" Then
                FiltroHistUtilizacao = Principal.FObjecto
            Else
                FiltroHistUtilizacao &= Environment.NewLine & Principal.FObjecto
            End If
        End If
        '-- '' Avaliar se é para ler direitamente o registo (Opção de listar)
        If CodObjecto.Enabled = True Then
            ' Settles the object code. With no Tag, typed text is taken as the code; with a Tag
            ' but an empty box, the Tag is cleared. Example: Tag "" with Text "OB7" filters on
            ' 'OB7', while Tag "OB7" with Text "" applies no object filter. In list mode the box
            ' is disabled and this block is skipped.
            If String.IsNullOrEmpty(CodObjecto.Tag) Then
                If CodObjecto.Text <> "" Then
                    CodObjecto.Tag = CodObjecto.Text
                End If
            ElseIf CodObjecto.Text = "" Then
                CodObjecto.Tag = CodObjecto.Text
            End If
            If Not String.IsNullOrEmpty(CodObjecto.Tag) Then
                ' Code values pass through Funções.FixString before being placed between quotes,
                ' in both condition strings.
                Condicao &= "AND (MoviObj.CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "') "
                CondImprimir &= "AND ({MoviObj.CodObjeto} = '" & Funções.FixString(CodObjecto.Tag) & "') "
                If FiltroHistUtilizacao = "" Then
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        FiltroHistUtilizacao = Funções.LoadString("F1534") & " " & CodObjecto.Text '-- Objecto
                    Else
                        FiltroHistUtilizacao = Funções.LoadString("F0061") & " " & CodObjecto.Text '-- Objecto
                    End If
                Else
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        FiltroHistUtilizacao &= Environment.NewLine & Funções.LoadString("F1534") & " " & CodObjecto.Text '-- Objecto
                    Else
                        FiltroHistUtilizacao &= Environment.NewLine & Funções.LoadString("F0061") & " " & CodObjecto.Text '-- Objecto
                    End If
                End If
            End If
        End If
        ' The description filter matches Objectos.DscObjeto rather than a MoviObj column, and it
        ' is skipped in list mode.
        If DscObjecto.Enabled Then
            If Not String.IsNullOrEmpty(DscObjecto.Text) Then

                '-- '' Validar sequência para impressão
                Email = Funções.ValidarTextoImpressão(DscObjecto.Text)
                '-- '' Valida o aspas a adicionar à pesquisa do texto a introduzir
                Objecto = Funções.ValidarTextoPesquisa(DscObjecto.Text)

                ' The SQL clause uses the text prepared by ValidarTextoPesquisa, held in Objecto.
                ' The report clause uses the text prepared by ValidarTextoImpressão, held in
                ' Email.
                Condicao &= "AND Objectos.DscObjeto LIKE '" & Funções.FixString(Objecto) & "' "
                CondImprimir &= "AND {Objectos.DscObjeto} LIKE '" & Funções.FixString(Email) & "' "
                If FiltroHistUtilizacao = "" Then
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        FiltroHistUtilizacao = Funções.LoadString("F1531") & " " & DscObjecto.Text '-- Descrição objecto
                    Else
                        FiltroHistUtilizacao = Funções.LoadString("F0597") & " " & DscObjecto.Text '-- Descrição objecto
                    End If
                Else
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        FiltroHistUtilizacao &= Environment.NewLine & Funções.LoadString("F1531") & " " & DscObjecto.Text '-- Descrição objecto
                    Else
                        FiltroHistUtilizacao &= Environment.NewLine & Funções.LoadString("F0597") & " " & DscObjecto.Text '-- Descrição objecto
                    End If
                End If
            End If
        End If
        ' The parent code is settled the same way as the object code, but it is not tied to the
        ' list option, so it applies in both modes.
        If String.IsNullOrEmpty(CodPai.Tag) Then
            If CodPai.Text <> "" Then
                CodPai.Tag = CodPai.Text
            End If
        ElseIf CodPai.Text = "" Then
            CodPai.Tag = CodPai.Text
        End If
        If Not String.IsNullOrEmpty(CodPai.Tag) Then
            Condicao &= "AND MoviObj.CodPaiObj = '" & Funções.FixString(CodPai.Tag) & "' "
            CondImprimir &= "AND {MoviObj.CodPaiObj} = '" & Funções.FixString(CodPai.Tag) & "' "
            If FiltroHistUtilizacao = "" Then
                FiltroHistUtilizacao = Funções.LoadString("F3143") & " " & CodPai.Text '-- Objecto Pai
            Else
                FiltroHistUtilizacao &= Environment.NewLine & Funções.LoadString("F3143") & " " & CodPai.Text '-- Objecto Pai
            End If
        End If
        If String.IsNullOrEmpty(CodSistema.Tag) Then
            If CodSistema.Text <> "" Then
                CodSistema.Tag = CodSistema.Text
            End If
        ElseIf CodSistema.Text = "" Then
            CodSistema.Tag = CodSistema.Text
        End If
        If Not String.IsNullOrEmpty(CodSistema.Tag) Then
            ' Matches either the exact code or the LIKE pattern that ToChildTree builds from the
            ' code with a trailing dot; the report side uses ToChildTreePrint instead. Cost
            ' centres and locations use the same form.
            Condicao &= "AND (MoviObj.CodSistem = '" & Funções.FixString(CodSistema.Tag) & "' OR MoviObj.CodSistem LIKE '" & Funções.FixString(CodSistema.Tag & ".").ToChildTree & "') "
            CondImprimir &= "AND ({MoviObj.CodSistem} = '" & Funções.FixString(CodSistema.Tag) & "' OR {MoviObj.CodSistem} LIKE '" & Funções.FixString(CodSistema.Tag & ".").ToChildTreePrint & "') "
            If FiltroHistUtilizacao = "" Then
                FiltroHistUtilizacao = Funções.LoadString("F0626") & " " & CodSistema.Text '-- Sistema
            Else
                FiltroHistUtilizacao &= Environment.NewLine & Funções.LoadString("F0626") & " " & CodSistema.Text '-- Sistema
            End If
        End If
        ' Entity filters apply only outside list mode. Their clauses are wrapped in one "AND ( ...
        ' ) " group, opened here and closed after the client part.
        If Not Me.CBListagem.Checked Then
            If CBCentroCusto.Checked Or CBCliente.Checked Then
                Condicao &= "AND ("
                CondImprimir &= "AND ("
            End If
            If CBCentroCusto.Checked Then
                Condicao &= "(MoviObj.FlgTipEnt = 'I') "
                CondImprimir &= "({MoviObj.FlgTipEnt} = 'I') "
                '-- '' String.IsNullOrEmpty(Nulo ou vazio)
                If String.IsNullOrEmpty(CodCenCusto.Tag) Then
                    '-- '' nulo ou vazio
                    If CodCenCusto.Text <> "" Then
                        ' Typed text with no Tag is looked up first. If CarregarCentroCusto leaves
                        ' Tag empty, a cost-centre login falls back to its own code and ValueText.
                        CodCenCusto.Tag = CodCenCusto.Text
                        CarregarCentroCusto()
                        If CodCenCusto.Tag = "" Then
                            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                                CodCenCusto.Tag = Principal.LoginEntidade.CodeText
                                CodCenCusto.Text = Principal.LoginEntidade.ValueText
                            End If
                        End If
                    Else
                        ' Empty box and no Tag: a cost-centre login is filtered to its own entity,
                        ' and any other login gets only the FlgTipEnt = 'I' clause.
                        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                            CodCenCusto.Tag = Principal.LoginEntidade.CodeText
                            CodCenCusto.Text = Principal.LoginEntidade.ValueText
                        End If
                    End If
                ElseIf String.IsNullOrEmpty(CodCenCusto.Text) Then
                    ' Tag kept but box cleared: a cost-centre login restores its own entity, and
                    ' any other login has its Tag cleared to match the empty box.
                    If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                        CodCenCusto.Tag = Principal.LoginEntidade.CodeText
                        CodCenCusto.Text = Principal.LoginEntidade.ValueText
                    Else
                        CodCenCusto.Tag = CodCenCusto.Text
                    End If
                End If
                If Not String.IsNullOrEmpty(CodCenCusto.Tag) Then
                    Condicao &= "AND (MoviObj.CodCenCst = '" & Funções.FixString(CodCenCusto.Tag) & "' OR MoviObj.CodCenCst LIKE '" & Funções.FixString(CodCenCusto.Tag & ".").ToChildTree & "') "
                    CondImprimir &= "AND ({MoviObj.CodCenCst} = '" & Funções.FixString(CodCenCusto.Tag) & "' OR {MoviObj.CodCenCst} LIKE '" & Funções.FixString(CodCenCusto.Tag & ".").ToChildTreePrint & "') "
                    If FiltroHistUtilizacao = "" Then
                        FiltroHistUtilizacao = Funções.LoadString("F0062") & " " & CodCenCusto.Text '-- C. Custo
                    Else
                        FiltroHistUtilizacao &= Environment.NewLine & Funções.LoadString("F0062") & " " & CodCenCusto.Text '-- C. Custo
                    End If
                End If
            End If
            If CBCliente.Checked Then
                If Not CBCentroCusto.Checked Then
                    ' With only the client box ticked, the client type clause opens the group
                    ' without OR. With both boxes ticked, OR joins it to the cost-centre part.
                    Condicao &= "(MoviObj.FlgTipEnt = 'E') "
                    CondImprimir &= "({MoviObj.FlgTipEnt} = 'E') "
                Else
                    Condicao &= "OR (MoviObj.FlgTipEnt = 'E') "
                    CondImprimir &= "OR ({MoviObj.FlgTipEnt} = 'E') "
                End If
                If String.IsNullOrEmpty(CodCliente.Tag) Then
                    If CodCliente.Text <> "" Then
                        ' Same fallback order as the cost-centre code, with a client login in
                        ' place of a cost-centre login.
                        CodCliente.Tag = CodCliente.Text : CarregarCliente()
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
                ElseIf String.IsNullOrEmpty(CodCliente.Text) Then
                    If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                        CodCliente.Tag = Principal.LoginEntidade.CodeText
                        CodCliente.Text = Principal.LoginEntidade.ValueText
                    Else
                        CodCliente.Tag = CodCliente.Text
                    End If
                End If
                If Not String.IsNullOrEmpty(CodCliente.Tag) Then
                    ' Client codes are matched exactly, with no child-code pattern.
                    Condicao &= "AND (MoviObj.CodCliNte = '" & Funções.FixString(CodCliente.Tag) & "') "
                    CondImprimir &= "AND ({MoviObj.CodCliNte} = '" & Funções.FixString(CodCliente.Tag) & "') "
                    If FiltroHistUtilizacao = "" Then
                        FiltroHistUtilizacao = Funções.LoadString("F0063") & " " & CodCliente.Text '-- Cliente
                    Else
                        FiltroHistUtilizacao &= Environment.NewLine & Funções.LoadString("F0063") & " " & CodCliente.Text '-- Cliente
                    End If
                End If
            End If
            ' Closes the group opened above. The group is opened and closed under the same test,
            ' and nothing in between changes the checkboxes, so the parentheses balance.
            If CBCentroCusto.Checked Or CBCliente.Checked Then
                Condicao &= ") "
                CondImprimir &= ") "
            End If
        End If
        ' The location code is settled as for the object code, then matched hierarchically like
        ' the system code.
        If String.IsNullOrEmpty(CodLocal.Tag) Then
            If CodLocal.Text <> "" Then
                CodLocal.Tag = CodLocal.Text
            End If
        ElseIf CodLocal.Text = "" Then
            CodLocal.Tag = CodLocal.Text
        End If
        If Not String.IsNullOrEmpty(CodLocal.Tag) Then
            Condicao &= "AND (MoviObj.CodLocObj = '" & Funções.FixString(CodLocal.Tag) & "' OR MoviObj.CodLocObj LIKE '" & Funções.FixString(CodLocal.Tag & ".").ToChildTree & "') "
            CondImprimir &= "AND ({MoviObj.CodLocObj} = '" & Funções.FixString(CodLocal.Tag) & "' OR {MoviObj.CodLocObj} LIKE '" & Funções.FixString(CodLocal.Tag & ".").ToChildTreePrint & "') "
            If FiltroHistUtilizacao = "" Then
                FiltroHistUtilizacao = Funções.LoadString("F4097") & " " & CodLocal.Text '-- Localização
            Else
                FiltroHistUtilizacao &= Environment.NewLine & Funções.LoadString("F4097") & " " & CodLocal.Text '-- Localização
            End If
        End If
        If String.IsNullOrEmpty(CodOperador.Tag) Then
            If CodOperador.Text <> "" Then
                CodOperador.Tag = CodOperador.Text
            End If
        ElseIf CodOperador.Text = "" Then
            CodOperador.Tag = CodOperador.Text
        End If
        If Not String.IsNullOrEmpty(CodOperador.Tag) Then
            ' The operator code is matched exactly against MoviObj.CodFunCnr; the description
            ' label depends on the product.
            Condicao &= "AND (MoviObj.CodFunCnr = '" & Funções.FixString(CodOperador.Tag) & "') "
            CondImprimir &= "AND ({MoviObj.CodFunCnr} = '" & Funções.FixString(CodOperador.Tag) & "') "
            If FiltroHistUtilizacao = "" Then
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    FiltroHistUtilizacao = Funções.LoadString("F0645") & " " & CodOperador.Text '-- Operador
                Else
                    FiltroHistUtilizacao = Funções.LoadString("F1763") & " " & CodOperador.Text '-- Responsável
                End If
            Else
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    FiltroHistUtilizacao &= Environment.NewLine & Funções.LoadString("F0645") & " " & CodOperador.Text '-- Operador
                Else
                    FiltroHistUtilizacao &= Environment.NewLine & Funções.LoadString("F1763") & " " & CodOperador.Text '-- Responsável
                End If
            End If
        End If
        If String.IsNullOrEmpty(CodFamilia.Tag) Then
            If CodFamilia.Text <> "" Then
                CodFamilia.Tag = CodFamilia.Text
            End If
        ElseIf CodFamilia.Text = "" Then
            CodFamilia.Tag = CodFamilia.Text
        End If
        If Not String.IsNullOrEmpty(CodFamilia.Tag) Then
            ' The family code is matched exactly against MoviObj.CodFmlObj.
            Condicao &= "AND (MoviObj.CodFmlObj = '" & Funções.FixString(CodFamilia.Tag) & "') "
            CondImprimir &= "AND ({MoviObj.CodFmlObj} = '" & Funções.FixString(CodFamilia.Tag) & "') "
            If FiltroHistUtilizacao = "" Then
                FiltroHistUtilizacao = Funções.LoadString("F0169") & " " & CodFamilia.Text '-- Família
            Else
                FiltroHistUtilizacao &= Environment.NewLine & Funções.LoadString("F0169") & " " & CodFamilia.Text '-- Família
            End If
        End If
        ' Keeps the report description non-empty when no filter was chosen.
        If FiltroHistUtilizacao = "" Then
            FiltroHistUtilizacao = Funções.LoadString("F3144") '-- Todos os objectos activos utilizados
        End If
        ' Closing with OK tells the caller that the three public fields hold the new criteria.
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Opens the shared cost-centre picker on Principal in filter, single-selection mode,
    ''' positioned on the current code when there is one. On OK, the selected tree node's Tag
    ''' becomes the code and is loaded.
    ''' </summary>
    Public Sub SeleccionarCentroCusto()

        With Principal.SelCentrosCusto
            .Filtro = True
            .MultiCentrosCusto = False
            .Parametrização = False
            If CodCenCusto.Tag <> "" Then .Nível1 = CodCenCusto.Tag
            '-- '' Abrir a janela de selecção
            .ShowDialog()
            '-- '' Se pressionou 'ENTER' actualizar a textBox com o utilizador
            Application.DoEvents()
            ' Only an OK result changes the code; Cancel leaves Tag and Text as they were.
            If .DialogResult = DialogResult.OK Then
                CodCenCusto.Tag = CType(.TVParam, TreeView).SelectedNode.Tag
                CarregarCentroCusto()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Client counterpart of the cost-centre picker, reading the code from a list view instead of a
    ''' tree.
    ''' </summary>
    Public Sub SeleccionarCliente()

        With Principal.SelCliente
            .Filtro = True
            .MultiCliente = False
            .Parametrização = False
            If CodCliente.Tag <> "" Then .Item = CodCliente.Tag
            '-- '' Abrir a janela de selecção
            .ShowDialog()
            '-- '' Se pressionou 'ENTER' actualizar a textBox com o utilizador
            Application.DoEvents()
            If .DialogResult = DialogResult.OK Then
                ' MultiCliente is False, so the first selected item is taken as the choice.
                CodCliente.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarCliente()
            End If
        End With
    End Sub

    ''' <summary>
    ''' The family picker gets only Parametrização and the current code; no filter or
    ''' multi-selection settings are set here.
    ''' </summary>
    Public Sub SeleccionarFamilia()

        With Principal.SelFamílias
            .Parametrização = False
            If CodFamilia.Tag <> "" Then .Item = CodFamilia.Tag
            '-- '' Abrir a janela de selecção
            .ShowDialog()
            '-- '' Se pressionou 'ENTER' actualizar a textBox com o utilizador
            Application.DoEvents()
            If .DialogResult = DialogResult.OK Then
                CodFamilia.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarFamilia()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Tree-based location picker, set up like the cost-centre one but without the Filtro setting.
    ''' </summary>
    Public Sub SeleccionarLocalizacao()

        With Principal.SelLocalizacoes
            .MultiLocalizacoes = False
            .Parametrização = False
            If CodLocal.Tag <> "" Then .Nível1 = CodLocal.Tag
            '-- '' Abrir a janela de selecção
            .ShowDialog()
            '-- '' Se pressionou 'ENTER' actualizar a textBox com o utilizador
            Application.DoEvents()
            If .DialogResult = DialogResult.OK Then
                CodLocal.Tag = CType(.TVParam, TreeView).SelectedNode.Tag
                CarregarLocalizacao()
            End If
        End With
    End Sub

    ''' <summary>
    ''' The object picker is not given the current code. After OK, the object is reloaded only when
    ''' the chosen code differs from the current Tag.
    ''' </summary>
    Public Sub SeleccionarObjecto()

        With Principal.SelObjectos
            .MultiObjectos = False
            '-- '' Abrir a janela de selecção
            .ShowDialog()
            '-- '' Se pressionou 'ENTER' actualizar a textBox com o utilizador
            Application.DoEvents()
            If .DialogResult = DialogResult.OK Then
                If CodObjecto.Tag <> CType(.LVParam, ListView).SelectedItems(0).Text Then
                    CodObjecto.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                    CarregarObjecto()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reuses the same SelObjectos dialog as SeleccionarObjecto, but unlike that method it always
    ''' reloads after OK.
    ''' </summary>
    Public Sub SeleccionarObjectoPai()

        With Principal.SelObjectos
            .MultiObjectos = False
            '-- '' Abrir a janela de selecção
            .ShowDialog()
            '-- '' Se pressionou 'ENTER' actualizar a textBox com o utilizador
            Application.DoEvents()
            If .DialogResult = DialogResult.OK Then
                CodPai.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarObjectoPai()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Employee picker for the operator box, with single selection and no current code passed.
    ''' </summary>
    Public Sub SeleccionarOperador()

        With Principal.SelFuncionarios
            .MultiFuncionarios = False
            '-- '' Abrir a janela de selecção
            .ShowDialog()
            '-- '' Se pressionou 'ENTER' actualizar a textBox com o utilizador
            Application.DoEvents()
            If .DialogResult = DialogResult.OK Then
                CodOperador.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarOperador()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Tree-based system picker. Like the cost-centre picker, it sets Filtro and passes the current
    ''' code as Nível1.
    ''' </summary>
    Public Sub SeleccionarSistema()

        With Principal.SelSistemas
            .Filtro = True
            .MultiSistemas = False
            .Parametrização = False
            If CodSistema.Tag <> "" Then .Nível1 = CodSistema.Tag
            '-- '' Abrir a janela de selecção
            .ShowDialog()
            '-- '' Se pressionou 'ENTER' actualizar a textBox com o utilizador
            Application.DoEvents()
            If .DialogResult = DialogResult.OK Then
                CodSistema.Tag = CType(.TVParam, TreeView).SelectedNode.Tag
                CarregarSistema()
            End If
        End With
    End Sub
End Class
