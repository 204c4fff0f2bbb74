' Drives the equipment record form: saving, adding or repeating a record, cancelling, and keeping
' related fields in step as the user edits. The form's Tag picks the mode by its prefix: "Abrir"
' saves an existing record, "Incluir" adds one and then clears the form, and "Repetir" adds one
' and copies chosen related data onto it. The shared Alterar flag gates the change handlers, so
' edits enable the Aplicar button only while Alterar is True. Code boxes keep the chosen code in
' Tag and the typed text in Text, and on leaving the box the code is reconciled and its details
' loaded.
Option Explicit On

Imports WindowsControl.Funcoes
Imports GalteTra.Propriedades
Imports System.ComponentModel
Imports ObsaRen
Imports ObsaRen.Propriedades
Imports ObsaRen.Functions
Imports System

Partial Public Class RegEquipamento
    Inherits System.Windows.Forms.Form

#Region "Button"

    ''' <summary>
    ''' Runs when Aplicar is clicked. CarregarAcessos runs first, so every permission test below
    ''' reads Acessos after it. Each mode needs an active post (PostoActivo) plus both of its access
    ''' codes. If the post is not active, ActivarPosto is called and nothing is saved. Each access
    ''' code tested must have an entry in Acessos, because ResAcesso is read straight from
    ''' FirstOrDefault's result. The three prefixes begin with different letters, so at most one of
    ''' the three blocks runs.
    ''' </summary>
    Private Sub Aplicar_Click(sender As System.Object, e As System.EventArgs) Handles Aplicar.Click

        CarregarAcessos()

        If Me.Tag.ToString.StartsWith("Abrir") Then
            If PostoActivo Then
                If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR001").ResAcesso Then
                    If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR019").ResAcesso Then

                        Cursor = Cursors.WaitCursor

                        ' Aplicar is disabled only when the save reports success, so a failed save
                        ' leaves the button on for a retry.
                        If GravarObjecto() = True Then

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

        If Me.Tag.ToString.StartsWith("Incluir") Then
            If PostoActivo Then
                If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR001").ResAcesso Then
                    If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR018").ResAcesso Then

                        Cursor = Cursors.WaitCursor

                        ' After a successful insert the form is reset for the next new record.
                        ' Alterar is False during the reset, so the change handlers fired by these
                        ' assignments do not re-enable Aplicar or run their side effects. It is
                        ' set back to True at the end.
                        If IncluirObjecto() = True Then
                            Alterar = False
                            CodTipoObjecto.Tag = ""
                            CarregarTipoObjecto()
                            CodEstrutura.Text = ""
                            CodObjecto.Text = ""
                            DscObjecto.Text = ""
                            CodResponsavel.Tag = ""
                            CarregarResponsavel()
                            DataResponsavel.DateValue = ""
                            HoraResponsavel.Text = ""
                            CodFornecedor.Tag = ""
                            CarregarFornecedor()
                            ' The purchase date defaults to today in the application's date format
                            ' rather than being blanked like the other dates.
                            DataCompra.DateValue = Now.Date.ToString(Propriedades.DateFormat)
                            RegCompra.Text = 0
                            AnosVida.Text = ""
                            ValorCompra.Text = ""
                            If Not Imagem.Image Is Nothing Then Imagem.Image.Dispose()
                            Imagem.Image = Nothing
                            Imagem.ImageLocation = ""
                            If Not PBImagem.Image Is Nothing Then PBImagem.Image.Dispose()
                            PBImagem.Image = Nothing
                            PBImagem.ImageLocation = ""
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
                            FMD.Text = 0.ToDecimal
                            CBCalcRegistos.Checked = False
                            CodObjContador.Tag = ""
                            CodObjContador.Text = ""
                            CBGarantia.Checked = False
                            DataGarantia.DateValue = ""
                            RegGarantia.Text = ""
                            CodFornecedorGarantia.Tag = ""
                            CarregarFornecedorGarantia()
                            ObsGarantia.Text = ""
                            ' The Verificar calls are made here explicitly because, with Alterar
                            ' False, some of the handlers that would normally run them are
                            ' skipped.
                            VerificarGarantia()
                            CBContrato.Checked = False
                            DataContrato.DateValue = ""
                            DataValidadeContrato.DateValue = ""
                            CodFornecedorManutencao.Tag = ""
                            CarregarFornecedorManutencao()
                            VerificarManutencao()
                            CBEstadoCalibracao.SelectedIndex = 0

                            ' The Tag's suffix decides the code option and type flags for the next
                            ' record. Only "IncluirObjecto", "IncluirViatura" and "IncluirDMM" set
                            ' a radio button; any other Incluir tag keeps the current radio
                            ' choice.
                            If Me.Tag = "IncluirObjecto" Then
                                RBCod01.Checked = True
                            End If

                            If Me.Tag = "IncluirViatura" Then
                                CBViatura.Checked = True
                                RBCod02.Checked = True
                            Else
                                CBViatura.Checked = False
                            End If

                            If Me.Tag = "IncluirDMM" Then
                                CBDMM.Checked = True
                                RBCod03.Checked = True
                            Else
                                CBDMM.Checked = False
                            End If

                            CBFerramenta.Checked = False
                            ' CBDMM_CheckedChanged calls VerificarTipoObjecto only when Alterar is
                            ' True, so it must be called here once the viatura, DMM and tool flags
                            ' are set.
                            VerificarTipoObjecto()
                            CodObjecto01.Text = ""
                            CodObjecto02.Text = ""
                            CodObjecto03.Text = ""
                            CodObjecto04.Text = ""
                            CodObjecto05.Text = ""
                            CBEstadoObjecto.Checked = False
                            ' The state checkbox's Tag is reset together with its Checked value.
                            CBEstadoObjecto.Tag = False
                            DataEstadoObjecto.DateValue = ""
                            VerificarEstadoObjecto()
                            CBHistUtilizacao.Checked = True
                            CodFamilia.Tag = ""
                            CarregarFamilia()
                            CodCombustivel.Tag = ""
                            CarregarCombustivel()
                            CartaoFrota.Text = ""
                            ViaVerde.Text = ""
                            Notas.Clear()
                            LVNotas.Items.Clear()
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

        If Me.Tag.ToString.StartsWith("Repetir") Then
            If PostoActivo Then
                If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR001").ResAcesso Then
                    If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR018").ResAcesso Then

                        Cursor = Cursors.WaitCursor

                        ' After the insert, a RepetirObjecto dialog opens with all six copy
                        ' options ticked. Each option left ticked copies that kind of data from
                        ' Objecto onto the new code in CodObjecto.Text. Unlike Incluir, the other
                        ' form fields keep their values, so the next record starts as a copy of
                        ' this one.
                        If IncluirObjecto() = True Then
                            Dim FRO As New RepetirObjecto
                            FRO.Tag = Me.Tag
                            FRO.CBArtigosAplicados.Checked = True
                            FRO.CBDocumentos.Checked = True
                            FRO.CBPlanosManutenção.Checked = True
                            FRO.CBPontosLeitura.Checked = True
                            FRO.CBTRQ.Checked = True
                            FRO.CBTF.Checked = True

                            If FRO.ShowDialog = Windows.Forms.DialogResult.OK Then

                                ' The dialog may have reset the cursor, so the wait cursor is set
                                ' again before the copies run.
                                Cursor = Cursors.WaitCursor

                                If FRO.CBArtigosAplicados.Checked Then
                                    Parque.RepetirArtigosAplicados(Objecto, CodObjecto.Text)
                                End If

                                If FRO.CBDocumentos.Checked Then
                                    Parque.RepetirDocumentos(Objecto, CodObjecto.Text)
                                End If

                                If FRO.CBPontosLeitura.Checked Then
                                    Parque.RepetirPontosLeitura(Objecto, CodObjecto.Text)
                                End If

                                If FRO.CBPlanosManutenção.Checked Then
                                    Parque.RepetirPlanManut(Objecto, CodObjecto.Text)
                                End If

                                If FRO.CBTRQ.Checked Then
                                    Parque.RepetirTRQ(Objecto, CodObjecto.Text)
                                End If

                                If FRO.CBTF.Checked Then
                                    Parque.RepetirTF(Objecto, CodObjecto.Text)
                                End If
                            End If

                            ' The background calculation starts whether or not the dialog was
                            ' confirmed. The IsBusy guard is needed because RunWorkerAsync throws
                            ' when the worker is already running.
                            If Not Principal.FAguardarIndicadores.BWCalcTempos.IsBusy Then
                                Principal.FAguardarIndicadores.BWCalcTempos.RunWorkerAsync()
                            End If

                            Cursor = Cursors.Default

                            FRO.Dispose()
                            FRO = Nothing

                            ' Prepares the next code. For example, if CodTipoObjecto.Tag is "BOM"
                            ' and CalcularCódigoObjecto returns "0008", CodObjecto01 becomes
                            ' "BOM-0008". The main code follows only when RBCod01 is the selected
                            ' option. With no type chosen, the structure and derived codes are
                            ' cleared.
                            If CodTipoObjecto.Tag <> "" Then
                                CodEstrutura.Text = CalcularCódigoObjecto(CodTipoObjecto.Tag)
                                CodObjecto01.Text = CodTipoObjecto.Tag & "-" & CodEstrutura.Text

                                If RBCod01.Checked Then
                                    CodObjecto.Text = CodObjecto01.Text
                                End If
                            Else
                                CodEstrutura.Text = ""
                                CodObjecto01.Text = ""

                                If RBCod01.Checked Then
                                    CodObjecto.Text = ""
                                End If
                            End If

                            ' Alterar is not changed in this branch. Aplicar stays off until the
                            ' next edit.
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
    ''' Cancelling an opened record just closes the dialog. For Incluir and Repetir the record was
    ''' already inserted, so it has to be deleted first. If ApagarObjecto fails, DialogResult None
    ''' keeps the modal form open rather than leaving it on screen with an unremoved record.
    ''' </summary>
    Private Sub Cancelar_Click(sender As System.Object, e As System.EventArgs) Handles Cancelar.Click
        If Me.Tag.ToString.StartsWith("Abrir") Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If

        If Me.Tag.ToString.StartsWith("Incluir") Or Me.Tag.ToString.StartsWith("Repetir") Then

            If ApagarObjecto() Then
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Else
                Me.DialogResult = Windows.Forms.DialogResult.None
            End If

        End If
    End Sub

