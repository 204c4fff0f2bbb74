' Saves the work order shown on this form and then updates every other place that depends on it.
' GravarOT first validates the form, recalculates times and the programmed date, and derives the
' order's code and alarm colour. It then fills a 65-slot array of column name, type and value for
' the "Calibra" table, copying most of the same values into LogOTDestino for auditing, and writes
' the row with BDActualizar. Only after that write succeeds does it save the child data, queue
' indicator recalculation on a background worker and refresh the caller's list, calendar or grid,
' chosen by Me.Tag. It ends by creating a follow-up order according to Accao.
Imports ObsaRen

Partial Public Class RegOT
    Inherits Form

    ''' <summary>
    ''' Returns True only when the "Calibra" row is written. It returns False when validation, date
    ''' checks, the unavailability check or the programmed-date calculation fail, when BDActualizar
    ''' fails, or when Me.Tag matches neither the "AbrirOT" nor the "IncluirOT"/"RepetirOT" branch.
    ''' Nothing is written before all the checks have passed.
    ''' </summary>
    Public Function GravarOT() As Boolean
        ' ValidarDados(True) guards the whole method. When it fails, control falls straight
        ' through to the final Return False without touching the database.
        If ValidarDados(True) Then
            ' The date check receives the target state code held in EstadoOT.Tag. It can reject
            ' the save before any value has been gathered.
            If Not VerificarDatasExecucao(EstadoOT.Tag) Then Return False
            ' CalcularTempos runs before any Param value is read, so whatever it changes on the
            ' form is already current when the time fields below are captured.
            CalcularTempos()
            ' VB's And evaluates both sides. The unavailability check runs only when the order is
            ' being finished, meaning state "TM" together with Accao "Terminar".
            If EstadoOT.Tag = "TM" And Accao = "Terminar" Then
                If Not VerificarIndisponibilidades() Then Return False
            End If
            ' Programmed-date failure also aborts before the write. FichaOT's programmed dates are
            ' read further down, in the DatProClb, DatPrfClb, DatProCld and DatProReg slots.
            If Not CalcularDataProgramada() Then Return False
            ' The alarm colour is computed once and reused for the ImgOrdClb value and for every
            ' list-image and calendar-colour mapping below. This keeps the stored value and the
            ' on-screen icon consistent.
            Dim CorImg As Color = VerificarAlarmeOT()
            ' CodOrdClb is the code the row will carry after saving. The WHERE clause still
            ' locates the row by CodOT.Tag, and a difference from FichaOT.CodOT later triggers
            ' RecodificarOT.
            Dim CodOrdClb As String = CodigoOT()
            ' Param(64) declares 65 elements, indices 0 to 64. Every index below is filled in
            ' turn, so adding a column means enlarging this bound as well.
            Dim Param(64) As ObsaRen.Functions.Param
            ' ObjLinkOT is a scratch string reused by several display branches. In the Trabalhos
            ' insert and calendar-insert paths it is still empty when read, so the cost-centre or
            ' client text is used on its own.
            Dim ObjLinkOT As String = String.Empty
            ' A fresh LogCalibra is built on every save. When change logging is on, it is compared
            ' with LogOTOrigem by LogAudit.CompararOTS.
            LogOTDestino = New ObsaRen.LogCalibra
            ' CDbl raises an exception if CodOT.Text is not numeric. At this point nothing has
            ' been written yet.
            Param(0).Campo = "UltOrdClb" : Param(0).Tipo = DbType.Double : Param(0).Valor = CodOT.Text : LogOTDestino.UltOrdClb = CDbl(CodOT.Text)
            Param(1).Campo = "CodOrdClb" : Param(1).Tipo = DbType.String : Param(1).Valor = CodOrdClb : LogOTDestino.CodOrdClb = CodOrdClb
            Param(2).Campo = "CodTipClb" : Param(2).Tipo = DbType.String : Param(2).Valor = CBCodTipoOT.Text : LogOTDestino.CodTipClb = CBCodTipoOT.Text
            Param(3).Campo = "DscOrdClb" : Param(3).Tipo = DbType.String : Param(3).Valor = DescricaoOT.Text : LogOTDestino.DscOrdClb = DescricaoOT.Text
            Param(4).Campo = "FlgDscAut" : Param(4).Tipo = DbType.Boolean : Param(4).Valor = TituloAuto
            ' Whenever the form was opened as "AbrirOTProjecto" and the project type is CriarOT or
            ' GerirOT, the value comes from RegProjectoOrigem instead of the form controls. The
            ' same condition decides the Tempo_Clb, period, registo, fixed-flag and
            ' programmed-date slots below. The log additionally records EstadoWEB in StaOrClEx.
            Param(5).Campo = "StaOrdClb" : Param(5).Tipo = DbType.String : Param(5).Valor = If(Me.Tag = "AbrirOTProjecto" And (TipoProjecto = Parametros.TipoProj.CriarOT Or TipoProjecto = Parametros.TipoProj.GerirOT), RegProjectoOrigem.Estado, EstadoOT.Tag) : LogOTDestino.StaOrdClb = If(Me.Tag = "AbrirOTProjecto" And (TipoProjecto = Parametros.TipoProj.CriarOT Or TipoProjecto = Parametros.TipoProj.GerirOT), RegProjectoOrigem.Estado, EstadoOT.Tag) : LogOTDestino.StaOrClEx = Me.EstadoWEB
            Param(6).Campo = "CodObjeto" : Param(6).Tipo = DbType.String : Param(6).Valor = FichaOT.CodObjecto : LogOTDestino.CodObjeto = FichaOT.CodObjecto
            Param(7).Campo = "CodSistem" : Param(7).Tipo = DbType.String : Param(7).Valor = CodSistema.Tag : LogOTDestino.CodSistem = CodSistema.Tag
            ' The entity type is "I" for a cost centre and "E" for a client.
            Param(8).Campo = "FlgTipEnt" : Param(8).Tipo = DbType.String
            ' If CenCusto.Tag is neither "CenCusto" nor "Cliente", neither branch runs.
            ' Param(8).Valor then keeps its default and the log's FlgTipEnt is left untouched.
            If CenCusto.Tag = "CenCusto" Then
                Param(8).Valor = "I" : LogOTDestino.FlgTipEnt = "I"
            ElseIf CenCusto.Tag = "Cliente" Then
                Param(8).Valor = "E" : LogOTDestino.FlgTipEnt = "E"
            End If
            ' At most one of CodCenCst and CodCliNte is non-empty. Whichever does not match
            ' CenCusto.Tag is written as an empty string.
            Param(9).Campo = "CodCenCst" : Param(9).Tipo = DbType.String : Param(9).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "") : LogOTDestino.CodCenCst = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
            Param(10).Campo = "CodCliNte" : Param(10).Tipo = DbType.String : Param(10).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "") : LogOTDestino.CodCliNte = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
            Param(11).Campo = "CodLocObj" : Param(11).Tipo = DbType.String : Param(11).Valor = RegObjecto.CodLocal : LogOTDestino.CodLocObj = RegObjecto.CodLocal
            ' The table column receives the project's internal numeric key, while the log records
            ' the project code held in CodProjecto.Tag. The contract slot below follows the same
            ' pattern.
            Param(12).Campo = "UltPrjeto" : Param(12).Tipo = DbType.Double : Param(12).Valor = RegProjecto1.CodIntProjecto : LogOTDestino.CodPrjeto = CodProjecto.Tag
            Param(13).Campo = "CodFicha_" : Param(13).Tipo = DbType.String : Param(13).Valor = CodFMP.Tag : LogOTDestino.CodFicha_ = CodFMP.Tag
            Param(14).Campo = "CodTipTrb" : Param(14).Tipo = DbType.String : Param(14).Valor = CodTipoTrabalho.Tag : LogOTDestino.CodTipTrb = CodTipoTrabalho.Tag
            ' When OTParam says user code 1 takes values from a list, the combo text is used.
            ' Otherwise the free-text box is used. User code 2 on the next line works the same
            ' way.
            Param(15).Campo = "OtsUsr01_" : Param(15).Tipo = DbType.String : Param(15).Valor = If(OTParam.CodOT01AgregarValores, CBCodOT1.Text, TBCodOT1.Text) : LogOTDestino.OtsUsr01_ = If(OTParam.CodOT01AgregarValores, CBCodOT1.Text, TBCodOT1.Text)
            Param(16).Campo = "OtsUsr02_" : Param(16).Tipo = DbType.String : Param(16).Valor = If(OTParam.CodOT02AgregarValores, CBCodOT2.Text, TBCodOT2.Text) : LogOTDestino.OtsUsr02_ = If(OTParam.CodOT02AgregarValores, CBCodOT2.Text, TBCodOT2.Text)
            Param(17).Campo = "Tempo_Clb" : Param(17).Tipo = DbType.Double : Param(17).Valor = If(Me.Tag = "AbrirOTProjecto" And (TipoProjecto = Parametros.TipoProj.CriarOT Or TipoProjecto = Parametros.TipoProj.GerirOT), RegProjectoOrigem.TDM, TDMPrevisto.Text) : LogOTDestino.Tempo_Clb = If(Me.Tag = "AbrirOTProjecto" And (TipoProjecto = Parametros.TipoProj.CriarOT Or TipoProjecto = Parametros.TipoProj.GerirOT), RegProjectoOrigem.TDM, TDMPrevisto.Text)
            Param(18).Campo = "BlqOrdClb" : Param(18).Tipo = DbType.Boolean : Param(18).Valor = CBBloquear.Checked : LogOTDestino.BlqOrdClb = CBBloquear.Checked
            ' The urgency is stored as the combo's SelectedIndex, which is -1 when nothing is
            ' selected.
            Param(19).Campo = "CriOrdClb" : Param(19).Tipo = DbType.Double : Param(19).Valor = CBUrgencia.SelectedIndex : LogOTDestino.CriOrdClb = CBUrgencia.SelectedIndex
            Param(20).Campo = "UltCodCon" : Param(20).Tipo = DbType.Double : Param(20).Valor = RegContrato.CodIntContrato : LogOTDestino.CodContra = CodContrato.Tag
            Param(21).Campo = "FlgIntExt" : Param(21).Tipo = DbType.Boolean : Param(21).Valor = Interno.Checked : LogOTDestino.FlgIntExt = Interno.Checked
            ' CodEspecialidade.Tag holds either an internal specialty or a supplier code. It lands
            ' in CodEspCld when Interno is checked and in CodForNcd when Externo is checked; if
            ' neither is checked, both columns are empty.
            Param(22).Campo = "CodEspCld" : Param(22).Tipo = DbType.String : Param(22).Valor = If(Interno.Checked, CodEspecialidade.Tag, "") : LogOTDestino.CodEspCld = If(Interno.Checked, CodEspecialidade.Tag, "")
            Param(23).Campo = "CodForNcd" : Param(23).Tipo = DbType.String : Param(23).Valor = If(Externo.Checked, CodEspecialidade.Tag, "") : LogOTDestino.CodForNcd = If(Externo.Checked, CodEspecialidade.Tag, "")
            ' ListaResp is offset by one from the combo, so SelectedIndex 3 reads ListaResp(2).
            ' The If operator evaluates only the chosen branch, so the list is indexed only when
            ' the combo is a DropDownList.
            Param(24).Campo = "CodFunCnr" : Param(24).Tipo = DbType.String : Param(24).Valor = If(CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList, ListaResp(CBResponsavel.SelectedIndex - 1).CodFuncionario, "") : LogOTDestino.CodFunCnr = If(CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList, ListaResp(CBResponsavel.SelectedIndex - 1).CodFuncionario, "")
            Param(25).Campo = "NroPrdClb" : Param(25).Tipo = DbType.Double
            ' NroPrdClb comes from the source project, else from Calendario.Text, else 0. The log
            ' copies Param(25).Valor afterwards so both always agree.
            If Me.Tag = "AbrirOTProjecto" And (TipoProjecto = Parametros.TipoProj.CriarOT Or TipoProjecto = Parametros.TipoProj.GerirOT) Then
                Param(25).Valor = RegProjectoOrigem.Calendario
            ElseIf Calendario.Text <> "" Then
                Param(25).Valor = Calendario.Text
            Else
                Param(25).Valor = 0
            End If
            LogOTDestino.NroPrdClb = Param(25).Valor
            ' PrdOrdClb for a project-driven order is the project's calendar unit. Otherwise it is
            ' derived from the UndCalendario index and the registo field.
            Param(26).Campo = "PrdOrdClb" : Param(26).Tipo = DbType.Double
            If Me.Tag = "AbrirOTProjecto" And (TipoProjecto = Parametros.TipoProj.CriarOT Or TipoProjecto = Parametros.TipoProj.GerirOT) Then
                Param(26).Valor = RegProjectoOrigem.UndCalendario
            ElseIf FichaOT.Sistematica Then
                If Calendario.Text <> "" Then
                    Param(26).Valor = UndCalendario.SelectedIndex + If(Registos.Text <> "", 3, 0)
                Else
                    Param(26).Valor = 6
                End If
            Else
                Param(26).Valor = UndCalendario.SelectedIndex
            End If
            LogOTDestino.PrdOrdClb = Param(26).Valor
            ' NroPrdReg is 0 for project-driven orders or when Registos is empty. Otherwise CInt
            ' converts the text, raising an exception if it is not numeric.
            Param(27).Campo = "NroPrdReg" : Param(27).Tipo = DbType.Double
            If Me.Tag = "AbrirOTProjecto" And (TipoProjecto = Parametros.TipoProj.CriarOT Or TipoProjecto = Parametros.TipoProj.GerirOT) Then
                Param(27).Valor = 0
            ElseIf Registos.Text <> "" Then
                Param(27).Valor = CInt(Registos.Text)
            Else
                Param(27).Valor = 0
            End If
            LogOTDestino.NroPrdReg = Param(27).Valor
            ' The fixed-date flag follows the project for project-driven orders. The fixed-registo
            ' flag on the next line is forced to False in that case.
            Param(28).Campo = "FlgDatFix" : Param(28).Tipo = DbType.Boolean : Param(28).Valor = If(Me.Tag = "AbrirOTProjecto" And (TipoProjecto = Parametros.TipoProj.CriarOT Or TipoProjecto = Parametros.TipoProj.GerirOT), RegProjectoOrigem.DataFixa, DataFixa.Checked) : LogOTDestino.FlgDatFix = If(Me.Tag = "AbrirOTProjecto" And (TipoProjecto = Parametros.TipoProj.CriarOT Or TipoProjecto = Parametros.TipoProj.GerirOT), RegProjectoOrigem.DataFixa, DataFixa.Checked)
            Param(29).Campo = "FlgRegFix" : Param(29).Tipo = DbType.Boolean : Param(29).Valor = If(Me.Tag = "AbrirOTProjecto" And (TipoProjecto = Parametros.TipoProj.CriarOT Or TipoProjecto = Parametros.TipoProj.GerirOT), False, RegistoFixo.Checked) : LogOTDestino.FlgRegFix = If(Me.Tag = "AbrirOTProjecto" And (TipoProjecto = Parametros.TipoProj.CriarOT Or TipoProjecto = Parametros.TipoProj.GerirOT), False, RegistoFixo.Checked)
            Param(30).Campo = "CodFicPrx" : Param(30).Tipo = DbType.String : Param(30).Valor = ProximaFMP.Text : LogOTDestino.CodFicPrx = ProximaFMP.Text
            ' Date and time text are joined into one string. The column gets an empty string when
            ' there is no request date, while the log falls back to Date.MinValue and receives the
            ' joined text through VB's implicit conversion otherwise.
            Param(31).Campo = "DatPedido" : Param(31).Tipo = DbType.DateTime : Param(31).Valor = If(DataPedido.DateValue <> "", DataPedido.DateValue & " " & HoraPedido.Text, "") : LogOTDestino.DatPedido = If(DataPedido.DateValue <> "", DataPedido.DateValue & " " & HoraPedido.Text, Date.MinValue)
            ' An empty request registo is stored as 0 in both the column and the log.
            Param(32).Campo = "RegPedido" : Param(32).Tipo = DbType.Double : Param(32).Valor = If(RegPedido.Text <> "", RegPedido.Text, 0) : LogOTDestino.RegPedido = If(RegPedido.Text <> "", RegPedido.Text, 0)
            Param(33).Campo = "DatProClb" : Param(33).Tipo = DbType.DateTime
            ' For project-driven orders the programmed date comes from the project. `<> Nothing`
            ' compares it with the default Date, and an unset date is written as an empty string
            ' in the column and as Date.MinValue in the log.
            If Me.Tag = "AbrirOTProjecto" And (TipoProjecto = Parametros.TipoProj.CriarOT Or TipoProjecto = Parametros.TipoProj.GerirOT) Then
                Param(33).Valor = If(RegProjectoOrigem.DataProgramada <> Nothing, RegProjectoOrigem.DataProgramada, "") : LogOTDestino.DatProClb = If(RegProjectoOrigem.DataProgramada <> Nothing, RegProjectoOrigem.DataProgramada, Date.MinValue)
            Else
                Param(33).Valor = FichaOT.DataProgramada : LogOTDestino.DatProClb = FichaOT.DataProgramada
            End If
            Param(34).Campo = "RegProClb" : Param(34).Tipo = DbType.Double : Param(34).Valor = If(RegProgramado.Text <> "", RegProgramado.Text, 0) : LogOTDestino.RegProClb = If(RegProgramado.Text <> "", RegProgramado.Text, 0)
            Param(35).Campo = "DatPrfClb" : Param(35).Tipo = DbType.DateTime
            If Me.Tag = "AbrirOTProjecto" And (TipoProjecto = Parametros.TipoProj.CriarOT Or TipoProjecto = Parametros.TipoProj.GerirOT) Then
                Param(35).Valor = If(RegProjectoOrigem.DataProgramadaFim <> Nothing, RegProjectoOrigem.DataProgramadaFim, "") : LogOTDestino.DatPrfClb = If(RegProjectoOrigem.DataProgramadaFim <> Nothing, RegProjectoOrigem.DataProgramadaFim, Date.MinValue)
            Else
                ' The programmed duration is taken from the form's programmed end minus programmed
                ' start. For example, 08:00 to 10:30 on the same day gives 2:30, so the stored end
                ' is FichaOT.DataProgramada plus two and a half hours. CDate raises an exception
                ' if either pair of fields does not parse.
                Dim TempoProgramado As TimeSpan = CDate(DataProgFim.DateValue & " " & HoraProgFim.Text) - CDate(DataProgramado.DateValue & " " & HoraProgramado.Text)
                ' Date.MaxValue marks a date that cannot be extended. Any positive span added to
                ' it would overflow, so it is stored unchanged.
                If FichaOT.DataProgramada <> Date.MaxValue Then
                    ' Date.Add raises an exception when the result falls outside the Date range.
                    ' The Catch keeps the bare programmed date in that case.
                    Try
                        Param(35).Valor = FichaOT.DataProgramada.Add(TempoProgramado) : LogOTDestino.DatPrfClb = FichaOT.DataProgramada.Add(TempoProgramado)
                    Catch ex As Exception
                        Param(35).Valor = FichaOT.DataProgramada : LogOTDestino.DatPrfClb = FichaOT.DataProgramada
                    End Try
                Else
                    Param(35).Valor = FichaOT.DataProgramada : LogOTDestino.DatPrfClb = FichaOT.DataProgramada
                End If
            End If
            ' Start and end dates follow the same pattern as the request date: an empty string for
            ' the column and Date.MinValue for the log when blank. Their "altered" flags come from
            ' FichaOT.
            Param(36).Campo = "DatIniClb" : Param(36).Tipo = DbType.DateTime : Param(36).Valor = If(DataInicio.DateValue <> "", DataInicio.DateValue & " " & HoraInicio.Text, "") : LogOTDestino.DatIniClb = If(DataInicio.DateValue <> "", DataInicio.DateValue & " " & HoraInicio.Text, Date.MinValue)
            Param(37).Campo = "FlgDatIni" : Param(37).Tipo = DbType.Boolean : Param(37).Valor = FichaOT.DataAlteradaInicio : LogOTDestino.FlgDatIni = FichaOT.DataAlteradaInicio
            Param(38).Campo = "DatFimClb" : Param(38).Tipo = DbType.DateTime : Param(38).Valor = If(DataFim.DateValue <> "", DataFim.DateValue & " " & HoraFim.Text, "") : LogOTDestino.DatFimClb = If(DataFim.DateValue <> "", DataFim.DateValue & " " & HoraFim.Text, Date.MinValue)
            Param(39).Campo = "FlgDatFim" : Param(39).Tipo = DbType.Boolean : Param(39).Valor = FichaOT.DataAlteradaFim : LogOTDestino.FlgDatFim = FichaOT.DataAlteradaFim
            ' Both the final total and partial registo values are taken from RegFimTot only when
            ' RegFimParcial has text. Otherwise both are stored as 0.
            Param(40).Campo = "RegFimClb" : Param(40).Tipo = DbType.Double : Param(40).Valor = If(RegFimParcial.Text <> "", RegFimTot.RegTotal, 0) : LogOTDestino.RegFimClb = If(RegFimParcial.Text <> "", RegFimTot.RegTotal, 0)
            Param(41).Campo = "RegFimPar" : Param(41).Tipo = DbType.Double : Param(41).Valor = If(RegFimParcial.Text <> "", RegFimTot.RegParcial, 0) : LogOTDestino.RegFimPar = If(RegFimParcial.Text <> "", RegFimTot.RegParcial, 0)
            ' The column always receives the joined text, which is just " " when both fields are
            ' blank. The log converts it only when IsDate accepts it, else uses Date.MinValue.
            Param(42).Campo = "DatLimExe" : Param(42).Tipo = DbType.DateTime : Param(42).Valor = DataLimite.DateValue & " " & HoraLimite.Text : LogOTDestino.DatLimExe = If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text), CDate(DataLimite.DateValue & " " & HoraLimite.Text), Date.MinValue)
            ' The time columns take the raw tags. The log converts each one only when IsNumeric
            ' accepts it and uses 0 otherwise.
            Param(43).Campo = "Tempo_TDE" : Param(43).Tipo = DbType.Double : Param(43).Valor = TDE.Tag : LogOTDestino.Tempo_TDE = If(IsNumeric(TDE.Tag), CDbl(TDE.Tag), 0)
            Param(44).Campo = "Tempo_PDI" : Param(44).Tipo = DbType.Double : Param(44).Valor = PDI.Tag : LogOTDestino.Tempo_PDI = If(IsNumeric(PDI.Tag), CDbl(PDI.Tag), 0)
            Param(45).Campo = "Tempo_TDM" : Param(45).Tipo = DbType.Double : Param(45).Valor = TDM.Tag : LogOTDestino.Tempo_TDM = If(IsNumeric(TDM.Tag), CDbl(TDM.Tag), 0)
            Param(46).Campo = "FlgTmpTDM" : Param(46).Tipo = DbType.String : Param(46).Valor = LBRTDM.Tag
            Param(47).Campo = "Tempo_TDR" : Param(47).Tipo = DbType.Double : Param(47).Valor = TDR.Tag : LogOTDestino.Tempo_TDR = If(IsNumeric(TDR.Tag), CDbl(TDR.Tag), 0)
            Param(48).Campo = "FlgTmpTDR" : Param(48).Tipo = DbType.String : Param(48).Valor = LBRTDR.Tag
            Param(49).Campo = "CodSintom" : Param(49).Tipo = DbType.String : Param(49).Valor = CodSintoma.Tag : LogOTDestino.CodSintom = CodSintoma.Tag
            Param(50).Campo = "CodCausa_" : Param(50).Tipo = DbType.String : Param(50).Valor = CodCausa.Tag : LogOTDestino.CodCausa_ = CodCausa.Tag
            ' The organ's internal key is written only when an organ code is set, else an empty
            ' string. The log records the organ's display text rather than its code.
            Param(51).Campo = "UltAptOrg" : Param(51).Tipo = DbType.Double : Param(51).Valor = If(Not String.IsNullOrEmpty(CodOrgao.Tag), RegOrgao.CodIntOrgao, "")
            Param(52).Campo = "CodOrgao_" : Param(52).Tipo = DbType.String : Param(52).Valor = CodOrgao.Tag : LogOTDestino.CodOrgao_ = CodOrgao.Text
            ' Slot 53 targets a different column depending on state. For "NR" it writes the code
            ' into CodRepro_; for any other state it writes the pending-work internal key into
            ' UltTrbPnd. The log likewise records either the code or the display text, and the
            ' array length stays 65 in both cases.
            If EstadoOT.Tag = "NR" Then
                Param(53).Campo = "CodRepro_" : Param(53).Tipo = DbType.String : Param(53).Valor = CodTrabPendente.Tag : LogOTDestino.CodRepro_ = CodTrabPendente.Tag
            Else
                Param(53).Campo = "UltTrbPnd" : Param(53).Tipo = DbType.Double : Param(53).Valor = If(Not String.IsNullOrEmpty(CodTrabPendente.Tag), RegTrabPendente.CodIntTrabPendente, "") : LogOTDestino.MotTrbPnd = CodTrabPendente.Text
            End If
            Param(54).Campo = "CertifClb" : Param(54).Tipo = DbType.String : Param(54).Valor = Certificado.Text : LogOTDestino.CertifClb = Certificado.Text
            ' The certificate date is passed as text to the column. The log converts it only if
            ' IsDate accepts it.
            Param(55).Campo = "DatCertif" : Param(55).Tipo = DbType.DateTime : Param(55).Valor = DataCertificado.DateValue : LogOTDestino.DatCertif = If(IsDate(DataCertificado.DateValue), CDate(DataCertificado.DateValue), Date.MinValue)
            ' The quality value is written only when RegObjecto.EMM is set, as the CBEstadoCalibr
            ' index. Otherwise the column gets an empty string and the log gets 0.
            Param(56).Campo = "CodQualde" : Param(56).Tipo = DbType.Double : Param(56).Valor = If(RegObjecto.EMM, CBEstadoCalibr.SelectedIndex, "") : LogOTDestino.CodQualde = If(RegObjecto.EMM, CBEstadoCalibr.SelectedIndex, 0)
            Param(57).Campo = "TxtTarefa" : Param(57).Tipo = DbType.String : Param(57).Valor = TarefasP.Text : LogOTDestino.TxtTarefa = TarefasP.Text
            Param(58).Campo = "ObsOrdClb" : Param(58).Tipo = DbType.String : Param(58).Valor = TarefasR.Text : LogOTDestino.ObsOrdClb = TarefasR.Text
            ' The calendar-based and registo-based programmed values and the date-altered flag are
            ' copied straight from FichaOT.
            Param(59).Campo = "DatProCld" : Param(59).Tipo = DbType.DateTime : Param(59).Valor = FichaOT.DataProgramadaCalendario : LogOTDestino.DatProCld = FichaOT.DataProgramadaCalendario
            Param(60).Campo = "DatProReg" : Param(60).Tipo = DbType.DateTime : Param(60).Valor = FichaOT.DataProgramadaRegisto : LogOTDestino.DatProReg = FichaOT.DataProgramadaRegisto
            Param(61).Campo = "RegProReg" : Param(61).Tipo = DbType.Double : Param(61).Valor = FichaOT.RegistoRegisto : LogOTDestino.RegProReg = FichaOT.RegistoRegisto
            Param(62).Campo = "FlgDatClb" : Param(62).Tipo = DbType.Boolean : Param(62).Valor = FichaOT.DataAlterada : LogOTDestino.FlgDatClb = FichaOT.DataAlterada
            ' NroPlnMan is the number of rows in LVPreparacoes, or an empty string when the list
            ' is empty.
            Param(63).Campo = "NroPlnMan" : Param(63).Tipo = DbType.Double : Param(63).Valor = If(LVPreparacoes.Items.Count <> 0, LVPreparacoes.Items.Count, "")
            ' The alarm colour is encoded as Green 0, Yellow 1, Orange 2 and Red 3. Any other
            ' colour leaves Valor unassigned.
            Param(64).Campo = "ImgOrdClb" : Param(64).Tipo = DbType.Double
            If CorImg = Color.Green Then
                Param(64).Valor = 0
            ElseIf CorImg = Color.Yellow Then
                Param(64).Valor = 1
            ElseIf CorImg = Color.Orange Then
                Param(64).Valor = 2
            ElseIf CorImg = Color.Red Then
                Param(64).Valor = 3
            End If
            ' Every tag beginning with "AbrirOT" (AbrirOT, AbrirOTCalendário, AbrirOTContrato,
            ' AbrirOTPedido and AbrirOTProjecto) takes this branch. The later checks tell these
            ' tags apart to decide which caller view to refresh.
            If Me.Tag.ToString.StartsWith("AbrirOT") Then
                ' The row is located by the code the form was loaded with, CodOT.Tag, passed
                ' through FixString. This call also passes Principal.Utilizador, which the insert
                ' branch below omits. If the update fails, the rest of this block is skipped and
                ' the method returns False.
                If BDActualizar("Calibra", Param, "CodOrdClb = '" & FixString(CodOT.Tag) & "'", Principal.Utilizador) Then
                    ' Child records are saved only after the main row exists, in the same order as
                    ' in the insert branch.
                    ActualizarOTEstadosWEB()
                    GravarOTCodigo()
                    GravarOTResponsaveis()
                    GravarOTPedidos()
                    ' Unavailability periods are saved only when RegIndisponibilidade is set.
                    If RegIndisponibilidade Then GravarOTIndisponibilidades()
                    GravarOTPrep()
                    ' Labour, material and other records are written only when at least one of the
                    ' three lists has rows. Automatic parameters are refreshed only in that case,
                    ' and then only when ParamAuto is on or the state is "TM" or "HI".
                    If LVRMaoObra.Items.Count <> 0 Or LVRMateriais.Items.Count <> 0 Or LVROutros.Items.Count <> 0 Then
                        GravarOTRegistos()
                        If ParamAuto Or EstadoOT.Tag = "TM" Or EstadoOT.Tag = "HI" Then
                            ActualizarParametrosAutomaticos()
                        End If
                    End If
                    GravarOTNotas()
                    ' A project link of -1 is treated as no project. The project's order list is
                    ' refreshed here unless the form itself was opened from the project list,
                    ' which is updated further down instead.
                    If Me.Tag <> "AbrirOTProjecto" And RegProjecto1.CodIntProjecto <> -1 Then ActualizarOTSProjecto(RegProjecto1.CodIntProjecto)
                    ' Audit comparison runs only when change logging is enabled.
                    ' CarregarOTPrep(False) is called between the two comparisons, after
                    ' GravarOTPrep has already saved the task data.
                    If Me.RegAlteracoes.RegAlteracoes Then
                        LogAudit.CompararOTS(LogOTOrigem, LogOTDestino)
                        CarregarOTPrep(False)
                        LogAudit.CompararOTSTarefas(LogPrepOrigem, LogPrepDestino)
                    End If
                    ' Finished ("TM") or closed ("HI") orders queue an indicator entry for the
                    ' year of DataFim. The calibration state and FMEA are updated only when the
                    ' action is "Terminar". CDate raises an exception if DataFim is blank.
                    If EstadoOT.Tag = "TM" Or EstadoOT.Tag = "HI" Then
                        If Accao = "Terminar" Then
                            ActualizarEstadoCalibr()
                            ActualizarFMEA()
                        End If
                        Dim InputInd As New ObsaRen.InputIndicador
                        InputInd.Ano = CDate(DataFim.DateValue).Year
                        InputInd.CodObjeto = CodObjecto.Tag
                        InputInd.CodSistema = CodSistema.Tag
                        If CenCusto.Tag = "CenCusto" Then
                            InputInd.FlgTipEntidade = "I"
                            InputInd.CodEntidade = RegCentroCusto.CodCenCusto
                        ElseIf CenCusto.Tag = "Cliente" Then
                            InputInd.FlgTipEntidade = "E"
                            InputInd.CodEntidade = RegCliente.CodCliente
                        Else
                            InputInd.FlgTipEntidade = "I"
                            InputInd.CodEntidade = ""
                        End If
                        ' The entry is added to the shared queue first. RunWorkerAsync raises
                        ' InvalidOperationException on a BackgroundWorker that is already running,
                        ' so the worker is started only when idle; the entry stays in InputIndOTS
                        ' either way.
                        Principal.FAguardarIndicadores.InputIndOTS.Add(InputInd)
                        If Not Principal.FAguardarIndicadores.BWIndOT.IsBusy Then
                            Principal.FAguardarIndicadores.BWIndOT.RunWorkerAsync()
                        End If
                    End If
                    ' A not-realised order queues an indicator entry only when Accao equals
                    ' RNC.Tag and DataFunNaoRealizar is not the default Date. The year is taken
                    ' from that date rather than from DataFim.
                    If EstadoOT.Tag = "NR" And Accao = RNC.Tag And DataFunNaoRealizar <> Nothing Then
                        Dim InputInd As New ObsaRen.InputIndicador
                        InputInd.Ano = DataFunNaoRealizar.Year
                        InputInd.CodObjeto = CodObjecto.Tag
                        InputInd.CodSistema = CodSistema.Tag
                        If CenCusto.Tag = "CenCusto" Then
                            InputInd.FlgTipEntidade = "I"
                            InputInd.CodEntidade = RegCentroCusto.CodCenCusto
                        ElseIf CenCusto.Tag = "Cliente" Then
                            InputInd.FlgTipEntidade = "E"
                            InputInd.CodEntidade = RegCliente.CodCliente
                        Else
                            InputInd.FlgTipEntidade = "I"
                            InputInd.CodEntidade = ""
                        End If
                        Principal.FAguardarIndicadores.InputIndOTS.Add(InputInd)
                        If Not Principal.FAguardarIndicadores.BWIndOT.IsBusy Then
                            Principal.FAguardarIndicadores.BWIndOT.RunWorkerAsync()
                        End If
                    End If
                    ' The project's own state is recalculated only for projects of type CriarOT.
                    If RegProjecto1.CodIntProjecto <> -1 And RegProjecto1.TipoProjecto = Parametros.TipoProj.CriarOT Then ActualizarEstadoProjecto(RegProjecto1.CodIntProjecto)
                    ActualizarRegUtilizador(CodOrdClb)
                    ' Recodification runs last, after all child records have been saved, and only
                    ' when the code computed at the start differs from the one the form was loaded
                    ' with.
                    If FichaOT.CodOT <> CodOrdClb Then
                        RecodificarOT(CodOrdClb)
                    End If
                    ' AndAlso prevents the string comparison from running when the tag is Nothing.
                    If CodObjecto.Tag IsNot Nothing AndAlso CodObjecto.Tag <> "" Then
                        ActualizarEstadoManutObjecto(CodObjecto.Tag)
                    End If
                    ' Each print condition starts with "AND " when empty and adds "OR " terms
                    ' after that. For example, saving X then Y gives "AND {Calibra.CodOrdClb} =
                    ' 'X' OR {Calibra.CodOrdClb} = 'Y' ". PlanGrafico.CondAbrirOT is always
                    ' extended with "OR ".
                    If Me.Tag = "AbrirOT" Then
                        If Principal.Modulo = "Parque" Then
                            OT.CondImprimir &= If(OT.CondImprimir = "", "AND ", "OR ") & "{Calibra.CodOrdClb} = '" & FixString(CodOrdClb) & "' "
                        ElseIf Principal.Modulo = "Trabalhos" Then
                            ActualizarOTEstados()
                            Principal.CondiçãoImpOT &= If(Principal.CondiçãoImpOT = "", "AND ", "OR ") & "{Calibra.CodOrdClb} = '" & FixString(CodOrdClb) & "' "
                            PlanGrafico.CondAbrirOT &= "OR Calibra.CodOrdClb = '" & CodOrdClb & "' "
                        End If
                        ActualizarOT()
                    End If
                    ' From the calendar, states are refreshed only if the order is already in
                    ' Principal.LVOTS. The currently selected calendar item is then edited in
                    ' place rather than recreated.
                    If Me.Tag = "AbrirOTCalendário" Then
                        If Principal.LVOTS.FirstOrDefault(Function(X) X.Codigo = CodOT.Tag) IsNot Nothing Then ActualizarOTEstados()
                        If PlanGrafico.SelectedItem IsNot Nothing Then
                            With PlanGrafico.SelectedItem
                                ' The item text is the code and description, with a second line
                                ' joining the object text and the cost-centre or client text by "
                                ' / ".
                                .Text = CodOrdClb & " - " & DescricaoOT.Text.Trim
                                ObjLinkOT = If(Not String.IsNullOrEmpty(CodObjecto.Tag), RegObjecto.Texto, "")
                                ObjLinkOT &= If(ObjLinkOT <> "", " / ", "") & If(CenCusto.Tag = "CenCusto", RegCentroCusto.Texto, RegCliente.Texto)
                                .Text &= Environment.NewLine & ObjLinkOT
                                Select Case EstadoOT.Tag
                                    Case "PR"
                                        .StartDate = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text)
                                        .EndDate = CDate(DataProgFim.DateValue & " " & HoraProgFim.Text)
                                        ' A zero-length item is stretched by TimeScale/60 hours so
                                        ' that it stays visible. With a TimeScale of 30 this adds
                                        ' half an hour.
                                        If .StartDate = .EndDate Then .EndDate = .EndDate.AddHours(PlanGrafico.Calendario.TimeScale / 60)
                                        If CorImg = Color.Green Then
                                            .ApplyColor(Color.LightGreen)
                                        ElseIf CorImg = Color.Yellow Then
                                            .ApplyColor(Color.Yellow)
                                        ElseIf CorImg = Color.Orange Then
                                            .ApplyColor(Color.Orange)
                                        ElseIf CorImg = Color.Red Then
                                            .ApplyColor(Color.Red)
                                        End If
                                    Case "EM"
                                        .StartDate = CDate(DataInicio.DateValue & " " & HoraInicio.Text)
                                        ' An in-progress order's bar runs from its real start to
                                        ' the day after the last day currently shown, so it
                                        ' reaches the right edge of the view.
                                        .EndDate = PlanGrafico.Calendario.Days(PlanGrafico.Calendario.Days.Length - 1).DateValue.AddDays(1)
                                        ' When the execute or approve states are enabled,
                                        ' EstadoWEB "R" shows yellow and "A" shows light green.
                                        ' Every other case shows OrangeRed once the limit date has
                                        ' passed (at or before Now), or Blue before that, or when
                                        ' the limit does not parse.
                                        If OTParam.EstadoExecutar Or OTParam.EstadoAprovar Then
                                            If EstadoWEB = "R" Then
                                                .ApplyColor(Color.Yellow)
                                            ElseIf EstadoWEB = "A" Then
                                                .ApplyColor(Color.LightGreen)
                                            Else
                                                .ApplyColor(If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text) AndAlso CDate(DataLimite.DateValue & " " & HoraLimite.Text) <= Now, Color.OrangeRed, Color.Blue))
                                            End If
                                        Else
                                            .ApplyColor(If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text) AndAlso CDate(DataLimite.DateValue & " " & HoraLimite.Text) <= Now, Color.OrangeRed, Color.Blue))
                                        End If
                                        .Locked = True
                                    Case "TM"
                                        .StartDate = CDate(DataInicio.DateValue & " " & HoraInicio.Text)
                                        .EndDate = CDate(DataFim.DateValue & " " & HoraFim.Text)
                                        If .StartDate = .EndDate Then .EndDate = .EndDate.AddHours(PlanGrafico.Calendario.TimeScale / 60)
                                        ' Finished and closed items have their colours reset to
                                        ' Nothing and are locked against dragging, like the other
                                        ' non-programmed states.
                                        .BackgroundColor = Nothing
                                        .BackgroundColorLighter = Nothing
                                        .BorderColor = Nothing
                                        .ForeColor = Nothing
                                        .Locked = True
                                    Case "NR"
                                        .StartDate = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text)
                                        .EndDate = CDate(DataProgFim.DateValue & " " & HoraProgFim.Text)
                                        If .StartDate = .EndDate Then .EndDate = .EndDate.AddHours(PlanGrafico.Calendario.TimeScale / 60)
                                        .ApplyColor(Color.DimGray)
                                        .Locked = True
                                    Case "HI"
                                        .StartDate = CDate(DataInicio.DateValue & " " & HoraInicio.Text)
                                        .EndDate = CDate(DataFim.DateValue & " " & HoraFim.Text)
                                        If .StartDate = .EndDate Then .EndDate = .EndDate.AddHours(PlanGrafico.Calendario.TimeScale / 60)
                                        .BackgroundColor = Nothing
                                        .BackgroundColorLighter = Nothing
                                        .BorderColor = Nothing
                                        .ForeColor = Nothing
                                        .Locked = True
                                End Select
                            End With
                        End If
                        PlanGrafico.CondAbrirOT &= "OR Calibra.CodOrdClb = '" & CodOrdClb & "' "
                        Principal.CondiçãoImpOT &= If(Principal.CondiçãoImpOT = "", "AND ", "OR ") & "{Calibra.CodOrdClb} = '" & FixString(CodOrdClb) & "' "
                        ActualizarOT()
                    End If
                    If Me.Tag = "AbrirOTContrato" Then
                        ' Reg is the index of the row in the contract's list that this order was
                        ' opened from. Its columns are overwritten with the saved values.
                        With Mww5G.RegContrato.LV1.Items(Reg)
                            .Text = CodOrdClb & " - " & DescricaoOT.Text.Trim
                            .SubItems(1).Text = RegObjecto.Texto
                            .SubItems(2).Text = If(CenCusto.Tag = "CenCusto", RegCentroCusto.Texto, RegCliente.Texto)
                            .SubItems(3).Text = EstadoOT.Text
                            .SubItems(4).Text = CRMateriais.Text
                            .SubItems(5).Text = CTotalRealizado.Text
                            ' Image indexes here refer to the contract list's image list.
                            ' Programmed orders map their alarm colour to an index, and
                            ' in-progress orders choose between two indexes by whether the limit
                            ' date has passed.
                            If EstadoOT.Tag = "PR" Then
                                .ForeColor = SystemColors.WindowText
                                If CorImg = Color.Green Then
                                    .ImageIndex = 5
                                ElseIf CorImg = Color.Yellow Then
                                    .ImageIndex = 6
                                ElseIf CorImg = Color.Orange Then
                                    .ImageIndex = 13
                                ElseIf CorImg = Color.Red Then
                                    .ImageIndex = 7
                                End If
                            ElseIf EstadoOT.Tag = "EM" Then
                                .ForeColor = SystemColors.WindowText
                                .ImageIndex = If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text) AndAlso CDate(DataLimite.DateValue & " " & HoraLimite.Text) <= Now, 10, 8)
                            ElseIf EstadoOT.Tag = "TM" Then
                                .ForeColor = SystemColors.WindowText
                                .ImageIndex = 9
                            ElseIf EstadoOT.Tag = "NR" Then
                                .ForeColor = SystemColors.WindowText
                                .ImageIndex = 11
                            ElseIf EstadoOT.Tag = "HI" Then
                                .ForeColor = Color.Gray
                                .ImageIndex = 12
                            End If
                            ' The refreshed row is selected, focused and scrolled into view.
                            ' RegAlteradoOT then flags the contract form as changed.
                            .Selected = True
                            .Focused = True
                            .EnsureVisible()
                        End With
                        Mww5G.RegContrato.RegAlteradoOT = True
                        ActualizarOT()
                    End If
                    If Me.Tag = "AbrirOTPedido" Then
                        ' The request list keeps the state code in each row's Tag. Start and end
                        ' dates are left blank for "NR" orders and formatted with
                        ' Propriedades.DateFormat otherwise.
                        With EstadoPedido.LVOT1.Items(Reg)
                            .Tag = EstadoOT.Tag
                            .Text = CodOrdClb
                            .SubItems(1).Text = DescricaoOT.Text
                            ObjLinkOT = If(Not String.IsNullOrEmpty(CodObjecto.Tag), RegObjecto.Texto, "")
                            ObjLinkOT &= If(ObjLinkOT <> "", " / ", "") & If(CenCusto.Tag = "CenCusto", RegCentroCusto.Texto, RegCliente.Texto)
                            .SubItems(2).Text = ObjLinkOT
                            .SubItems(3).Text = EstadoOT.Text
                            .SubItems(4).Text = If(DataProgramado.DateValue <> "", CDate(DataProgramado.DateValue).ToString(Propriedades.DateFormat), "")
                            .SubItems(5).Text = If(DataInicio.DateValue <> "" And EstadoOT.Tag <> "NR", CDate(DataInicio.DateValue).ToString(Propriedades.DateFormat), "")
                            .SubItems(6).Text = If(DataFim.DateValue <> "" And EstadoOT.Tag <> "NR", CDate(DataFim.DateValue).ToString(Propriedades.DateFormat), "")
                            If EstadoOT.Tag = "PR" Then
                                If CorImg = Color.Green Then
                                    .ImageIndex = 0
                                ElseIf CorImg = Color.Yellow Then
                                    .ImageIndex = 1
                                ElseIf CorImg = Color.Orange Then
                                    .ImageIndex = 10
                                ElseIf CorImg = Color.Red Then
                                    .ImageIndex = 2
                                End If
                            ElseIf EstadoOT.Tag = "EM" Then
                                .ImageIndex = If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text) AndAlso CDate(DataLimite.DateValue & " " & HoraLimite.Text) <= Now, 5, 3)
                            ElseIf EstadoOT.Tag = "TM" Then
                                .ImageIndex = 4
                            ElseIf EstadoOT.Tag = "NR" Then
                                .ImageIndex = 8
                            ElseIf EstadoOT.Tag = "HI" Then
                                .ImageIndex = 4
                            End If
                            .Selected = True
                            .Focused = True
                            .EnsureVisible()
                        End With
                        EstadoPedido.RegAlterado = True
                        ActualizarOT()
                    End If
                    If Me.Tag = "AbrirOTProjecto" Then
                        ' In the project list the first column is not rewritten. Columns 1 to 7
                        ' take the code and description, object, state and the four cost totals.
                        With RegProjecto.LV1.Items(Reg)
                            .SubItems(1).Text = CodOrdClb & " - " & DescricaoOT.Text.Trim
                            .SubItems(2).Text = If(CodObjecto.Tag <> "", RegObjecto.Texto, "")
                            .SubItems(3).Text = EstadoOT.Text
                            .SubItems(4).Text = CRMaoObra.Text
                            .SubItems(5).Text = CRMateriais.Text
                            .SubItems(6).Text = CROutros.Text
                            .SubItems(7).Text = CTotalRealizado.Text
                            If EstadoOT.Tag = "PR" Then
                                .ForeColor = SystemColors.WindowText
                                If CorImg = Color.Green Then
                                    .ImageIndex = 0
                                ElseIf CorImg = Color.Yellow Then
                                    .ImageIndex = 1
                                ElseIf CorImg = Color.Orange Then
                                    .ImageIndex = 8
                                ElseIf CorImg = Color.Red Then
                                    .ImageIndex = 2
                                End If
                            ElseIf EstadoOT.Tag = "EM" Then
                                .ForeColor = SystemColors.WindowText
                                .ImageIndex = If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text) AndAlso CDate(DataLimite.DateValue & " " & HoraLimite.Text) <= Now, 5, 3)
                            ElseIf EstadoOT.Tag = "TM" Then
                                .ForeColor = SystemColors.WindowText
                                .ImageIndex = 4
                            ElseIf EstadoOT.Tag = "NR" Then
                                .ForeColor = SystemColors.WindowText
                                .ImageIndex = 6
                            ElseIf EstadoOT.Tag = "HI" Then
                                .ForeColor = Color.Gray
                                .ImageIndex = 7
                            End If
                            .Selected = True
                            .Focused = True
                            .EnsureVisible()
                        End With
                        RegProjecto.RegAlterado = True
                        ActualizarOT()
                    End If
                    ' Follow-up creation runs only after the caller views have been refreshed.
                    ' "Terminar" and "Encerrar" both create the next order and, when
                    ' OTParam.RegFuncionamento is set, an operating record; "RNC" uses
                    ' CriarNovaOTRNC.
                    If Accao = "Terminar" Then
                        CriarNovaOT()
                        If OTParam.RegFuncionamento Then CriarRegFuncionamento()
                    ElseIf Accao = "RNC" Then
                        CriarNovaOTRNC()
                    ElseIf Accao = "Encerrar" Then
                        CriarNovaOT()
                        If OTParam.RegFuncionamento Then CriarRegFuncionamento()
                    End If
                    Return True
                End If
            ElseIf Me.Tag.ToString.StartsWith("IncluirOT") Or Me.Tag = "RepetirOT" Then
                If BDActualizar("Calibra", Param, "CodOrdClb = '" & FixString(CodOT.Tag) & "'") Then
                    ActualizarOTEstadosWEB()
                    GravarOTCodigo()
                    GravarOTResponsaveis()
                    GravarOTPedidos()
                    If RegIndisponibilidade Then GravarOTIndisponibilidades()
                    GravarOTPrep()
                    If LVRMaoObra.Items.Count <> 0 Or LVRMateriais.Items.Count <> 0 Or LVROutros.Items.Count <> 0 Then
                        GravarOTRegistos()
                        If ParamAuto Or EstadoOT.Tag = "TM" Or EstadoOT.Tag = "HI" Then
                            ActualizarParametrosAutomaticos()
                        End If
                    End If
                    GravarOTNotas()
                    If Me.Tag <> "AbrirOTProjecto" And RegProjecto1.CodIntProjecto <> -1 Then ActualizarOTSProjecto(RegProjecto1.CodIntProjecto)
                    ' Every tag reaching this branch starts with "Incluir" or "Repetir", so
                    ' GravarTipoOTFunc runs after every successful insert or repeat.
                    If Me.Tag.ToString.StartsWith("Incluir") Or Me.Tag.ToString.StartsWith("Repetir") Then GravarTipoOTFunc()
                    ' Indicator queuing follows the same rules as in the edit branch: finished or
                    ' closed orders use the year of DataFim, and not-realised RNC orders use the
                    ' year of DataFunNaoRealizar.
                    If EstadoOT.Tag = "TM" Or EstadoOT.Tag = "HI" Then
                        If Accao = "Terminar" Then
                            ActualizarEstadoCalibr()
                            ActualizarFMEA()
                        End If
                        Dim InputInd As New ObsaRen.InputIndicador
                        InputInd.Ano = CDate(DataFim.DateValue).Year
                        InputInd.CodObjeto = CodObjecto.Tag
                        InputInd.CodSistema = CodSistema.Tag
                        If CenCusto.Tag = "CenCusto" Then
                            InputInd.FlgTipEntidade = "I"
                            InputInd.CodEntidade = RegCentroCusto.CodCenCusto
                        ElseIf CenCusto.Tag = "Cliente" Then
                            InputInd.FlgTipEntidade = "E"
                            InputInd.CodEntidade = RegCliente.CodCliente
                        Else
                            InputInd.FlgTipEntidade = "I"
                            InputInd.CodEntidade = ""
                        End If
                        Principal.FAguardarIndicadores.InputIndOTS.Add(InputInd)
                        If Not Principal.FAguardarIndicadores.BWIndOT.IsBusy Then
                            Principal.FAguardarIndicadores.BWIndOT.RunWorkerAsync()
                        End If
                    End If
                    If EstadoOT.Tag = "NR" And Accao = RNC.Tag And DataFunNaoRealizar <> Nothing Then
                        Dim InputInd As New ObsaRen.InputIndicador
                        InputInd.Ano = DataFunNaoRealizar.Year
                        InputInd.CodObjeto = CodObjecto.Tag
                        InputInd.CodSistema = CodSistema.Tag
                        If CenCusto.Tag = "CenCusto" Then
                            InputInd.FlgTipEntidade = "I"
                            InputInd.CodEntidade = RegCentroCusto.CodCenCusto
                        ElseIf CenCusto.Tag = "Cliente" Then
                            InputInd.FlgTipEntidade = "E"
                            InputInd.CodEntidade = RegCliente.CodCliente
                        Else
                            InputInd.FlgTipEntidade = "I"
                            InputInd.CodEntidade = ""
                        End If
                        Principal.FAguardarIndicadores.InputIndOTS.Add(InputInd)
                        If Not Principal.FAguardarIndicadores.BWIndOT.IsBusy Then
                            Principal.FAguardarIndicadores.BWIndOT.RunWorkerAsync()
                        End If
                    End If
                    If RegProjecto1.CodIntProjecto <> -1 And RegProjecto1.TipoProjecto = Parametros.TipoProj.CriarOT Then ActualizarEstadoProjecto(RegProjecto1.CodIntProjecto)
                    ActualizarRegUtilizador(CodOrdClb)
                    If FichaOT.CodOT <> CodOrdClb Then
                        RecodificarOT(CodOrdClb)
                    End If
                    If CodObjecto.Tag IsNot Nothing AndAlso CodObjecto.Tag <> "" Then
                        ActualizarEstadoManutObjecto(CodObjecto.Tag)
                    End If
                    ' A plain insert or repeat adds a new row to whichever main list the current
                    ' module shows. The Parque module uses the OT form's ListView, and the
                    ' Trabalhos module uses Principal's object list.
                    If Me.Tag = "IncluirOT" Or Me.Tag = "RepetirOT" Then
                        If Principal.Modulo = "Parque" Then
                            ' The row's Tag holds the state code and its text is the object code.
                            ' The following columns are the order code, description, entity,
                            ' interventor, state and dates.
                            Dim ItemOT As New ListViewItem With {.Tag = EstadoOT.Tag}
                            With ItemOT
                                .Text = If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, "")
                                .SubItems.Add(CodOrdClb)
                                .SubItems.Add(DescricaoOT.Text)
                                .SubItems.Add(If(CenCusto.Tag = "CenCusto", RegCentroCusto.Texto, RegCliente.Texto))
                                ObjLinkOT = ""
                                ' The interventor column is the specialty or supplier text,
                                ' followed by " / " and the responsible person when a responsible
                                ' is chosen from the list.
                                If Not String.IsNullOrEmpty(CodEspecialidade.Tag) Then ObjLinkOT = If(Interno.Checked, RegEspecialidade.Texto, RegFornecedor.Texto)
                                If CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList Then ObjLinkOT &= If(ObjLinkOT <> "", " / ", "") & ListaResp(CBResponsavel.SelectedIndex - 1).TxtFuncionario
                                .SubItems.Add(ObjLinkOT)
                                .SubItems.Add(EstadoOT.Text)
                                .SubItems.Add(If(DataProgramado.DateValue <> "", CDate(DataProgramado.DateValue).ToString(Propriedades.DateFormat), ""))
                                .SubItems.Add(If(DataInicio.DateValue <> "" And EstadoOT.Tag <> "NR", CDate(DataInicio.DateValue).ToString(Propriedades.DateFormat), ""))
                                .SubItems.Add(If(DataFim.DateValue <> "" And EstadoOT.Tag <> "NR", CDate(DataFim.DateValue).ToString(Propriedades.DateFormat), ""))
                                If EstadoOT.Tag = "PR" Then
                                    .ForeColor = SystemColors.WindowText
                                    If CorImg = Color.Green Then
                                        .ImageIndex = 0
                                    ElseIf CorImg = Color.Yellow Then
                                        .ImageIndex = 1
                                    ElseIf CorImg = Color.Orange Then
                                        .ImageIndex = 8
                                    ElseIf CorImg = Color.Red Then
                                        .ImageIndex = 2
                                    End If
                                ElseIf EstadoOT.Tag = "EM" Then
                                    .ForeColor = SystemColors.WindowText
                                    .ImageIndex = If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text) AndAlso CDate(DataLimite.DateValue & " " & HoraLimite.Text) <= Now, 5, 3)
                                ElseIf EstadoOT.Tag = "TM" Then
                                    .ForeColor = SystemColors.WindowText
                                    .ImageIndex = 4
                                ElseIf EstadoOT.Tag = "NR" Then
                                    .ForeColor = SystemColors.WindowText
                                    .ImageIndex = 6
                                ElseIf EstadoOT.Tag = "HI" Then
                                    .ForeColor = Color.Gray
                                    .ImageIndex = 7
                                End If
                            End With
                            OT.ListView.SelectedItems.Clear()
                            ' Items.Add returns the inserted item, which is then selected, focused
                            ' and scrolled into view after clearing the previous selection.
                            ItemOT = OT.ListView.Items.Add(ItemOT)
                            If ItemOT IsNot Nothing Then
                                ItemOT.Selected = True
                                ItemOT.Focused = True
                                ItemOT.EnsureVisible()
                            End If
                            OT.CondImprimir &= If(OT.CondImprimir = "", "AND ", "OR ") & "{Calibra.CodOrdClb} = '" & FixString(CodOrdClb) & "' "
                            ' The filter description lists one order per line, each prefixed with
                            ' the text loaded for resource "F1767".
                            OT.FiltroOT &= If(OT.FiltroOT = "", "", Environment.NewLine) & LoadString("F1767") & " " & CodOrdClb
                        End If
                        If Principal.Modulo = "Trabalhos" Then
                            ' Both CodObjeto and Entidade start from the object's text. Entidade
                            ' then has the cost-centre or client text appended after " / ". For
                            ' example, object "A" and cost centre "B" give CodCentroCusto "B" and
                            ' Entidade "A / B".
                            Dim LVOT As New PrincipalOTObjListView With {.Codigo = CodOrdClb, .Descricao = DescricaoOT.Text, .CodObjeto = If(Not String.IsNullOrEmpty(CodObjecto.Tag), RegObjecto.Texto, ""), .Entidade = If(Not String.IsNullOrEmpty(CodObjecto.Tag), RegObjecto.Texto, "")}
                            If CenCusto.Tag = "CenCusto" Then
                                LVOT.CodCentroCusto = If(ObjLinkOT <> "", ObjLinkOT & " / " & RegCentroCusto.Texto, RegCentroCusto.Texto)
                                LVOT.Entidade &= If(LVOT.Entidade <> "", " / ", "") & LVOT.CodCentroCusto
                            Else
                                LVOT.CodCliente = If(ObjLinkOT <> "", ObjLinkOT & " / " & RegCliente.Texto, RegCliente.Texto)
                                LVOT.Entidade &= If(LVOT.Entidade <> "", " / ", "") & LVOT.CodCliente
                            End If
                            LVOT.CodEspecialidade = If(Interno.Checked, RegEspecialidade.Texto, "")
                            LVOT.CodFornecedor = If(Externo.Checked, RegFornecedor.Texto, "")
                            LVOT.Interventor = If(Interno.Checked, LVOT.CodEspecialidade, LVOT.CodFornecedor)
                            ' The responsible person uses the same one-off index into ListaResp as
                            ' the responsible column above.
                            LVOT.CodResponsavel = If(CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList, ListaResp(CBResponsavel.SelectedIndex - 1).TxtFuncionario, "")
                            If CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList Then LVOT.Interventor &= If(LVOT.Interventor <> "", " / ", "") & LVOT.CodResponsavel
                            LVOT.CodTipMan = RegTipoTrabalho.CodTipoManutencao
                            LVOT.CodTipTrb = RegTipoTrabalho.CodTipoTrabalho
                            LVOT.Estado = EstadoOT.Tag
                            LVOT.EstadoOT = EstadoOT.Text
                            LVOT.DataProgramado = If(Not String.IsNullOrEmpty(DataProgramado.DateValue), CDate(DataProgramado.DateValue), Date.MinValue)
                            ' A programmed registo of 0 or non-numeric text becomes an empty
                            ' Double?. Start and end dates become empty Date? values for "NR"
                            ' orders or blank fields.
                            LVOT.RegProgramado = If(IsNumeric(RegProgramado.Text) AndAlso CDbl(RegProgramado.Text) <> 0, CDbl(RegProgramado.Text), New Double?)
                            LVOT.DataInicio = If(Not String.IsNullOrEmpty(DataInicio.DateValue) AndAlso EstadoOT.Tag <> "NR", CDate(DataInicio.DateValue), New Date?)
                            LVOT.DataFim = If(Not String.IsNullOrEmpty(DataFim.DateValue) AndAlso EstadoOT.Tag <> "NR", CDate(DataFim.DateValue), New Date?)
                            ' Besides choosing the image and colour, each state increments its own
                            ' counter in Principal.NroOTS. This happens only in this module path,
                            ' not in the calendar insert path.
                            If EstadoOT.Tag = "PR" Then
                                LVOT.Cor = SystemColors.WindowText
                                If CorImg = Color.Green Then
                                    LVOT.Imagem = 12
                                ElseIf CorImg = Color.Yellow Then
                                    LVOT.Imagem = 13
                                ElseIf CorImg = Color.Orange Then
                                    LVOT.Imagem = 46
                                ElseIf CorImg = Color.Red Then
                                    LVOT.Imagem = 14
                                End If
                                Principal.NroOTS.Programados += 1
                            ElseIf EstadoOT.Tag = "EM" Then
                                LVOT.Cor = SystemColors.WindowText
                                LVOT.Imagem = If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text) AndAlso CDate(DataLimite.DateValue & " " & HoraLimite.Text) <= Now, 28, 15)
                                Principal.NroOTS.Curso += 1
                            ElseIf EstadoOT.Tag = "TM" Then
                                LVOT.Cor = SystemColors.WindowText
                                LVOT.Imagem = 16
                                Principal.NroOTS.Terminados += 1
                            ElseIf EstadoOT.Tag = "NR" Then
                                LVOT.Cor = SystemColors.WindowText
                                LVOT.Imagem = 11
                                Principal.NroOTS.NaoRealizado += 1
                            ElseIf EstadoOT.Tag = "HI" Then
                                LVOT.Cor = Color.Gray
                                LVOT.Imagem = 38
                                Principal.NroOTS.Encerrados += 1
                            End If
                            ' The new model object is added both to the backing list
                            ' Principal.LVOTS and to the ObjectListView, then selected and
                            ' scrolled into view.
                            Principal.LVOTS.Add(LVOT)
                            Principal.ListViewObj.AddObject(LVOT)
                            Principal.ListViewObj.SelectedObject = LVOT
                            Principal.ListViewObj.EnsureModelVisible(LVOT)
                            ' The open, print and filter conditions are extended so the new order
                            ' is included. FOTParam and FOTValor are appended together so they
                            ' stay aligned index for index.
                            Principal.CondAbrirOT &= If(Principal.CondAbrirOT = "", "AND ", "OR ") & "Calibra.CodOrdClb = '" & CodOrdClb & "' "
                            Principal.CondiçãoImpOT &= If(Principal.CondiçãoImpOT = "", "AND ", "OR ") & "{Calibra.CodOrdClb} = '" & FixString(CodOrdClb) & "' "
                            Principal.FOTParam.Add("F1767")
                            Principal.FOTValor.Add(CodOrdClb)
                            Principal.FOT &= If(Principal.FOT = "", "", Environment.NewLine) & LoadString("F1767") & " " & CodOrdClb
                            PlanGrafico.CondAbrirOT &= "OR Calibra.CodOrdClb = '" & CodOrdClb & "' "
                        End If
                    End If
                    ' A calendar insert builds the same list model as the Trabalhos path and also
                    ' creates a new calendar item. The NroOTS counters are not changed here.
                    If Me.Tag = "IncluirOTCalendário" Then
                        Dim LVOT As New PrincipalOTObjListView With {.Codigo = CodOrdClb, .Descricao = DescricaoOT.Text, .CodObjeto = If(Not String.IsNullOrEmpty(CodObjecto.Tag), RegObjecto.Texto, ""), .Entidade = If(Not String.IsNullOrEmpty(CodObjecto.Tag), RegObjecto.Texto, "")}
                        If CenCusto.Tag = "CenCusto" Then
                            LVOT.CodCentroCusto = If(ObjLinkOT <> "", ObjLinkOT & " / " & RegCentroCusto.Texto, RegCentroCusto.Texto)
                            LVOT.Entidade &= If(LVOT.Entidade <> "", " / ", "") & LVOT.CodCentroCusto
                        Else
                            LVOT.CodCliente = If(ObjLinkOT <> "", ObjLinkOT & " / " & RegCliente.Texto, RegCliente.Texto)
                            LVOT.Entidade &= If(LVOT.Entidade <> "", " / ", "") & LVOT.CodCliente
                        End If
                        LVOT.CodEspecialidade = If(Interno.Checked, RegEspecialidade.Texto, "")
                        LVOT.CodFornecedor = If(Externo.Checked, RegFornecedor.Texto, "")
                        LVOT.Interventor = If(Interno.Checked, LVOT.CodEspecialidade, LVOT.CodFornecedor)
                        LVOT.CodResponsavel = If(CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList, ListaResp(CBResponsavel.SelectedIndex - 1).TxtFuncionario, "")
                        If CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList Then LVOT.Interventor &= If(LVOT.Interventor <> "", " / ", "") & LVOT.CodResponsavel
                        LVOT.Estado = EstadoOT.Tag
                        LVOT.EstadoOT = EstadoOT.Text
                        LVOT.DataProgramado = If(Not String.IsNullOrEmpty(DataProgramado.DateValue), CDate(DataProgramado.DateValue), Date.MinValue)
                        LVOT.RegProgramado = If(IsNumeric(RegProgramado.Text) AndAlso CDbl(RegProgramado.Text) <> 0, CDbl(RegProgramado.Text), New Double?)
                        LVOT.DataInicio = If(Not String.IsNullOrEmpty(DataInicio.DateValue) AndAlso EstadoOT.Tag <> "NR", CDate(DataInicio.DateValue), New Date?)
                        LVOT.DataFim = If(Not String.IsNullOrEmpty(DataFim.DateValue) AndAlso EstadoOT.Tag <> "NR", CDate(DataFim.DateValue), New Date?)
                        If EstadoOT.Tag = "PR" Then
                            LVOT.Cor = SystemColors.WindowText
                            If CorImg = Color.Green Then
                                LVOT.Imagem = 12
                            ElseIf CorImg = Color.Yellow Then
                                LVOT.Imagem = 13
                            ElseIf CorImg = Color.Orange Then
                                LVOT.Imagem = 46
                            ElseIf CorImg = Color.Red Then
                                LVOT.Imagem = 14
                            End If
                        ElseIf EstadoOT.Tag = "EM" Then
                            LVOT.Cor = SystemColors.WindowText
                            LVOT.Imagem = If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text) AndAlso CDate(DataLimite.DateValue & " " & HoraLimite.Text) <= Now, 28, 15)
                        ElseIf EstadoOT.Tag = "TM" Then
                            LVOT.Cor = SystemColors.WindowText
                            LVOT.Imagem = 16
                        ElseIf EstadoOT.Tag = "NR" Then
                            LVOT.Cor = SystemColors.WindowText
                            LVOT.Imagem = 11
                        ElseIf EstadoOT.Tag = "HI" Then
                            LVOT.Cor = Color.Gray
                            LVOT.Imagem = 38
                        End If
                        Principal.LVOTS.Add(LVOT)
                        Principal.ListViewObj.AddObject(LVOT)
                        Principal.ListViewObj.SelectedObject = LVOT
                        Principal.ListViewObj.EnsureModelVisible(LVOT)
                        ' The new calendar item carries the order code in its Tag and is queued in
                        ' PlanGrafico.NewItens rather than replacing the selected item.
                        Dim CalItem As New WindowsControl.CalendarItem(PlanGrafico.Calendario) With {.Tag = CodOrdClb}
                        With CalItem
                            .Text = CodOrdClb & " - " & DescricaoOT.Text.Trim
                            ObjLinkOT = If(Not String.IsNullOrEmpty(CodObjecto.Tag), RegObjecto.Texto, "")
                            ObjLinkOT &= If(ObjLinkOT <> "", " / ", "") & If(CenCusto.Tag = "CenCusto", RegCentroCusto.Texto, RegCliente.Texto)
                            .Text &= Environment.NewLine & ObjLinkOT
                            Select Case EstadoOT.Tag
                                Case "PR"
                                    .StartDate = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text)
                                    .EndDate = CDate(DataProgFim.DateValue & " " & HoraProgFim.Text)
                                    If .StartDate = .EndDate Then .EndDate = .EndDate.AddHours(PlanGrafico.Calendario.TimeScale / 60)
                                    If CorImg = Color.Green Then
                                        .ApplyColor(Color.LightGreen)
                                    ElseIf CorImg = Color.Yellow Then
                                        .ApplyColor(Color.Yellow)
                                    ElseIf CorImg = Color.Orange Then
                                        .ApplyColor(Color.Orange)
                                    ElseIf CorImg = Color.Red Then
                                        .ApplyColor(Color.Red)
                                    End If
                                Case "EM"
                                    .StartDate = CDate(DataInicio.DateValue & " " & HoraInicio.Text)
                                    ' As in the edit path, an in-progress item extends to the day
                                    ' after the last visible day.
                                    .EndDate = PlanGrafico.Calendario.Days(PlanGrafico.Calendario.Days.Length - 1).DateValue.AddDays(1)
                                    If OTParam.EstadoExecutar Or OTParam.EstadoAprovar Then
                                        If EstadoWEB = "R" Then
                                            .ApplyColor(Color.Yellow)
                                        ElseIf EstadoWEB = "A" Then
                                            .ApplyColor(Color.LightGreen)
                                        Else
                                            .ApplyColor(If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text) AndAlso CDate(DataLimite.DateValue & " " & HoraLimite.Text) <= Now, Color.OrangeRed, Color.Blue))
                                        End If
                                    Else
                                        .ApplyColor(If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text) AndAlso CDate(DataLimite.DateValue & " " & HoraLimite.Text) <= Now, Color.OrangeRed, Color.Blue))
                                    End If
                                    .Locked = True
                                Case "TM"
                                    .StartDate = CDate(DataInicio.DateValue & " " & HoraInicio.Text)
                                    .EndDate = CDate(DataFim.DateValue & " " & HoraFim.Text)
                                    If .StartDate = .EndDate Then .EndDate = .EndDate.AddHours(PlanGrafico.Calendario.TimeScale / 60)
                                    .Locked = True
                                Case "NR"
                                    .StartDate = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text)
                                    .EndDate = CDate(DataProgFim.DateValue & " " & HoraProgFim.Text)
                                    If .StartDate = .EndDate Then .EndDate = .EndDate.AddHours(PlanGrafico.Calendario.TimeScale / 60)
                                    .ApplyColor(Color.DimGray)
                                    .Locked = True
                                Case "HI"
                                    .StartDate = CDate(DataInicio.DateValue & " " & HoraInicio.Text)
                                    .EndDate = CDate(DataFim.DateValue & " " & HoraFim.Text)
                                    If .StartDate = .EndDate Then .EndDate = .EndDate.AddHours(PlanGrafico.Calendario.TimeScale / 60)
                                    .Locked = True
                            End Select
                            PlanGrafico.NewItens.Add(CalItem)
                        End With
                        ' The new code is appended to the calendar's open condition and to
                        ' Principal's open, print and filter state, the same way as in the
                        ' Trabalhos path.
                        PlanGrafico.CondAbrirOT &= "OR Calibra.CodOrdClb = '" & CodOrdClb & "' "
                        Principal.CondAbrirOT &= If(Principal.CondAbrirOT = "", "AND ", "OR ") & "Calibra.CodOrdClb = '" & CodOrdClb & "' "
                        Principal.CondiçãoImpOT &= If(Principal.CondiçãoImpOT = "", "AND ", "OR ") & "{Calibra.CodOrdClb} = '" & FixString(CodOrdClb) & "' "
                        Principal.FOTParam.Add("F1767")
                        Principal.FOTValor.Add(CodOrdClb)
                        Principal.FOT &= If(Principal.FOT = "", "", Environment.NewLine) & LoadString("F1767") & " " & CodOrdClb
                    End If
                    If Me.Tag = "IncluirOTContrato" Then
                        ' The contract row's Tag holds the order code. The code is also appended
                        ' to RegContrato.OTS and the contract form is flagged as changed.
                        Dim LVItem As New ListViewItem With {.Tag = CodOrdClb, .Text = CodOrdClb & " - " & DescricaoOT.Text.Trim}
                        With LVItem
                            .SubItems.Add(RegObjecto.Texto)
                            .SubItems.Add(If(CenCusto.Tag = "CenCusto", RegCentroCusto.Texto, RegCliente.Texto))
                            .SubItems.Add(EstadoOT.Text)
                            .SubItems.Add(CRMateriais.Text)
                            .SubItems.Add(CTotalRealizado.Text)
                            If EstadoOT.Tag = "PR" Then
                                .ForeColor = SystemColors.WindowText
                                If CorImg = Color.Green Then
                                    .ImageIndex = 5
                                ElseIf CorImg = Color.Yellow Then
                                    .ImageIndex = 6
                                ElseIf CorImg = Color.Orange Then
                                    .ImageIndex = 13
                                ElseIf CorImg = Color.Red Then
                                    .ImageIndex = 7
                                End If
                            ElseIf EstadoOT.Tag = "EM" Then
                                .ForeColor = SystemColors.WindowText
                                .ImageIndex = If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text) AndAlso CDate(DataLimite.DateValue & " " & HoraLimite.Text) <= Now, 10, 8)
                            ElseIf EstadoOT.Tag = "TM" Then
                                .ForeColor = SystemColors.WindowText
                                .ImageIndex = 9
                            ElseIf EstadoOT.Tag = "NR" Then
                                .ForeColor = SystemColors.WindowText
                                .ImageIndex = 11
                            ElseIf EstadoOT.Tag = "HI" Then
                                .ForeColor = Color.Gray
                                .ImageIndex = 12
                            End If
                        End With
                        LVItem = Mww5G.RegContrato.LV1.Items.Add(LVItem)
                        If LVItem IsNot Nothing Then
                            LVItem.Selected = True
                            LVItem.Focused = True
                            LVItem.EnsureVisible()
                        End If
                        Mww5G.RegContrato.OTS.Add(CodOrdClb)
                        Mww5G.RegContrato.RegAlteradoOT = True
                    End If
                    If Me.Tag = "IncluirOTPedido" Then
                        ' The request row's Tag holds the state code. The new code is appended to
                        ' EstadoPedido.ListaOT and the request form is flagged as changed.
                        Dim LVItem As New ListViewItem With {.Tag = EstadoOT.Tag, .Text = CodOrdClb}
                        With LVItem
                            .SubItems.Add(DescricaoOT.Text)
                            ObjLinkOT = If(Not String.IsNullOrEmpty(CodObjecto.Tag), RegObjecto.Texto, "")
                            ObjLinkOT &= If(ObjLinkOT <> "", " / ", "") & If(CenCusto.Tag = "CenCusto", RegCentroCusto.Texto, RegCliente.Texto)
                            .SubItems.Add(ObjLinkOT)
                            .SubItems.Add(EstadoOT.Text)
                            .SubItems.Add(If(DataProgramado.DateValue <> "", CDate(DataProgramado.DateValue).ToString(Propriedades.DateFormat), ""))
                            .SubItems.Add(If(DataInicio.DateValue <> "" And EstadoOT.Tag <> "NR", CDate(DataInicio.DateValue).ToString(Propriedades.DateFormat), ""))
                            .SubItems.Add(If(DataFim.DateValue <> "" And EstadoOT.Tag <> "NR", CDate(DataFim.DateValue).ToString(Propriedades.DateFormat), ""))
                            If EstadoOT.Tag = "PR" Then
                                If CorImg = Color.Green Then
                                    .ImageIndex = 0
                                ElseIf CorImg = Color.Yellow Then
                                    .ImageIndex = 1
                                ElseIf CorImg = Color.Orange Then
                                    .ImageIndex = 10
                                ElseIf CorImg = Color.Red Then
                                    .ImageIndex = 2
                                End If
                            ElseIf EstadoOT.Tag = "EM" Then
                                .ImageIndex = If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text) AndAlso CDate(DataLimite.DateValue & " " & HoraLimite.Text) <= Now, 5, 3)
                            ElseIf EstadoOT.Tag = "TM" Then
                                .ImageIndex = 4
                            ElseIf EstadoOT.Tag = "NR" Then
                                .ImageIndex = 8
                            ElseIf EstadoOT.Tag = "HI" Then
                                .ImageIndex = 4
                            End If
                        End With
                        LVItem = EstadoPedido.LVOT1.Items.Add(LVItem)
                        If LVItem IsNot Nothing Then
                            LVItem.Selected = True
                            LVItem.Focused = True
                            LVItem.EnsureVisible()
                        End If
                        EstadoPedido.ListaOT.Add(CodOrdClb)
                        EstadoPedido.RegAlterado = True
                    End If
                    ' After an insert, follow-up orders are created by the same rules as after an
                    ' edit.
                    If Accao = "Terminar" Then
                        CriarNovaOT()
                        If OTParam.RegFuncionamento Then CriarRegFuncionamento()
                    ElseIf Accao = "RNC" Then
                        CriarNovaOTRNC()
                    ElseIf Accao = "Encerrar" Then
                        CriarNovaOT()
                        If OTParam.RegFuncionamento Then CriarRegFuncionamento()
                    End If
                    Return True
                End If
            End If
        End If
        ' Reached when validation fails, when BDActualizar fails in either branch, or when Me.Tag
        ' matches neither branch.
        Return False
    End Function

End Class
