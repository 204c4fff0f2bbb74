' Handles the buttons and field events of a record form whose Tag string sets the mode: "Abrir"
' edits a record, "Incluir" adds one, and "Repetir" adds one and then copies related data to it.
' Edits pass through the shared Alterar flag, which decides whether a change enables Aplicar, so
' bulk resets turn it off first. Each lookup code box keeps its confirmed code in its Tag. A '.'
' or an edit that breaks that prefix clears the Tag, and on losing focus the text becomes the new
' Tag before the matching Carregar routine runs. The main code in CodObjecto is kept in step with
' CodEstrutura and with the alternate code box chosen by Cod01, Cod02, Cod04 or Cod05.
Partial Public Class RegViatura
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the branch that matches the form's Tag prefix, and each branch first passes two access
    ''' checks. The second check uses a different code for editing than for adding and repeating.
    ''' The RepetirObjecto dialog is created for every branch and disposed at the end, but only the
    ''' Repetir branch shows it.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        Dim RepetirObjecto As New RepetirObjecto
        If Tag.ToString.StartsWith("Abrir") Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR001", True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "PAR019", True) Then
                Me.Cursor = Cursors.WaitCursor
                ' If the save fails, Aplicar stays enabled, so the user can try again or cancel
                ' through the unsaved-changes prompt in Cancelar_Click.
                If GravarViatura() Then Aplicar.Enabled = False
                Me.Cursor = Cursors.Default
            End If
        End If
        If Tag.ToString.StartsWith("Incluir") Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR001", True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "PAR018", True) Then
                Me.Cursor = Cursors.WaitCursor
                If IncluirViatura() Then
                    ' Alterar is off for the whole reset, so the TextChanged and CheckedChanged
                    ' handlers fired by clearing fields do not enable Aplicar again. It is turned
                    ' back on at the end, which leaves a blank form with Aplicar disabled.
                    Alterar = False
                    ' Each lookup is reset by clearing its Tag and then calling its Carregar
                    ' routine; the same pair repeats below for the other lookups.
                    CodTipoObjecto.Tag = ""
                    CarregarTipoObjecto()
                    CodEstrutura.Text = ""
                    CodObjecto.Text = ""
                    DscObjecto.Text = ""
                    CodResponsável.Tag = ""
                    CarregarResponsável()
                    DataResponsável.DateValue = ""
                    HoraResponsável.Text = ""
                    CodFornecedor.Tag = ""
                    CarregarFornecedor()
                    ' Unlike the other dates, the purchase date goes back to today in the
                    ' application's date format rather than to blank.
                    DataCompra.DateValue = Now.Date.ToString(Propriedades.DateFormat)
                    RegCompra.Text = ""
                    AnosVida.Text = ""
                    ValorCompra.Text = ""
                    Imagem.Image = Nothing
                    Imagem.ImageLocation = ""
                    Figura.Text = ""
                    Ficheiro.Text = ""
                    Car01.Text = ""
                    Car02.Text = ""
                    Car03.Text = ""
                    Car04.Text = ""
                    Car05.Text = ""
                    Car06.Text = ""
                    Car07.Text = ""
                    Car08.Text = ""
                    Car09.Text = ""
                    Car10.Text = ""
                    Car11.Text = ""
                    Car12.Text = ""
                    Car13.Text = ""
                    Car14.Text = ""
                    Car15.Text = ""
                    Car16.Text = ""
                    Car17.Text = ""
                    Car18.Text = ""
                    Car19.Text = ""
                    Car20.Text = ""
                    Car21.Text = ""
                    Car22.Text = ""
                    Car23.Text = ""
                    Car24.Text = ""
                    Car25.Text = ""
                    Car26.Text = ""
                    Car27.Text = ""
                    Car28.Text = ""
                    Car29.Text = ""
                    Car30.Text = ""
                    Car31.Text = ""
                    Car32.Text = ""
                    Car33.Text = ""
                    Car34.Text = ""
                    Car35.Text = ""
                    Car36.Text = ""
                    Car37.Text = ""
                    Car38.Text = ""
                    Car39.Text = ""
                    Car40.Text = ""
                    CBTRQ.Checked = False
                    CBTF.Checked = False
                    ' Shows zero with a thousands separator and two decimals, i.e. "0.00".
                    FMD.Text = 0D.ToString("#,##0.00")
                    CBCalcRegistos.Checked = False
                    CodObjContador.Tag = ""
                    CodObjContador.Text = ""
                    CBGarantia.Checked = False
                    DataGarantia.DateValue = ""
                    RegGarantia.Text = ""
                    CodFornecedorGarantia.Tag = ""
                    CarregarFornecedorGarantia()
                    ObsGarantia.Text = ""
                    ' Called directly because clearing a checkbox that is already clear raises no
                    ' CheckedChanged, and the dependent fields still have to match the unchecked
                    ' state.
                    VerificarGarantia()
                    CBContrato.Checked = False
                    DataContrato.DateValue = ""
                    DataValidadeContrato.DateValue = ""
                    CodFornecedorManutenção.Tag = ""
                    CarregarFornecedorManutenção()
                    VerificarManutenção()
                    ' Only the exact Tag "IncluirViatura" selects Cod02 as the source of the main
                    ' code.
                    If Tag = "IncluirViatura" Then Cod02.Checked = True
                    CodObjecto01.Text = ""
                    CodObjecto02.Text = ""
                    CodObjecto04.Text = ""
                    CodObjecto05.Text = ""
                    CBEstadoObjecto.Checked = False
                    CBEstadoObjecto.Tag = CBEstadoObjecto.Checked
                    DataEstadoObjecto.DateValue = ""
                    VerificarEstadoViatura()
                    CBHistUtilizacao.Checked = True
                    CodFamilia.Tag = ""
                    CarregarFamilia()
                    CodCombustivel.Tag = ""
                    CarregarCombustivel()
                    CartãoFrota.Text = ""
                    ViaVerde.Text = ""
                    Observações.Text = ""
                    Aplicar.Enabled = False
                    Alterar = True
                End If
                Me.Cursor = Cursors.Default
            End If
        End If
        If Tag.ToString.StartsWith("Repetir") Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR001", True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "PAR018", True) Then
                Me.Cursor = Cursors.WaitCursor
                If IncluirViatura() Then
                    ' Runs only after the new record was included; the dialog takes this form's
                    ' Tag and opens with every copy option ticked.
                    RepetirObjecto.Tag = Me.Tag
                    With RepetirObjecto
                        .CBArtigosAplicados.Checked = True
                        .CBDocumentos.Checked = True
                        .CBPlanosManutenção.Checked = True
                        .CBPontosLeitura.Checked = True
                        .CBTRQ.Checked = True
                        .CBTF.Checked = True
                    End With
                    RepetirObjecto.ShowDialog()
                    Application.DoEvents()
                    Me.Cursor = Cursors.WaitCursor
                    ' Each option still ticked when the dialog closes starts the matching Parque
                    ' copy, with Objecto and the code just saved in CodObjecto.Text, in this fixed
                    ' order.
                    If RepetirObjecto.CBArtigosAplicados.Checked Then Parque.RepetirArtigosAplicados(Objecto, CodObjecto.Text)
                    If RepetirObjecto.CBDocumentos.Checked Then Parque.RepetirDocumentos(Objecto, CodObjecto.Text)
                    If RepetirObjecto.CBPontosLeitura.Checked Then Parque.RepetirPontosLeitura(Objecto, CodObjecto.Text)
                    If RepetirObjecto.CBPlanosManutenção.Checked Then Parque.RepetirPlanManut(Objecto, CodObjecto.Text)
                    If RepetirObjecto.CBTRQ.Checked Then Parque.RepetirTRQ(Objecto, CodObjecto.Text)
                    If RepetirObjecto.CBTF.Checked Then Parque.RepetirTF(Objecto, CodObjecto.Text)
                    ' BackgroundWorker.RunWorkerAsync throws if the worker is already running, so
                    ' the calculation starts only when it is idle; a busy worker gets no second
                    ' run queued.
                    If Not Principal.FAguardarIndicadores.BWCalcTempos.IsBusy Then Principal.FAguardarIndicadores.BWCalcTempos.RunWorkerAsync()
                    Me.Cursor = Cursors.Default
                    ' Prepares the form for the next repeat and keeps the other field values. A
                    ' new structure number is computed from the type code, and the code is rebuilt
                    ' as type, dash, number; for example, type "VL" and number "0013" give
                    ' "VL-0013".
                    If CodTipoObjecto.Tag <> "" Then
                        CodEstrutura.Text = CalcularCódigoObjecto(CodTipoObjecto.Tag)
                        CodObjecto01.Text = CodTipoObjecto.Tag & "-" & CodEstrutura.Text
                        If Cod01.Checked Then CodObjecto.Text = CodObjecto01.Text
                    Else
                        CodEstrutura.Text = ""
                        CodObjecto01.Text = ""
                        If Cod01.Checked Then CodObjecto.Text = ""
                    End If
                    Aplicar.Enabled = False
                End If
                Me.Cursor = Cursors.Default
            End If
        End If
        RepetirObjecto.Dispose()
    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        ' In open mode, cancelling clears DS and closes with Cancel without asking.
        If Tag.ToString.StartsWith("Abrir") Then
            DS.Clear()
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If
        If Tag.ToString.StartsWith("Incluir") = True Or Tag.ToString.StartsWith("Repetir") = True Then
            ' In include and repeat modes, the prompt appears only while Aplicar is enabled,
            ' meaning there are unsaved edits. Answering No sets DialogResult to None, which keeps
            ' the form open.
            If Aplicar.Enabled Then
                If MsgBox(LoadString("F1299"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.Yes Then
                    DS.Clear()
                    DialogResult = Windows.Forms.DialogResult.Cancel
                Else
                    DialogResult = Windows.Forms.DialogResult.None
                End If
            End If
        End If
    End Sub

    Private Sub Car01_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Car40.GotFocus, Car39.GotFocus, Car38.GotFocus, Car37.GotFocus, Car36.GotFocus, Car35.GotFocus, Car34.GotFocus, Car33.GotFocus, Car32.GotFocus, Car31.GotFocus, Car30.GotFocus, Car29.GotFocus, Car28.GotFocus, Car27.GotFocus, Car26.GotFocus, Car25.GotFocus, Car24.GotFocus, Car23.GotFocus, Car22.GotFocus, Car21.GotFocus, Car20.GotFocus, Car19.GotFocus, Car18.GotFocus, Car17.GotFocus, Car16.GotFocus, Car15.GotFocus, Car14.GotFocus, Car13.GotFocus, Car12.GotFocus, Car11.GotFocus, Car10.GotFocus, Car09.GotFocus, Car08.GotFocus, Car07.GotFocus, Car06.GotFocus, Car05.GotFocus, Car04.GotFocus, Car03.GotFocus, Car02.GotFocus, Car01.GotFocus
        ' Selecting all the text on focus lets a typed value replace the old one; the other
        ' GotFocus handlers below do the same.
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    Private Sub Car01_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Car40.TextChanged, Car39.TextChanged, Car38.TextChanged, Car37.TextChanged, Car36.TextChanged, Car35.TextChanged, Car34.TextChanged, Car33.TextChanged, Car32.TextChanged, Car31.TextChanged, Car30.TextChanged, Car29.TextChanged, Car28.TextChanged, Car27.TextChanged, Car26.TextChanged, Car25.TextChanged, Car24.TextChanged, Car23.TextChanged, Car22.TextChanged, Car21.TextChanged, Car20.TextChanged, Car19.TextChanged, Car18.TextChanged, Car17.TextChanged, Car16.TextChanged, Car15.TextChanged, Car14.TextChanged, Car13.TextChanged, Car12.TextChanged, Car11.TextChanged, Car10.TextChanged, Car09.TextChanged, Car08.TextChanged, Car07.TextChanged, Car06.TextChanged, Car05.TextChanged, Car04.TextChanged, Car03.TextChanged, Car02.TextChanged, Car01.TextChanged
        ' Edits in any of the forty Car boxes mark the record as changed, but only while Alterar
        ' is on, so loads and resets stay silent.
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub CBCalcRegistos_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBCalcRegistos.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
        ' When ticked, FMD becomes read-only and shows the value kept in its Tag, or "0.00" if the
        ' Tag is Nothing, and the label switches to the matching loaded string. Unticking keeps
        ' the current FMD text but makes it editable again.
        If CBCalcRegistos.Checked Then
            FMD.ReadOnly = True
            LBFMD.Text = LoadString("F0789") & ":"
            If Not IsNothing(FMD.Tag) Then FMD.Text = FMD.Tag Else FMD.Text = 0D.ToString("#,##0.00")
        Else
            FMD.ReadOnly = False
            LBFMD.Text = LoadString("F0794") & ":"
        End If
    End Sub

    Private Sub CBContrato_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBContrato.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
        ' VerificarManutenção runs on every toggle whatever Alterar is, so dependent controls
        ' follow the checkbox during loads too; the estado and garantia handlers below follow the
        ' same pattern.
        VerificarManutenção()
    End Sub

    Private Sub CBCriticidade_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBCriticidade.SelectedIndexChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub CBEstadoObjecto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBEstadoObjecto.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
        VerificarEstadoViatura()
    End Sub

    Private Sub CBGarantia_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBGarantia.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
        VerificarGarantia()
    End Sub

    Private Sub CBTF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBTF.CheckedChanged, CBTRQ.CheckedChanged, CBHistUtilizacao.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub CenCusto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CenCusto.Click
        ' The CenCusto control's Tag is a mode switch: "CenCusto" or "Cliente" picks which
        ' selector opens, and the single CodCenCusto box serves both. Any other Tag opens nothing,
        ' and focus goes back to the code box afterwards.
        If CType(CenCusto, Control).Tag = "CenCusto" Then
            SeleccionarCentroCusto()
        ElseIf CType(CenCusto, Control).Tag = "Cliente" Then
            SeleccionarCliente()
        End If
        CodCenCusto.Focus()
    End Sub

    Private Sub CenCustoMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CenCustoMenuItem.Click
        Application.DoEvents()
        ' The new mode is stored in the Tag before VerificarOrigem runs, so VerificarOrigem sees
        ' it.
        CType(CenCusto, Control).Tag = "CenCusto"
        VerificarOrigem()
    End Sub

    Private Sub ClienteMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClienteMenuItem.Click
        Application.DoEvents()
        CType(CenCusto, Control).Tag = "Cliente"
        VerificarOrigem()
    End Sub

    Private Sub Cod01_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cod05.CheckedChanged, Cod04.CheckedChanged, Cod02.CheckedChanged, Cod01.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
        ' The handler fires both for the option being unchecked and for the one being checked. The
        ' If chain always copies the code box of the checked option into CodObjecto, and if none
        ' is checked, CodObjecto stays as it was.
        If Cod01.Checked Then
            CodObjecto.Text = CodObjecto01.Text
        ElseIf Cod02.Checked Then
            CodObjecto.Text = CodObjecto02.Text
        ElseIf Cod04.Checked Then
            CodObjecto.Text = CodObjecto04.Text
        ElseIf Cod05.Checked Then
            CodObjecto.Text = CodObjecto05.Text
        End If
    End Sub

    Private Sub CodCenCusto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodResponsável.GotFocus, CodFornecedorManutenção.GotFocus, CodFornecedorGarantia.GotFocus, CodFornecedor.GotFocus, CodSistema.GotFocus, CodPai.GotFocus, CodFamilia.GotFocus, CodCombustivel.GotFocus, CodObjContador.GotFocus, CodTipoObjecto.GotFocus, CodCenCusto.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodCenCusto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCenCusto.KeyDown
        ' F4 opens the selector for the current mode, just as clicking CenCusto does.
        If e.KeyCode = Keys.F4 Then
            If CType(CenCusto, Control).Tag = "CenCusto" Then
                SeleccionarCentroCusto()
            ElseIf CType(CenCusto, Control).Tag = "Cliente" Then
                SeleccionarCliente()
            End If
        End If
    End Sub

    Private Sub CodCenCusto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodCenCusto.KeyPress
        If CType(CenCusto, Control).Tag = "CenCusto" Then
            ' A '.' clears the confirmed code only in "CenCusto" mode, so the next LostFocus takes
            ' the typed text as a new code; in "Cliente" mode it is ordinary input.
            If e.KeyChar = "." Then CodCenCusto.Tag = ""
        End If
    End Sub

    Private Sub CodCenCusto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCenCusto.LostFocus
        ' The Tag holds the confirmed code, and the Text may carry more. Empty text clears the
        ' Tag. Text that still starts with the Tag keeps it (Tag "A1", Text "A1 - X" keeps "A1").
        ' Otherwise the whole text becomes the Tag (Text "B2" gives "B2"). The result is then
        ' handed to the record of the active mode and loaded.
        If CodCenCusto.Text = "" Then
            CodCenCusto.Tag = ""
        Else
            If CodCenCusto.Tag <> "" Then
                If Not CodCenCusto.Text.StartsWith(CodCenCusto.Tag) Then CodCenCusto.Tag = CodCenCusto.Text
            Else
                CodCenCusto.Tag = CodCenCusto.Text
            End If
        End If
        If CType(CenCusto, Control).Tag = "CenCusto" Then
            RegCentroCusto.CodCenCusto = CodCenCusto.Tag
            CarregarCentroCusto()
        ElseIf CType(CenCusto, Control).Tag = "Cliente" Then
            RegCliente.CodCliente = CodCenCusto.Tag
            CarregarCliente()
        End If
    End Sub

    Private Sub CodCenCusto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodResponsável.TextChanged, CodFornecedorManutenção.TextChanged, CodFornecedorGarantia.TextChanged, CodFornecedor.TextChanged, CodSistema.TextChanged, CodPai.TextChanged, CodFamilia.TextChanged, CodCombustivel.TextChanged, CodObjContador.TextChanged, CodTipoObjecto.TextChanged, CodCenCusto.TextChanged
        ' While Alterar is on, an edit that breaks the Tag's prefix clears the Tag; for example,
        ' Tag "A1" with Text changed to "A2" gives "". A Tag that is Nothing is left alone.
        If Alterar Then
            Aplicar.Enabled = True
            With DirectCast(sender, TextBox)
                If .Tag IsNot Nothing Then
                    If Not .Text.StartsWith(.Tag) Then .Tag = ""
                End If
            End With
        End If
    End Sub

    Private Sub CodCombustivel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCombustivel.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarCombustivel()
    End Sub

    Private Sub CodCombustivel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodCombustivel.KeyPress
        ' Clearing the Tag on '.' makes CodCombustivel_LostFocus take the whole text as a new
        ' code.
        If e.KeyChar = "." Then CodCombustivel.Tag = ""
    End Sub

    Private Sub CodCombustivel_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCombustivel.KeyUp
        ' With automatic dots on, a '.' is added when the caret is at the end of the text at
        ' exactly NClasse, NFamilia or NSubFamilia characters. For example, with NClasse 2, typing
        ' the second character turns "AB" into "AB." and moves the caret past the dot. Back, Left
        ' and Right are excluded, so deleting or moving across a boundary does not add the dot
        ' again.
        If PontosAutoCodArtigo AndAlso e.KeyCode <> Keys.Back And e.KeyCode <> Keys.Left And e.KeyCode <> Keys.Right Then
            If CodCombustivel.SelectionStart = NClasse And CodCombustivel.Text.Length = CodCombustivel.SelectionStart Then
                CodCombustivel.Text += "."
                CodCombustivel.SelectionStart = CodCombustivel.Text.Length
            ElseIf CodCombustivel.SelectionStart = NFamilia And CodCombustivel.Text.Length = CodCombustivel.SelectionStart Then
                CodCombustivel.Text += "."
                CodCombustivel.SelectionStart = CodCombustivel.Text.Length
            ElseIf CodCombustivel.SelectionStart = NSubFamilia And CodCombustivel.Text.Length = CodCombustivel.SelectionStart Then
                CodCombustivel.Text += "."
                CodCombustivel.SelectionStart = CodCombustivel.Text.Length
            End If
        End If
    End Sub

    Private Sub CodCombustivel_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCombustivel.LostFocus
        ' Same Tag rule as CodCenCusto_LostFocus; CarregarCombustivel then runs whether or not the
        ' code changed.
        If CodCombustivel.Text = "" Then
            CodCombustivel.Tag = ""
        Else
            If CodCombustivel.Tag <> "" Then
                If Not CodCombustivel.Text.StartsWith(CodCombustivel.Tag) Then CodCombustivel.Tag = CodCombustivel.Text
            Else
                CodCombustivel.Tag = CodCombustivel.Text
            End If
        End If
        CarregarCombustivel()
    End Sub

    Private Sub CodFamilia_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFamilia.KeyDown
        ' F4 opens the selector of each lookup box, here for the family code.
        If e.KeyCode = Keys.F4 Then SeleccionarFamilia()
    End Sub

    Private Sub CodFamilia_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFamilia.LostFocus
        If CodFamilia.Text = "" Then
            CodFamilia.Tag = ""
        Else
            If CodFamilia.Tag <> "" Then
                If Not CodFamilia.Text.StartsWith(CodFamilia.Tag) Then CodFamilia.Tag = CodFamilia.Text
            Else
                CodFamilia.Tag = CodFamilia.Text
            End If
        End If
        CarregarFamilia()
    End Sub

    Private Sub CodFornecedor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFornecedor.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarFornecedor()
    End Sub

    Private Sub CodFornecedor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFornecedor.LostFocus
        ' Same Tag confirmation as the other lookup boxes, followed by CarregarFornecedor.
        If CodFornecedor.Text = "" Then
            CodFornecedor.Tag = ""
        Else
            If CodFornecedor.Tag <> "" Then
                If Not CodFornecedor.Text.StartsWith(CodFornecedor.Tag) Then CodFornecedor.Tag = CodFornecedor.Text
            Else
                CodFornecedor.Tag = CodFornecedor.Text
            End If
        End If
        CarregarFornecedor()
    End Sub

    Private Sub CodFornecedorGarantia_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFornecedorGarantia.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarFornecedorGarantia()
    End Sub

    Private Sub CodFornecedorGarantia_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFornecedorGarantia.LostFocus
        If CodFornecedorGarantia.Text = "" Then
            CodFornecedorGarantia.Tag = ""
        Else
            If CodFornecedorGarantia.Tag <> "" Then
                If Not CodFornecedorGarantia.Text.StartsWith(CodFornecedorGarantia.Tag) Then CodFornecedorGarantia.Tag = CodFornecedorGarantia.Text
            Else
                CodFornecedorGarantia.Tag = CodFornecedorGarantia.Text
            End If
        End If
        CarregarFornecedorGarantia()
    End Sub

    Private Sub CodFornecedorManutenção_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFornecedorManutenção.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarFornecedorManutenção()
    End Sub

    Private Sub CodFornecedorManutenção_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFornecedorManutenção.LostFocus
        If CodFornecedorManutenção.Text = "" Then
            CodFornecedorManutenção.Tag = ""
        Else
            If CodFornecedorManutenção.Tag <> "" Then
                If Not CodFornecedorManutenção.Text.StartsWith(CodFornecedorManutenção.Tag) Then CodFornecedorManutenção.Tag = CodFornecedorManutenção.Text
            Else
                CodFornecedorManutenção.Tag = CodFornecedorManutenção.Text
            End If
        End If
        CarregarFornecedorManutenção()
    End Sub

    Private Sub CodEstrutura_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HoraResponsável.GotFocus, AnosVida.GotFocus, CodEstrutura.GotFocus, DscObjecto.GotFocus, CodObjecto.GotFocus, ValorCompra.GotFocus, RegCompra.GotFocus, Figura.GotFocus, Ficheiro.GotFocus, ObsGarantia.GotFocus, Observações.GotFocus, ObsManutenção.GotFocus, CodObjecto01.GotFocus, CodObjecto02.GotFocus, CodObjecto04.GotFocus, CodObjecto05.GotFocus, ViaVerde.GotFocus, CartãoFrota.GotFocus, FMD.GotFocus, RegGarantia.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodEstrutura_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles AnosVida.KeyPress, CodEstrutura.KeyPress
        ' Every key goes through ValidarNumeroInteiro, and the character it returns replaces the
        ' one typed.
        e.KeyChar = ValidarNumeroInteiro(e.KeyChar)
    End Sub

    Private Sub CodEstrutura_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodEstrutura.LostFocus
        ' Pads a numeric structure number to four digits on leaving: "7" becomes "0007". Longer
        ' numbers such as "12345" stay as they are, and non-numeric text is not touched.
        If IsNumeric(CodEstrutura.Text) Then CodEstrutura.Text = CDbl(CodEstrutura.Text).ToString("0000")
    End Sub

    Private Sub CodEstrutura_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodEstrutura.TextChanged
        ' The Focused check limits this to the user's typing. CodObjecto_TextChanged writes
        ' CodEstrutura while CodObjecto has focus, and without this check the two handlers would
        ' keep rewriting each other. The composed code is type Tag, dash, number ("VL" and "0012"
        ' give "VL-0012"), or just the number when no type is set.
        If Alterar = True And CodEstrutura.Focused Then
            Aplicar.Enabled = True
            If CodTipoObjecto.Tag <> "" Then
                CodObjecto01.Text = CodTipoObjecto.Tag & "-" & CodEstrutura.Text
            Else
                CodObjecto01.Text = CodEstrutura.Text
            End If
            If Cod01.Checked Then CodObjecto.Text = CodObjecto01.Text
        End If
    End Sub

    Private Sub CodObjContador_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjContador.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarObjectoContador()
    End Sub

    Private Sub CodObjContador_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjContador.LostFocus
        If CodObjContador.Text = "" Then
            CodObjContador.Tag = ""
        Else
            If CodObjContador.Tag <> "" Then
                If Not CodObjContador.Text.StartsWith(CodObjContador.Tag) Then CodObjContador.Tag = CodObjContador.Text
            Else
                CodObjContador.Tag = CodObjContador.Text
            End If
        End If
        CarregarObjectoContador()
    End Sub

    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        ' While the composed code option is active, Delete is swallowed so the type prefix cannot
        ' be erased from the right of the caret.
        If e.KeyCode = Keys.Delete And Cod01.Checked Then e.Handled = True
    End Sub

    Private Sub CodObjecto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodObjecto.KeyPress
        ' Tamanho is the type code length plus its dash, so "VL" gives 3. A Backspace right after
        ' the dash, or any key inside the prefix, becomes Chr(0) and is dropped. Once the text
        ' reaches Tamanho + 4 characters (e.g. "VL-0012"), only Backspace gets through, which caps
        ' the number at four digits; with no type code, the cap is four characters in total.
        Dim Tamanho As Integer = 0
        If Cod01.Checked Then
            If RegTipoObjecto.CodTipoObjecto <> "" Then
                Tamanho = RegTipoObjecto.CodTipoObjecto.Length + 1
                If CodObjecto.SelectionStart = Tamanho And e.KeyChar = Chr(Keys.Back) Then e.KeyChar = Chr(0)
                If CodObjecto.SelectionStart < Tamanho Then e.KeyChar = Chr(0)
            End If
            If CodObjecto.Text.Length >= (Tamanho + 4) And e.KeyChar <> Chr(Keys.Back) Then
                e.KeyChar = Chr(0)
            End If
            e.KeyChar = ValidarNumeroInteiro(e.KeyChar)
        End If
    End Sub

    Private Sub CodObjecto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus
        ' On leaving, the code is rebuilt from RegTipoObjecto's type code and the structure number
        ' padded to four digits ("VL" and "12" give "VL-0012"), overwriting whatever was typed.
        If Cod01.Checked Then
            If RegTipoObjecto.CodTipoObjecto <> "" Then
                If IsNumeric(CodEstrutura.Text) Then CodEstrutura.Text = CInt(CodEstrutura.Text).ToString("0000")
                CodObjecto.Text = RegTipoObjecto.CodTipoObjecto & "-" & CodEstrutura.Text
                CodObjecto01.Text = RegTipoObjecto.CodTipoObjecto & "-" & CodEstrutura.Text
            End If
        End If
    End Sub

    Private Sub CodObjecto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodObjecto.TextChanged
        ' Mirrors the main code into the alternate box of the selected option, but only while the
        ' user is typing in it. For option 1, the structure number is the part after the prefix
        ' and dash: "VL-0012" gives "0012", and "VL-" or "VL" gives "".
        If Alterar = True And CodObjecto.Focused Then
            Aplicar.Enabled = True
            If Cod01.Checked Then
                CodObjecto01.Text = CodObjecto.Text
                If RegTipoObjecto.CodTipoObjecto <> "" Then
                    CodEstrutura.Text = If(CodObjecto.Text.Length > RegTipoObjecto.CodTipoObjecto.Length, CodObjecto.Text.Substring(RegTipoObjecto.CodTipoObjecto.Length + 1), "")
                Else
                    CodEstrutura.Text = CodObjecto.Text
                End If
            ElseIf Cod02.Checked Then
                CodObjecto02.Text = CodObjecto.Text
            ElseIf Cod04.Checked Then
                CodObjecto04.Text = CodObjecto.Text
            ElseIf Cod05.Checked Then
                CodObjecto05.Text = CodObjecto.Text
            End If
        End If
    End Sub

    Private Sub CodObjecto02_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto02.TextChanged
        ' Edits here enable Aplicar, and they reach CodObjecto only when this box has focus and
        ' its option is selected; boxes 04 and 05 follow the same rule.
        If Alterar Then
            Aplicar.Enabled = True
            If CodObjecto02.Focused And Cod02.Checked Then CodObjecto.Text = CodObjecto02.Text
        End If
    End Sub

    Private Sub CodObjecto04_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto04.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            If CodObjecto04.Focused And Cod04.Checked Then CodObjecto.Text = CodObjecto04.Text
        End If
    End Sub

    Private Sub CodObjecto05_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto05.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            If CodObjecto05.Focused And Cod05.Checked Then CodObjecto.Text = CodObjecto05.Text
        End If
    End Sub

    Private Sub CodPai_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodPai.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarObjectoPai()
    End Sub

    Private Sub CodPai_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodPai.LostFocus
        ' Same Tag confirmation as the other lookup boxes, before CarregarObjectoPai runs.
        If CodPai.Text = "" Then
            CodPai.Tag = ""
        Else
            If CodPai.Tag <> "" Then
                If Not CodPai.Text.StartsWith(CodPai.Tag) Then CodPai.Tag = CodPai.Text
            Else
                CodPai.Tag = CodPai.Text
            End If
        End If
        CarregarObjectoPai()
    End Sub

    Private Sub CodResponsável_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodResponsável.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarResponsável()
    End Sub

    Private Sub CodResponsável_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodResponsável.LostFocus
        ' An empty box clears the Tag; otherwise the Tag is kept or replaced by the text, as in
        ' the other lookups, before CarregarResponsável runs.
        If CodResponsável.Text = "" Then
            CodResponsável.Tag = ""
        Else
            If CodResponsável.Tag <> "" Then
                If Not CodResponsável.Text.StartsWith(CodResponsável.Tag) Then CodResponsável.Tag = CodResponsável.Text
            Else
                CodResponsável.Tag = CodResponsável.Text
            End If
        End If
        CarregarResponsável()
    End Sub

    Private Sub CodSistema_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodSistema.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarSistema()
    End Sub

    Private Sub CodSistema_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodSistema.KeyPress
        ' A '.' clears the confirmed system code, as in the fuel box, so the text around it is no
        ' longer tied to the old code.
        If e.KeyChar = "." Then CodSistema.Tag = ""
    End Sub

End Class
