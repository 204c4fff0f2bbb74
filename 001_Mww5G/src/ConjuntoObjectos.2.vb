' Sets up and runs a dialog for filtering objects. On load it takes the product code and
' `ObjectosParam` from `Principal`, fills captions with localized strings, and adjusts which
' controls are enabled, visible and placed according to the product and
' `Principal.ModoVisualizacao`. Enter in almost any field calls `ProcurarRegistos`, and F4 or a
' caption click calls the matching `Seleccionar*` routine. On leaving a code field, the typed code
' is resolved through the matching `Carregar*` routine. The public `Cod*` lists run parallel to
' their combo boxes, offset by one, because item 0 of each combo is a blank entry.
Imports ObsaRen

Partial Public Class ConjuntoObjectos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Supplies `LoadString`, which gives every caption set in Load; its `Produto` is set before
    ''' any string is loaded.
    ''' </summary>
    Dim Funções As New Functions
    Dim Parametros As New Parametros
    Dim Propriedades As New Properties
    ''' <summary>
    ''' The instance created here is replaced in Load by `Propriedades.ObjectosParam`, which
    ''' supplies the criticality and calibration names and the two user-code captions.
    ''' </summary>
    Dim ObjectosParam As New ObjectosParam

    Dim RegCentroCusto As New Parametros.CentroCusto
    Dim RegFamilia As New Parametros.Familia
    Dim RegLocalizacao As New Parametros.LocalObjecto
    Dim RegResponsável As New Parametros.Funcionario
    Dim RegSistema As New Parametros.Sistema
    Dim RegTipoObjecto As New Parametros.TipoObjecto

    ''' <summary>
    ''' Each list holds the codes shown in its combo box. List entry i matches combo item i + 1,
    ''' because item 0 is the blank entry. The LostFocus and clear handlers depend on that offset.
    ''' </summary>
    Public CodCenCusto As New List(Of String)
    Public CodCliente As New List(Of String)
    Public CodLocalizacao As New List(Of String)
    Public CodSistema As New List(Of String)

    Private Sub ConjuntoObjectos_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Setting `DialogResult` on a form shown as a dialog closes it and reports Cancel to the
        ' caller.
        If e.KeyCode = Keys.Escape Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Public Sub New()

        ' O construtor do modelo chama isto.
        InitializeComponent()

        ' `Produto` is copied here and again in Load, so the value current when the form loads is
        ' the one used for captions and layout.
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        ' Adicione todo o código de inicialização depois de InitializaComponent().

    End Sub

    ''' <summary>
    ''' Load can run its list-filling blocks on a form that was already filled. The criticality and
    ''' calibration combos keep their selected index across the rebuild.
    ''' </summary>
    Private Sub ConjuntoObjectos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim x As Integer = 0
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        ' From here on, the captions and combo entries below read this shared parameter object,
        ' not the one created at the field.
        ObjectosParam = Propriedades.ObjectosParam

        With Funções

            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Filtro)

            ' The AWW and AWWE products use different string keys for the title, the responsible
            ' caption and the inactive caption.
            Me.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1615", "F0616"))

            Limpar.Text = .LoadString("F0002")
            Procurar.Text = .LoadString("F0003")

            TBIdentificacao.Text = .LoadString("F0291")

            LBCodObjecto.Text = .LoadString("F0181") & ":"
            LBDscObjecto.Text = .LoadString("F0137") & ":"

            LBDataObjDe.Text = .LoadString("F0006") & ":"
            LBDataObjA.Text = .LoadString("F0007") & ":"

            LBCodEstruturado.Text = .LoadString("F0708") & ":"
            LBCodMatricula.Text = .LoadString("F0709") & ":"
            LBCodEMM.Text = .LoadString("F0710") & ":"
            ' A non-empty configured name becomes the label as it is. Otherwise the label is the
            ' generic string plus the field number, for example "<F0711 text> 1:".
            LBCodUtilizador01.Text = If(ObjectosParam.CodObjecto01 <> "", ObjectosParam.CodObjecto01 & ":", .LoadString("F0711") & " 1:")
            LBCodUtilizador02.Text = If(ObjectosParam.CodObjecto02 <> "", ObjectosParam.CodObjecto02 & ":", .LoadString("F0711") & " 2:")

            Sistema.Text = .LoadString("F0528")
            TipoObjecto.Text = .LoadString("F0551")
            CenCusto.Text = .LoadString("F0052")
            Cliente.Text = .LoadString("F0053")
            Local.Text = .LoadString("F4092")

            Responsavel.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0115", "F0300"))
            Fornecedor.Text = .LoadString("F0013")
            Familia.Text = .LoadString("F0162")

            CBViatura.Text = .LoadString("F0617")
            CBDMM.Text = .LoadString("F0618")

            CBDisponivel.Text = .LoadString("F1293")
            CBIndisponivel.Text = .LoadString("F1256")
            CBFerramenta.Text = .LoadString("F4212")
            CBEmManutencao.Text = .LoadString("F4111")
            CBInactivo.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1609", "F0619"))

            CBContrato.Text = .LoadString("F0620")
            CBGarantia.Text = .LoadString("F0621")
            CBSoPais.Text = .LoadString("F3651")
            CBSemPlanos.Text = .LoadString("F4060")

            LBCriticidade.Text = .LoadString("F2521") & ":"
            LBEstadoCalibracao.Text = .LoadString("F0622") & ":"

            ' The two characteristic tabs are captioned with the ranges of the 40 `Car` fields
            ' they hold: 01..20 and 21..40.
            TBCaract01.Text = .LoadString("F0623") & " 01..20"
            TBCaract02.Text = .LoadString("F0623") & " 21..40"

        End With

        ' The selection is saved before clearing and restored afterwards. On first load the list
        ' is empty, so x stays 0 and the blank entry is selected. If index 3 was selected, the
        ' five items are rebuilt and index 3 is selected again.
        With CBCriticidade

            'Guardar item seleccionado
            x = 0
            If .Items.Count <> 0 Then
                x = .SelectedIndex
                .Items.Clear()
            End If

            .Items.Add("")
            .Items.Add(ObjectosParam.Criticidade01)
            .Items.Add(ObjectosParam.Criticidade02)
            .Items.Add(ObjectosParam.Criticidade03)
            .Items.Add(ObjectosParam.Criticidade04)
            .SelectedIndex = x

        End With

        With EstadoCalibracao

            'Guardar item seleccionado
            x = 0
            If .Items.Count <> 0 Then
                x = .SelectedIndex
                .Items.Clear()
            End If

            ' The list is sorted. The blank string sorts first, and the "0 - " to "3 - " prefixes
            ' keep the four states in numeric order, so the restored index means the same entry.
            .Sorted = True

            .Items.Add("")
            .Items.Add("0 - " & ObjectosParam.Calibracao01)
            .Items.Add("1 - " & ObjectosParam.Calibracao02)
            .Items.Add("2 - " & ObjectosParam.Calibracao03)
            .Items.Add("3 - " & ObjectosParam.Calibracao04)
            .SelectedIndex = x

        End With


        ' When the checkbox is disabled, the list and the combo are both reset to their empty
        ' state, with only the blank item 0. This keeps the one-item offset between them.
        If CBCentroCusto.Enabled = False Then
            CodCenCusto.Clear()
            CBCodCenCusto.Items.Clear()
            CBCodCenCusto.Items.Add("")
            CBCodCenCusto.Text = ""
        End If

        ' The caption button, the combo and the clear label follow the checkbox.
        ' `CBCentroCusto_CheckedChanged` repeats this whenever the checkbox changes.
        CenCusto.Enabled = CBCentroCusto.Checked
        CBCodCenCusto.Enabled = CBCentroCusto.Checked
        LimparCenCusto.Enabled = CBCentroCusto.Checked

        If CBCliente.Enabled = False Then
            CodCliente.Clear()
            CBCodCliente.Items.Clear()
            CBCodCliente.Items.Add("")
            CBCodCliente.Text = ""
        End If

        Cliente.Enabled = CBCliente.Checked
        CBCodCliente.Enabled = CBCliente.Checked
        LimparCliente.Enabled = CBCliente.Checked


        ' In DMM mode the DMM filter is forced on and the vehicle filter off, and both are locked,
        ' so the registration field is cleared and disabled. Viatura is the reverse case, and
        ' Parque leaves both open. Any other mode keeps the designer state.
        If Principal.ModoVisualizacao = "DMM" Then
            CBDMM.Checked = True
            CBDMM.Enabled = False
            CBViatura.Checked = False
            CBViatura.Enabled = False
            CodMatricula.Text = ""
            CodMatricula.Enabled = False
            CodEMM.Enabled = True
        ElseIf Principal.ModoVisualizacao = "Parque" Then
            CBDMM.Enabled = True
            CBViatura.Enabled = True
            CodMatricula.Enabled = True
            CodEMM.Enabled = True
        ElseIf Principal.ModoVisualizacao = "Viatura" Then
            CBDMM.Checked = False
            CBDMM.Enabled = False
            CBViatura.Checked = True
            CBViatura.Enabled = False
            CodMatricula.Enabled = True
            CodEMM.Text = ""
            CodEMM.Enabled = False
        End If

        ' For AWW products the EMM code, vehicle/DMM checkboxes and calibration state are hidden.
        ' The remaining controls move to fixed pixel positions to close the gaps.
        If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
            LBCodEMM.Visible = False
            CodEMM.Visible = False
            LBCodUtilizador01.Location = New Point(283, 56)
            CodUtilizador01.Location = New Point(286, 72)
            LBCodUtilizador02.Location = New Point(419, 56)
            CodUtilizador02.Location = New Point(422, 72)
            CBViatura.Visible = False
            CBDMM.Visible = False
            CBDisponivel.Location = New Point(518, 112)
            CBIndisponivel.Location = New Point(518, 137)
            CBInactivo.Location = New Point(518, 162)
            CBContrato.Location = New Point(518, 187)
            CBGarantia.Location = New Point(518, 212)
            CBSoPais.Location = New Point(518, 237)
            LBCriticidade.Location = New Point(515, 266)
            CBCriticidade.Location = New Point(518, 282)
            LBEstadoCalibracao.Visible = False
            EstadoCalibracao.Visible = False
        End If

    End Sub

    Private Sub Car01_GotFocus(sender As Object, e As EventArgs) Handles Car01.GotFocus, Car02.GotFocus, Car03.GotFocus, Car04.GotFocus, Car05.GotFocus, Car06.GotFocus, Car07.GotFocus, Car08.GotFocus, Car09.GotFocus, Car10.GotFocus, Car11.GotFocus, Car12.GotFocus, Car13.GotFocus, Car14.GotFocus, Car15.GotFocus, Car16.GotFocus, Car17.GotFocus, Car18.GotFocus, Car19.GotFocus, Car20.GotFocus, Car21.GotFocus, Car22.GotFocus, Car23.GotFocus, Car24.GotFocus, Car25.GotFocus, Car26.GotFocus, Car27.GotFocus, Car28.GotFocus, Car29.GotFocus, Car30.GotFocus, Car31.GotFocus, Car32.GotFocus, Car33.GotFocus, Car34.GotFocus, Car35.GotFocus, Car36.GotFocus, Car37.GotFocus, Car38.GotFocus, Car39.GotFocus, Car40.GotFocus
        ' Selecting the whole text on focus lets typing replace the old value.
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub Car01_KeyDown(sender As Object, e As KeyEventArgs) Handles Car01.KeyDown, Car02.KeyDown, Car03.KeyDown, Car04.KeyDown, Car05.KeyDown, Car06.KeyDown, Car07.KeyDown, Car08.KeyDown, Car09.KeyDown, Car10.KeyDown, Car11.KeyDown, Car12.KeyDown, Car13.KeyDown, Car14.KeyDown, Car15.KeyDown, Car16.KeyDown, Car17.KeyDown, Car18.KeyDown, Car19.KeyDown, Car20.KeyDown, Car21.KeyDown, Car22.KeyDown, Car23.KeyDown, Car24.KeyDown, Car25.KeyDown, Car26.KeyDown, Car27.KeyDown, Car28.KeyDown, Car29.KeyDown, Car30.KeyDown, Car31.KeyDown, Car32.KeyDown, Car33.KeyDown, Car34.KeyDown, Car35.KeyDown, Car36.KeyDown, Car37.KeyDown, Car38.KeyDown, Car39.KeyDown, Car40.KeyDown
        ' Enter in any of the 40 characteristic fields starts the search at once.
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    Private Sub CBCentroCusto_CheckedChanged(sender As Object, e As EventArgs) Handles CBCentroCusto.CheckedChanged

        CenCusto.Enabled = CBCentroCusto.Checked
        CBCodCenCusto.Enabled = CBCentroCusto.Checked
        LimparCenCusto.Enabled = CBCentroCusto.Checked

    End Sub

    ''' <summary>
    ''' One handler serves every filter checkbox and both state combos, so Enter starts the search
    ''' from any of them.
    ''' </summary>
    Private Sub CBCentroCusto_KeyDown(sender As Object, e As KeyEventArgs) Handles CBCentroCusto.KeyDown, CBEmManutencao.KeyDown, CBFerramenta.KeyDown, CBDMM.KeyDown, CBViatura.KeyDown, CBCliente.KeyDown, CBInactivo.KeyDown, EstadoCalibracao.KeyDown, CBContrato.KeyDown, CBGarantia.KeyDown, CBIndisponivel.KeyDown, CBDisponivel.KeyDown, CBCriticidade.KeyDown, CBSoPais.KeyDown, CBSemPlanos.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    Private Sub CBCliente_CheckedChanged(sender As Object, e As EventArgs) Handles CBCliente.CheckedChanged

        Cliente.Enabled = CBCliente.Checked
        CBCodCliente.Enabled = CBCliente.Checked
        LimparCliente.Enabled = CBCliente.Checked

    End Sub

    Private Sub CBCodCenCusto_KeyDown(sender As Object, e As KeyEventArgs) Handles CBCodCenCusto.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarCentroCusto()
        End If
    End Sub

    ''' <summary>
    ''' Typed characters are upper-cased before the combo receives them. This matters because the
    ''' later `IndexOf` lookups in the code lists compare case-sensitively.
    ''' </summary>
    Private Sub CBCodCenCusto_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CBCodCenCusto.KeyPress, CBCodCliente.KeyPress
        e.KeyChar = e.KeyChar.ToString.ToUpper
    End Sub

    ''' <summary>
    ''' This runs only when free text was typed, meaning the blank or no item is selected. Example:
    ''' list {"A01"}, items {"", "A01"}, and "B02" typed. B02 is added and `CarregarCentroCusto`
    ''' runs. If B02 is still in the list at index 1, item 2 is selected; if it is gone, the text
    ''' becomes "&lt;--&gt;". Typing "A01" instead just selects item 1.
    ''' </summary>
    Private Sub CBCodCenCusto_LostFocus(sender As Object, e As EventArgs) Handles CBCodCenCusto.LostFocus

        If (CBCodCenCusto.SelectedIndex = -1 Or CBCodCenCusto.SelectedIndex = 0) AndAlso CBCodCenCusto.Text <> "" Then

            If CodCenCusto.IndexOf(CBCodCenCusto.Text) = -1 Then

                CodCenCusto.Add(CBCodCenCusto.Text)

                CarregarCentroCusto()

                If CodCenCusto.IndexOf(CBCodCenCusto.Text) <> -1 Then
                    CBCodCenCusto.SelectedIndex = CodCenCusto.IndexOf(CBCodCenCusto.Text) + 1
                Else
                    CBCodCenCusto.Text = "<-->"
                End If

            Else
                CBCodCenCusto.SelectedIndex = CodCenCusto.IndexOf(CBCodCenCusto.Text) + 1
            End If

        End If

    End Sub

    ''' <summary>
    ''' Free typing is allowed only on the blank entry or with no selection. Once a real code is
    ''' chosen, the combo becomes a fixed list, so its text cannot be edited out of step with the
    ''' list.
    ''' </summary>
    Private Sub CBCodCenCusto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBCodCenCusto.SelectedIndexChanged
        If CBCodCenCusto.SelectedIndex = -1 Or CBCodCenCusto.SelectedIndex = 0 Then
            CBCodCenCusto.DropDownStyle = ComboBoxStyle.DropDown
        Else
            CBCodCenCusto.DropDownStyle = ComboBoxStyle.DropDownList
        End If
    End Sub

    Private Sub CBCodCliente_KeyDown(sender As Object, e As KeyEventArgs) Handles CBCodCliente.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarCliente()
        End If
    End Sub

    ''' <summary>
    ''' Same resolution as the centre-of-cost combo, but against `CodCliente` and `CarregarCliente`.
    ''' The item index is again the list index plus one.
    ''' </summary>
    Private Sub CBCodCliente_LostFocus(sender As Object, e As EventArgs) Handles CBCodCliente.LostFocus

        If (CBCodCliente.SelectedIndex = -1 Or CBCodCliente.SelectedIndex = 0) AndAlso CBCodCliente.Text <> "" Then

            If CodCliente.IndexOf(CBCodCliente.Text) = -1 Then

                CodCliente.Add(CBCodCliente.Text)

                CarregarCliente()

                If CodCliente.IndexOf(CBCodCliente.Text) <> -1 Then
                    CBCodCliente.SelectedIndex = CodCliente.IndexOf(CBCodCliente.Text) + 1
                Else
                    CBCodCliente.Text = "<-->"
                End If

            Else
                CBCodCliente.SelectedIndex = CodCliente.IndexOf(CBCodCliente.Text) + 1
            End If

        End If

    End Sub

    ''' <summary>
    ''' Switches between editable and fixed-list style, with the same index rule as the
    ''' centre-of-cost combo.
    ''' </summary>
    Private Sub CBCodCliente_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBCodCliente.SelectedIndexChanged
        If CBCodCliente.SelectedIndex = -1 Or CBCodCliente.SelectedIndex = 0 Then
            CBCodCliente.DropDownStyle = ComboBoxStyle.DropDown
        Else
            CBCodCliente.DropDownStyle = ComboBoxStyle.DropDownList
        End If


    End Sub

    Private Sub CBLocal_KeyDown(sender As Object, e As KeyEventArgs) Handles CBLocal.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarLocalizacao()
        End If
    End Sub

    Private Sub CBLocal_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CBLocal.KeyPress
        e.KeyChar = e.KeyChar.ToString.ToUpper
    End Sub

    ''' <summary>
    ''' Resolves a typed location code against `CodLocalizacao`. Codes still absent after
    ''' `CarregarLocalizacao` show "&lt;--&gt;".
    ''' </summary>
    Private Sub CBLocal_LostFocus(sender As Object, e As EventArgs) Handles CBLocal.LostFocus

        If (CBLocal.SelectedIndex = -1 Or CBLocal.SelectedIndex = 0) AndAlso CBLocal.Text <> "" Then

            If CodLocalizacao.IndexOf(CBLocal.Text) = -1 Then

                CodLocalizacao.Add(CBLocal.Text)

                CarregarLocalizacao()

                If CodLocalizacao.IndexOf(CBLocal.Text) <> -1 Then
                    CBLocal.SelectedIndex = CodLocalizacao.IndexOf(CBLocal.Text) + 1
                Else
                    CBLocal.Text = "<-->"
                End If

            Else
                CBLocal.SelectedIndex = CodLocalizacao.IndexOf(CBLocal.Text) + 1
            End If

        End If

    End Sub

    Private Sub CBLocal_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBLocal.SelectedIndexChanged
        If CBLocal.SelectedIndex = -1 Or CBLocal.SelectedIndex = 0 Then
            CBLocal.DropDownStyle = ComboBoxStyle.DropDown
        Else
            CBLocal.DropDownStyle = ComboBoxStyle.DropDownList
        End If
    End Sub

    ''' <summary>
    ''' Focus goes back to the combo after the selection, so leaving it later runs the LostFocus
    ''' resolution.
    ''' </summary>
    Private Sub CenCusto_Click(sender As Object, e As EventArgs) Handles CenCusto.Click
        SeleccionarCentroCusto()
        CBCodCenCusto.Focus()
    End Sub

    Private Sub Cliente_Click(sender As Object, e As EventArgs) Handles Cliente.Click
        SeleccionarCliente()
        CBCodCliente.Focus()
    End Sub

    Private Sub CodFamilia_GotFocus(sender As Object, e As EventArgs) Handles CodFamilia.GotFocus, CodFornecedor.GotFocus, CodTipoObjecto.GotFocus, CodResponsavel.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' `Tag` holds the code prefix last taken on LostFocus. Example: with `Tag` "F1", typing "F12"
    ''' keeps it, while typing "G5" no longer starts with "F1" and clears it. A `Tag` of `Nothing`
    ''' is skipped, and an empty `Tag` never changes here because every text starts with "".
    ''' </summary>
    Private Sub CodFamilia_TextChanged(sender As Object, e As EventArgs) Handles CodFamilia.TextChanged, CodFornecedor.TextChanged, CodTipoObjecto.TextChanged, CodResponsavel.TextChanged

        Dim x As TextBox = CType(sender, TextBox)

        If x.Tag IsNot Nothing Then

            If x.Text.StartsWith(CType(x.Tag, String)) = False Then
                x.Tag = ""
            End If

        End If

    End Sub

    Private Sub CodFamilia_KeyDown(sender As Object, e As KeyEventArgs) Handles CodFamilia.KeyDown

        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarFamilia()
        End If

    End Sub
    ''' <summary>
    ''' Three cases apply. Empty text clears `Tag`. Text that no longer starts with the stored
    ''' prefix replaces it; for example, `Tag` "F1" and text "G5" give `Tag` "G5", while text "F12"
    ''' keeps "F1". An empty `Tag` takes the text. With Option Strict Off, a `Nothing` tag compares
    ''' equal to "" and takes the last branch. `CarregarFamilia` runs in every case.
    ''' </summary>
    Private Sub CodFamilia_LostFocus(sender As Object, e As EventArgs) Handles CodFamilia.LostFocus

        If CodFamilia.Text = "" Then

            CodFamilia.Tag = ""

        ElseIf CodFamilia.Tag <> "" Then

            If CodFamilia.Text.StartsWith(CType(CodFamilia.Tag, String)) = False Then
                CodFamilia.Tag = CodFamilia.Text
            End If

        Else
            CodFamilia.Tag = CodFamilia.Text

        End If

        CarregarFamilia()

    End Sub

    Private Sub CodFornecedor_KeyDown(sender As Object, e As KeyEventArgs) Handles CodFornecedor.KeyDown

        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarFornecedor()
        End If

    End Sub

    ''' <summary>
    ''' Keeps the supplier `Tag` prefix with the same three-case rule as the family field, then
    ''' calls `CarregarFornecedor`.
    ''' </summary>
    Private Sub CodFornecedor_LostFocus(sender As Object, e As EventArgs) Handles CodFornecedor.LostFocus

        If CodFornecedor.Text = "" Then

            CodFornecedor.Tag = ""

        ElseIf CodFornecedor.Tag <> "" Then

            If CodFornecedor.Text.StartsWith(CType(CodFornecedor.Tag, String)) = False Then
                CodFornecedor.Tag = CodFornecedor.Text
            End If

        Else
            CodFornecedor.Tag = CodFornecedor.Text

        End If

        CarregarFornecedor()

    End Sub

    Private Sub CodObjecto_GotFocus(sender As Object, e As EventArgs) Handles CodObjecto.GotFocus, DscObjecto.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Enter in the code, description, structured code, registration, EMM and user-code fields
    ''' starts the search.
    ''' </summary>
    Private Sub CodObjecto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodObjecto.KeyDown, DscObjecto.KeyDown, CodEstruturado.KeyDown, CodMatricula.KeyDown, CodEMM.KeyDown, CodUtilizador01.KeyDown, CodUtilizador02.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    Private Sub CodResponsável_KeyDown(sender As Object, e As KeyEventArgs) Handles CodResponsavel.KeyDown

        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarResponsável()
        End If

    End Sub

    ''' <summary>
    ''' Keeps the responsible `Tag` prefix with the same rule, then calls `CarregarResponsável`.
    ''' </summary>
    Private Sub CodResponsavel_LostFocus(sender As Object, e As EventArgs) Handles CodResponsavel.LostFocus

        If CodResponsavel.Text = "" Then

            CodResponsavel.Tag = ""

        ElseIf CodResponsavel.Tag <> "" Then

            If CodResponsavel.Text.StartsWith(CType(CodResponsavel.Tag, String)) = False Then
                CodResponsavel.Tag = CodResponsavel.Text
            End If

        Else
            CodResponsavel.Tag = CodResponsavel.Text

        End If

        CarregarResponsável()

    End Sub

    Private Sub CBSistema_KeyDown(sender As Object, e As KeyEventArgs) Handles CBSistema.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarSistema()
        End If

    End Sub

    Private Sub CBSistema_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CBSistema.KeyPress
        e.KeyChar = e.KeyChar.ToString.ToUpper
    End Sub

    ''' <summary>
    ''' Resolves a typed system code against `CodSistema` after `CarregarSistema`, selecting list
    ''' index + 1 or showing "&lt;--&gt;".
    ''' </summary>
    Private Sub CBSistema_LostFocus(sender As Object, e As EventArgs) Handles CBSistema.LostFocus

        If (CBSistema.SelectedIndex = -1 Or CBSistema.SelectedIndex = 0) AndAlso CBSistema.Text <> "" Then

            If CodSistema.IndexOf(CBSistema.Text) = -1 Then

                CodSistema.Add(CBSistema.Text)

                CarregarSistema()

                If CodSistema.IndexOf(CBSistema.Text) <> -1 Then
                    CBSistema.SelectedIndex = CodSistema.IndexOf(CBSistema.Text) + 1
                Else
                    CBSistema.Text = "<-->"
                End If

            Else
                CBSistema.SelectedIndex = CodSistema.IndexOf(CBSistema.Text) + 1
            End If

        End If

    End Sub

    Private Sub CBSistema_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBSistema.SelectedIndexChanged
        If CBSistema.SelectedIndex = -1 Or CBSistema.SelectedIndex = 0 Then
            CBSistema.DropDownStyle = ComboBoxStyle.DropDown
        Else
            CBSistema.DropDownStyle = ComboBoxStyle.DropDownList
        End If
    End Sub

    Private Sub CodTipoObjecto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodTipoObjecto.KeyDown

        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarTipoObjecto()
        End If

    End Sub

    ''' <summary>
    ''' Keeps the object-type `Tag` prefix with the same rule, then calls `CarregarTipoObjecto`.
    ''' </summary>
    Private Sub CodTipoObjecto_LostFocus(sender As Object, e As EventArgs) Handles CodTipoObjecto.LostFocus

        If CodTipoObjecto.Text = "" Then

            CodTipoObjecto.Tag = ""

        ElseIf CodTipoObjecto.Tag <> "" Then

            If CodTipoObjecto.Text.StartsWith(CType(CodTipoObjecto.Tag, String)) = False Then
                CodTipoObjecto.Tag = CodTipoObjecto.Text
            End If

        Else
            CodTipoObjecto.Tag = CodTipoObjecto.Text

        End If

        CarregarTipoObjecto()

    End Sub

    Private Sub DataObjDe_KeyDown(sender As Object, e As KeyEventArgs) Handles DataObjDe.KeyDown, DataObjA.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    ''' <summary>
    ''' After the selection, focus returns to the code box, so its later LostFocus refreshes the
    ''' family through `CarregarFamilia`.
    ''' </summary>
    Private Sub Familia_Click(sender As Object, e As EventArgs) Handles Familia.Click
        SeleccionarFamilia()
        CodFamilia.Focus()
    End Sub

    Private Sub Fornecedor_Click(sender As Object, e As EventArgs) Handles Fornecedor.Click
        SeleccionarFornecedor()
        CodFornecedor.Focus()
    End Sub

    Private Sub LBCar01_Paint(sender As Object, e As PaintEventArgs) Handles LBCar01.Paint, LBCar02.Paint, LBCar03.Paint, LBCar04.Paint, LBCar05.Paint, LBCar06.Paint, LBCar07.Paint, LBCar08.Paint, LBCar09.Paint, LBCar10.Paint, LBCar11.Paint, LBCar12.Paint, LBCar13.Paint, LBCar14.Paint, LBCar15.Paint, LBCar16.Paint, LBCar17.Paint, LBCar18.Paint, LBCar19.Paint, LBCar20.Paint, LBCar21.Paint, LBCar22.Paint, LBCar23.Paint, LBCar24.Paint, LBCar25.Paint, LBCar26.Paint, LBCar27.Paint, LBCar28.Paint, LBCar29.Paint, LBCar30.Paint, LBCar31.Paint, LBCar32.Paint, LBCar33.Paint, LBCar34.Paint, LBCar35.Paint, LBCar36.Paint, LBCar37.Paint, LBCar38.Paint, LBCar39.Paint, LBCar40.Paint

        ' The width and height are read late-bound from `sender`. One is subtracted because
        ' `DrawRectangle` spans width + 1 pixels; a 100×20 label gets (0,0,99,19), which puts the
        ' border on its last column and row.
        Dim rectangulo As New Rectangle(0, 0, sender.width - 1, sender.height - 1)

        e.Graphics.DrawRectangle(Pens.CadetBlue, rectangulo)

    End Sub

    Private Sub Limpar_Click(sender As Object, e As EventArgs) Handles Limpar.Click
        LimparFiltro()
    End Sub

    ''' <summary>
    ''' Only a left click acts. With a real code selected, the code is removed from both the list
    ''' and the combo. Example: items {"", A, B, C} with B at 2 selected leaves {"", A, C}; the
    ''' count is 3, more than 2, so C at index 2 is selected. Removing C at 3 leaves a count of 3
    ''' equal to x, so A at 2 is selected. On the blank or no item, only the typed text is cleared.
    ''' </summary>
    Private Sub LimparCenCusto_MouseDown(sender As Object, e As MouseEventArgs) Handles LimparCenCusto.MouseDown
        Dim x As Integer = 0
        If e.Button = MouseButtons.Left Then

            If (CBCodCenCusto.SelectedIndex <> -1) And CBCodCenCusto.SelectedIndex <> 0 Then

                x = CBCodCenCusto.SelectedIndex

                CodCenCusto.RemoveAt(CBCodCenCusto.SelectedIndex - 1)
                CBCodCenCusto.Items.RemoveAt(CBCodCenCusto.SelectedIndex)

                If CBCodCenCusto.Items.Count >= x Then
                    If CBCodCenCusto.Items.Count = x Then
                        CBCodCenCusto.SelectedIndex = x - 1
                    Else
                        CBCodCenCusto.SelectedIndex = x
                    End If
                Else
                    CBCodCenCusto.SelectedIndex = -1
                End If

            Else
                CBCodCenCusto.Text = ""
            End If

        End If

    End Sub

    ''' <summary>
    ''' One pair of handlers gives all four clear labels a hand cursor and a highlight colour while
    ''' hovered. The cursor is set on the form, and MouseLeave restores it.
    ''' </summary>
    Private Sub LimparCenCusto_MouseEnter(sender As Object, e As EventArgs) Handles LimparCenCusto.MouseEnter, LimparCliente.MouseEnter, LimparSistema.MouseEnter, LimparLocal.MouseEnter
        Dim x As Label = CType(sender, Label)
        Me.Cursor = Cursors.Hand
        x.ForeColor = Color.LightSteelBlue
    End Sub

    Private Sub LimparCenCusto_MouseLeave(sender As Object, e As EventArgs) Handles LimparCenCusto.MouseLeave, LimparCliente.MouseLeave, LimparSistema.MouseLeave, LimparLocal.MouseLeave
        Dim x As Label = CType(sender, Label)
        Me.Cursor = Cursors.Default
        x.ForeColor = Color.Black
    End Sub

End Class
