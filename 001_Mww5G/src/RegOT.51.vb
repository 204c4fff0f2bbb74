' Loads one work order, picked by FichaOT.CodOT, into this form. A single query reads the Calibra
' row, left-joined to projects, contracts, work requests, organs, pending work and the web state
' table. Each column is then copied three ways: into controls (often code in Tag, label in Text),
' into FichaOT scheduling state, and into LogOTOrigem as the values stood when read. When the
' form's Tag is "AbrirOTProjecto" and TipoProjecto is 0 or 1, several dates and periodic settings
' go to RegProjectoOrigem instead of the controls. Afterwards the previous order in the chain is
' looked up and the child lists are loaded. Alterar stays False for the whole load.
Imports ObsaRen.Functions
Imports ObsaRen.Parametros
Imports WindowsControl
Imports ObsaRen

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' FichaOT.CodOT and FichaOT.Sistematica must be set before the call: the first keys every
    ''' query, the second chooses between filling and clearing the periodic fields. With no matching
    ''' row, no controls are filled, but the child loaders still run and Alterar still ends True.
    ''' </summary>
    Public Sub LerOT()
        Dim Sql As String = ""
        ' A Date set to Nothing in VB holds Date.MinValue. The start and end branches below
        ' compare against different sentinels, Date.MaxValue and Nothing.
        Dim DatIniTrab As Date = Nothing
        Dim DatFimTrab As Date = Nothing
        Dim DatRepTrab As Date = Nothing
        Dim DiffDataTotal As New TimeSpan
        ' Kept False until the last line of the method, so the whole load runs with Alterar off.
        Alterar = False

        ' A fresh log holding only the order code; every later step adds the column it has just
        ' read, so the object ends up holding the record as loaded.
        LogOTOrigem = New LogCalibra With {.CodOrdClb = FichaOT.CodOT}

        ' Both preparation logs are emptied before CarregarOTPrep refills them near the end of the
        ' method.
        LogPrepOrigem.Clear()
        LogPrepDestino.Clear()

        ' Left joins keep the Calibra row when a project, contract, work request, organ,
        ' pending-work or web row is missing; those columns then come back null, and each IsNull
        ' check below covers that. The organ and pending-work description columns come from
        ' DscParam for the current Idioma, and the same helpers later read them back from the row.
        Sql = "SELECT Calibra.CodTipClb, Calibra.UltOrdClb, Calibra.DscOrdClb, Calibra.FlgDscAut, Calibra.StaOrdClb, WebOt.StaOrClEx, Calibra.CodObjeto, Calibra.CodLocObj, Calibra.CodSistem, Calibra.FlgTipEnt, Calibra.CodCenCst, Calibra.CodCliNte, Projectos.CodPrjeto, Calibra.CodFicha_, Calibra.CodTipTrb, Calibra.OtsUsr01_, Calibra.OtsUsr02_, Calibra.Tempo_Clb, Calibra.BlqOrdClb, Calibra.PrdOrdClb, Calibra.NroPrdClb, Calibra.NroPrdReg, Calibra.CodFicPrx, Calibra.FlgDatFix, Calibra.FlgRegFix, Calibra.CriOrdClb, Calibra.UltCodCon, Contratos.CodContra, Contratos.NomContra, Contratos.FlgContra, Calibra.FlgIntExt, Calibra.CodEspCld, Calibra.CodForNcd, Calibra.CodFunCnr, Calibra.DatPedido, Calibra.RegPedido, Calibra.DatUltClb, Calibra.RegFimPar, Calibra.DatLimExe, Calibra.RegUltClb, Calibra.DatProClb, Calibra.DatPrfClb, Calibra.RegProClb, Calibra.DatIniClb, Calibra.FlgDatIni, Calibra.DatFimClb, Calibra.FlgDatFim, Calibra.RegFimClb, Calibra.DatEmiClb, Calibra.DatFimFun, Calibra.DatEncClb, Calibra.DatNaoRel, Calibra.Tempo_TDE, Calibra.Tempo_PDI, Calibra.Tempo_TDM, Calibra.FlgTmpTDM, Calibra.Tempo_TDR, Calibra.FlgTmpTDR, PTs.NroPedTrb, PTs.DscPedTrb, PTs.DatPedTrb, Calibra.UltAptOrg, " &
                DscParam.DscOrgao(Idioma) & ", Calibra.CodSintom, Calibra.CodCausa_, Calibra.UltTrbPnd, " & DscParam.DscTrabPendente(Idioma) & ", Calibra.CodRepro_, Calibra.CertifClb, Calibra.DatCertif, Calibra.CodQualde, Calibra.TxtOrdClb, Calibra.TxtTarefa, Calibra.ObsOrdClb, Calibra.DatProCld, Calibra.DatProReg, Calibra.RegProReg, Calibra.FlgDatClb, Calibra.NroOrdClb FROM ((((((Calibra LEFT JOIN Projectos ON Calibra.UltPrjeto = Projectos.UltPrjeto) LEFT JOIN Contratos ON Calibra.UltCodCon = Contratos.UltCodCon) LEFT JOIN PTs ON Calibra.CodOrdClb = PTS.CodOrdClb) LEFT JOIN Orgaos ON Calibra.UltAptOrg = Orgaos.UltAptOrg) LEFT JOIN TrabPendente ON Calibra.UltTrbPnd = TrabPendente.UltTrbPnd) LEFT JOIN WebOt ON Calibra.CodOrdClb = WebOt.CodOrdClb) WHERE Calibra.CodOrdClb = '" & FixString(FichaOT.CodOT) & "'"

        ' The DataSet is disposed when the Using block ends, after the explicit Clear at its
        ' close.
        Using DS As DataSet = BDSelect(Sql)

            ' Only the first row is used; if the code matches several rows, the rest are ignored.
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then

                ' Any exception while mapping stops the remaining fields and shows the error
                ' dialog. Fields already set keep their values, and the code after the Using block
                ' still runs.
                Try

                    With DS.Tables(0).Rows(0)

                        ' The Tag keeps the order code, while Text shows the zero-padded internal
                        ' number set a few lines down.
                        CodOT.Tag = FichaOT.CodOT

                        ' FindString returns the first item that starts with the upper-cased type
                        ' code. A null or empty type leaves no selection (-1), and the Tag then
                        ' holds whatever text the combo shows.
                        CBCodTipoOT.SelectedIndex = If(.IsNull("CodTipClb") = False AndAlso .Item("CodTipClb") <> "", CBCodTipoOT.FindString(.Item("CodTipClb").ToString.ToUpper), -1)
                        CBCodTipoOT.Tag = CBCodTipoOT.Text
                        LogOTOrigem.CodTipClb = If(.IsNull("CodTipClb"), "", .Item("CodTipClb"))

                        ' A null internal number becomes the sentinel -1 in both FichaOT and the
                        ' log, while the displayed text is empty.
                        FichaOT.CodIntOT = If(.IsNull("UltOrdClb"), -1, .Item("UltOrdClb"))
                        LogOTOrigem.UltOrdClb = FichaOT.CodIntOT
                        ' Padded to six digits, so 42 is shown as "000042".
                        CodOT.Text = If(.IsNull("UltOrdClb"), "", CInt(.Item("UltOrdClb")).ToString("000000"))
                        CodOT.ReadOnly = True
                        DescricaoOT.Text = If(.IsNull("DscOrdClb"), "", .Item("DscOrdClb"))
                        LogOTOrigem.DscOrdClb = If(.IsNull("DscOrdClb"), "", .Item("DscOrdClb"))

                        TituloAuto = If(.IsNull("FlgDscAut") = False, .Item("FlgDscAut"), False)

                        ' In project mode with TipoProjecto 0 or 1, the state is only recorded in
                        ' RegProjectoOrigem and the log; EstadoOT is left as it was.
                        If Me.Tag = "AbrirOTProjecto" And (TipoProjecto = 0 Or TipoProjecto = 1) Then
                            RegProjectoOrigem.Estado = If(.IsNull("StaOrdClb"), "", .Item("StaOrdClb"))
                            LogOTOrigem.StaOrdClb = If(.IsNull("StaOrdClb"), "", .Item("StaOrdClb"))
                        Else
                            If .IsNull("StaOrdClb") = False Then
                                EstadoOrigem = .Item("StaOrdClb").ToString.ToUpper
                                EstadoOT.Tag = .Item("StaOrdClb").ToString.ToUpper
                                ' Maps the upper-cased state code to a localised label. A code
                                ' outside the five cases leaves EstadoOT.Text unchanged, although
                                ' the Tag already holds the new code.
                                Select Case .Item("StaOrdClb").ToString.ToUpper
                                    Case "PR"
                                        EstadoOT.Text = LoadString("F0417")
                                    Case "EM"
                                        EstadoOT.Text = LoadString("F0418")
                                    Case "TM"
                                        EstadoOT.Text = LoadString("F0419")
                                    Case "HI"
                                        EstadoOT.Text = LoadString("F2943")
                                    Case "NR"
                                        EstadoOT.Text = LoadString("F2349")
                                End Select
                                LogOTOrigem.StaOrdClb = EstadoOrigem
                            End If
                        End If

                        ' The web state comes from the joined WebOt row; it is empty when no such
                        ' row exists.
                        LogOTOrigem.StaOrClEx = If(.IsNull("StaOrClEx"), "", .Item("StaOrClEx"))
                        EstadoWEB = If(.IsNull("StaOrClEx"), "", .Item("StaOrClEx"))

                        ' For an order in state "EM", when either the execute or the approve
                        ' parameter is on, a web state of "R" or "A" replaces the label set above.
                        ' Other web states keep it.
                        If EstadoOT.Tag = "EM" And (OTParam.EstadoExecutar Or OTParam.EstadoAprovar) Then
                            If LogOTOrigem.StaOrClEx = "R" Then
                                EstadoOT.Text = LoadString("F4019")
                            ElseIf LogOTOrigem.StaOrClEx = "A" Then
                                EstadoOT.Text = LoadString("F4020")
                            End If
                        End If

                        ' The same pattern repeats for object, system, project, FMP, work type,
                        ' symptom and cause: the code goes into the control's Tag, the matching
                        ' Carregar method is called, and the log then copies the Tag as it stands
                        ' after that call.
                        CodObjecto.Tag = If(.IsNull("CodObjeto"), "", .Item("CodObjeto"))
                        CarregarObjecto()
                        LogOTOrigem.CodObjeto = CodObjecto.Tag
                        LogOTOrigem.CodLocObj = If(.IsNull("CodLocObj"), "", .Item("CodLocObj"))

                        CodSistema.Tag = If(.IsNull("CodSistem"), "", .Item("CodSistem"))
                        CarregarSistema()
                        LogOTOrigem.CodSistem = CodSistema.Tag

                        ' The entity type maps "I" to cost centre and "E" to client. Null or any
                        ' other value falls back to cost centre.
                        If .IsNull("FlgTipEnt") = False AndAlso .Item("FlgTipEnt").ToString.ToUpper = "I" Then
                            CenCusto.Tag = "CenCusto"
                        ElseIf .IsNull("FlgTipEnt") = False AndAlso .Item("FlgTipEnt").ToString.ToUpper = "E" Then
                            CenCusto.Tag = "Cliente"
                        Else
                            CenCusto.Tag = "CenCusto"
                        End If

                        VerificarEntidade()
                        ' The log flag comes from the Tag, not the column, so a null or unknown
                        ' FlgTipEnt is logged as "I".
                        LogOTOrigem.FlgTipEnt = If(CenCusto.Tag <> "CenCusto", "E", "I")
                        ' Only one of CodCenCst and CodCliNte is loaded and logged, chosen by the
                        ' Tag; the other column is ignored.
                        If CenCusto.Tag = "CenCusto" Then
                            RegCentroCusto.CodCenCusto = If(.IsNull("CodCenCst"), "", .Item("CodCenCst"))
                            CarregarCentroCusto()
                            LogOTOrigem.CodCenCst = RegCentroCusto.CodCenCusto
                        ElseIf CenCusto.Tag = "Cliente" Then
                            RegCliente.CodCliente = If(.IsNull("CodCliNte"), "", .Item("CodCliNte"))
                            CarregarCliente()
                            LogOTOrigem.CodCliNte = RegCliente.CodCliente
                        End If

                        CodProjecto.Tag = If(.IsNull("CodPrjeto"), "", .Item("CodPrjeto"))
                        CarregarProjecto()
                        LogOTOrigem.CodPrjeto = CodProjecto.Tag

                        CodFMP.Tag = If(.IsNull("CodFicha_"), "", .Item("CodFicha_"))
                        CarregarFMP()
                        LogOTOrigem.CodFicha_ = CodFMP.Tag

                        CodTipoTrabalho.Tag = If(.IsNull("CodTipTrb"), "", .Item("CodTipTrb"))
                        CarregarTipoTrabalho()
                        LogOTOrigem.CodTipTrb = CodTipoTrabalho.Tag

                        ' When values are aggregated, the code is picked in a combo. A value
                        ' missing from its items leaves the current selection, and a null or empty
                        ' value selects index 0. Otherwise the raw text goes into the text box. In
                        ' both cases the log takes the raw column.
                        If OTParam.CodOT01AgregarValores = True Then
                            If .IsNull("OtsUsr01_") = False AndAlso .Item("OtsUsr01_") <> "" Then
                                If CBCodOT1.Items.IndexOf(.Item("OtsUsr01_")) <> -1 Then
                                    CBCodOT1.SelectedIndex = CBCodOT1.Items.IndexOf(.Item("OtsUsr01_"))
                                End If
                            Else
                                CBCodOT1.SelectedIndex = 0
                            End If
                        Else
                            TBCodOT1.Text = If(.IsNull("OtsUsr01_"), "", .Item("OtsUsr01_"))
                        End If
                        LogOTOrigem.OtsUsr01_ = If(.IsNull("OtsUsr01_"), "", .Item("OtsUsr01_"))

                        If OTParam.CodOT02AgregarValores = True Then
                            If .IsNull("OtsUsr02_") = False AndAlso .Item("OtsUsr02_") <> "" Then
                                If CBCodOT2.Items.IndexOf(.Item("OtsUsr02_")) <> -1 Then
                                    CBCodOT2.SelectedIndex = CBCodOT2.Items.IndexOf(.Item("OtsUsr02_"))
                                End If
                            Else
                                CBCodOT2.SelectedIndex = 0
                            End If
                        Else
                            TBCodOT2.Text = If(.IsNull("OtsUsr02_"), "", .Item("OtsUsr02_"))
                        End If
                        LogOTOrigem.OtsUsr02_ = If(.IsNull("OtsUsr02_"), "", .Item("OtsUsr02_"))

                        ' A null planned time shows as 0 and is logged as 0.
                        TDMPrevisto.Text = MyExtensions.ToDecimal(If(.IsNull("Tempo_Clb"), 0, .Item("Tempo_Clb")))
                        LogOTOrigem.Tempo_Clb = If(.IsNull("Tempo_Clb"), 0, .Item("Tempo_Clb"))

                        CBBloquear.Checked = If(.IsNull("BlqOrdClb"), False, .Item("BlqOrdClb"))
                        LogOTOrigem.BlqOrdClb = CBBloquear.Checked

                        ' Periodic fields apply only to systematic orders; the Else branch blanks
                        ' them and logs the neutral values -1 and 0.
                        If FichaOT.Sistematica = True Then

                            If Me.Tag = "AbrirOTProjecto" And (TipoProjecto = 0 Or TipoProjecto = 1) Then
                                RegProjectoOrigem.UndCalendario = If(.IsNull("PrdOrdClb"), -1, .Item("PrdOrdClb"))
                                LogOTOrigem.PrdOrdClb = If(.IsNull("PrdOrdClb"), -1, .Item("PrdOrdClb"))
                            Else
                                If .IsNull("PrdOrdClb") = False Then
                                    FichaOT.UnidadeCalendario = .Item("PrdOrdClb")
                                    ' Codes 0 to 2 select the same index, and codes 3 to 5 reuse
                                    ' indices 0 to 2, so 4 selects 1. Codes -1 and 6 clear the
                                    ' selection. Any other code leaves the index unchanged.
                                    ' FichaOT keeps the raw code, so 4 stays 4 there.
                                    Select Case .Item("PrdOrdClb")
                                        Case -1
                                            UndCalendario.SelectedIndex = -1
                                        Case 0
                                            UndCalendario.SelectedIndex = 0
                                        Case 1
                                            UndCalendario.SelectedIndex = 1
                                        Case 2
                                            UndCalendario.SelectedIndex = 2
                                        Case 3
                                            UndCalendario.SelectedIndex = 0
                                        Case 4
                                            UndCalendario.SelectedIndex = 1
                                        Case 5
                                            UndCalendario.SelectedIndex = 2
                                        Case 6
                                            UndCalendario.SelectedIndex = -1
                                    End Select
                                Else
                                    ' Writing -1 back into the row lets the later PrdOrdClb >= 3
                                    ' comparison work on a number rather than a null.
                                    .Item("PrdOrdClb") = -1
                                    UndCalendario.SelectedIndex = -1
                                    FichaOT.UnidadeCalendario = -1
                                End If
                                LogOTOrigem.PrdOrdClb = FichaOT.UnidadeCalendario
                            End If
                            ' The Tag keeps the selected index for later comparison.
                            UndCalendario.Tag = UndCalendario.SelectedIndex

                            If Me.Tag = "AbrirOTProjecto" And (TipoProjecto = 0 Or TipoProjecto = 1) Then
                                RegProjectoOrigem.Calendario = If(.IsNull("NroPrdClb"), 0, .Item("NroPrdClb"))
                                LogOTOrigem.NroPrdClb = If(.IsNull("NroPrdClb"), 0, .Item("NroPrdClb"))
                            Else
                                ' -1 marks "no calendar periodicity". A number is taken only when
                                ' a unit is selected, and the log records 0 instead of -1.
                                Calendario.Tag = ""
                                FichaOT.PeriodicidadeCalendario = -1
                                If UndCalendario.SelectedIndex <> -1 AndAlso .IsNull("NroPrdClb") = False Then
                                    Calendario.Tag = .Item("NroPrdClb")
                                    FichaOT.PeriodicidadeCalendario = .Item("NroPrdClb")
                                End If

                                Calendario.Text = Calendario.Tag

                                LogOTOrigem.NroPrdClb = If(FichaOT.PeriodicidadeCalendario = -1, 0, FichaOT.PeriodicidadeCalendario)
                            End If

                            If Me.Tag <> "AbrirOTProjecto" Or (Me.Tag = "AbrirOTProjecto" And TipoProjecto = 2) Then
                                Registos.Tag = ""
                                FichaOT.PeriodicidadeRegistos = -1
                                ' A register-based periodicity is read only for unit codes 3 and
                                ' above. For example, PrdOrdClb 4 with NroPrdReg 500 shows "500"
                                ' and sets FichaOT.PeriodicidadeRegistos to 500; PrdOrdClb 1
                                ' leaves it at -1 and the log gets 0.
                                If .Item("PrdOrdClb") >= 3 AndAlso .IsNull("NroPrdReg") = False Then
                                    Registos.Tag = .Item("NroPrdReg")
                                    FichaOT.PeriodicidadeRegistos = CInt(.Item("NroPrdReg"))
                                End If

                                Registos.Text = Registos.Tag

                                LogOTOrigem.NroPrdReg = If(FichaOT.PeriodicidadeRegistos = -1, 0, FichaOT.PeriodicidadeRegistos)
                            End If

                            ProximaFMP.Text = If(.IsNull("CodFicPrx"), "", .Item("CodFicPrx"))
                            LogOTOrigem.CodFicPrx = If(.IsNull("CodFicPrx"), "", .Item("CodFicPrx"))

                            If Me.Tag = "AbrirOTProjecto" And (TipoProjecto = 0 Or TipoProjecto = 1) Then
                                RegProjectoOrigem.DataFixa = If(.IsNull("FlgDatFix"), False, .Item("FlgDatFix"))
                            Else
                                ' The Tag mirrors the check box as 1 or 0. A null flag counts as
                                ' unchecked.
                                If .IsNull("FlgDatFix") = False AndAlso CBool(.Item("FlgDatFix")) Then
                                    DataFixa.Checked = True
                                    DataFixa.Tag = 1
                                Else
                                    DataFixa.Checked = False
                                    DataFixa.Tag = 0
                                End If
                            End If
                            LogOTOrigem.FlgDatFix = If(.IsNull("FlgDatFix"), False, .Item("FlgDatFix"))

                            If Me.Tag <> "AbrirOTProjecto" Or (Me.Tag = "AbrirOTProjecto" And TipoProjecto = 2) Then
                                ' Set only outside project mode or when TipoProjecto is 2,
                                ' matching the register periodicity block above; the log always
                                ' takes the column.
                                If .IsNull("FlgRegFix") = False AndAlso CBool(.Item("FlgRegFix")) Then
                                    RegistoFixo.Checked = True
                                    RegistoFixo.Tag = 1
                                Else
                                    RegistoFixo.Checked = False
                                    RegistoFixo.Tag = 0
                                End If
                            End If
                            LogOTOrigem.FlgRegFix = If(.IsNull("FlgRegFix"), False, .Item("FlgRegFix"))
                        Else
                            ' Non-systematic orders reset every periodic control and FichaOT
                            ' field, so nothing from a previously loaded order remains.
                            Calendario.Tag = ""
                            Calendario.Text = ""
                            UndCalendario.SelectedIndex = -1
                            Registos.Tag = ""
                            Registos.Text = ""
                            FichaOT.PeriodicidadeCalendario = -1
                            FichaOT.UnidadeCalendario = -1
                            FichaOT.PeriodicidadeRegistos = -1
                            ProximaFMP.Text = ""
                            DataFixa.Checked = False
                            DataFixa.Tag = 0
                            RegistoFixo.Checked = False
                            RegistoFixo.Tag = 0
                            LogOTOrigem.PrdOrdClb = -1
                            LogOTOrigem.NroPrdClb = 0
                            LogOTOrigem.NroPrdReg = 0
                        End If

                        ' Urgency values 0 to 3 are used directly as the combo index. Null or
                        ' out-of-range values fall back to 3, so a stored 7 shows index 3.
                        CBUrgencia.SelectedIndex = If(.IsNull("CriOrdClb") = False AndAlso (CInt(.Item("CriOrdClb")) >= 0 And CInt(.Item("CriOrdClb")) <= 3), CInt(.Item("CriOrdClb")), 3)
                        ' Runs once here with the state and urgency just loaded, and again after
                        ' all child lists are loaded.
                        VerificarEstadoOT()
                        LogOTOrigem.CriOrdClb = CBUrgencia.SelectedIndex

                        ' A new Contrato per load keeps the previous order's contract from
                        ' carrying over.
                        RegContrato = New Contrato

                        CodContrato.Tag = ""
                        CodContrato.Text = ""

                        RegContrato.CodIntContrato = If(.IsNull("UltCodCon"), -1, .Item("UltCodCon"))

                        ' Contract details are filled only when the joined contract has a code.
                        ' The display text is "code - name", so code "C1" with name "Main" shows
                        ' "C1 - Main"; an empty name shows only the code.
                        If .IsNull("CodContra") = False AndAlso .Item("CodContra") <> "" Then
                            RegContrato.CodContrato = .Item("CodContra")
                            RegContrato.NomContrato = If(.IsNull("NomContra"), "", .Item("NomContra"))
                            RegContrato.Texto = RegContrato.CodContrato & If(RegContrato.NomContrato = "", "", " - " & RegContrato.NomContrato)
                            RegContrato.Estado = If(.IsNull("FlgContra"), False, .Item("FlgContra"))
                        End If

                        CodContrato.Tag = RegContrato.CodContrato
                        CodContrato.Text = RegContrato.Texto.ToUpper
                        LogOTOrigem.CodContra = RegContrato.CodContrato

                        ' True selects internal and False selects external. A null flag also
                        ' selects internal, and the log records True for it.
                        If .IsNull("FlgIntExt") = False AndAlso CBool(.Item("FlgIntExt")) Then
                            Interno.Checked = True
                        ElseIf .IsNull("FlgIntExt") = False AndAlso Not CBool(.Item("FlgIntExt")) Then
                            Externo.Checked = True
                        Else
                            Interno.Checked = True
                        End If

                        VerificarEquipaExecucao()
                        LogOTOrigem.FlgIntExt = If(.IsNull("FlgIntExt"), True, .Item("FlgIntExt"))
                        LogOTOrigem.CodFunCnr = If(.IsNull("CodFunCnr"), "", .Item("CodFunCnr"))

                        ' Only the specialty or only the supplier is loaded and logged, following
                        ' the radio button that was just set.
                        If Interno.Checked Then
                            RegEspecialidade.CodEspecialidade = If(.IsNull("CodEspCld"), "", .Item("CodEspCld"))
                            CarregarEspecialidade()
                            LogOTOrigem.CodEspCld = RegEspecialidade.CodEspecialidade
                        ElseIf Externo.Checked Then
                            RegFornecedor.CodFornecedor = If(.IsNull("CodForNcd"), "", .Item("CodForNcd"))
                            CarregarFornecedor()
                            LogOTOrigem.CodForNcd = RegFornecedor.CodFornecedor
                        End If

                        ' The request date is split into a date string in DateFormat and an
                        ' "HH:mm" time. These controls are overwritten further down with the
                        ' work-request date from PTs; the log keeps Calibra.DatPedido.
                        DataPedido.DateValue = If(.IsNull("DatPedido"), "", CDate(.Item("DatPedido")).Date.ToString(DateFormat))
                        HoraPedido.Text = If(.IsNull("DatPedido"), "", CDate(.Item("DatPedido")).ToString("HH:mm"))
                        LogOTOrigem.DatPedido = If(.IsNull("DatPedido"), Nothing, .Item("DatPedido"))

                        ' A zero or null request register shows as empty text and is logged as 0.
                        RegPedido.Text = If(.IsNull("RegPedido") = False AndAlso .Item("RegPedido") <> 0, .Item("RegPedido"), "")
                        LogOTOrigem.RegPedido = If(.IsNull("RegPedido") = False AndAlso .Item("RegPedido") <> 0, .Item("RegPedido"), 0)

                        If Me.Tag = "AbrirOTProjecto" And (TipoProjecto = 0 Or TipoProjecto = 1) Then
                            RegProjectoOrigem.DataUltimo = If(.IsNull("DatUltClb"), Nothing, .Item("DatUltClb"))
                        Else
                            ' A null last date resets FichaOT.DataUltima to Nothing and blanks
                            ' both controls.
                            If .IsNull("DatUltClb") = False Then
                                FichaOT.DataUltima = .Item("DatUltClb")
                                DataUltima.DateValue = CDate(.Item("DatUltClb")).ToString(DateFormat)
                                HoraUltima.Text = CDate(.Item("DatUltClb")).ToString("HH:mm")
                            Else
                                FichaOT.DataUltima = Nothing
                                DataUltima.DateValue = ""
                                HoraUltima.Text = ""
                            End If
                        End If

                        ' Cleared first, so in project mode with TipoProjecto 0 or 1 it stays
                        ' blank. A stored 0 also shows blank, while FichaOT keeps 0; a null sets
                        ' -1.
                        RegUltima.Text = ""
                        If Me.Tag <> "AbrirOTProjecto" Or (Me.Tag = "AbrirOTProjecto" And TipoProjecto = 2) Then
                            If .IsNull("RegUltClb") = False Then
                                FichaOT.UltimoRegisto = .Item("RegUltClb")
                                If .Item("RegUltClb") <> 0 Then RegUltima.Text = FormatarNumero(.Item("RegUltClb"))
                            Else
                                FichaOT.UltimoRegisto = -1
                            End If
                        End If

                        If Me.Tag = "AbrirOTProjecto" And (TipoProjecto = 0 Or TipoProjecto = 1) Then
                            RegProjectoOrigem.DataProgramada = If(.IsNull("DatProClb"), Nothing, .Item("DatProClb"))
                        Else
                            ' A null planned date clears FichaOT.DataProgramada and both controls.
                            ' The controls are disabled right after in every case.
                            If .IsNull("DatProClb") = False Then
                                FichaOT.DataProgramada = .Item("DatProClb")
                                DataProgramado.DateValue = CDate(.Item("DatProClb")).ToString(DateFormat)
                                HoraProgramado.Text = CDate(.Item("DatProClb")).ToString("HH:mm")
                            Else
                                FichaOT.DataProgramada = Nothing
                                DataProgramado.DateValue = ""
                                HoraProgramado.Text = ""
                            End If
                        End If
                        DataProgramado.Enabled = False
                        HoraProgramado.Enabled = False
                        LogOTOrigem.DatProClb = If(.IsNull("DatProClb"), Nothing, .Item("DatProClb"))

                        If Me.Tag = "AbrirOTProjecto" And (TipoProjecto = 0 Or TipoProjecto = 1) Then
                            RegProjectoOrigem.DataProgramadaFim = If(.IsNull("DatPrfClb"), Nothing, .Item("DatPrfClb"))
                        Else
                            ' When no planned end is stored, it is derived from the planned start
                            ' plus TDMPrevisto hours, rounded up to a whole minute. For example,
                            ' 10:00 plus 2.25 hours is 135 minutes, giving 12:15; 0.01 hours is
                            ' 0.6 minutes and rounds up to 1. If the addition throws, the end
                            ' equals the start. The log still records the stored null.
                            If .IsNull("DatPrfClb") = False Then
                                DataProgFim.DateValue = CDate(.Item("DatPrfClb")).ToString(DateFormat)
                                HoraProgFim.Text = CDate(.Item("DatPrfClb")).ToString("HH:mm")
                            Else
                                If IsDate(DataProgramado.DateValue & " " & HoraProgramado.Text) And IsNumeric(TDMPrevisto.Text) Then
                                    Try
                                        DiffDataTotal = (CDate(DataProgramado.DateValue & " " & HoraProgramado.Text)).AddHours(CDbl(TDMPrevisto.Text)) - CDate(DataProgramado.DateValue & " " & HoraProgramado.Text)
                                        DataProgFim.DateValue = (CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddMinutes(Math.Ceiling(DiffDataTotal.TotalMinutes))).ToString(DateFormat)
                                        HoraProgFim.Text = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddMinutes(Math.Ceiling(DiffDataTotal.TotalMinutes)).ToString("HH:mm")
                                    Catch ex As Exception
                                        DataProgFim.DateValue = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).ToString(DateFormat)
                                        HoraProgFim.Text = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).ToString("HH:mm")
                                    End Try
                                Else
                                    DataProgFim.DateValue = ""
                                    HoraProgFim.Text = ""
                                End If
                            End If
                        End If
                        LogOTOrigem.DatPrfClb = If(.IsNull("DatPrfClb"), Nothing, .Item("DatPrfClb"))

                        RegProgramado.Text = ""
                        ' A null planned register sets FichaOT.RegistoProgramado to 0. A stored 0
                        ' leaves the text blank, and the control is always disabled.
                        If Me.Tag <> "AbrirOTProjecto" Or (Me.Tag = "AbrirOTProjecto" And TipoProjecto = 2) Then
                            If .IsNull("RegProClb") = False Then
                                FichaOT.RegistoProgramado = .Item("RegProClb")
                                If .Item("RegProClb") <> 0 Then RegProgramado.Text = .Item("RegProClb")
                            Else
                                FichaOT.RegistoProgramado = 0
                            End If
                        End If
                        RegProgramado.Enabled = False
                        LogOTOrigem.RegProClb = If(.IsNull("RegProClb"), 0, .Item("RegProClb"))

                        DataLimite.DateValue = If(.IsNull("DatLimExe"), "", CDate(.Item("DatLimExe")).ToString(DateFormat))
                        HoraLimite.Text = If(.IsNull("DatLimExe"), "", CDate(.Item("DatLimExe")).ToString("HH:mm"))
                        ' Called only after both the date and time limit controls are filled.
                        VerificarDataLimite()
                        LogOTOrigem.DatLimExe = If(.IsNull("DatLimExe"), Nothing, .Item("DatLimExe"))

                        ' In project mode, orders in state PR or NR get no start. Otherwise
                        ' LerOTDataInicio is tried, with Date.MaxValue meaning "none". The
                        ' fallback is the project start shifted by TDM hours per earlier order: a
                        ' start of 08:00, TDM 2 and NroOrdClb 3 gives 08:00 + 2 × 2 = 12:00.
                        If Me.Tag = "AbrirOTProjecto" And (TipoProjecto = 0 Or TipoProjecto = 1) Then
                            If EstadoOT.Tag = "PR" Or EstadoOT.Tag = "NR" Then
                                DataInicio.Tag = ""
                                DataInicio.DateValue = ""
                                HoraInicio.Text = ""
                            Else
                                DatIniTrab = LerOTDataInicio(FichaOT.CodOT)
                                If DatIniTrab <> Date.MaxValue Then
                                    DataInicio.Tag = DatIniTrab
                                    DataInicio.DateValue = DatIniTrab.ToString(DateFormat)
                                    HoraInicio.Text = DatIniTrab.ToString("HH:mm")
                                Else
                                    If ProjInfo.DataInicio <> Nothing Then
                                        DatIniTrab = ProjInfo.DataInicio
                                        If .IsNull("NroOrdClb") = False Then DatIniTrab = DatIniTrab.AddHours(ProjInfo.TDM * (CInt(.Item("NroOrdClb")) - 1))
                                        DataInicio.Tag = DatIniTrab
                                        DataInicio.DateValue = DatIniTrab.ToString(DateFormat)
                                        HoraInicio.Text = DatIniTrab.ToString("HH:mm")
                                    End If
                                End If
                            End If
                        Else
                            ' Outside project mode the start comes straight from the row, and the
                            ' raw value is kept in the Tag.
                            If .IsNull("DatIniClb") = False Then
                                DataInicio.Tag = .Item("DatIniClb")
                                DataInicio.DateValue = CDate(.Item("DatIniClb")).Date.ToString(DateFormat)
                                HoraInicio.Text = CDate(.Item("DatIniClb")).ToString("HH:mm")
                            Else
                                DataInicio.Tag = ""
                                DataInicio.DateValue = ""
                                HoraInicio.Text = ""
                            End If
                        End If
                        LogOTOrigem.DatIniClb = If(.IsNull("DatIniClb"), Nothing, .Item("DatIniClb"))
                        FichaOT.DataAlteradaInicio = If(.IsNull("FlgDatIni"), False, .Item("FlgDatIni"))
                        LogOTOrigem.FlgDatIni = If(.IsNull("FlgDatIni"), False, .Item("FlgDatIni"))

                        ' In project mode, PR, EM and NR orders get no end. LerOTDataFim uses
                        ' Nothing, not Date.MaxValue, as its "none" value. The fallback repeats
                        ' the start calculation and adds one TDM, so the 12:00 start above with
                        ' TDM 2 ends at 14:00.
                        If Me.Tag = "AbrirOTProjecto" And (TipoProjecto = 0 Or TipoProjecto = 1) Then
                            If EstadoOT.Tag = "PR" Or EstadoOT.Tag = "EM" Or EstadoOT.Tag = "NR" Then
                                DataFim.Tag = ""
                                DataFim.DateValue = ""
                                HoraFim.Text = ""
                            Else
                                DatFimTrab = LerOTDataFim(FichaOT.CodOT)
                                If DatFimTrab <> Nothing Then
                                    DataFim.Tag = DatFimTrab
                                    DataFim.DateValue = DatFimTrab.ToString(DateFormat)
                                    HoraFim.Text = DatFimTrab.ToString("HH:mm")
                                Else
                                    If ProjInfo.DataInicio <> Nothing Then
                                        DatIniTrab = ProjInfo.DataInicio
                                        If .IsNull("NroOrdClb") = False Then DatIniTrab = DatIniTrab.AddHours(ProjInfo.TDM * (CInt(.Item("NroOrdClb")) - 1))
                                        DatFimTrab = DatIniTrab.AddHours(ProjInfo.TDM)
                                        DataFim.Tag = DatFimTrab
                                        DataFim.DateValue = DatFimTrab.ToString(DateFormat)
                                        HoraFim.Text = DatFimTrab.ToString("HH:mm")
                                    End If
                                End If
                            End If
                        Else
                            If .IsNull("DatFimClb") = False Then
                                DataFim.Tag = .Item("DatFimClb")
                                DataFim.DateValue = CDate(.Item("DatFimClb")).Date.ToString(DateFormat)
                                HoraFim.Text = CDate(.Item("DatFimClb")).ToString("HH:mm")
                            Else
                                DataFim.Tag = ""
                                DataFim.DateValue = ""
                                HoraFim.Text = ""
                            End If
                        End If
                        LogOTOrigem.DatFimClb = If(.IsNull("DatFimClb"), Nothing, .Item("DatFimClb"))
                        FichaOT.DataAlteradaFim = If(.IsNull("FlgDatFim"), False, .Item("FlgDatFim"))
                        LogOTOrigem.FlgDatFim = If(.IsNull("FlgDatFim"), False, .Item("FlgDatFim"))

                        RegFimParcial.Text = ""
                        ' RegFimTot is created only outside project mode. A non-zero partial
                        ' register is preferred, and the final register is used only when the
                        ' partial is null or 0.
                        If Me.Tag <> "AbrirOTProjecto" Then
                            RegFimTot = New ObjOT
                            If .IsNull("RegFimPar") = False AndAlso .Item("RegFimPar") <> 0 Then
                                RegFimParcial.Text = CInt(.Item("RegFimPar"))
                                RegFimTot.RegParcial = .Item("RegFimPar")
                            ElseIf .IsNull("RegFimClb") = False AndAlso .Item("RegFimClb") <> 0 Then
                                RegFimParcial.Text = CInt(.Item("RegFimClb"))
                                RegFimTot.RegParcial = .Item("RegFimClb")
                            End If
                        End If
                        LogOTOrigem.RegFimPar = If(.IsNull("RegFimPar"), 0, .Item("RegFimPar"))

                        RegFimTotal.Text = ""
                        ' A zero or null final register leaves the text blank; the log stores 0.
                        If .IsNull("RegFimClb") = False AndAlso .Item("RegFimClb") <> 0 Then
                            RegFimTot.RegTotal = .Item("RegFimClb")
                            RegFimTotal.Text = CInt(.Item("RegFimClb"))
                        End If
                        LogOTOrigem.RegFimClb = If(.IsNull("RegFimClb"), 0, .Item("RegFimClb"))

                        If Me.Tag = "AbrirOTProjecto" And (TipoProjecto = 0 Or TipoProjecto = 1) Then
                            RegProjectoOrigem.DataEmitido = If(.IsNull("DatEmiClb"), Nothing, .Item("DatEmiClb"))
                        Else
                            ' Outside project mode with TipoProjecto 0 or 1, the emission date
                            ' fills the controls, and null blanks them.
                            If .IsNull("DatEmiClb") = False Then
                                DataEmitida.DateValue = CDate(.Item("DatEmiClb")).Date.ToString(DateFormat)
                                HoraEmitida.Text = CDate(.Item("DatEmiClb")).ToString("HH:mm")
                            Else
                                DataEmitida.DateValue = ""
                                HoraEmitida.Text = ""
                            End If
                        End If

                        DataTerminada.DateValue = If(.IsNull("DatFimFun"), "", CDate(.Item("DatFimFun")).ToString(DateFormat))
                        HoraTerminada.Text = If(.IsNull("DatFimFun"), "", CDate(.Item("DatFimFun")).ToString("HH:mm"))

                        ' The closing controls show DatEncClb for every state except NR, which
                        ' shows DatNaoRel in the same controls. In project mode with TipoProjecto
                        ' 0 or 1, the matching value goes to RegProjectoOrigem instead.
                        If EstadoOT.Tag <> "NR" Then
                            If Me.Tag = "AbrirOTProjecto" And (TipoProjecto = 0 Or TipoProjecto = 1) Then
                                RegProjectoOrigem.DataEncerramento = If(.IsNull("DatEncClb"), Nothing, .Item("DatEncClb"))
                            Else
                                DataEncerramento.DateValue = If(.IsNull("DatEncClb"), "", CDate(.Item("DatEncClb")).ToString(DateFormat))
                                HoraEncerramento.Text = If(.IsNull("DatEncClb"), "", CDate(.Item("DatEncClb")).ToString("HH:mm"))
                            End If
                        Else
                            If Me.Tag = "AbrirOTProjecto" And (TipoProjecto = 0 Or TipoProjecto = 1) Then
                                RegProjectoOrigem.DataNaoRealizado = If(.IsNull("DatNaoRel"), Nothing, .Item("DatNaoRel"))
                            Else
                                DataEncerramento.DateValue = If(.IsNull("DatNaoRel"), "", CDate(.Item("DatNaoRel")).ToString(DateFormat))
                                HoraEncerramento.Text = If(.IsNull("DatNaoRel"), "", CDate(.Item("DatNaoRel")).ToString("HH:mm"))
                            End If
                        End If

                        ' Each time block keeps the raw stored value in the Tag and the log. The
                        ' Text and unit label come from RegTempos after FormatarTempos has been
                        ' given it, so the shown number can differ from the Tag.
                        RegTempos.Tempo = If(.IsNull("Tempo_TDE"), 0, .Item("Tempo_TDE"))
                        TDE.Tag = RegTempos.Tempo
                        FormatarTempos(RegTempos)
                        TDE.Text = MyExtensions.ToDecimal(RegTempos.Tempo)
                        LBTDEH.Text = RegTempos.UndTempo
                        LogOTOrigem.Tempo_TDE = If(.IsNull("Tempo_TDE"), 0, .Item("Tempo_TDE"))

                        RegTempos.Tempo = If(.IsNull("Tempo_PDI"), 0, .Item("Tempo_PDI"))
                        PDI.Tag = RegTempos.Tempo
                        FormatarTempos(RegTempos)
                        PDI.Text = MyExtensions.ToDecimal(RegTempos.Tempo)
                        LBPDIH.Text = RegTempos.UndTempo
                        LogOTOrigem.Tempo_PDI = If(.IsNull("Tempo_PDI"), 0, .Item("Tempo_PDI"))

                        RegTempos.Tempo = If(.IsNull("Tempo_TDM"), 0, .Item("Tempo_TDM"))
                        TDM.Tag = RegTempos.Tempo
                        FormatarTempos(RegTempos)
                        TDM.Text = MyExtensions.ToDecimal(RegTempos.Tempo)
                        LBTDMH.Text = RegTempos.UndTempo
                        ' The TDM origin flag is upper-cased and mapped to a localised label for
                        ' C, A or M. Any other value, or null, leaves the label empty.
                        LBRTDM.Tag = If(.IsNull("FlgTmpTDM"), "", .Item("FlgTmpTDM").ToString.ToUpper)
                        Select Case LBRTDM.Tag
                            Case "C"
                                LBRTDM.Text = LoadString("F1011")
                            Case "A"
                                LBRTDM.Text = LoadString("F1012")
                            Case "M"
                                LBRTDM.Text = LoadString("F1006")
                            Case Else
                                LBRTDM.Text = ""
                        End Select
                        LogOTOrigem.Tempo_TDM = If(.IsNull("Tempo_TDM"), 0, .Item("Tempo_TDM"))

                        RegTempos.Tempo = If(.IsNull("Tempo_TDR"), 0, .Item("Tempo_TDR"))
                        TDR.Tag = RegTempos.Tempo
                        FormatarTempos(RegTempos)
                        TDR.Text = MyExtensions.ToDecimal(RegTempos.Tempo)
                        LBTDRH.Text = RegTempos.UndTempo

                        LBRTDR.Tag = If(.IsNull("FlgTmpTDR"), "", .Item("FlgTmpTDR").ToString.ToUpper)
                        Select Case LBRTDR.Tag
                            Case "C"
                                LBRTDR.Text = LoadString("F1011")
                            Case "A"
                                LBRTDR.Text = LoadString("F1012")
                            Case "M"
                                LBRTDR.Text = LoadString("F1006")
                            Case Else
                                LBRTDR.Text = ""
                        End Select
                        LogOTOrigem.Tempo_TDR = If(.IsNull("Tempo_TDR"), 0, .Item("Tempo_TDR"))

                        ' The unavailability state is reset so nothing from a previously loaded
                        ' order remains.
                        Me.RegIndisponibilidade = False
                        ListaIndisponibilidades.Clear()

                        ' These columns come from the joined PTs row and are empty when the order
                        ' has no work request.
                        NroPedido.Text = If(.IsNull("NroPedTrb"), "", .Item("NroPedTrb"))
                        DscPedido.Text = If(.IsNull("DscPedTrb"), "", .Item("DscPedTrb"))
                        ' Replaces the request date and time set from DatPedido earlier, and keeps
                        ' the raw value in the Tag.
                        DataPedido.Tag = If(.IsNull("DatPedTrb"), "", .Item("DatPedTrb"))
                        DataPedido.DateValue = If(.IsNull("DatPedTrb"), "", CDate(.Item("DatPedTrb")).Date.ToString(DateFormat))
                        HoraPedido.Text = If(.IsNull("DatPedTrb"), "", CDate(.Item("DatPedTrb")).ToString("HH:mm"))

                        RegOrgao.CodIntOrgao = If(.IsNull("UltAptOrg"), -1, .Item("UltAptOrg"))
                        ' The description is built by DscParam from the whole row in the current
                        ' language, and shown upper-cased.
                        CodOrgao.Tag = DscParam.DscOrgao(DS.Tables(0).Rows(0), Idioma, False)
                        CodOrgao.Text = CodOrgao.Tag.ToString.ToUpper
                        LogOTOrigem.CodOrgao_ = CodOrgao.Text

                        CodSintoma.Tag = If(.IsNull("CodSintom"), "", .Item("CodSintom"))
                        CarregarSintoma()
                        LogOTOrigem.CodSintom = CodSintoma.Tag

                        CodCausa.Tag = If(.IsNull("CodCausa_"), "", .Item("CodCausa_"))
                        CarregarCausa()
                        LogOTOrigem.CodCausa_ = CodCausa.Tag

                        CodTrabPendente.Tag = ""
                        CodTrabPendente.Text = ""
                        ' For state NR the field shows the CodRepro_ code loaded by
                        ' CarregarMotRepro, and the log records CodRepro_. Any other state shows
                        ' the pending-work description and logs it as MotTrbPnd.
                        If EstadoOT.Tag = "NR" Then
                            CodTrabPendente.Tag = If(.IsNull("CodRepro_"), "", .Item("CodRepro_"))
                            CarregarMotRepro()
                            LogOTOrigem.CodRepro_ = CodTrabPendente.Tag
                        Else
                            RegTrabPendente.CodIntTrabPendente = If(.IsNull("UltTrbPnd"), -1, .Item("UltTrbPnd"))
                            CodTrabPendente.Tag = DscParam.DscTrabPendente(DS.Tables(0).Rows(0), Idioma, False)
                            CodTrabPendente.Text = CodTrabPendente.Tag.ToString.ToUpper
                            LogOTOrigem.MotTrbPnd = CodTrabPendente.Text
                        End If

                        Certificado.Text = If(.IsNull("CertifClb"), "", .Item("CertifClb"))
                        LogOTOrigem.CertifClb = Certificado.Text

                        DataCertificado.DateValue = If(.IsNull("DatCertif"), "", CDate(.Item("DatCertif")).ToString(DateFormat))
                        LogOTOrigem.DatCertif = If(.IsNull("DatCertif"), Nothing, .Item("DatCertif"))

                        ' Values 1 to 4 select the same index. Null or out-of-range values select
                        ' 0.
                        CBEstadoCalibr.SelectedIndex = If(.IsNull("CodQualde") = False AndAlso (CInt(.Item("CodQualde")) >= 1 And CInt(.Item("CodQualde")) <= 4), CInt(.Item("CodQualde")), 0)
                        LogOTOrigem.CodQualde = CBEstadoCalibr.SelectedIndex

                        ' Skipped only in project mode with TipoProjecto 0, where TarefasP keeps
                        ' its existing text and that text is logged. When ActualizarNroPreparacoes
                        ' returns 0, an empty task text falls back to TxtOrdClb.
                        If Me.Tag <> "AbrirOTProjecto" Or (Me.Tag = "AbrirOTProjecto" And TipoProjecto <> 0) Then
                            If ActualizarNroPreparacoes() <> 0 Then
                                TarefasP.Text = If(.IsNull("TxtTarefa"), "", .Item("TxtTarefa"))
                            Else
                                TarefasP.Text = If(.IsNull("TxtTarefa"), "", .Item("TxtTarefa"))
                                If String.IsNullOrEmpty(TarefasP.Text) Then
                                    TarefasP.Text = If(.IsNull("TxtOrdClb"), "", .Item("TxtOrdClb"))
                                End If
                            End If
                        End If
                        LogOTOrigem.TxtTarefa = TarefasP.Text

                        TarefasR.Text = If(.IsNull("ObsOrdClb"), "", .Item("ObsOrdClb"))
                        LogOTOrigem.ObsOrdClb = TarefasR.Text

                        ' These scheduling values live only in FichaOT and the log, with Nothing,
                        ' -1 and False standing for null.
                        FichaOT.DataProgramadaCalendario = If(.IsNull("DatProCld"), Nothing, .Item("DatProCld"))
                        LogOTOrigem.DatProCld = FichaOT.DataProgramadaCalendario

                        FichaOT.DataProgramadaRegisto = If(.IsNull("DatProReg"), Nothing, .Item("DatProReg"))
                        LogOTOrigem.DatProReg = FichaOT.DataProgramadaRegisto

                        FichaOT.RegistoRegisto = If(.IsNull("RegProReg"), -1, .Item("RegProReg"))
                        LogOTOrigem.RegProReg = FichaOT.RegistoRegisto

                        FichaOT.DataAlterada = If(.IsNull("FlgDatClb"), False, .Item("FlgDatClb"))
                        LogOTOrigem.FlgDatClb = FichaOT.DataAlterada

                    End With

                Catch ex As Exception
                    ' Modal: the load resumes only after the user closes the error dialog.
                    With New ObsaRen.Erro()
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try

            End If

            DS.Clear()

        End Using

        ' Cleared first so a non-systematic work type, or no match, leaves it blank.
        ' RegTipoTrabalho is read as it stands after the main load.
        OTUltima.Text = ""
        If RegTipoTrabalho.Sistematico Then

            ' Finds the order whose CodOrdNxt points to this one. If several match, only the first
            ' returned row is shown.
            Using DS As DataSet = BDSelect("SELECT CodOrdClb FROM Calibra WHERE CodOrdNxt = '" & FixString(FichaOT.CodOT) & "'")

                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        OTUltima.Text = If(DS.Tables(0).Rows(0).IsNull("CodOrdClb"), "", DS.Tables(0).Rows(0).Item("CodOrdClb"))
                    Catch Ex As Exception
                        With New ObsaRen.Erro()
                            .Produto = Principal.Produto
                            .CodErro.Text = Ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If

                DS.Clear()

            End Using

        End If

        ' The child lists load after the main record so they can use the FichaOT state set above.
        ' CarregarOTPrep refills the preparation logs cleared at the start.
        CarregarOTResponsaveis(FichaOT.CodOT)
        CarregarOTPedidos()
        CarregarOTPrep(True)
        CarregarOTPrev()
        CarregarOTRegistos()
        CarregarOTPontosLeitura()
        CarregarOTFerramentas()
        CarregarOTDocs()
        CarregarOTNotas()
        ' Re-run now that the child lists are loaded.
        VerificarEstadoOT()
        ActualizarDataPedido()
        ' Set back only here, closing the window that began at the top of LerOT.
        Alterar = True
    End Sub


End Class