#End Region

#Region "TextBox"

    ''' <summary>
    ''' Selecting all the text on focus lets a new value replace the old one when typing into any of
    ''' the forty characteristic boxes.
    ''' </summary>
    Private Sub Car01_GotFocus(sender As Object, e As System.EventArgs) Handles Car01.GotFocus, Car02.GotFocus, Car03.GotFocus, Car04.GotFocus, Car05.GotFocus, Car06.GotFocus, Car07.GotFocus, Car08.GotFocus, Car09.GotFocus, Car10.GotFocus, Car11.GotFocus, Car12.GotFocus, Car13.GotFocus, Car14.GotFocus, Car15.GotFocus, Car16.GotFocus, Car17.GotFocus, Car18.GotFocus, Car19.GotFocus, Car20.GotFocus, Car21.GotFocus, Car22.GotFocus, Car23.GotFocus, Car24.GotFocus, Car25.GotFocus, Car26.GotFocus, Car27.GotFocus, Car28.GotFocus, Car29.GotFocus, Car30.GotFocus, Car31.GotFocus, Car32.GotFocus, Car33.GotFocus, Car34.GotFocus, Car35.GotFocus, Car36.GotFocus, Car37.GotFocus, Car38.GotFocus, Car39.GotFocus, Car40.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Each of the forty boxes enables Aplicar only outside programmatic resets, where Alterar is
    ''' False.
    ''' </summary>
    Private Sub Car01_TextChanged(sender As System.Object, e As System.EventArgs) Handles Car01.TextChanged, Car02.TextChanged, Car03.TextChanged, Car04.TextChanged, Car05.TextChanged, Car06.TextChanged, Car07.TextChanged, Car08.TextChanged, Car09.TextChanged, Car10.TextChanged, Car11.TextChanged, Car12.TextChanged, Car13.TextChanged, Car14.TextChanged, Car15.TextChanged, Car16.TextChanged, Car17.TextChanged, Car18.TextChanged, Car19.TextChanged, Car20.TextChanged, Car21.TextChanged, Car22.TextChanged, Car23.TextChanged, Car24.TextChanged, Car25.TextChanged, Car26.TextChanged, Car27.TextChanged, Car28.TextChanged, Car29.TextChanged, Car30.TextChanged, Car31.TextChanged, Car32.TextChanged, Car33.TextChanged, Car34.TextChanged, Car35.TextChanged, Car36.TextChanged, Car37.TextChanged, Car38.TextChanged, Car39.TextChanged, Car40.TextChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' When CBCalcRegistos is checked, FMD becomes read-only and shows the value kept in FMD.Tag,
    ''' or 0 if the Tag is empty. When it is unchecked, FMD keeps whatever it shows and becomes
    ''' editable again. The label text is swapped to match the mode.
    ''' </summary>
    Private Sub CBCalcRegistos_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CBCalcRegistos.CheckedChanged
        If Alterar Then Aplicar.Enabled = True

        If CBCalcRegistos.Checked Then
            FMD.ReadOnly = True
            LBFMD.Text = LoadString("F0789")
            FMD.Text = If(Not String.IsNullOrEmpty(Me.FMD.Tag), Me.FMD.Tag, 0.ToDecimal)
        Else
            FMD.ReadOnly = False
            LBFMD.Text = LoadString("F0794")
        End If
    End Sub

    ''' <summary>
    ''' VerificarManutencao runs even while Alterar is False, so contract-related controls follow
    ''' the checkbox during resets too.
    ''' </summary>
    Private Sub CBContrato_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CBContrato.CheckedChanged
        If Alterar Then Aplicar.Enabled = True

        VerificarManutencao()
    End Sub

    ''' <summary>
    ''' Marking the wheel event handled stops the mouse wheel from changing the selected item in
    ''' these combos when the user scrolls over them.
    ''' </summary>
    Private Sub CBCriticidade_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles CBCriticidade.MouseWheel, CBEstadoCalibracao.MouseWheel, CBUnidade.MouseWheel
        CType(e, Windows.Forms.HandledMouseEventArgs).Handled = True
    End Sub

    Private Sub CBCriticidade_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBCriticidade.SelectedIndexChanged, CBEstadoCalibracao.SelectedIndexChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' VerificarTipoObjecto runs only for user changes. Callers that set these flags in code must
    ''' call it themselves, as the Incluir reset does.
    ''' </summary>
    Private Sub CBDMM_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CBDMM.CheckedChanged, CBFerramenta.CheckedChanged, CBViatura.CheckedChanged
        If Alterar Then
            Aplicar.Enabled = True
            VerificarTipoObjecto()
        End If
    End Sub

    ''' <summary>
    ''' VerificarEstadoObjecto runs on every change, whatever the value of Alterar.
    ''' </summary>
    Private Sub CBEstadoObjecto_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CBEstadoObjecto.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
        VerificarEstadoObjecto()
    End Sub

    ''' <summary>
    ''' VerificarGarantia runs on every change, whatever the value of Alterar.
    ''' </summary>
    Private Sub CBGarantia_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CBGarantia.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
        VerificarGarantia()
    End Sub

    Private Sub CBTF_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CBTF.CheckedChanged, CBTRQ.CheckedChanged, CBHistUtilizacao.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

#End Region

#Region "ComboBox"

    ''' <summary>
    ''' The unit is added to four labels. For example, unit "km" turns a label into its text plus "
    ''' (km):", and an empty unit gives just ":". The purchase and warranty labels use the same
    ''' string key.
    ''' </summary>
    Private Sub CBUnidade_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBUnidade.SelectedIndexChanged
        If Alterar Then Aplicar.Enabled = True

        LBRegCompra.Text = LoadString("F0112") + If(CBUnidade.Text <> "", " (" + CBUnidade.Text + "):", ":")
        LBUltRegisto.Text = LoadString("F0701") + If(CBUnidade.Text <> "", " (" + CBUnidade.Text + "):", ":")
        LBRegParcial.Text = LoadString("F2460") + If(CBUnidade.Text <> "", " (" + CBUnidade.Text + "):", ":")
        LBRegGarantia.Text = LoadString("F0112") + If(CBUnidade.Text <> "", " (" + CBUnidade.Text + "):", ":")
    End Sub

