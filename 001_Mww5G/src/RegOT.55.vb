' Reschedules, reverts and edits an OT on the registration form, working on the shared FichaOT
' record and the form's controls. ReprogramarOT fills an OTAvancado dialog with periodicity taken
' from the form fields, from FichaOT or from the Calibra table. On OK it copies the accepted
' schedule back into FichaOT and the date/time fields, and it asks for a rescheduling reason
' through MotReprogramacao when RegAlterado is set. ReverterOT moves EstadoOT.Tag one step back
' after a Yes/No confirmation, clears the data the earlier state should not have, then calls
' VerificarEstadoOT. Each Seleccionar method sets up one picker owned by Principal, opens it
' modally and, on OK, stores the chosen code and calls the matching Carregar loader.
Imports ObsaRen.StringFormat
Imports ObsaRen.Functions

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The form's Tag sets the mode: Incluir* and RepetirOT build a new schedule, while the Abrir*
    ''' tags rework the date of an existing OT.
    ''' </summary>
    Sub ReprogramarOT()
        Dim Querie As String = String.Empty
        ' DataAnterior keeps the scheduled date from before the dialog, so the reason prompt can
        ' show the old date next to the new one.
        Dim DataAnterior As DateTime = FichaOT.DataProgramada
        Dim DataReinicio As DateTime = Nothing
        Dim DataUltimaAnterior As DateTime = Nothing
        Dim DuracaoOT As New TimeSpan
        Dim PeriodoOT As New OTPeriodicidade
        Dim MotRepro As New MotReprogramacao With {.Tag = "PR"}
        Dim FormAvanc As New OTAvancado

        ' Cleared first so the reason prompt only appears when RegAlterado is set True while this
        ' method runs.
        RegAlterado = False

        With FormAvanc
            ' Include and repeat start with no previous execution, so the last date and record are
            ' cleared and the proposal comes straight from the date, time and register fields. An
            ' unparsable date gives Nothing and a non-numeric register gives -1.
            If Tag.ToString.StartsWith("Incluir") = True Or Tag = "RepetirOT" Then
                FichaOT.DataUltima = Nothing
                FichaOT.UltimoRegisto = Nothing
                FichaOT.DataProgramadaCalendario = If(IsDate(DataProgramado.DateValue & " " & HoraProgramado.Text) = True, CDate(DataProgramado.DateValue & " " & HoraProgramado.Text), Nothing)
                FichaOT.RegistoRegisto = If(IsNumeric(RegProgramado.Text) = True, CInt(RegProgramado.Text), -1)
                PeriodoOT = FichaOT
            Else
                ' With no previous execution, periodicity is read from the form fields, and -1
                ' marks a value that was not entered.
                If FichaOT.DataUltima = Nothing Then
                    FichaOT.PeriodicidadeCalendario = If(IsNumeric(Calendario.Text) = True, CInt(Calendario.Text), -1)
                    If UndCalendario.SelectedIndex <> -1 Then
                        If IsNumeric(Calendario.Text) = True Then
                            ' The unit code combines the selected calendar unit with whether a
                            ' register period exists. With both, the index is shifted by 3, so
                            ' index 1 with Registos "500" gives 4. With only the calendar it is
                            ' the plain index, with only registers it is 6, and with neither it is
                            ' -1.
                            FichaOT.UnidadeCalendario = If(IsNumeric(Registos.Text) = True, UndCalendario.SelectedIndex + 3, UndCalendario.SelectedIndex)
                        Else
                            ' A unit picked without a numeric calendar period is treated as if no
                            ' unit were picked: 6 for registers only, otherwise -1.
                            FichaOT.UnidadeCalendario = If(IsNumeric(Registos.Text) = True, 6, -1)
                        End If
                    Else
                        FichaOT.UnidadeCalendario = If(IsNumeric(Registos.Text) = True, 6, -1)
                    End If
                    FichaOT.PeriodicidadeRegistos = If(IsNumeric(Registos.Text) = True, CInt(Registos.Text), -1)
                    PeriodoOT = FichaOT
                Else
                    PeriodoOT = FichaOT
                    ' Once the OT has a last execution, periodicity comes from the Calibra row
                    ' whose CodOrdNxt equals this OT's code. The code is passed through FixString
                    ' before it is placed in the SQL text.
                    Querie = "SELECT NroPrdClb, PrdOrdClb, NroPrdReg FROM Calibra WHERE CodOrdNxt = '" & FixString(CodOT.Tag) & "'"

                    Using Dados As DataSet = BDSelect(Querie)
                        With Dados
                            If .Tables.Count <> 0 Then
                                If .Tables(0).Rows.Count <> 0 Then
                                    ' Any error while reading the row is swallowed, and PeriodoOT
                                    ' keeps the values it already had.
                                    Try
                                        With .Tables(0).Rows(0)
                                            ' A null column becomes -1, the same "not set" marker
                                            ' used for form values.
                                            PeriodoOT.PeriodicidadeCalendario = If(.IsNull("NroPrdClb") = False, .Item("NroPrdClb"), -1)
                                            '***** Guartada Unidade Antiga do Calendario *****
                                            PeriodoOT.UnidadeCalendario = If(.IsNull("PrdOrdClb") = False, .Item("PrdOrdClb"), -1)
                                            PeriodoOT.PeriodicidadeRegistos = If(.IsNull("NroPrdReg") = False, .Item("NroPrdReg"), -1)
                                        End With
                                    Catch ex As Exception
                                    End Try
                                End If
                            End If
                            .Clear()
                        End With
                    End Using
                End If

                ' The duration is only worked out outside include/repeat mode. It is later added
                ' to the new scheduled date to place the end field. It uses end minus start when
                ' both fields parse, and otherwise reads TDMPrevisto as decimal hours: 2.75 gives
                ' 2 h and round(0.75*60) = 45 min. If neither works, it stays zero.
                If IsDate(DataProgramado.DateValue & " " & HoraProgramado.Text) = True And IsDate(DataProgFim.DateValue & " " & HoraProgFim.Text) = True Then
                    DuracaoOT = CDate(DataProgFim.DateValue & " " & HoraProgFim.Text) - CDate(DataProgramado.DateValue & " " & HoraProgramado.Text)
                ElseIf IsNumeric(TDMPrevisto.Text) = True Then
                    DuracaoOT = New TimeSpan(Math.Floor(CDbl(TDMPrevisto.Text)), Math.Round((CDbl(TDMPrevisto.Text) - Math.Floor(CDbl(TDMPrevisto.Text))) * 60), 0)
                End If
            End If

            ' On OK, the dialog's dates are copied back into FichaOT. Register values are read
            ' from its text boxes instead, with -1 or 0 when the text is not numeric.
            .OT = PeriodoOT
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                FichaOT.DataProgramadaCalendario = .OT.DataProgramadaCalendario
                FichaOT.DataProgramadaRegisto = .OT.DataProgramadaRegisto
                FichaOT.RegistoRegisto = If(IsNumeric(.RegRegisto.Text) = True, CDbl(.RegRegisto.Text), -1)
                FichaOT.DataProgramada = .OT.DataProgramada
                FichaOT.RegistoProgramado = If(IsNumeric(.RegProgramado.Text) = True, CDbl(.RegProgramado.Text), 0)

                ' Aplicar is enabled on every OK, whether or not any value changed.
                Aplicar.Enabled = True
                If Tag.ToString.StartsWith("Incluir") = True Or Tag = "RepetirOT" Then
                    ' Forcing RegAlterado to False here means include/repeat never reaches the
                    ' reason prompt after OK.
                    RegAlterado = False

                    If FichaOT.DataProgramadaCalendario <> Nothing Then
                        DataProgramado.DateValue = FichaOT.DataProgramadaCalendario.ToString(DateFormat)
                        HoraProgramado.Text = FichaOT.DataProgramadaCalendario.ToString("HH:mm")

                        ' The end is the start plus TDMPrevisto hours. If AddHours throws, for
                        ' example past the DateTime range, the end is set equal to the start.
                        If IsNumeric(TDMPrevisto.Text) = True Then
                            Try
                                DataProgFim.DateValue = FichaOT.DataProgramadaCalendario.AddHours(TDMPrevisto.Text).ToString(DateFormat)
                                HoraProgFim.Text = FichaOT.DataProgramadaCalendario.AddHours(TDMPrevisto.Text).ToString("HH:mm")
                            Catch ex As Exception
                                DataProgFim.DateValue = FichaOT.DataProgramadaCalendario.ToString(DateFormat)
                                HoraProgFim.Text = FichaOT.DataProgramadaCalendario.ToString("HH:mm")
                            End Try
                        End If
                    Else
                        ' With no calendar date, all four start and end fields are blanked.
                        DataProgramado.DateValue = ""
                        HoraProgramado.Text = ""
                        DataProgFim.DateValue = ""
                        HoraProgFim.Text = ""
                    End If

                    ' -1 is the "not set" marker and is shown as an empty box.
                    RegProgramado.Text = If(FichaOT.RegistoRegisto <> -1, FichaOT.RegistoRegisto, "")
                    FichaOT.DataAlterada = False
                End If

                ' The opening modes, and project opening only when the project type groups OTs,
                ' show FichaOT.DataProgramada and place the end DuracaoOT later.
                If Tag = "AbrirOTContrato" Or Tag = "AbrirOT" Or Tag = "AbrirOTCalendário" Or Tag = "AbrirOTPedido" Or (Tag = "AbrirOTProjecto" And TipoProjecto = ObsaRen.Parametros.TipoProj.AgruparOT) Then
                    DataProgramado.DateValue = FichaOT.DataProgramada.ToString(DateFormat)
                    HoraProgramado.Text = FichaOT.DataProgramada.ToString("HH:mm")

                    Try
                        ' DateTime.MaxValue is excluded because adding a positive duration to it
                        ' overflows. The Catch handles any other out-of-range result by setting
                        ' the end equal to the start.
                        If FichaOT.DataProgramada <> DateTime.MaxValue Then
                            DataProgFim.DateValue = FichaOT.DataProgramada.Add(DuracaoOT).ToString(DateFormat)
                            HoraProgFim.Text = FichaOT.DataProgramada.Add(DuracaoOT).ToString("HH:mm")
                        Else
                            DataProgFim.DateValue = FichaOT.DataProgramada.ToString(DateFormat)
                            HoraProgFim.Text = FichaOT.DataProgramada.ToString("HH:mm")
                        End If
                    Catch ex As Exception
                        DataProgFim.DateValue = FichaOT.DataProgramada.ToString(DateFormat)
                        HoraProgFim.Text = FichaOT.DataProgramada.ToString("HH:mm")
                    End Try

                    RegProgramado.Text = FichaOT.RegistoProgramado
                    ' The DataAlterada flag follows the dialog's checkbox and is only written when
                    ' the two differ.
                    If FichaOT.DataAlterada <> .DataAlterada.Checked Then
                        FichaOT.DataAlterada = .DataAlterada.Checked
                        If Alterar = True Then
                            Aplicar.Enabled = True
                        End If
                    End If
                End If
            End If
        End With

        ' RegAlterado is never set True inside this method. When it is True, the change time is
        ' stamped and a rescheduling reason is requested.
        If RegAlterado Then
            DataFunReprogramar = Now
            ' A reason that is already pending, meaning the flag is set and a date exists, is
            ' saved in DataReinicio and the flag is cleared so the dialog can record a new one.
            If RegMotProgramado And DatMotProgramado <> Nothing Then
                DataReinicio = DatMotProgramado
                RegMotProgramado = False
            End If

            With MotRepro
                ' The code shown is "type-code" when an OT type is filled in. Otherwise the tag is
                ' used as the code and the plain code text is used for display.
                .LBCodOT.Tag = If(CBCodTipoOT.Text.Trim <> String.Empty, CBCodTipoOT.Text.Trim & "-" & CodOT.Text.Trim, CodOT.Tag)
                .LBDscOT.Text = If(CBCodTipoOT.Text.Trim <> String.Empty, CBCodTipoOT.Text.Trim & "-" & CodOT.Text.Trim, CodOT.Text.Trim) & " - " & DescricaoOT.Text
                ' The "previous" fields come from DataAnterior, and an empty date shows as blank.
                .DataPrev.Text = If(DataAnterior <> Nothing, DataAnterior.ToString(DateFormat), "")
                .HoraPrev.Text = If(DataAnterior <> Nothing, DataAnterior.ToString("HH:mm"), "")
                .DataNova.Text = FichaOT.DataProgramada.ToString(DateFormat)
                .HoraNova.Text = FichaOT.DataProgramada.ToString("HH:mm")
                .ShowDialog()
                ' If the dialog registered a new reason while an earlier one was pending, the
                ' earlier one is removed. DatMotProgramado is pointed at the old date for
                ' ApagarMotProgramado, then the new flag and date are restored.
                If RegMotProgramado And DataReinicio <> Nothing Then
                    Dim DataMotProgramado As DateTime = DatMotProgramado
                    DatMotProgramado = DataReinicio
                    ApagarMotProgramado()
                    RegMotProgramado = True
                    DatMotProgramado = DataMotProgramado
                End If
            End With

            RegAlterado = False
        End If
    End Sub

    ''' <summary>
    ''' Steps the OT back one state only after confirmation. The short sleep and DoEvents let
    ''' pending UI messages run before the message box appears.
    ''' </summary>
    Sub ReverterOT()
        Dim Querie As String = String.Empty
        Dim Desc As String = String.Empty

        System.Threading.Thread.Sleep(100)
        Application.DoEvents()

        ' Desc reads "new state <-- current state". For EM, the origin value LogOTOrigem.StaOrClEx
        ' only affects the text when OTParam enables the execution or approval states.
        If EstadoOT.Tag = "EM" Then 'Em Execução
            If OTParam.EstadoExecutar Or OTParam.EstadoAprovar Then
                If LogOTOrigem.StaOrClEx = "R" Then
                    'o utilizador pode acabar a OT que seria para ficar REJEITADA
                    Desc = "- " & LoadString("F0418") & " <-- " & LoadString("F4019")
                ElseIf LogOTOrigem.StaOrClEx = "A" Then
                    'nesta situação, podemos ter de ficar em PPrE ou REjeição, consoante o habitual
                    Desc = "- " & If(VerificarEstadoOTWeb("R"), LoadString("F4019"), LoadString("F0418")) & " <-- " & LoadString("F4020")
                Else
                    Desc = "- " & LoadString("F0417") & " <-- " & LoadString("F0418")
                End If
            Else
                Desc = "- " & LoadString("F0417") & " <-- " & LoadString("F0418")
            End If
        ElseIf EstadoOT.Tag = "TM" Then
            ' For TM, the web state decides the target: approval ("A") is checked before rejection
            ' ("R"), and if neither holds F0418 is shown.
            If VerificarEstadoOTWeb("A") Then
                Desc = "- " & LoadString("F4020") & " <-- " & LoadString("F0419")
            ElseIf VerificarEstadoOTWeb("R") Then
                Desc = "- " & LoadString("F4019") & " <-- " & LoadString("F0419") 'Rejeitada
            Else
                Desc = "- " & LoadString("F0418") & " <-- " & LoadString("F0419")
            End If
        ElseIf EstadoOT.Tag = "HI" Then
            Desc = "- " & LoadString("F0419") & " <-- " & LoadString("F2943")
        ElseIf EstadoOT.Tag = "NR" Then
            Desc = "- " & LoadString("F0417") & " <-- " & LoadString("F2349")
        End If

        ' DefaultButton2 makes No the default, so pressing Enter cancels. Nothing is changed
        ' unless Yes is chosen.
        If MsgBox(LoadString("F3028") & Environment.NewLine & Environment.NewLine & Desc, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.Yes Then

            If EstadoOT.Tag = "EM" Then
                ' From EM with origin A, the web rejection check decides the result. If rejected,
                ' the tag stays EM with text F4019; otherwise the tag becomes PR.
                If LogOTOrigem.StaOrClEx = "A" Then                             ' A -> EM
                    EstadoWEB = If(VerificarEstadoOTWeb("R"), "R", "")
                    EstadoOT.Tag = If(EstadoWEB = "R", "EM", "PR")
                    EstadoOT.Text = LoadString(If(EstadoWEB = "R", "F4019", "F0418"))

                ElseIf LogOTOrigem.StaOrClEx = "R" Then                         ' R -> EM
                    ' Origin R keeps the EM tag and only clears EstadoWEB and resets the text.
                    EstadoWEB = ""
                    EstadoOT.Text = LoadString("F0418")

                Else
                    EstadoOT.Tag = "PR"
                    EstadoOT.Text = LoadString("F0417") 'Pendente
                End If
                ' Only a real return to PR wipes the execution data. OTs kept in EM keep their
                ' dates and unavailabilities.
                If EstadoOT.Tag = "PR" Then

                    DataInicio.DateValue = ""
                    HoraInicio.Text = ""
                    FichaOT.DataAlteradaInicio = False
                    DataFim.DateValue = ""
                    HoraFim.Text = ""
                    FichaOT.DataAlteradaFim = False
                    RegFimParcial.Text = ""
                    RegFimTotal.Text = ""
                    RegFimTot = New ObjOT
                    DataLimite.DateValue = ""
                    HoraLimite.Text = ""
                    ObsPreparacoes.ReadOnly = True
                    'Apaga as indisponibilidades TRQ associadas à OT ao iniciar a reversão do estado
                    'Pode ficar com duplicações ao acabar e reiniciar a OT
                    If Propriedades.MotorBD = "JET" Then
                        ' JET and SQL Server need different multi-table DELETE syntax. TRQ rows
                        ' are found through their Indisponibilidades parent, so they must be
                        ' removed before the parent rows are deleted below.
                        Querie = "DELETE T.* FROM (IndisponibilidadesTRQ AS T LEFT JOIN Indisponibilidades ON T.UltAptInd = Indisponibilidades.UltAptInd) WHERE Indisponibilidades.CodOrdClb = '" & FixString(FichaOT.CodOT) & "'"
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        Querie = "DELETE IndisponibilidadesTRQ FROM IndisponibilidadesTRQ LEFT JOIN Indisponibilidades ON IndisponibilidadesTRQ.UltAptInd = Indisponibilidades.UltAptInd WHERE Indisponibilidades.CodOrdClb = '" & FixString(FichaOT.CodOT) & "'"
                    End If
                    BDDelete(Querie)
                    BDDelete("DELETE FROM Indisponibilidades WHERE CodOrdClb = '" & FixString(FichaOT.CodOT) & "'")

                    ' Param(1) declares two elements. Both task planning flags are updated on
                    ' every TarefasOts row of this OT, and the preparation checkboxes are cleared
                    ' only if that update reports success.
                    Dim Param(1) As ObsaRen.Functions.Param
                    Param(0).Campo = "RlzPlnMan"
                    Param(0).Tipo = DbType.Boolean
                    Param(0).Valor = ""
                    Param(1).Campo = "ResPlnMan"
                    Param(1).Tipo = DbType.Boolean
                    Param(1).Valor = ""
                    If BDActualizar("TarefasOts", Param, "CodOrdClb = '" & FixString(FichaOT.CodOT) & "'") Then
                        For Each Item As ListViewItem In LVPreparacoes.Items
                            Item.Checked = False
                        Next
                    End If
                End If
            ElseIf EstadoOT.Tag = "TM" Then
                ' TM goes back to EM and the start data is kept. EstadoWEB is refreshed from the
                ' web state, checking A before R, and is left unchanged when neither holds.
                EstadoOT.Tag = "EM"
                If VerificarEstadoOTWeb("A") Then
                    EstadoWEB = "A"
                    EstadoOT.Text = LoadString("F4020")
                ElseIf VerificarEstadoOTWeb("R") Then
                    EstadoWEB = "R"
                    EstadoOT.Text = LoadString("F4019")
                Else
                    EstadoOT.Text = LoadString("F0418")
                End If
                ' Only the end date and end registers are cleared, since the OT is running again.
                DataFim.DateValue = ""
                HoraFim.Text = ""
                FichaOT.DataAlteradaFim = False
                RegFimParcial.Text = ""
                RegFimTotal.Text = ""
                RegFimTot = New ObjOT
            ElseIf EstadoOT.Tag = "HI" Then
                ' HI back to TM changes only the state; no dates or registers are touched.
                EstadoOT.Tag = "TM"
                EstadoOT.Text = LoadString("F0419") 'Terminada
            ElseIf EstadoOT.Tag = "NR" Then
                ' NR back to PR clears start and end like EM to PR does, but it neither deletes
                ' unavailabilities nor resets task flags.
                EstadoOT.Tag = "PR"
                EstadoOT.Text = LoadString("F0417") 'Pendente
                DataInicio.DateValue = ""
                HoraInicio.Text = ""
                FichaOT.DataAlteradaInicio = False
                DataFim.DateValue = ""
                HoraFim.Text = ""
                FichaOT.DataAlteradaFim = False
                RegFimParcial.Text = ""
                RegFimTotal.Text = ""
                RegFimTot = New ObjOT
            End If

            ' Runs after every confirmed reversal, followed by stamping DataFunReverter with the
            ' reversal time.
            VerificarEstadoOT()

            DataFunReverter = Now

            If Alterar = True Then Aplicar.Enabled = True

        End If
    End Sub

    Sub SeleccionarCausa()
        ' The cause picker is filtered by the object's type and pre-selects the current cause. On
        ' OK the first selected row's text becomes the code, so a row must be selected before OK
        ' is accepted.
        With Principal.SelCausas
            .Parametrização = False
            .TipoObjecto = RegObjecto.CodTipoObjecto

            If CodCausa.Tag <> "" Then
                .Item = CodCausa.Tag
            End If

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodCausa.Tag = .LVParam.SelectedItems(0).Text
                CarregarCausa()
            End If
        End With
    End Sub

    Sub SeleccionarCentroCusto()
        ' The cost centre tree pre-selects the current code through Nível1. The chosen node's Tag
        ' is stored in RegCentroCusto before CarregarCentroCusto reads it.
        With Principal.SelCentrosCusto
            .Filtro = True
            .MultiCentrosCusto = False
            .Parametrização = False

            If CodCenCusto.Tag <> "" Then
                .Nível1 = CodCenCusto.Tag
            End If

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                RegCentroCusto.CodCenCusto = .TVParam.SelectedNode.Tag
                CarregarCentroCusto()
            End If
        End With
    End Sub

    Sub SeleccionarCliente()
        ' On OK the first selected row's text is stored as the client code, and then the client is
        ' loaded.
        With Principal.SelCliente
            .Filtro = True
            .Parametrização = False

            If CodCenCusto.Tag <> "" Then
                .Item = CodCenCusto.Tag
            End If

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                RegCliente.CodCliente = .LVParam.SelectedItems(0).Text
                CarregarCliente()
            End If
        End With
    End Sub

    Sub SeleccionarContrato()
        ' The contract list is limited to the current object, and the current contract is
        ' pre-selected when one is set.
        With Principal.SelContratos
            .CodObjecto = CodObjecto.Tag
            If CodContrato.Tag <> "" Then
                .Item = CodContrato.Tag
            End If

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodContrato.Tag = .LVParam.SelectedItems(0).Text
                CarregarContrato()
            End If
        End With
    End Sub

    Sub SeleccionarEspecialidade()
        With Principal.SelEspecialidade
            .Parametrização = False

            If CodEspecialidade.Tag <> "" Then
                .Nível1 = CodEspecialidade.Tag
            End If

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                RegEspecialidade.CodEspecialidade = .TVParam.SelectedNode.Tag
                CarregarEspecialidade()
            End If
        End With
    End Sub

    Sub SeleccionarFMP()
        ' The FMP picker receives the object's code, text and working unit. AndAlso stops
        ' SelectedItems from being read when the dialog is cancelled, and CarregarFMP only runs
        ' when a different FMP is chosen.
        With Principal.SelFMP
            .CodObjecto.Tag = CodObjecto.Tag
            .CodObjecto.Text = CodObjecto.Text
            .CódigoObjecto = CodObjecto.Tag
            .UnidadeObjecto = RegObjecto.UndFuncionamento

            If .ShowDialog = Windows.Forms.DialogResult.OK _
                    AndAlso CodFMP.Tag <> .LVParam.SelectedItems(0).Text Then

                CodFMP.Tag = .LVParam.SelectedItems(0).Text
                CarregarFMP()
            End If
        End With
    End Sub

    Sub SeleccionarFornecedor()
        With Principal.SelFornecedor
            .MultiFornecedor = False
            .Parametrização = False

            If CodEspecialidade.Tag <> "" Then
                .Item = CodEspecialidade.Tag
            End If

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The supplier is reloaded only when the chosen code differs from the stored one.
                If RegFornecedor.CodFornecedor <> .LVParam.SelectedItems(0).Text Then
                    RegFornecedor.CodFornecedor = .LVParam.SelectedItems(0).Text
                    CarregarFornecedor()
                End If
            End If
        End With
    End Sub

    Sub SeleccionarMotRepro()
        ' The current rescheduling reason is pre-selected, and on OK the chosen code replaces it
        ' and is loaded.
        With Principal.SelMotivosRepro
            .Parametrização = False

            If CodTrabPendente.Tag <> "" Then
                .Item = CodTrabPendente.Tag
            End If

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodTrabPendente.Tag = .LVParam.SelectedItems(0).Text
                CarregarMotRepro()
            End If
        End With
    End Sub

    Sub SeleccionarObjecto()
        ' Only one object can be picked, and CarregarObjecto runs only when the object actually
        ' changes.
        With Principal.SelObjectos
            .MultiObjectos = False

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                If CodObjecto.Tag <> .LVParam.SelectedItems(0).Text Then
                    CodObjecto.Tag = .LVParam.SelectedItems(0).Text
                    CarregarObjecto()
                End If
            End If
        End With
    End Sub

    Sub SeleccionarOrgao()
        With Principal.SelOrgãos
            ' Components are filtered by the object's type and reloaded only when a different one
            ' is chosen.
            .TipoObjecto = RegObjecto.CodTipoObjecto
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                If CodOrgao.Tag <> .LVParam.SelectedItems(0).Text Then
                    CodOrgao.Tag = .LVParam.SelectedItems(0).Text
                    CarregarOrgao()
                End If
            End If
        End With
    End Sub

End Class
