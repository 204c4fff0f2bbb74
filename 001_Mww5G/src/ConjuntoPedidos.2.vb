' Provides a filter dialog for searching orders. On load it fills every caption from the
' `Funcoes.LoadString` keys and from the order parameters in `Propriedades`. In "Param2" mode it
' pre-fills object, system, cost centre and client from the PT values. Check boxes enable their
' paired lookup controls, Enter runs `ProcurarRegistos`, and F4 or a caption click opens a
' selector. Each code text box keeps its last resolved code in `Tag`, and `CodSistema` mirrors the
' items of `CBSistema` shifted by one slot.
Imports GalteTra

Partial Public Class ConjuntoPedidos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These are public and declared `WithEvents`, so the `Handles` clauses below can attach the
    ''' shared `GotFocus`, `TextChanged` and `KeyDown` handlers to them.
    ''' </summary>
    Public WithEvents CodFornecedor As System.Windows.Forms.TextBox
    Public WithEvents CodCausa As System.Windows.Forms.TextBox
    Public WithEvents CodSintoma As System.Windows.Forms.TextBox

    Private Funcoes As New ObsaRen.Functions
    Private Parametros As New ObsaRen.Parametros
    Private ParamPedido As New ObsaRen.PedidosManParam
    Private Propriedades As New ObsaRen.Properties
    Private RegCausa As New ObsaRen.Parametros.Causa
    Private RegCentroCusto As New ObsaRen.Parametros.CentroCusto
    Private RegFuncionario As New ObsaRen.Parametros.Funcionario
    Private RegSintoma As New ObsaRen.Parametros.Sintoma
    Private RegSistema As New ObsaRen.Parametros.Sistema
    ''' <summary>
    ''' Holds the system codes in list order. List index i corresponds to `CBSistema` index i+1, and
    ''' combo slot 0 is treated as "no system" by the `LostFocus` and `SelectedIndexChanged`
    ''' handlers below.
    ''' </summary>
    Private CodSistema As New List(Of String)()

    Public Sub New()

        InitializeComponent()

        Funcoes.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

    End Sub

    Private Sub ConjuntoPedidos_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = Keys.Escape Then

            Me.DialogResult = DialogResult.Cancel

        End If

    End Sub

    Private Sub ConjuntoPedidos_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        ' These repeat the constructor's assignments, so a value of `Principal.Produto` changed
        ' after construction still reaches the helpers before any string is loaded.
        Funcoes.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        ' Replaces the instance created at declaration. This must run before the urgency and
        ' user-code captions below read from `ParamPedido`.
        ParamPedido = Propriedades.PedidosManParam

        With Funcoes

            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Filtro)
            Me.Text = .LoadString("F1684")

            Limpar.Text = .LoadString("F0002")
            Procurar.Text = .LoadString("F0003")

            LBNroPedido.Text = .LoadString("F0966") & ":"
            LBTituloPedido.Text = .LoadString("F1685") & ":"
            LBDataInicio.Text = .LoadString("F0023") & ":"
            LBDataFim.Text = .LoadString("F0024") & ":"

            TBPedido.Text = .LoadString("F0925")
            GBGrauUrgencia.Text = .LoadString("F0928")

            ' Builds the caption from the urgency name and its hour count. For example, a name "X"
            ' with `PedidosEmergentes` = 24 gives "X (24H)". The fourth degree shows no hours.
            CBEmergente.Text = ParamPedido.GrauUrgencia01 & " (" & ParamPedido.PedidosEmergentes & "H)"
            CBUrgente.Text = ParamPedido.GrauUrgencia02 & " (" & ParamPedido.PedidosUrgentes & "H)"
            CBNormal.Text = ParamPedido.GrauUrgencia03 & " (" & ParamPedido.PedidosNormais & "H)"
            CBConveniente.Text = ParamPedido.GrauUrgencia04

            GBOrcamento.Text = .LoadString("F2216")
            CBPedConOrc.Text = .LoadString("F2250")
            CBPedSemOrc.Text = .LoadString("F2251")

            GBEstado.Text = .LoadString("F1686")

            CBPendente.Text = .LoadString("F1668")
            CBOrcamentado.Text = .LoadString("F2215")
            CBAprovado.Text = .LoadString("F1669")
            CBRejeitado.Text = .LoadString("F1670")
            CBEmAtendimento.Text = .LoadString("F1671")
            CBAtendido.Text = .LoadString("F1672")
            CBConcluído.Text = .LoadString("F1673")

            GBrequisitante.Text = .LoadString("F2006")

            Especialidade.Text = .LoadString("F0273")
            Funcionario.Text = .LoadString("F0122")

            GBCodPedMan.Text = .LoadString("F5229")

            ' An empty user-code name falls back to the loaded string plus a fixed suffix, giving
            ' for example "<text> 01:".
            LBCodUtilizador01.Text = If(ParamPedido.CodUtilizador01 <> "", ParamPedido.CodUtilizador01 & ":", .LoadString("F0711") & " 01:")
            LBCodUtilizador02.Text = If(ParamPedido.CodUtilizador02 <> "", ParamPedido.CodUtilizador02 & ":", .LoadString("F0711") & " 02:")

            TBDestino.Text = .LoadString("F1704")
            GBDestino.Text = .LoadString("F1704")

            EspecialidadeDes.Text = .LoadString("F0273")
            Fornecedor.Text = .LoadString("F0013")
            GBEntidade.Text = .LoadString("F0105")
            ' Products "AWW" and "AWWE" use a different caption key from the others.
            Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
            Sistema.Text = .LoadString("F0528")
            CenCusto.Text = .LoadString("F0052")
            Cliente.Text = .LoadString("F0053")

            TBDiagnostico.Text = .LoadString("F1666")
            Sintoma.Text = .LoadString("F1632")
            Causa.Text = .LoadString("F1624")

        End With

        ' In "Param2" mode each non-empty PT value is written to the matching control's `Tag` and
        ' resolved by its `Carregar` routine. Empty values leave the controls untouched.
        If Me.Tag = "Param2" Then

            'Objecto
            If Not String.IsNullOrEmpty(PTCodObjecto) Then
                'Atribui o código à textbox 
                CodObjecto.Tag = PTCodObjecto
                CarregarObjecto()
            End If

            'Sistema
            If Not String.IsNullOrEmpty(PTCodSistema) Then
                ' A system code not yet known is appended and the list is reloaded. In either
                ' case, the code's list position plus one selects its combo slot.
                If (CodSistema.IndexOf(PTCodSistema) = -1) Then
                    CodSistema.Add(PTCodSistema)
                    CarregarSistema()
                End If
                If (CodSistema.IndexOf(PTCodSistema) <> -1) Then CBSistema.SelectedIndex = CodSistema.IndexOf(PTCodSistema) + 1
            End If

            'Centro Custo
            If Not String.IsNullOrEmpty(PTCodCentroCusto) Then
                'Atribui o código à textbox 
                CodCenCusto.Tag = PTCodCentroCusto
                ' Setting `Checked` to `True` raises `CheckedChanged`, which enables the
                ' cost-centre caption and text box.
                CarregarCentroCusto()
                'Habilita a caixa 
                CBCentroCusto.Checked = True
            Else
                ' When the box stays unchecked no change event fires, so the enabled state is
                ' synced by hand here.
                CenCusto.Enabled = CBCentroCusto.Checked
                CodCenCusto.Enabled = CBCentroCusto.Checked
            End If

            'Cliente 
            If Not String.IsNullOrEmpty(PTCodCliente) Then
                'Atribui o código à textbox 
                CodCliente.Tag = PTCodCliente
                CarregarCliente()
                'Habilita a caixa 
                CBCliente.Checked = True
            Else
                Cliente.Enabled = CBCliente.Checked
                CodCliente.Enabled = CBCliente.Checked
            End If

        Else
            CenCusto.Enabled = CBCentroCusto.Checked
            CodCenCusto.Enabled = CBCentroCusto.Checked
            Cliente.Enabled = CBCliente.Checked
            CodCliente.Enabled = CBCliente.Checked
        End If

        ' `CheckedChanged` only fires on a change, so the initial enabled state of the destination
        ' controls is set once here.
        EspecialidadeDes.Enabled = CBInterno.Checked
        CodEspecialidadeDes.Enabled = CBInterno.Checked

        Fornecedor.Enabled = CBExterno.Checked
        CodFornecedor.Enabled = CBExterno.Checked

    End Sub

    Private Sub Causa_Click(sender As Object, e As System.EventArgs) Handles Causa.Click

        SeleccionarCausa()

        ' Returns focus to the code box after the selector closes, so Enter can run the search
        ' straight away.
        CodCausa.Focus()

    End Sub


    Private Sub CBAprovado_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CBAprovado.KeyDown, CBAtendido.KeyDown, CBConcluído.KeyDown, CBEmAtendimento.KeyDown, CBEmergente.KeyDown, CBNormal.KeyDown, CBPendente.KeyDown, CBRejeitado.KeyDown, CBOrcamentado.KeyDown, CBPedConOrc.KeyDown, CBPedSemOrc.KeyDown, CBConveniente.KeyDown, CBUrgente.KeyDown, CBInterno.KeyDown, CBExterno.KeyDown, CBCliente.KeyDown, CBCentroCusto.KeyDown, CBSistema.KeyDown

        ' Enter on any of these filter controls starts the search.
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub


    Private Sub CBCentroCusto_CheckedChanged(sender As Object, e As System.EventArgs) Handles CBCentroCusto.CheckedChanged

        CenCusto.Enabled = CBCentroCusto.Checked
        CodCenCusto.Enabled = CBCentroCusto.Checked

    End Sub

    Private Sub CBCliente_CheckedChanged(sender As Object, e As System.EventArgs) Handles CBCliente.CheckedChanged

        Cliente.Enabled = CBCliente.Checked
        CodCliente.Enabled = CBCliente.Checked

    End Sub

    Private Sub CBExterno_CheckedChanged(sender As Object, e As System.EventArgs) Handles CBExterno.CheckedChanged

        Fornecedor.Enabled = CBExterno.Checked
        CodFornecedor.Enabled = CBExterno.Checked

    End Sub

    Private Sub CBInterno_CheckedChanged(sender As Object, e As System.EventArgs) Handles CBInterno.CheckedChanged

        EspecialidadeDes.Enabled = CBInterno.Checked
        CodEspecialidadeDes.Enabled = CBInterno.Checked

    End Sub


    Private Sub CBSistema_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CBSistema.KeyDown

        If e.KeyCode = Keys.Enter Then

            ProcurarRegistos()

        ElseIf e.KeyCode = Keys.F4 Then

            ' F4 opens the system selector, matching F4 on the code text boxes.
            SeleccionarSistema()

        End If

    End Sub

    Private Sub CBSistema_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CBSistema.KeyPress

        ' Converts each typed character to upper case, so a code typed by hand is compared in
        ' upper case against `CodSistema`.
        e.KeyChar = e.KeyChar.ToString.ToUpper

    End Sub

    Private Sub CBSistema_LostFocus(sender As Object, e As System.EventArgs) Handles CBSistema.LostFocus
        ' Only acts when the placeholder (0) or nothing (-1) is selected, that is, when the user
        ' typed a code instead of picking one.
        If CBSistema.SelectedIndex = -1 Or CBSistema.SelectedIndex = 0 Then

            If CBSistema.Text <> "" Then

                ' For example, with list {"A"} and "B" typed, "B" is appended, the list is
                ' reloaded and slot 2 is selected. If "B" is gone from the list after the reload,
                ' the text becomes "<-->".
                If (CodSistema.IndexOf(CBSistema.Text) = -1) Then

                    CodSistema.Add(CBSistema.Text)
                    CarregarSistema()

                    If (CodSistema.IndexOf(CBSistema.Text) <> -1) Then
                        CBSistema.SelectedIndex = CodSistema.IndexOf(CBSistema.Text) + 1
                    Else
                        CBSistema.Text = "<-->"
                    End If
                Else
                    ' A code already in the list just selects its slot, index plus one.
                    CBSistema.SelectedIndex = CodSistema.IndexOf(CBSistema.Text) + 1
                End If


            End If

        End If
    End Sub

    Private Sub CBSistema_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBSistema.SelectedIndexChanged

        ' Editable while nothing or the placeholder is selected, so a code can be typed. The list
        ' is locked once a real system is chosen.
        CBSistema.DropDownStyle = If(CBSistema.SelectedIndex = -1 Or CBSistema.SelectedIndex = 0, ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)

    End Sub


    Private Sub CenCusto_Click(sender As Object, e As System.EventArgs) Handles CenCusto.Click

        SeleccionarCentroCusto()

        CodCenCusto.Focus()

    End Sub

    Private Sub Cliente_Click(sender As Object, e As System.EventArgs) Handles Cliente.Click

        SeleccionarCliente()

        CodCliente.Focus()

    End Sub


    Private Sub CodCausa_GotFocus(sender As Object, e As System.EventArgs) Handles CodCenCusto.GotFocus, CodCliente.GotFocus, CodEspecialidade.GotFocus, CodEspecialidadeDes.GotFocus, CodFuncionario.GotFocus, CodObjecto.GotFocus, CodFornecedor.GotFocus, CodCausa.GotFocus, CodSintoma.GotFocus
        ' Selecting all the text on focus lets a new code replace the old one in one go.
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodCausa_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodCausa.KeyDown

        If e.KeyCode = Keys.Enter Then

            ProcurarRegistos()

        ElseIf e.KeyCode = Keys.F4 Then

            SeleccionarCausa()

        End If

    End Sub

    ''' <summary>
    ''' `Tag` holds the resolved code that `CarregarCausa` works from.
    ''' </summary>
    Private Sub CodCausa_LostFocus(sender As Object, e As System.EventArgs) Handles CodCausa.LostFocus

        ' Clearing the text also drops the stored code.
        If CodCausa.Text = "" Then
            CodCausa.Tag = ""

        ElseIf CodCausa.Tag <> "" Then

            ' The stored code is kept while the text still begins with it. For example, `Tag` "C1"
            ' with text "C1 X" keeps "C1", while text "C2" makes "C2" the new code.
            If Not CodCausa.Text.StartsWith(CodCausa.Tag) Then CodCausa.Tag = CodCausa.Text

        Else
            CodCausa.Tag = CodCausa.Text
        End If

        CarregarCausa()

    End Sub

    ''' <summary>
    ''' Shared by every code text box. Once the text no longer begins with the stored code, `Tag` is
    ''' emptied so a stale code is not kept. A `Tag` that is `Nothing` or empty is left unchanged.
    ''' </summary>
    Private Sub CodCausa_TextChanged(sender As Object, e As System.EventArgs) Handles CodCausa.TextChanged, CodCenCusto.TextChanged, CodCliente.TextChanged, CodEspecialidade.TextChanged, CodEspecialidadeDes.TextChanged, CodFuncionario.TextChanged, CodObjecto.TextChanged, CodFornecedor.TextChanged, CodSintoma.TextChanged

        With CType(sender, TextBox)
            If .Tag IsNot Nothing Then
                If Not .Text.StartsWith(.Tag) Then .Tag = ""
            End If
        End With

    End Sub


    Private Sub CodCenCusto_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodCenCusto.KeyDown

        If e.KeyCode = Keys.Enter Then

            ProcurarRegistos()

        ElseIf e.KeyCode = Keys.F4 Then

            ' F4 opens the cost-centre selector instead of running the search.
            SeleccionarCentroCusto()

        End If

    End Sub

    Private Sub CodCenCusto_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CodCenCusto.KeyPress
        ' A period discards the stored code even while the text still begins with it, which the
        ' `TextChanged` check alone would not do.
        If e.KeyChar = "." Then CodCenCusto.Tag = ""
    End Sub

End Class
