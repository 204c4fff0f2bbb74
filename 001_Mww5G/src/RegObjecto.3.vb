' Event handlers for the object registration form, keyed on the form's Tag: "Abrir" saves the open
' object, "Incluir" inserts it and resets the form for the next entry, and "Repetir" inserts it
' and then copies related data chosen in a dialog. Every Aplicar path first reloads Acessos and
' checks PostoActivo plus two access codes. The Alterar flag is shared by all change handlers:
' they enable Aplicar only while it is True, so the reset turns it off while fields are cleared.
' Each code text box keeps its resolved code in Tag; TextChanged drops a stale Tag, and LostFocus
' rebuilds it from the text and calls the matching Carregar loader.
Imports WindowsControl
Imports ObsaRen

Partial Public Class RegObjecto
    Inherits Form

    ''' <summary>
    ''' The three mode blocks are separate Ifs rather than ElseIfs, but the prefixes differ, so a
    ''' given Tag enters at most one block. In every mode a missing access right shows message F1114
    ''' and an inactive posto calls ActivarPosto instead of saving.
    ''' </summary>
    Private Sub Aplicar_Click(sender As Object, e As EventArgs) Handles Aplicar.Click
        ' The dialog is created up front, but only the Repetir branch shows it and disposes it.
        Dim FReO As New RepetirObjecto
        ' Access rights are reloaded on every click, so the checks below see current permissions
        ' rather than those from when the form opened.
        CarregarAcessos()
        If Tag.ToString.StartsWith("Abrir") Then
            If PostoActivo Then
                ' Opening mode needs both PAR001 and PAR019. If either is missing, the same F1114
                ' message is shown.
                If Acessos.FirstOrDefault(Function(X As ObsaRen.Functions.Acesso) X.CodAcesso = "PAR001").ResAcesso Then
                    If Acessos.FirstOrDefault(Function(X As ObsaRen.Functions.Acesso) X.CodAcesso = "PAR019").ResAcesso Then
                        Cursor = Cursors.WaitCursor
                        ' Aplicar is disabled only when the save succeeds, so a failed save leaves
                        ' the button enabled for another attempt.
                        If GravarObjecto() Then Aplicar.Enabled = False
                        Cursor = Cursors.Default
                    Else
                        MsgBox(LoadString("F1114"), MsgBoxStyle.Information, LoadString("F0020"))
                    End If
                Else
                    MsgBox(LoadString("F1114"), MsgBoxStyle.Information, LoadString("F0020"))
                End If
            Else
                ' With no active posto nothing is saved on this click. The user must click again
                ' after activation.
                ActivarPosto()
            End If
        End If
        If Tag.ToString.StartsWith("Incluir") Then
            If PostoActivo Then
                If Acessos.FirstOrDefault(Function(X As ObsaRen.Functions.Acesso) X.CodAcesso = "PAR001").ResAcesso Then
                    ' Both insert modes, Incluir and Repetir, check PAR018 in place of PAR019.
                    If Acessos.FirstOrDefault(Function(X As ObsaRen.Functions.Acesso) X.CodAcesso = "PAR018").ResAcesso Then
                        Cursor = Cursors.WaitCursor
                        If IncluirObjecto() Then
                            ' Alterar is set False while fields are cleared, so the change
                            ' handlers fired by the clearing neither enable Aplicar nor run
                            ' VerificarTipoObjecto. It is set back to True at the end of the
                            ' reset.
                            Alterar = False
                            ' Each lookup field is reset by clearing its Tag and then calling its
                            ' loader, the same Tag-then-load pair the LostFocus handlers use.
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
                            ' Unlike the other dates, the purchase date is reset to today,
                            ' formatted with Propriedades.DateFormat, rather than left blank.
                            DataCompra.DateValue = Now.Date.ToString(Propriedades.DateFormat)
                            RegCompra.Text = 0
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
                            ' Assigning Nothing to a Boolean Checked property gives False in VB,
                            ' so these lines uncheck the boxes.
                            CBTRQ.Checked = Nothing
                            CBTF.Checked = Nothing
                            FMD.Text = 0.0.ToDecimal
                            CBCalcRegistos.Checked = Nothing
                            CodObjContador.Tag = ""
                            CodObjContador.Text = ""
                            CBGarantia.Checked = Nothing
                            DataGarantia.DateValue = ""
                            RegGarantia.Text = ""
                            CodFornecedorGarantia.Tag = ""
                            CarregarFornecedorGarantia()
                            ObsGarantia.Text = ""
                            ' VerificarGarantia and VerificarManutenção are called explicitly
                            ' after their fields are reset, so dependent controls match the
                            ' cleared state.
                            VerificarGarantia()
                            CBContrato.Checked = Nothing
                            DataContrato.DateValue = ""
                            DataValidadeContrato.DateValue = ""
                            CodFornecedorManutenção.Tag = ""
                            CarregarFornecedorManutenção()
                            VerificarManutenção()
                            ' The calibration state returns to the first entry in its list.
                            EstadoCalibração.SelectedIndex = 0
                            ' Which code radio button is selected depends on an exact Tag match,
                            ' unlike the StartsWith tests above. IncluirObjecto selects Cod01,
                            ' IncluirViatura selects Cod02 and ticks CBViatura, and IncluirDMM
                            ' selects Cod03 and ticks CBDMM. The Cod handler copies the chosen
                            ' alternative into CodObjecto even while Alterar is False.
                            If Tag = "IncluirObjecto" Then Cod01.Checked = True
                            If Tag = "IncluirViatura" Then
                                CBViatura.Checked = True
                                Cod02.Checked = True
                            Else
                                CBViatura.Checked = False
                            End If
                            If Tag = "IncluirDMM" Then
                                CBDMM.Checked = True
                                Cod03.Checked = True
                            Else
                                CBDMM.Checked = False
                            End If
                            CBFerramenta.Checked = Nothing
                            ' This call is needed because the CBViatura, CBDMM and CBFerramenta
                            ' handlers skip VerificarTipoObjecto while Alterar is False.
                            VerificarTipoObjecto()
                            CodObjecto01.Text = ""
                            CodObjecto02.Text = ""
                            CodObjecto03.Text = ""
                            CodObjecto04.Text = ""
                            CodObjecto05.Text = ""
                            CBEstadoObjecto.Checked = Nothing
                            CBEstadoObjecto.Tag = False
                            DataEstadoObjecto.DateValue = ""
                            VerificarEstadoObjecto()
                            ' Usage history defaults to checked for each new object, unlike the
                            ' other option boxes.
                            CBHistUtilizacao.Checked = True
                            CodFamilia.Tag = ""
                            CarregarFamilia()
                            CodCombustivel.Tag = ""
                            CarregarCombustivel()
                            CartãoFrota.Text = ""
                            ViaVerde.Text = ""
                            Notas.Clear()
                            LVNotas.Items.Clear()
                            ' Aplicar is disabled first and Alterar restored afterwards, so the
                            ' form starts clean and the user's next edit enables Aplicar.
                            Aplicar.Enabled = False
                            Alterar = True
                        End If
                        Cursor = Cursors.Default
                    Else
                        MsgBox(LoadString("F1114"), MsgBoxStyle.Information, LoadString("F0020"))
                    End If
                Else
                    MsgBox(LoadString("F1114"), MsgBoxStyle.Information, LoadString("F0020"))
                End If
            Else
                ActivarPosto()
            End If
        End If
        ' Repetir inserts the object, then asks which related data to copy from Objecto to the
        ' code now in CodObjecto.Text. All six options start ticked.
        If Tag.ToString.StartsWith("Repetir") Then
            If PostoActivo Then
                If Acessos.FirstOrDefault(Function(X As ObsaRen.Functions.Acesso) X.CodAcesso = "PAR001").ResAcesso Then
                    If Acessos.FirstOrDefault(Function(X As ObsaRen.Functions.Acesso) X.CodAcesso = "PAR018").ResAcesso Then
                        Cursor = Cursors.WaitCursor
                        If IncluirObjecto() Then
                            With FReO
                                .Tag = Tag
                                .CBArtigosAplicados.Checked = True
                                .CBDocumentos.Checked = True
                                .CBPlanosManutenção.Checked = True
                                .CBPontosLeitura.Checked = True
                                .CBTRQ.Checked = True
                                .CBTF.Checked = True
                                ' The copies run only when the dialog returns OK. On any other
                                ' result the inserted object is kept with nothing copied.
                                If .ShowDialog = DialogResult.OK Then
                                    Cursor = Cursors.WaitCursor
                                    If .CBArtigosAplicados.Checked Then Parque.RepetirArtigosAplicados(Objecto, CodObjecto.Text)
                                    If .CBDocumentos.Checked Then Parque.RepetirDocumentos(Objecto, CodObjecto.Text)
                                    If .CBPontosLeitura.Checked Then Parque.RepetirPontosLeitura(Objecto, CodObjecto.Text)
                                    If .CBPlanosManutenção.Checked Then Parque.RepetirPlanManut(Objecto, CodObjecto.Text)
                                    If .CBTRQ.Checked Then Parque.RepetirTRQ(Objecto, CodObjecto.Text)
                                    If .CBTF.Checked Then Parque.RepetirTF(Objecto, CodObjecto.Text)
                                End If

                                ' This runs whatever the dialog returned. The IsBusy test is
                                ' required because BackgroundWorker.RunWorkerAsync throws while a
                                ' previous run is still in progress.
                                If FAguardarIndicadores.BWCalcTempos.IsBusy = False Then FAguardarIndicadores.BWCalcTempos.RunWorkerAsync()

                                Cursor = Cursors.Default

                            End With
                            FReO.Dispose()

                            ' The form is prepared for the next repetition by computing a fresh
                            ' structure code for the same type. For example, type Tag "BOM" with a
                            ' computed code "0007" gives CodObjecto01 "BOM-0007". CodObjecto is
                            ' overwritten only when Cod01 is the selected alternative.
                            If CodTipoObjecto.Tag <> "" Then
                                CodEstrutura.Text = CalcularCódigoObjecto(CodTipoObjecto.Tag)
                                CodObjecto01.Text = CodTipoObjecto.Tag & "-" & CodEstrutura.Text
                                If Cod01.Checked Then CodObjecto.Text = CodObjecto01.Text
                            Else
                                CodEstrutura.Text = ""
                                CodObjecto01.Text = ""
                                If Cod01.Checked Then CodObjecto.Text = ""
                            End If
                            ' Aplicar is disabled last, after the code fields have been rewritten.
                            Aplicar.Enabled = False
                        End If
                        Cursor = Cursors.Default
                    Else
                        MsgBox(LoadString("F1114"), MsgBoxStyle.Information, LoadString("F0020"))
                    End If
                Else
                    MsgBox(LoadString("F1114"), MsgBoxStyle.Information, LoadString("F0020"))
                End If
            Else
                ActivarPosto()
            End If
        End If
    End Sub

    ''' <summary>
    ''' In Abrir mode, cancelling just closes the form. In Incluir and Repetir modes it calls
    ''' AapagarObjecto, and the form closes with Cancel only if that returns True; otherwise
    ''' DialogResult None keeps the form open. Any other Tag leaves DialogResult untouched.
    ''' </summary>
    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        If Tag.ToString.StartsWith("Abrir") Then
            DialogResult = DialogResult.Cancel
        ElseIf Tag.ToString.StartsWith("Incluir") = True Or Tag.ToString.StartsWith("Repetir") = True Then
            If AapagarObjecto() Then
                DialogResult = DialogResult.Cancel
            Else
                DialogResult = DialogResult.None
            End If
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all forty characteristic boxes. It selects the whole text on focus so
    ''' typing replaces the value.
    ''' </summary>
    Private Sub Car01_GotFocus(sender As Object, e As EventArgs) Handles Car01.GotFocus, Car02.GotFocus,
                                                                                          Car03.GotFocus, Car04.GotFocus,
                                                                                          Car05.GotFocus, Car06.GotFocus,
                                                                                          Car07.GotFocus, Car08.GotFocus,
                                                                                          Car09.GotFocus, Car10.GotFocus,
                                                                                          Car11.GotFocus, Car12.GotFocus,
                                                                                          Car13.GotFocus, Car14.GotFocus,
                                                                                          Car15.GotFocus, Car16.GotFocus,
                                                                                          Car17.GotFocus, Car18.GotFocus,
                                                                                          Car19.GotFocus, Car20.GotFocus,
                                                                                          Car21.GotFocus, Car22.GotFocus,
                                                                                          Car23.GotFocus, Car24.GotFocus,
                                                                                          Car25.GotFocus, Car26.GotFocus,
                                                                                          Car27.GotFocus, Car28.GotFocus,
                                                                                          Car29.GotFocus, Car30.GotFocus,
                                                                                          Car31.GotFocus, Car32.GotFocus,
                                                                                          Car33.GotFocus, Car34.GotFocus,
                                                                                          Car35.GotFocus, Car36.GotFocus,
                                                                                          Car37.GotFocus, Car38.GotFocus,
                                                                                          Car39.GotFocus, Car40.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' The characteristic fields only mark the form as changed. They run no validation of their
    ''' own.
    ''' </summary>
    Private Sub Car01_TextChanged(sender As Object, e As EventArgs) Handles Car01.TextChanged, Car02.TextChanged,
                                                                            Car03.TextChanged, Car04.TextChanged,
                                                                            Car05.TextChanged, Car06.TextChanged,
                                                                            Car07.TextChanged, Car08.TextChanged,
                                                                            Car09.TextChanged, Car10.TextChanged,
                                                                            Car11.TextChanged, Car12.TextChanged,
                                                                            Car13.TextChanged, Car14.TextChanged,
                                                                            Car15.TextChanged, Car16.TextChanged,
                                                                            Car17.TextChanged, Car18.TextChanged,
                                                                            Car19.TextChanged, Car20.TextChanged,
                                                                            Car21.TextChanged, Car22.TextChanged,
                                                                            Car23.TextChanged, Car24.TextChanged,
                                                                            Car25.TextChanged, Car26.TextChanged,
                                                                            Car27.TextChanged, Car28.TextChanged,
                                                                            Car29.TextChanged, Car30.TextChanged,
                                                                            Car31.TextChanged, Car32.TextChanged,
                                                                            Car33.TextChanged, Car34.TextChanged,
                                                                            Car35.TextChanged, Car36.TextChanged,
                                                                            Car37.TextChanged, Car38.TextChanged,
                                                                            Car39.TextChanged, Car40.TextChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' When checked, FMD becomes read-only, is labelled with F0789 and shows the value stored in
    ''' FMD.Tag, or zero if Tag is empty. When unchecked, FMD becomes editable under label F0794 and
    ''' keeps whatever text it currently has.
    ''' </summary>
    Private Sub CBCalcRegistos_CheckedChanged(sender As Object, e As EventArgs) Handles CBCalcRegistos.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
        If CBCalcRegistos.Checked Then
            FMD.ReadOnly = True
            LBFMD.Text = LoadString("F0789") & ":"
            FMD.Text = If(Not String.IsNullOrEmpty(FMD.Tag), FMD.Tag, 0.0.ToDecimal)
        Else
            FMD.ReadOnly = False
            LBFMD.Text = LoadString("F0794") & ":"
        End If
    End Sub

    ''' <summary>
    ''' VerificarManutenção runs on every change, even while Alterar is False. Only the enabling of
    ''' Aplicar depends on the flag.
    ''' </summary>
    Private Sub CBContrato_CheckedChanged(sender As Object, e As EventArgs) Handles CBContrato.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
        VerificarManutenção()
    End Sub

    Private Sub CBCriticidade_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBCriticidade.SelectedIndexChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Unlike the contract, warranty and state boxes, this box re-evaluates the object type only
    ''' while Alterar is True. During a reset, the caller must call VerificarTipoObjecto itself.
    ''' </summary>
    Private Sub CBDMM_CheckedChanged(sender As Object, e As EventArgs) Handles CBDMM.CheckedChanged
        If Alterar Then
            Aplicar.Enabled = True
            VerificarTipoObjecto()
        End If
    End Sub

    ''' <summary>
    ''' The state check runs on every toggle, including the programmatic ones during a reset.
    ''' </summary>
    Private Sub CBEstadoObjecto_CheckedChanged(sender As Object, e As EventArgs) Handles CBEstadoObjecto.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
        VerificarEstadoObjecto()
    End Sub

    ''' <summary>
    ''' Same rule as CBDMM: the type is re-evaluated only while Alterar is True.
    ''' </summary>
    Private Sub CBFerramenta_CheckedChanged(sender As Object, e As EventArgs) Handles CBFerramenta.CheckedChanged
        If Alterar Then
            Aplicar.Enabled = True
            VerificarTipoObjecto()
        End If
    End Sub

    ''' <summary>
    ''' The warranty check runs on every toggle, whatever the value of Alterar.
    ''' </summary>
    Private Sub CBGarantia_CheckedChanged(sender As Object, e As EventArgs) Handles CBGarantia.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
        VerificarGarantia()
    End Sub


    ''' <summary>
    ''' One handler covers usage history, TF and TRQ. These boxes affect nothing except whether
    ''' Aplicar is enabled.
    ''' </summary>
    Private Sub CBTF_CheckedChanged(sender As Object, e As EventArgs) Handles CBHistUtilizacao.CheckedChanged,
                                                                             CBTF.CheckedChanged,
                                                                             CBTRQ.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Same rule as CBDMM: the type is re-evaluated only while Alterar is True.
    ''' </summary>
    Private Sub CBViatura_CheckedChanged(sender As Object, e As EventArgs) Handles CBViatura.CheckedChanged
        If Alterar Then
            Aplicar.Enabled = True
            VerificarTipoObjecto()
        End If
    End Sub

    ''' <summary>
    ''' CenCusto.Tag, set by the two menu items below, decides whether the picker selects a cost
    ''' centre or a client. Any other Tag value opens nothing and only moves focus to the code box.
    ''' </summary>
    Private Sub CenCusto_Click(sender As Object, e As EventArgs) Handles CenCusto.Click
        If CenCusto.Tag = "CenCusto" Then
            SeleccionarCentroCusto()
        ElseIf CenCusto.Tag = "Cliente" Then
            SeleccionarCliente()
        End If
        CodCenCusto.Focus()
    End Sub

    ''' <summary>
    ''' Switching the origin stores the mode in CenCusto.Tag and lets VerificarOrigem adapt the
    ''' form. Both the picker and the LostFocus loader read that Tag.
    ''' </summary>
    Private Sub CenCustoMenuItem_Click(sender As Object, e As EventArgs) Handles CenCustoMenuItem.Click
        CenCusto.Tag = "CenCusto"
        VerificarOrigem()
    End Sub

    Private Sub ClienteMenuItem_Click(sender As Object, e As EventArgs) Handles ClienteMenuItem.Click
        CenCusto.Tag = "Cliente"
        VerificarOrigem()
    End Sub

    ''' <summary>
    ''' One handler serves all five alternative-code radio buttons. It copies the text of the first
    ''' checked alternative, testing 01 to 05 in order, into CodObjecto. The copy runs even while
    ''' Alterar is False.
    ''' </summary>
    Private Sub Cod01_CheckedChanged(sender As Object, e As EventArgs) Handles Cod01.CheckedChanged, Cod02.CheckedChanged,
                                                                               Cod03.CheckedChanged, Cod04.CheckedChanged,
                                                                               Cod05.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
        If Cod01.Checked Then
            CodObjecto.Text = CodObjecto01.Text
        ElseIf Cod02.Checked Then
            CodObjecto.Text = CodObjecto02.Text
        ElseIf Cod03.Checked Then
            CodObjecto.Text = CodObjecto03.Text
        ElseIf Cod04.Checked Then
            CodObjecto.Text = CodObjecto04.Text
        ElseIf Cod05.Checked Then
            CodObjecto.Text = CodObjecto05.Text
        End If
    End Sub

    ''' <summary>
    ''' Shared select-all-on-focus handler for every lookup code box.
    ''' </summary>
    Private Sub CodCenCusto_GotFocus(sender As Object, e As EventArgs) Handles CodCenCusto.GotFocus,
                                                                               CodCombustivel.GotFocus,
                                                                               CodFornecedor.GotFocus,
                                                                               CodFornecedorGarantia.GotFocus,
                                                                               CodFornecedorManutenção.GotFocus,
                                                                               CodLocal.GotFocus,
                                                                               CodResponsável.GotFocus,
                                                                               CodFamilia.GotFocus,
                                                                               CodSistema.GotFocus,
                                                                               CodTipoObjecto.GotFocus,
                                                                               CodObjContador.GotFocus,
                                                                               CodPai.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' F4 opens the picker that matches the current origin mode.
    ''' </summary>
    Private Sub CodCenCusto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodCenCusto.KeyDown
        If e.KeyCode = Keys.F4 Then
            If CenCusto.Tag = "CenCusto" Then
                SeleccionarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                SeleccionarCliente()
            End If
        End If
    End Sub

    ''' <summary>
    ''' In cost centre mode, typing a dot clears the resolved Tag so that LostFocus takes the whole
    ''' text. Without this, Tag "10" with text "10.2" would keep "10", because the text still starts
    ''' with it.
    ''' </summary>
    Private Sub CodCenCusto_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodCenCusto.KeyPress
        If CenCusto.Tag = "CenCusto" Then
            If e.KeyChar = "." Then CodCenCusto.Tag = ""
        End If
    End Sub

    ''' <summary>
    ''' On leaving the box, empty text clears Tag. Text that no longer starts with the old Tag
    ''' replaces it, so Tag "A1" with text "B2" becomes "B2", while "A1 x" keeps "A1". The resulting
    ''' code is passed to RegCentroCusto or RegCliente, depending on the origin mode, before the
    ''' matching loader runs.
    ''' </summary>
    Private Sub CodCenCusto_LostFocus(sender As Object, e As EventArgs) Handles CodCenCusto.LostFocus
        If CodCenCusto.Text = "" Then
            CodCenCusto.Tag = ""
        Else
            If CodCenCusto.Tag <> "" Then
                If CodCenCusto.Text.StartsWith(CodCenCusto.Tag) = False Then CodCenCusto.Tag = CodCenCusto.Text
            Else
                CodCenCusto.Tag = CodCenCusto.Text
            End If
        End If
        If CenCusto.Tag = "CenCusto" Then
            RegCentroCusto.CodCenCusto = CodCenCusto.Tag
            CarregarCentroCusto()
        ElseIf CenCusto.Tag = "Cliente" Then
            RegCliente.CodCliente = CodCenCusto.Tag
            CarregarCliente()
        End If
    End Sub

    ''' <summary>
    ''' Shared TextChanged handler for all lookup boxes. It acts only while Alterar is True, so
    ''' programmatic filling keeps tags intact. A user edit that breaks the prefix clears Tag, so
    ''' LostFocus then takes the new text. A Tag of Nothing is skipped.
    ''' </summary>
    Private Sub CodCenCusto_TextChanged(sender As Object, e As EventArgs) Handles CodCenCusto.TextChanged,
                                                                                  CodCombustivel.TextChanged,
                                                                                  CodFornecedor.TextChanged,
                                                                                  CodFornecedorGarantia.TextChanged,
                                                                                  CodFornecedorManutenção.TextChanged,
                                                                                  CodLocal.TextChanged,
                                                                                  CodResponsável.TextChanged,
                                                                                  CodFamilia.TextChanged,
                                                                                  CodSistema.TextChanged,
                                                                                  CodTipoObjecto.TextChanged,
                                                                                  CodObjContador.TextChanged,
                                                                                  CodPai.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            With DirectCast(sender, TextBox)
                If Not .Tag Is Nothing Then
                    If .Text.StartsWith(.Tag) = False Then .Tag = ""
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' F4 opens the fuel picker.
    ''' </summary>
    Private Sub CodCombustivel_KeyDown(sender As Object, e As KeyEventArgs) Handles CodCombustivel.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarCombustivel()
        End If
    End Sub

    ''' <summary>
    ''' A typed dot clears Tag, so LostFocus takes the full hierarchical code rather than the
    ''' shorter earlier one.
    ''' </summary>
    Private Sub CodCombustivel_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodCombustivel.KeyPress
        If e.KeyChar = "." Then
            CodCombustivel.Tag = ""
        End If
    End Sub

    ''' <summary>
    ''' When automatic dots are enabled and the caret sits at the end of the text, a dot is appended
    ''' once the length reaches NClasse, NFamilia or NSubFamilia. For example, with NClasse 2,
    ''' typing "AB" gives "AB.". Backspace and the arrow keys are excluded so that deleting a dot
    ''' does not re-add it. The appended dot does not pass through KeyPress, so it does not clear
    ''' Tag.
    ''' </summary>
    Private Sub CodCombustivel_KeyUp(sender As Object, e As KeyEventArgs) Handles CodCombustivel.KeyUp
        If Propriedades.PontosAutoCodArtigo Then
            If e.KeyCode <> Keys.Back And e.KeyCode <> Keys.Left And e.KeyCode <> Keys.Right Then
                If CodCombustivel.SelectionStart = NClasse And CodCombustivel.Text.Length = CodCombustivel.SelectionStart Then
                    CodCombustivel.Text = CodCombustivel.Text & "."
                    CodCombustivel.SelectionStart = CodCombustivel.Text.Length
                ElseIf CodCombustivel.SelectionStart = NFamilia And CodCombustivel.Text.Length = CodCombustivel.SelectionStart Then
                    CodCombustivel.Text = CodCombustivel.Text & "."
                    CodCombustivel.SelectionStart = CodCombustivel.Text.Length
                ElseIf CodCombustivel.SelectionStart = NSubFamilia And CodCombustivel.Text.Length = CodCombustivel.SelectionStart Then
                    CodCombustivel.Text = CodCombustivel.Text & "."
                    CodCombustivel.SelectionStart = CodCombustivel.Text.Length
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same Tag rule as the cost centre box: empty text clears Tag, and text without the Tag prefix
    ''' replaces it. The fuel is then reloaded.
    ''' </summary>
    Private Sub CodCombustivel_LostFocus(sender As Object, e As EventArgs) Handles CodCombustivel.LostFocus
        If CodCombustivel.Text = "" Then
            CodCombustivel.Tag = ""
        Else
            If CodCombustivel.Tag <> "" Then
                If CodCombustivel.Text.StartsWith(CodCombustivel.Tag) = False Then CodCombustivel.Tag = CodCombustivel.Text
            Else
                CodCombustivel.Tag = CodCombustivel.Text
            End If
        End If
        CarregarCombustivel()
    End Sub

    ''' <summary>
    ''' F4 opens the family picker.
    ''' </summary>
    Private Sub CodFamilia_KeyDown(sender As Object, e As KeyEventArgs) Handles CodFamilia.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarFamilia()
        End If
    End Sub

    ''' <summary>
    ''' Same Tag rule as the cost centre box, then the family is reloaded. This box has no dot
    ''' handler, so a longer code that starts with the old Tag keeps the old Tag.
    ''' </summary>
    Private Sub CodFamilia_LostFocus(sender As Object, e As EventArgs) Handles CodFamilia.LostFocus
        If CodFamilia.Text = "" Then
            CodFamilia.Tag = ""
        Else
            If CodFamilia.Tag <> "" Then
                If CodFamilia.Text.StartsWith(CodFamilia.Tag) = False Then CodFamilia.Tag = CodFamilia.Text
            Else
                CodFamilia.Tag = CodFamilia.Text
            End If
        End If
        CarregarFamilia()
    End Sub

    ''' <summary>
    ''' F4 opens the supplier picker.
    ''' </summary>
    Private Sub CodFornecedor_KeyDown(sender As Object, e As KeyEventArgs) Handles CodFornecedor.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarFornecedor()
        End If
    End Sub

    ''' <summary>
    ''' Same Tag rule, then the purchase supplier is reloaded.
    ''' </summary>
    Private Sub CodFornecedor_LostFocus(sender As Object, e As EventArgs) Handles CodFornecedor.LostFocus
        If CodFornecedor.Text = "" Then
            CodFornecedor.Tag = ""
        Else
            If CodFornecedor.Tag <> "" Then
                If CodFornecedor.Text.StartsWith(CodFornecedor.Tag) = False Then CodFornecedor.Tag = CodFornecedor.Text
            Else
                CodFornecedor.Tag = CodFornecedor.Text
            End If
        End If
        CarregarFornecedor()
    End Sub

    ''' <summary>
    ''' F4 opens the warranty supplier picker.
    ''' </summary>
    Private Sub CodFornecedorGarantia_KeyDown(sender As Object, e As KeyEventArgs) Handles CodFornecedorGarantia.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarFornecedorGarantia()
        End If
    End Sub

    ''' <summary>
    ''' Same Tag rule, then the warranty supplier is reloaded.
    ''' </summary>
    Private Sub CodFornecedorGarantia_LostFocus(sender As Object, e As EventArgs) Handles CodFornecedorGarantia.LostFocus
        If CodFornecedorGarantia.Text = "" Then
            CodFornecedorGarantia.Tag = ""
        Else
            If CodFornecedorGarantia.Tag <> "" Then
                If CodFornecedorGarantia.Text.StartsWith(CodFornecedorGarantia.Tag) = False Then CodFornecedorGarantia.Tag = CodFornecedorGarantia.Text
            Else
                CodFornecedorGarantia.Tag = CodFornecedorGarantia.Text
            End If
        End If
        CarregarFornecedorGarantia()
    End Sub

    ''' <summary>
    ''' F4 opens the maintenance supplier picker.
    ''' </summary>
    Private Sub CodFornecedorManutenção_KeyDown(sender As Object, e As KeyEventArgs) Handles CodFornecedorManutenção.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarFornecedorManutenção()
        End If
    End Sub

    ''' <summary>
    ''' Same Tag rule, then the maintenance supplier is reloaded.
    ''' </summary>
    Private Sub CodFornecedorManutenção_LostFocus(sender As Object, e As EventArgs) Handles CodFornecedorManutenção.LostFocus
        If CodFornecedorManutenção.Text = "" Then
            CodFornecedorManutenção.Tag = ""
        Else
            If CodFornecedorManutenção.Tag <> "" Then
                If CodFornecedorManutenção.Text.StartsWith(CodFornecedorManutenção.Tag) = False Then CodFornecedorManutenção.Tag = CodFornecedorManutenção.Text
            Else
                CodFornecedorManutenção.Tag = CodFornecedorManutenção.Text
            End If
        End If
        CarregarFornecedorManutenção()
    End Sub

    ''' <summary>
    ''' F4 opens the location picker.
    ''' </summary>
    Private Sub CodLocal_KeyDown(sender As Object, e As KeyEventArgs) Handles CodLocal.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarLocalizacao()
        End If
    End Sub

    ''' <summary>
    ''' As with fuel, a typed dot clears Tag, so the full hierarchical location code is taken on
    ''' LostFocus.
    ''' </summary>
    Private Sub CodLocal_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodLocal.KeyPress
        If e.KeyChar = "." Then
            CodLocal.Tag = ""
        End If
    End Sub

    ''' <summary>
    ''' Same Tag rule, then the location is reloaded.
    ''' </summary>
    Private Sub CodLocal_LostFocus(sender As Object, e As EventArgs) Handles CodLocal.LostFocus
        If CodLocal.Text = "" Then
            CodLocal.Tag = ""
        Else
            If CodLocal.Tag <> "" Then
                If CodLocal.Text.StartsWith(CodLocal.Tag) = False Then CodLocal.Tag = CodLocal.Text
            Else
                CodLocal.Tag = CodLocal.Text
            End If
        End If
        CarregarLocalizacao()
    End Sub

    ''' <summary>
    ''' Shared select-all-on-focus handler for the plain text fields, including the five alternative
    ''' codes.
    ''' </summary>
    Private Sub CodEstrutura_GotFocus(sender As Object, e As EventArgs) Handles CodEstrutura.GotFocus,
                                                                                DscObjecto.GotFocus,
                                                                                HoraResponsável.GotFocus,
                                                                                RegCompra.GotFocus,
                                                                                CodObjecto.GotFocus,
                                                                                ValorCompra.GotFocus,
                                                                                AnosVida.GotFocus,
                                                                                Figura.GotFocus,
                                                                                FMD.GotFocus,
                                                                                CartãoFrota.GotFocus,
                                                                                ViaVerde.GotFocus,
                                                                                RegGarantia.GotFocus,
                                                                                ObsGarantia.GotFocus,
                                                                                ObsManutenção.GotFocus,
                                                                                CodObjecto01.GotFocus,
                                                                                CodObjecto02.GotFocus,
                                                                                CodObjecto03.GotFocus,
                                                                                CodObjecto04.GotFocus,
                                                                                CodObjecto05.GotFocus,
                                                                                Ficheiro.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Each keystroke in the structure code and years-of-life boxes is replaced by the result of
    ''' ValidarNumeroInteiro.
    ''' </summary>
    Private Sub CodEstrutura_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodEstrutura.KeyPress,
                                                                                        AnosVida.KeyPress
        e.KeyChar = ValidarNumeroInteiro(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Numeric text is padded to four digits, so "7" becomes "0007", while longer numbers such as
    ''' "12345" keep their length. Non-numeric or empty text is left unchanged.
    ''' </summary>
    Private Sub CodEstrutura_LostFocus(sender As Object, e As EventArgs) Handles CodEstrutura.LostFocus
        If IsNumeric(CodEstrutura.Text) Then CodEstrutura.Text = CDbl(CodEstrutura.Text).ToString("0000")
    End Sub

End Class