#End Region

#Region "Label"

    ''' <summary>
    ''' Clicking the label opens the picker that CenCusto.Tag selects: cost centre or customer.
    ''' Focus then returns to CodCenCusto, so its LostFocus handler later reconciles and loads the
    ''' chosen code.
    ''' </summary>
    Private Sub CenCusto_Click(sender As System.Object, e As System.EventArgs) Handles CenCusto.Click
        If CenCusto.Tag = "CenCusto" Then
            SeleccionarCentroCusto()
        ElseIf CenCusto.Tag = "Cliente" Then
            SeleccionarCliente()
        End If

        CodCenCusto.Focus()
    End Sub

#End Region

#Region "ContextMenu"

    ''' <summary>
    ''' The context menu switches the entity kind that CodCenCusto refers to. VerificarOrigem is
    ''' then called so the form reflects the new kind.
    ''' </summary>
    Private Sub CMEntidadeCenCusto_Click(sender As System.Object, e As System.EventArgs) Handles CMEntidadeCenCusto.Click
        CenCusto.Tag = "CenCusto"
        VerificarOrigem()
    End Sub

    Private Sub CMEntidadeCliente_Click(sender As System.Object, e As System.EventArgs) Handles CMEntidadeCliente.Click
        CenCusto.Tag = "Cliente"
        VerificarOrigem()
    End Sub

    ''' <summary>
    ''' The focused control picks the target: the image (Imagem or Figura) or the attached file
    ''' (Ficheiro). Both image boxes are disposed before being cleared so the image objects are
    ''' released. Aplicar is enabled directly here, without checking Alterar, because this is always
    ''' a user action.
    ''' </summary>
    Private Sub CMImagemExcluir_Click(sender As System.Object, e As System.EventArgs) Handles CMImagemExcluir.Click
        If Imagem.Focused Or Figura.Focused Then
            If Not Imagem.Image Is Nothing Or Figura.Text <> "" Then
                If MsgBox(LoadString("F1739"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.Yes Then
                    If Not Imagem.Image Is Nothing Then Imagem.Image.Dispose()
                    Imagem.Image = Nothing
                    Imagem.ImageLocation = ""
                    If Not PBImagem.Image Is Nothing Then PBImagem.Image.Dispose()
                    PBImagem.Image = Nothing
                    PBImagem.ImageLocation = ""
                    Figura.Text = ""
                    Aplicar.Enabled = True
                End If
            End If
        ElseIf Ficheiro.Focused Then
            If Ficheiro.Text <> "" Then
                If MsgBox(LoadString("F1740"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.Yes Then
                    Ficheiro.Text = ""
                    Aplicar.Enabled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The focused control picks the target: image selection for Imagem or Figura, file selection
    ''' for Ficheiro.
    ''' </summary>
    Private Sub CMImagemIncluir_Click(sender As System.Object, e As System.EventArgs) Handles CMImagemIncluir.Click
        If Imagem.Focused Or Figura.Focused Then
            SeleccionarFigura()
        ElseIf Ficheiro.Focused Then
            SeleccionarFicheiro()
        End If
    End Sub

    ''' <summary>
    ''' Handles both the menu item and a double-click on the image. Whatever the image-location test
    ''' returns, File.Exists is what stops a missing path, and in that case nothing happens and no
    ''' message is shown. Process.Start opens the file with its associated program. Any error is
    ''' shown in the Erro form instead of being thrown.
    ''' </summary>
    Private Sub CMImagemVer_Click(sender As System.Object, e As System.EventArgs) Handles Imagem.DoubleClick, CMImagemVer.Click

        If Imagem.Focused Or Figura.Focused Then
            If Not Imagem.ImageLocation Is Nothing Or Imagem.ImageLocation <> "" Then
                If IO.File.Exists(Imagem.ImageLocation) Then
                    Try
                        Process.Start(Imagem.ImageLocation)
                    Catch ex As Exception
                        Dim FormErro As New Erro
                        FormErro.Produto = Principal.Produto
                        FormErro.CodErro.Text = ex.Message
                        FormErro.ShowDialog()
                        FormErro.Dispose()
                    End Try
                End If
            End If
        ElseIf Ficheiro.Focused Then
            ' The attached file is opened the same way, and only when the path in Ficheiro exists.
            If IO.File.Exists(Ficheiro.Text) Then
                Try
                    Process.Start(Ficheiro.Text)
                Catch ex As Exception
                    Dim FormErro As New Erro
                    FormErro.Produto = Principal.Produto
                    FormErro.CodErro.Text = ex.Message
                    FormErro.ShowDialog()
                    FormErro.Dispose()
                End Try
            End If
        End If

    End Sub

#End Region

#Region "TextBox"

    ''' <summary>
    ''' Selecting all the text on focus lets a typed code replace the current one in every lookup
    ''' box.
    ''' </summary>
    Private Sub CodCenCusto_GotFocus(sender As System.Object, e As System.EventArgs) Handles CodCenCusto.GotFocus, CodCombustivel.GotFocus, CodFamilia.GotFocus, CodFornecedor.GotFocus, CodFornecedorGarantia.GotFocus, CodFornecedorManutencao.GotFocus, CodLocal.GotFocus, CodObjContador.GotFocus, CodPai.GotFocus, CodResponsavel.GotFocus, CodSistema.GotFocus, CodTipoObjecto.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' F4 opens the same picker as clicking the CenCusto label.
    ''' </summary>
    Private Sub CodCenCusto_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodCenCusto.KeyDown
        If e.KeyCode = Keys.F4 Then
            If CenCusto.Tag = "CenCusto" Then
                SeleccionarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                SeleccionarCliente()
            End If
        End If
    End Sub

    ''' <summary>
    ''' In cost-centre mode, typing "." drops the confirmed code in Tag, so the box's text is taken
    ''' as a new code when focus leaves.
    ''' </summary>
    Private Sub CodCenCusto_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CodCenCusto.KeyPress
        If CenCusto.Tag = "CenCusto" Then
            If e.KeyChar = "." Then
                CodCenCusto.Tag = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reconciles Tag with the typed text. Empty text clears Tag. A Tag that the text still starts
    ''' with is kept. Otherwise the whole text becomes the code. For example, Tag "001" with text
    ''' "001X" keeps "001", while text "002" makes Tag "002". The code is then passed to the centre
    ''' or customer record, and that record's details are loaded.
    ''' </summary>
    Private Sub CodCenCusto_LostFocus(sender As Object, e As System.EventArgs) Handles CodCenCusto.LostFocus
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

        If CenCusto.Tag = "CenCusto" Then
            RegCentroCusto.CodCenCusto = CType(CodCenCusto.Tag, String)
            CarregarCentroCusto()
        ElseIf CenCusto.Tag = "Cliente" Then
            RegCliente.CodCliente = CType(CodCenCusto.Tag, String)
            CarregarCliente()
        End If
    End Sub

    ''' <summary>
    ''' Shared by every lookup box. Once the text no longer starts with the confirmed code in Tag,
    ''' the Tag is cleared, so a stale code is never loaded later. The check is skipped while
    ''' Alterar is False, which leaves the Tags set by code intact during resets.
    ''' </summary>
    Private Sub CodCenCusto_TextChanged(sender As System.Object, e As System.EventArgs) Handles CodCenCusto.TextChanged, CodCombustivel.TextChanged, CodFamilia.TextChanged, CodFornecedor.TextChanged, CodFornecedorGarantia.TextChanged, CodFornecedorManutencao.TextChanged, CodLocal.TextChanged, CodObjContador.TextChanged, CodPai.TextChanged, CodResponsavel.TextChanged, CodSistema.TextChanged, CodTipoObjecto.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            With CType(sender, TextBox)
                If Not .Tag Is Nothing Then
                    If Not .Text.StartsWith(CType(.Tag, String)) Then .Tag = ""
                End If
            End With
        End If
    End Sub

    Private Sub CodCombustivel_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodCombustivel.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarCombustivel()
        End If
    End Sub

    ''' <summary>
    ''' Typing "." always drops the confirmed fuel code, unlike CodCenCusto, which does so only in
    ''' cost-centre mode.
    ''' </summary>
    Private Sub CodCombustivel_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CodCombustivel.KeyPress
        If e.KeyChar = "." Then
            CodCombustivel.Tag = ""
        End If
    End Sub

    ''' <summary>
    ''' When PontosAutoCodArtigo is on, a "." is appended whenever the caret is at the end and the
    ''' length reaches NClasse, NFamilia or NSubFamilia. For example, if NClasse were 2, typing "AB"
    ''' would give "AB." with the caret after the dot. Backspace and the Left and Right arrows are
    ''' excluded so the user can delete or move past an inserted dot without it coming back.
    ''' </summary>
    Private Sub CodCombustivel_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodCombustivel.KeyUp

        If Propriedades.PontosAutoCodArtigo Then
            If e.KeyCode <> Keys.Back And e.KeyCode <> Keys.Left And e.KeyCode <> Keys.Right Then
                If CodCombustivel.SelectionStart = NClasse And CodCombustivel.Text.Length = CodCombustivel.SelectionStart Then
                    CodCombustivel.Text = CodCombustivel.Text + "."
                    CodCombustivel.SelectionStart = CodCombustivel.Text.Length
                Else
                    If CodCombustivel.SelectionStart = NFamilia And CodCombustivel.Text.Length = CodCombustivel.SelectionStart Then
                        CodCombustivel.Text = CodCombustivel.Text + "."
                        CodCombustivel.SelectionStart = CodCombustivel.Text.Length
                    Else
                        If CodCombustivel.SelectionStart = NSubFamilia And CodCombustivel.Text.Length = CodCombustivel.SelectionStart Then
                            CodCombustivel.Text = CodCombustivel.Text + "."
                            CodCombustivel.SelectionStart = CodCombustivel.Text.Length
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same Tag/Text reconciliation as CodCenCusto, then loads the fuel details for the
    ''' resulting code.
    ''' </summary>
    Private Sub CodCombustivel_LostFocus(sender As Object, e As System.EventArgs) Handles CodCombustivel.LostFocus
        If CodCombustivel.Text = "" Then
            CodCombustivel.Tag = ""
        Else
            If CodCombustivel.Tag <> "" Then
                If Not CodCombustivel.Text.StartsWith(CodCombustivel.Tag) Then
                    CodCombustivel.Tag = CodCombustivel.Text
                End If
            Else
                CodCombustivel.Tag = CodCombustivel.Text
            End If
        End If
        CarregarCombustivel()
    End Sub

    ''' <summary>
    ''' Selecting all the text on focus lets a new value replace the old one in these plain input
    ''' boxes.
    ''' </summary>
    Private Sub CodEstrutura_GotFocus(sender As System.Object, e As System.EventArgs) Handles AnosVida.GotFocus, CartaoFrota.GotFocus, CodEstrutura.GotFocus, CodObjecto.GotFocus, CodObjecto01.GotFocus, CodObjecto02.GotFocus, CodObjecto03.GotFocus, CodObjecto04.GotFocus, CodObjecto05.GotFocus, Figura.GotFocus, Ficheiro.GotFocus, FMD.GotFocus, DscObjecto.GotFocus, HoraResponsavel.GotFocus, ObsGarantia.GotFocus, ObsManutencao.GotFocus, RegCompra.GotFocus, ValorCompra.GotFocus, RegGarantia.GotFocus, ViaVerde.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Each typed character is replaced by what ValidarNumeroInteiro returns for it. This is shared
    ''' by the structure number and the years-of-life box.
    ''' </summary>
    Private Sub CodEstrutura_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles AnosVida.KeyPress, CodEstrutura.KeyPress
        e.KeyChar = CType(ValidarNumeroInteiro(e.KeyChar), Char)
    End Sub

    ''' <summary>
    ''' A numeric structure number is padded to four digits, so "7" becomes "0007". Longer numbers
    ''' such as "12345" stay unchanged. Text that is not numeric is left as typed.
    ''' </summary>
    Private Sub CodEstrutura_LostFocus(sender As Object, e As System.EventArgs) Handles CodEstrutura.LostFocus
        If IsNumeric(CodEstrutura.Text) Then
            CodEstrutura.Text = CDbl(CodEstrutura.Text).ToString("0000")
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the derived code only while the box has focus, so changes to CodEstrutura made in
    ''' code do not trigger it. For example, type Tag "BOM" and text "0012" give "BOM-0012", and an
    ''' empty type Tag gives just "0012". The main code follows only with RBCod01 selected.
    ''' </summary>
    Private Sub CodEstrutura_TextChanged(sender As System.Object, e As System.EventArgs) Handles CodEstrutura.TextChanged
        If Alterar And CodEstrutura.Focused Then
            Aplicar.Enabled = True
            CodObjecto01.Text = If(CodTipoObjecto.Tag <> "", CodTipoObjecto.Tag & "-", "") & CodEstrutura.Text
            If RBCod01.Checked Then CodObjecto.Text = CodObjecto01.Text
        End If
    End Sub

    Private Sub CodFamilia_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodFamilia.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarFamilia()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same Tag/Text reconciliation as CodCenCusto, then loads the family details.
    ''' </summary>
    Private Sub CodFamilia_LostFocus(sender As Object, e As System.EventArgs) Handles CodFamilia.LostFocus
        If CodFamilia.Text = "" Then
            CodFamilia.Tag = ""
        Else
            If CodFamilia.Tag <> "" Then
                If Not CodFamilia.Text.StartsWith(CodFamilia.Tag) Then
                    CodFamilia.Tag = CodFamilia.Text
                End If
            Else
                CodFamilia.Tag = CodFamilia.Text
            End If
        End If
        CarregarFamilia()
    End Sub

    ''' <summary>
    ''' F4 opens the supplier picker.
    ''' </summary>
    Private Sub CodFornecedor_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodFornecedor.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarFornecedor()
        End If
    End Sub

#End Region


End Class
