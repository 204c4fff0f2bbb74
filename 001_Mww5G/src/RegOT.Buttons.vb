' Handles the Apply button of the work-order form, where the form's Tag string picks the mode:
' open (four variants), project, include (plain, calendar, contract, request, pending task) and
' repeat. Each mode first passes access checks through VerificarAcesso with fixed permission
' codes, then saves through GravarOT or, in the four open variants, through a state-specific save
' chosen by Accao. After a successful save Apply is disabled; the include modes then blank most
' fields and call IncluirOT to start another order on the same form, while repeat calls RepetirOT
' and blanks dates and recorded totals. The seven DataFun stamps are shared state: a save in the
' open variants sets all of them to Nothing, and starting a new or repeated order sets only
' DataFunInserir to Now.
Imports ObsaRen
Imports System.Diagnostics.CodeAnalysis
Imports System.Drawing.Imaging
Imports WinCtrl

Partial Public Class RegOT

    ''' <summary>
    ''' Every Tag block is tested in turn, but the Tag values are distinct strings, so at most one
    ''' block acts on a click. A refused access check or a save returning False ends the block with
    ''' Apply still enabled and no further change by this handler, so the user can correct the data
    ''' and click again.
    ''' </summary>
    Private Sub Aplicar_Click(sender As Object, e As EventArgs) Handles Aplicar.Click

        ' The four open variants share one path: a general access check, then either a plain save
        ' guarded by MAN014 or a state-change save picked by Accao.
        If Me.Tag = "AbrirOT" Or Me.Tag = "AbrirOTCalendário" Or Me.Tag = "AbrirOTContrato" Or Me.Tag = "AbrirOTPedido" Then
            ' The first code depends on both mode and module: PAR003 only when Tag is AbrirOT and
            ' Principal.Modulo is Parque, MAN001 in every other case, so AbrirOTCalendário in
            ' Parque is still checked against MAN001.
            If VerificarAcesso(Principal.Utilizador, If(Me.Tag = "AbrirOT" And Principal.Modulo = "Parque", "PAR003", "MAN001"), True) = True Then
                ' MAN014 is checked with False as its last argument, unlike the other checks in
                ' this block. When it is refused, control falls to the Accao branches: for example
                ' Accao = "Terminar" with MAN007 granted saves through GravarOTTerminar, while if
                ' MAN007 is refused the remaining ElseIf tests fail on Accao and the Else message
                ' appears.
                If VerificarAcesso(Principal.Utilizador, "MAN014", False) = True Then
                    If GravarOT() = True Then

                        ' After a successful save all seven DataFun stamps go back to Nothing, so
                        ' the next Apply on this form starts with no stamp set.
                        DataFunInserir = Nothing
                        DataFunEmitir = Nothing
                        DataFunReprogramar = Nothing
                        DataFunTerminar = Nothing
                        DataFunNaoRealizar = Nothing
                        DataFunEncerrar = Nothing
                        DataFunReverter = Nothing

                        ' Apply is disabled only after the save returns True; on False it stays
                        ' enabled for another attempt.
                        Aplicar.Enabled = False
                    End If
                ElseIf Accao = "Emitir" AndAlso VerificarAcesso(Principal.Utilizador, "MAN006", True) = True Then
                    ' Same stamp reset and Apply handling as the plain save; only the permission
                    ' code and the save method differ per Accao value.
                    If GravarOTEmitir() = True Then

                        DataFunInserir = Nothing
                        DataFunEmitir = Nothing
                        DataFunReprogramar = Nothing
                        DataFunTerminar = Nothing
                        DataFunNaoRealizar = Nothing
                        DataFunEncerrar = Nothing
                        DataFunReverter = Nothing

                        Aplicar.Enabled = False
                    End If
                ElseIf Accao = "Terminar" AndAlso VerificarAcesso(Principal.Utilizador, "MAN007", True) = True Then
                    If GravarOTTerminar() = True Then

                        DataFunInserir = Nothing
                        DataFunEmitir = Nothing
                        DataFunReprogramar = Nothing
                        DataFunTerminar = Nothing
                        DataFunNaoRealizar = Nothing
                        DataFunEncerrar = Nothing
                        DataFunReverter = Nothing

                        Aplicar.Enabled = False
                    End If
                ElseIf Accao = "Encerrar" AndAlso VerificarAcesso(Principal.Utilizador, "MAN011", True) = True Then
                    If GravarOTEncerrar() = True Then

                        DataFunInserir = Nothing
                        DataFunEmitir = Nothing
                        DataFunReprogramar = Nothing
                        DataFunTerminar = Nothing
                        DataFunNaoRealizar = Nothing
                        DataFunEncerrar = Nothing
                        DataFunReverter = Nothing

                        Aplicar.Enabled = False
                    End If
                ElseIf Accao = "Reverter" AndAlso VerificarAcesso(Principal.Utilizador, "MAN013", True) = True Then
                    If GravarOTReverter() = True Then

                        DataFunInserir = Nothing
                        DataFunEmitir = Nothing
                        DataFunReprogramar = Nothing
                        DataFunTerminar = Nothing
                        DataFunNaoRealizar = Nothing
                        DataFunEncerrar = Nothing
                        DataFunReverter = Nothing

                        Aplicar.Enabled = False
                    End If
                Else
                    ' Reached when MAN014 is refused and either Accao is none of the four handled
                    ' actions or the permission code for that action is refused.
                    MsgBox(LoadString("F1114"), MsgBoxStyle.Information, LoadString("F0020"))
                End If
            End If
        End If

        ' Project mode checks MAN001 and MAN014 both with True, has no Accao alternatives and,
        ' unlike the open variants, leaves the DataFun stamps untouched after saving.
        If Me.Tag = "AbrirOTProjecto" Then
            If VerificarAcesso(Principal.Utilizador, "MAN001", True) = True Then
                If VerificarAcesso(Principal.Utilizador, "MAN014", True) = True Then
                    If GravarOT() = True Then
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If

        ' Include mode saves the current order and then turns the form into a blank new order,
        ' with the type still selected in CBCodTipoOT, so several orders can be entered in a row
        ' without closing the form.
        If Me.Tag = "IncluirOT" Then
            ' PAR003 in the Parque module, MAN001 elsewhere; MAN024 is required as well before
            ' anything is saved.
            If VerificarAcesso(Principal.Utilizador, If(Principal.Modulo = "Parque", "PAR003", "MAN001"), True) = True Then
                If VerificarAcesso(Principal.Utilizador, "MAN024", True) = True Then
                    ' GravarOT must return True before anything is cleared; on False the form
                    ' keeps the unsaved order with all of its fields.
                    If GravarOT() = True Then  'Grava a OT corrente

                        ' Alterar is held False for the whole reset and set back to True only at
                        ' the end, after IncluirOT, the automatic task check and the stamps.
                        Alterar = False
                        ' The order identity is cleared first, internal code -1 and empty code, so
                        ' the form no longer refers to the order just saved.
                        FichaOT.CodIntOT = -1
                        FichaOT.CodOT = ""
                        CodOT.Tag = ""
                        CodOT.Text = ""
                        DescricaoOT.Text = ""
                        ' State goes back to PR, with its display text taken from the string
                        ' table.
                        EstadoOT.Tag = "PR"
                        EstadoOT.Text = LoadString("F0417")

                        ' Outside Parque the object, system and cost centre or client are cleared;
                        ' in Parque those are kept and only the work type is cleared.
                        If Principal.Modulo <> "Parque" Then
                            CodObjecto.Tag = ""
                            CarregarObjecto()
                            CodSistema.Tag = ""
                            CarregarSistema()
                            ' CenCusto.Tag decides which of the two fields is in use; with any
                            ' other Tag value neither is cleared.
                            If CenCusto.Tag = "CenCusto" Then
                                RegCentroCusto.CodCenCusto = ""
                                CarregarCentroCusto()
                            ElseIf CenCusto.Tag = "Cliente" Then
                                RegCliente.CodCliente = ""
                                CarregarCliente()
                            End If
                        Else
                            If Principal.Modulo <> "Trabalhos" Then
                                CodTipoTrabalho.Tag = ""
                                CarregarTipoTrabalho()
                            End If

                        End If
                        ' Each code is emptied through its Tag or code property before its
                        ' Carregar call, so the load runs against the empty code.
                        CodFMP.Tag = ""
                        CarregarFMP()
                        RegProjecto1.CodProjecto = ""
                        Funções.CarregarProjecto(RegProjecto1)
                        ' Planned maintenance time restarts at zero in the decimal form produced
                        ' by MyExtensions.ToDecimal.
                        TDMPrevisto.Text = MyExtensions.ToDecimal(0)
                        CBBloquear.Checked = False

                        TBCodOT1.Text = ""
                        TBCodOT2.Text = ""
                        ' = binds tighter than Or, so this reads CodOT01AgregarValores Or
                        ' (CodOT02AgregarValores = True): the user code lists are reloaded when
                        ' either flag is set, after both code boxes were emptied.
                        If OTParam.CodOT01AgregarValores Or OTParam.CodOT02AgregarValores = True Then
                            CarregarCodOTUtilizador()
                        End If

                        Calendario.Tag = ""
                        Calendario.Text = ""
                        ' SelectedIndex -1 leaves the calendar unit combo with no selection.
                        UndCalendario.SelectedIndex = -1
                        Registos.Tag = ""
                        Registos.Text = ""
                        ProximaFMP.Text = ""
                        DataFixa.Checked = False
                        RegistoFixo.Checked = False
                        CodContrato.Tag = ""
                        CarregarContrato()

                        ' When a responsible is mandatory these fields are kept, so the next order
                        ' starts with the previous order's responsible, speciality and supplier;
                        ' otherwise they are cleared, the internal option is checked and the
                        ' responsible combo again accepts typed text.
                        If OTParam.ResponsavelObrigatorio = False Then
                            Interno.Checked = True
                            RegEspecialidade.CodEspecialidade = ""
                            CarregarEspecialidade()
                            RegFornecedor.CodFornecedor = ""
                            CarregarFornecedor()
                            ListaResp.Clear()
                            CBResponsavel.Items.Clear()
                            CBResponsavel.Text = ""
                            CBResponsavel.DropDownStyle = ComboBoxStyle.DropDown
                        End If

                        ' All request, last, programmed, start, end and limit dates and hours are
                        ' blanked; programmed date, hour and register are re-enabled, and the flag
                        ' for a changed programmed end hour is reset.
                        DataPedido.DateValue = ""
                        HoraPedido.Text = ""
                        RegPedido.Text = ""
                        DataUltima.DateValue = ""
                        HoraUltima.Text = ""
                        RegUltima.Text = ""
                        DataProgramado.DateValue = ""
                        DataProgramado.Enabled = True
                        HoraProgramado.Text = ""
                        HoraProgramado.Enabled = True
                        RegProgramado.Text = ""
                        RegProgramado.Enabled = True
                        DataProgFim.DateValue = ""
                        HoraProgFim.Text = ""
                        HoraProgFimAlterada = False
                        DataInicio.Tag = ""
                        DataInicio.DateValue = ""
                        HoraInicio.Text = ""
                        DataFim.Tag = ""
                        DataFim.DateValue = ""
                        HoraFim.Text = ""
                        RegFimParcial.Text = ""
                        RegFimTotal.Text = ""
                        ' RegFimTot is replaced by a fresh ObjOT instance instead of being reused.
                        RegFimTot = New Functions.ObjOT()
                        DataLimite.DateValue = ""
                        HoraLimite.Text = ""
                        ' Both checks run after the dates are blanked, so they evaluate the empty
                        ' limit date and the reset state.
                        VerificarDataLimite()
                        VerificarEstadoOT()
                        TDE.Text = ""
                        PDI.Text = ""
                        TDM.Text = ""
                        TDR.Text = ""
                        RegIndisponibilidade = False
                        ListaIndisponibilidades.Clear()
                        NroPedido.Text = ""
                        DscPedido.Text = ""
                        ' Request observations and the request list are cleared together with the
                        ' request number and description.
                        ListaPTObs.Clear()
                        LVPedidos.Items.Clear()
                        CodSintoma.Tag = ""
                        CarregarSintoma()
                        CodCausa.Tag = ""
                        CarregarCausa()
                        CodOrgao.Tag = ""
                        CarregarOrgao()

                        CodTrabPendente.Tag = ""
                        CodTrabPendente.Text = ""
                        Certificado.Text = ""
                        DataCertificado.DateValue = ""
                        ' Setting SelectedIndex to 0 on an empty ComboBox throws
                        ' ArgumentOutOfRangeException, hence the count test; with items present
                        ' the first one becomes the default calibration state.
                        If CBEstadoCalibr.Items.Count <> 0 Then
                            CBEstadoCalibr.SelectedIndex = 0
                        End If

                        ' Preparation tasks are cleared, their text and observation boxes made
                        ' read-only and the task picker hidden.
                        TarefasP.Text = ""
                        TarefasR.Text = ""
                        TrfPrep.Clear()
                        LVPreparacoes.Items.Clear()
                        CBTarefas.Visible = False
                        TrfPreparacoes.Text = ""
                        TrfPreparacoes.ReadOnly = True
                        ObsPreparacoes.Text = ""
                        ObsPreparacoes.ReadOnly = True
                        ' Each planned and recorded list for labour, materials and other costs is
                        ' emptied before its cost routine runs, so every total is recomputed over
                        ' an empty list.
                        LVPMaoObra.Items.Clear()
                        CalcularCustoPrvMaoObra()
                        LVRMaoObra.Items.Clear()
                        CalcularCustoRegMaoObra()
                        LVPMateriais.Items.Clear()
                        CalcularCustoPrvMateriais()
                        LVRMateriais.Items.Clear()
                        CalcularCustoRegMateriais()
                        LVPOutros.Items.Clear()
                        CalcularCustoPrvOutros()
                        LVROutros.Items.Clear()
                        CalcularCustoRegOutros()

                        ' Reading points and both alarm value and date pairs are cleared.
                        LVPontosLeitura.Items.Clear()
                        VlrAlarme1.Text = ""
                        DataAlarme1.Text = ""
                        VlrAlarme2.Text = ""
                        DataAlarme2.Text = ""

                        ' Tools, documents (the list view and the Documentos collection) and notes
                        ' are emptied.
                        LVPFerramentas.Items.Clear()
                        LVRFerramentas.Items.Clear()
                        LVPDocumentos.Items.Clear()
                        Documentos.Clear()
                        LVRDocumentos.Items.Clear()
                        NotasOT.Clear()
                        LVNotas.Items.Clear()

                        ' IncluirOT starts the new order for the type text still in CBCodTipoOT.
                        ' On False, DialogResult Cancel closes a form shown with ShowDialog once
                        ' the handler returns, but the rest of this block still runs first.
                        If IncluirOT(CBCodTipoOT.Text) = False Then
                            DialogResult = DialogResult.Cancel
                        End If

                        ' Automatic tasks are checked only after IncluirOT has set up the new
                        ' order.
                        VerificarTarefasAutomaticas()

                        ' Only the insertion stamp is set, to the current time; the other six are
                        ' cleared.
                        DataFunInserir = Now
                        DataFunEmitir = Nothing
                        DataFunReprogramar = Nothing
                        DataFunTerminar = Nothing
                        DataFunNaoRealizar = Nothing
                        DataFunEncerrar = Nothing
                        DataFunReverter = Nothing
                        Alterar = True
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If


        ' Calendar include follows the plain include with these differences: it checks MAN001 in
        ' every module, clears object, system, cost centre or client and work type whatever the
        ' module, and leaves TDMPrevisto, the two user code boxes, the programmed date and hour
        ' and the programmed end untouched, so those carry into the next order.
        If Me.Tag = "IncluirOTCalendário" Then
            If VerificarAcesso(Principal.Utilizador, "MAN001", True) = True Then
                If VerificarAcesso(Principal.Utilizador, "MAN024", True) = True Then
                    If GravarOT() = True Then
                        Alterar = False
                        FichaOT.CodIntOT = -1
                        FichaOT.CodOT = ""
                        CodOT.Tag = ""
                        CodOT.Text = ""
                        DescricaoOT.Text = ""
                        EstadoOT.Tag = "PR"
                        EstadoOT.Text = LoadString("F0417")
                        CodObjecto.Tag = ""
                        CarregarObjecto()
                        CodSistema.Tag = ""
                        CarregarSistema()
                        If CenCusto.Tag = "CenCusto" Then
                            RegCentroCusto.CodCenCusto = ""
                            CarregarCentroCusto()
                        ElseIf CenCusto.Tag = "Cliente" Then
                            RegCliente.CodCliente = ""
                            CarregarCliente()
                        End If
                        CodTipoTrabalho.Tag = ""
                        CarregarTipoTrabalho()
                        CodFMP.Tag = ""
                        CarregarFMP()
                        CBBloquear.Checked = False
                        'edificio
                        RegProjecto1.CodProjecto = ""
                        Funções.CarregarProjecto(RegProjecto1)
                        Calendario.Tag = ""
                        Calendario.Text = ""
                        UndCalendario.SelectedIndex = -1
                        Registos.Tag = ""
                        Registos.Text = ""
                        ProximaFMP.Text = ""
                        DataFixa.Checked = False
                        RegistoFixo.Checked = False
                        CodContrato.Tag = ""
                        CarregarContrato()

                        If OTParam.ResponsavelObrigatorio = False Then
                            Interno.Checked = True
                            RegEspecialidade.CodEspecialidade = ""
                            CarregarEspecialidade()
                            RegFornecedor.CodFornecedor = ""
                            CarregarFornecedor()
                            ListaResp.Clear()
                            CBResponsavel.Items.Clear()
                            CBResponsavel.Text = ""
                            CBResponsavel.DropDownStyle = ComboBoxStyle.DropDown
                        End If

                        DataPedido.DateValue = ""
                        HoraPedido.Text = ""
                        RegPedido.Text = ""
                        DataUltima.DateValue = ""
                        HoraUltima.Text = ""
                        RegUltima.Text = ""
                        ' Programmed date and hour are re-enabled here but their values are not
                        ' blanked.
                        DataProgramado.Enabled = True
                        HoraProgramado.Enabled = True
                        RegProgramado.Text = ""
                        RegProgramado.Enabled = True
                        DataInicio.Tag = ""
                        DataInicio.DateValue = ""
                        HoraInicio.Text = ""
                        DataFim.Tag = ""
                        DataFim.DateValue = ""
                        HoraFim.Text = ""
                        RegFimParcial.Text = ""
                        RegFimTotal.Text = ""
                        RegFimTot = New Functions.ObjOT()
                        DataLimite.DateValue = ""
                        HoraLimite.Text = ""
                        VerificarDataLimite()
                        VerificarEstadoOT()
                        TDE.Text = ""
                        PDI.Text = ""
                        TDM.Text = ""
                        TDR.Text = ""
                        RegIndisponibilidade = False
                        ListaIndisponibilidades.Clear()
                        NroPedido.Text = ""
                        DscPedido.Text = ""
                        ListaPTObs.Clear()
                        LVPedidos.Items.Clear()
                        CodSintoma.Tag = ""
                        CarregarSintoma()
                        CodCausa.Tag = ""
                        CarregarCausa()
                        CodOrgao.Tag = ""
                        CarregarOrgao()
                        CodTrabPendente.Tag = ""
                        CodTrabPendente.Text = ""
                        Certificado.Text = ""
                        DataCertificado.DateValue = ""
                        If CBEstadoCalibr.Items.Count <> 0 Then
                            CBEstadoCalibr.SelectedIndex = 0
                        End If

                        TarefasP.Text = ""
                        TarefasR.Text = ""
                        TrfPrep.Clear()
                        LVPreparacoes.Items.Clear()
                        CBTarefas.Visible = False
                        TrfPreparacoes.Text = ""
                        TrfPreparacoes.ReadOnly = True
                        ObsPreparacoes.Text = ""
                        ObsPreparacoes.ReadOnly = True
                        LVPMaoObra.Items.Clear()
                        CalcularCustoPrvMaoObra()
                        LVRMaoObra.Items.Clear()
                        CalcularCustoRegMaoObra()
                        LVPMateriais.Items.Clear()
                        CalcularCustoPrvMateriais()
                        LVRMateriais.Items.Clear()
                        CalcularCustoRegMateriais()
                        LVPOutros.Items.Clear()
                        CalcularCustoPrvOutros()
                        LVROutros.Items.Clear()
                        CalcularCustoRegOutros()

                        LVPontosLeitura.Items.Clear()
                        VlrAlarme1.Text = ""
                        DataAlarme1.Text = ""
                        VlrAlarme2.Text = ""
                        DataAlarme2.Text = ""

                        LVPFerramentas.Items.Clear()
                        LVRFerramentas.Items.Clear()
                        LVPDocumentos.Items.Clear()
                        Documentos.Clear()
                        LVRDocumentos.Items.Clear()
                        NotasOT.Clear()
                        LVNotas.Items.Clear()

                        ' As in plain include, a False result cancels the dialog but the automatic
                        ' task check and the stamps below still run.
                        If IncluirOT(CBCodTipoOT.Text) = False Then
                            DialogResult = DialogResult.Cancel
                        End If

                        VerificarTarefasAutomaticas()

                        DataFunInserir = Now
                        DataFunEmitir = Nothing
                        DataFunReprogramar = Nothing
                        DataFunTerminar = Nothing
                        DataFunNaoRealizar = Nothing
                        DataFunEncerrar = Nothing
                        DataFunReverter = Nothing
                        Alterar = True
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If

        ' Contract include matches the plain include except that MAN001 is required in every
        ' module and CodContrato is not cleared, so each new order stays on the same contract.
        If Me.Tag = "IncluirOTContrato" Then 'Incluir novas OTs no menu Contrato
            If VerificarAcesso(Principal.Utilizador, "MAN001", True) = True Then
                If VerificarAcesso(Principal.Utilizador, "MAN024", True) = True Then
                    If GravarOT() = True Then
                        Alterar = False
                        FichaOT.CodIntOT = -1
                        FichaOT.CodOT = ""
                        CodOT.Tag = ""
                        CodOT.Text = ""
                        DescricaoOT.Text = ""
                        EstadoOT.Tag = "PR"
                        EstadoOT.Text = LoadString("F0417")

                        If Principal.Modulo <> "Parque" Then
                            CodObjecto.Tag = ""
                            CarregarObjecto()
                            CodSistema.Tag = ""
                            CarregarSistema()
                            If CenCusto.Tag = "CenCusto" Then
                                RegCentroCusto.CodCenCusto = ""
                                CarregarCentroCusto()
                            ElseIf CenCusto.Tag = "Cliente" Then
                                RegCliente.CodCliente = ""
                                CarregarCliente()
                            End If
                        Else
                            If Principal.Modulo <> "Trabalhos" Then
                                CodTipoTrabalho.Tag = ""
                                CarregarTipoTrabalho()
                            End If

                        End If
                        CodFMP.Tag = ""
                        CarregarFMP()
                        RegProjecto1.CodProjecto = ""
                        Funções.CarregarProjecto(RegProjecto1)
                        TDMPrevisto.Text = MyExtensions.ToDecimal(0)
                        CBBloquear.Checked = False

                        TBCodOT1.Text = ""
                        TBCodOT2.Text = ""
                        ' Same precedence as in plain include: reload when either user code flag
                        ' is set.
                        If OTParam.CodOT01AgregarValores Or OTParam.CodOT02AgregarValores = True Then
                            CarregarCodOTUtilizador()
                        End If

                        Calendario.Tag = ""
                        Calendario.Text = ""
                        UndCalendario.SelectedIndex = -1
                        Registos.Tag = ""
                        Registos.Text = ""
                        ProximaFMP.Text = ""
                        DataFixa.Checked = False
                        RegistoFixo.Checked = False

                        If OTParam.ResponsavelObrigatorio = False Then
                            Interno.Checked = True
                            RegEspecialidade.CodEspecialidade = ""
                            CarregarEspecialidade()
                            RegFornecedor.CodFornecedor = ""
                            CarregarFornecedor()
                            ListaResp.Clear()
                            CBResponsavel.Items.Clear()
                            CBResponsavel.Text = ""
                            CBResponsavel.DropDownStyle = ComboBoxStyle.DropDown
                        End If

                        DataPedido.DateValue = ""
                        HoraPedido.Text = ""
                        RegPedido.Text = ""
                        DataUltima.DateValue = ""
                        HoraUltima.Text = ""
                        RegUltima.Text = ""
                        DataProgramado.DateValue = ""
                        DataProgramado.Enabled = True
                        HoraProgramado.Text = ""
                        HoraProgramado.Enabled = True
                        RegProgramado.Text = ""
                        RegProgramado.Enabled = True
                        DataProgFim.DateValue = ""
                        HoraProgFim.Text = ""
                        HoraProgFimAlterada = False
                        DataInicio.Tag = ""
                        DataInicio.DateValue = ""
                        HoraInicio.Text = ""
                        DataFim.Tag = ""
                        DataFim.DateValue = ""
                        HoraFim.Text = ""
                        RegFimParcial.Text = ""
                        RegFimTotal.Text = ""
                        RegFimTot = New Functions.ObjOT()
                        DataLimite.DateValue = ""
                        HoraLimite.Text = ""
                        VerificarDataLimite()
                        VerificarEstadoOT()
                        TDE.Text = ""
                        PDI.Text = ""
                        TDM.Text = ""
                        TDR.Text = ""
                        RegIndisponibilidade = False
                        ListaIndisponibilidades.Clear()
                        NroPedido.Text = ""
                        DscPedido.Text = ""
                        ListaPTObs.Clear()
                        LVPedidos.Items.Clear()
                        CodSintoma.Tag = ""
                        CarregarSintoma()
                        CodCausa.Tag = ""
                        CarregarCausa()
                        CodOrgao.Tag = ""
                        CarregarOrgao()

                        CodTrabPendente.Tag = ""
                        CodTrabPendente.Text = ""
                        Certificado.Text = ""
                        DataCertificado.DateValue = ""
                        If CBEstadoCalibr.Items.Count <> 0 Then
                            CBEstadoCalibr.SelectedIndex = 0
                        End If

                        TarefasP.Text = ""
                        TarefasR.Text = ""
                        TrfPrep.Clear()
                        LVPreparacoes.Items.Clear()
                        CBTarefas.Visible = False
                        TrfPreparacoes.Text = ""
                        TrfPreparacoes.ReadOnly = True
                        ObsPreparacoes.Text = ""
                        ObsPreparacoes.ReadOnly = True
                        LVPMaoObra.Items.Clear()
                        CalcularCustoPrvMaoObra()
                        LVRMaoObra.Items.Clear()
                        CalcularCustoRegMaoObra()
                        LVPMateriais.Items.Clear()
                        CalcularCustoPrvMateriais()
                        LVRMateriais.Items.Clear()
                        CalcularCustoRegMateriais()
                        LVPOutros.Items.Clear()
                        CalcularCustoPrvOutros()
                        LVROutros.Items.Clear()
                        CalcularCustoRegOutros()

                        LVPontosLeitura.Items.Clear()
                        VlrAlarme1.Text = ""
                        DataAlarme1.Text = ""
                        VlrAlarme2.Text = ""
                        DataAlarme2.Text = ""

                        LVPFerramentas.Items.Clear()
                        LVRFerramentas.Items.Clear()
                        LVPDocumentos.Items.Clear()
                        Documentos.Clear()
                        LVRDocumentos.Items.Clear()
                        NotasOT.Clear()
                        LVNotas.Items.Clear()

                        ' A False result cancels the dialog, yet the task check, the stamps and
                        ' Alterar below are still set.
                        If IncluirOT(CBCodTipoOT.Text) = False Then
                            DialogResult = DialogResult.Cancel
                        End If

                        VerificarTarefasAutomaticas()

                        DataFunInserir = Now
                        DataFunEmitir = Nothing
                        DataFunReprogramar = Nothing
                        DataFunTerminar = Nothing
                        DataFunNaoRealizar = Nothing
                        DataFunEncerrar = Nothing
                        DataFunReverter = Nothing
                        Alterar = True
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If

        ' Request include keeps what came from the request: description, object, system, cost
        ' centre or client, work type, responsible, request date, number and lists, CodSintoma,
        ' CodCausa, CodOrgao, planned tasks, reading points and planned documents stay as they
        ' are; dates, costs, tools, recorded documents and notes are still reset.
        If Me.Tag = "IncluirOTPedido" Then
            If VerificarAcesso(Principal.Utilizador, "MAN001", True) = True Then
                If VerificarAcesso(Principal.Utilizador, "MAN024", True) = True Then
                    If GravarOT() = True Then
                        Alterar = False
                        FichaOT.CodIntOT = -1
                        FichaOT.CodOT = ""
                        CodOT.Tag = ""
                        CodOT.Text = ""
                        EstadoOT.Tag = "PR"
                        EstadoOT.Text = LoadString("F0417")
                        ' CodFMP and the project are cleared as in the other include modes, and
                        ' TDMPrevisto returns to zero.
                        CodFMP.Tag = ""
                        CarregarFMP()
                        TDMPrevisto.Text = MyExtensions.ToDecimal(0)
                        CBBloquear.Checked = False
                        'edificio
                        RegProjecto1.CodProjecto = ""
                        Funções.CarregarProjecto(RegProjecto1)
                        Calendario.Tag = ""
                        Calendario.Text = ""
                        UndCalendario.SelectedIndex = -1
                        Registos.Tag = ""
                        Registos.Text = ""
                        ProximaFMP.Text = ""
                        DataFixa.Checked = False
                        RegistoFixo.Checked = False
                        CodContrato.Tag = ""
                        CarregarContrato()
                        DataUltima.DateValue = ""
                        HoraUltima.Text = ""
                        RegUltima.Text = ""
                        DataProgramado.DateValue = ""
                        DataProgramado.Enabled = True
                        HoraProgramado.Text = ""
                        HoraProgramado.Enabled = True
                        RegProgramado.Text = ""
                        RegProgramado.Enabled = True
                        DataProgFim.DateValue = ""
                        HoraProgFim.Text = ""
                        HoraProgFimAlterada = False
                        DataInicio.Tag = ""
                        DataInicio.DateValue = ""
                        HoraInicio.Text = ""
                        DataFim.Tag = ""
                        DataFim.DateValue = ""
                        HoraFim.Text = ""
                        RegFimParcial.Text = ""
                        RegFimTotal.Text = ""
                        RegFimTot = New Functions.ObjOT()
                        DataLimite.DateValue = ""
                        HoraLimite.Text = ""
                        VerificarDataLimite()
                        VerificarEstadoOT()
                        TDE.Text = ""
                        PDI.Text = ""
                        TDM.Text = ""
                        TDR.Text = ""
                        RegIndisponibilidade = False
                        ListaIndisponibilidades.Clear()
                        CodTrabPendente.Tag = ""
                        CodTrabPendente.Text = ""
                        Certificado.Text = ""
                        DataCertificado.DateValue = ""
                        If CBEstadoCalibr.Items.Count <> 0 Then
                            CBEstadoCalibr.SelectedIndex = 0
                        End If

                        TarefasR.Text = ""
                        TrfPrep.Clear()
                        LVPreparacoes.Items.Clear()
                        CBTarefas.Visible = False
                        TrfPreparacoes.Text = ""
                        TrfPreparacoes.ReadOnly = True
                        ObsPreparacoes.Text = ""
                        ObsPreparacoes.ReadOnly = True
                        LVPMaoObra.Items.Clear()
                        CalcularCustoPrvMaoObra()
                        LVRMaoObra.Items.Clear()
                        CalcularCustoRegMaoObra()
                        LVPMateriais.Items.Clear()
                        CalcularCustoPrvMateriais()
                        LVRMateriais.Items.Clear()
                        CalcularCustoRegMateriais()
                        LVPOutros.Items.Clear()
                        CalcularCustoPrvOutros()
                        LVROutros.Items.Clear()
                        CalcularCustoRegOutros()
                        LVPFerramentas.Items.Clear()
                        LVRFerramentas.Items.Clear()
                        LVRDocumentos.Items.Clear()
                        NotasOT.Clear()
                        LVNotas.Items.Clear()
                        ' On failure the dialog is cancelled, yet VerificarCalibraPTS and the task
                        ' check below still run.
                        If IncluirOT(CBCodTipoOT.Text) = False Then
                            DialogResult = DialogResult.Cancel
                        End If

                        ' Runs after IncluirOT, using CodOT.Tag as IncluirOT left it together with
                        ' LinkPedido.NroPedido, and before the automatic task check.
                        Trabalhos.VerificarCalibraPTS(CodOT.Tag, LinkPedido.NroPedido)
                        VerificarTarefasAutomaticas()

                        DataFunInserir = Now
                        DataFunEmitir = Nothing
                        DataFunReprogramar = Nothing
                        DataFunTerminar = Nothing
                        DataFunNaoRealizar = Nothing
                        DataFunEncerrar = Nothing
                        DataFunReverter = Nothing
                        Alterar = True
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If

        ' Pending-task include checks PAR003 whatever the module, plus MAN024, and only saves; the
        ' form is not reset and the DataFun stamps are not touched.
        If Me.Tag = "IncluirOTTrfPendente" Then
            If VerificarAcesso(Principal.Utilizador, "PAR003", True) = True Then
                If VerificarAcesso(Principal.Utilizador, "MAN024", True) = True Then
                    If GravarOT() = True Then

                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If

        ' Repeat saves the current order and calls RepetirOT before any clearing, so the dates and
        ' recorded totals are blanked on whatever RepetirOT put in the form; description, codes,
        ' cost lists and Alterar are not touched by this block.
        If Me.Tag = "RepetirOT" Then
            If VerificarAcesso(Principal.Utilizador, If(Principal.Modulo = "Parque", "PAR003", "MAN001"), True) = True Then
                If VerificarAcesso(Principal.Utilizador, "MAN024", True) = True Then
                    If GravarOT() = True Then  'Grava a OT corrente
                        ' A False result sets DialogResult Cancel, but the clearing and stamps
                        ' below still run.
                        If RepetirOT() = False Then
                            DialogResult = DialogResult.Cancel
                        End If

                        ' The same date, hour, limit and unavailability reset as in the include
                        ' modes, so the repeated order starts with no dates.
                        DataPedido.DateValue = ""
                        HoraPedido.Text = ""
                        RegPedido.Text = ""
                        DataUltima.DateValue = ""
                        HoraUltima.Text = ""
                        RegUltima.Text = ""
                        DataProgramado.DateValue = ""
                        DataProgramado.Enabled = True
                        HoraProgramado.Text = ""
                        HoraProgramado.Enabled = True
                        RegProgramado.Text = ""
                        RegProgramado.Enabled = True
                        DataProgFim.DateValue = ""
                        HoraProgFim.Text = ""
                        HoraProgFimAlterada = False
                        DataInicio.Tag = ""
                        DataInicio.DateValue = ""
                        HoraInicio.Text = ""
                        DataFim.Tag = ""
                        DataFim.DateValue = ""
                        HoraFim.Text = ""
                        RegFimParcial.Text = ""
                        RegFimTotal.Text = ""
                        RegFimTot = New Functions.ObjOT()
                        DataLimite.DateValue = ""
                        HoraLimite.Text = ""
                        VerificarDataLimite()
                        VerificarEstadoOT()
                        TDE.Text = ""
                        PDI.Text = ""
                        TDM.Text = ""
                        TDR.Text = ""
                        RegIndisponibilidade = False
                        ListaIndisponibilidades.Clear()

                        ' Only MobHHR and the three recorded cost totals are set to zero; the
                        ' recorded lists behind them are not cleared here.
                        MobHHR.Text = MyExtensions.ToDecimal(0)
                        CustoRMaoObra.Text = MyExtensions.ToDecimal(0)
                        CustoRMateriais.Text = MyExtensions.ToDecimal(0)
                        CustoROutros.Text = MyExtensions.ToDecimal(0)

                        ' The repeated order gets a fresh insertion stamp of Now, with the other
                        ' six stamps cleared.
                        DataFunInserir = Now
                        DataFunEmitir = Nothing
                        DataFunReprogramar = Nothing
                        DataFunTerminar = Nothing
                        DataFunNaoRealizar = Nothing
                        DataFunEncerrar = Nothing
                        DataFunReverter = Nothing
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If

    End Sub


End Class
