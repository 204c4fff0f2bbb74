' Saves a work order held in this form back to the Calibra table and to tables that share its
' order code. GravarOTEmitir saves the scheduling fields, and GravarOTEncerrar saves those plus
' the closing fields. Both first validate, then snapshot LogOTOrigem into LogOTDestino, then build
' one parameter array and mirror each value into the snapshot for auditing. Only after a
' successful update do they refresh the screen that opened the form, chosen by the form's Tag.
' That screen is the main list, the planning chart or a request's list. GravarOTCodigo moves
' dependent rows from the old code in CodOT.Tag to the new code.
Imports ObsaRen.Functions
Imports WindowsControl
Imports ObsaRen

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    Public Sub GravarOTCodigo()

        ' Only CodOrdClb is rewritten, so each table keeps its other columns.
        Dim Param(0) As Functions.Param

        Param(0).Campo = "CodOrdClb"
        Param(0).Tipo = DbType.String
        ' CodOT.Tag must still hold the old code here, because the WHERE clauses below match on it
        ' while the new value comes from CodigoOT().
        Param(0).Valor = CodigoOT()

        ' The five updates run one after another with no result check, so a failure in one table
        ' does not stop the rest. Calibra itself is not touched here.
        Funções.BDActualizar("PTs", Param, "CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'")
        Funções.BDActualizar("AuxRepro", Param, "CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'")
        Funções.BDActualizar("PrevisaoPlan", Param, "CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'")
        Funções.BDActualizar("FerrOT", Param, "CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'")
        Funções.BDActualizar("LinksOts", Param, "CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'")

    End Sub

    Public Function GravarOTEmitir() As Boolean
        ' Validation and the date check both run before anything is written or copied, so a
        ' rejected save leaves the database and the audit snapshots unchanged.
        If ValidarDados(True) = False Then
            Return False
        End If
        If Not VerificarDatasExecucao(CType(EstadoOT.Tag, String)) Then Return False

        Dim Param(6) As Functions.Param
        ' The copy must come before the fields below are assigned, so that LogOTDestino starts as
        ' the original and differs from it only where this save changes something.
        LogAudit.CopiarOT(LogOTOrigem, LogOTDestino)

        Param(0).Campo = "StaOrdClb"
        Param(0).Tipo = DbType.String
        Param(0).Valor = EstadoOT.Tag
        LogOTDestino.StaOrdClb = CType(EstadoOT.Tag, String)

        Param(1).Campo = "DatProClb"
        Param(1).Tipo = DbType.DateTime
        Param(1).Valor = DataProgramado.DateValue & " " & HoraProgramado.Text
        LogOTDestino.DatProClb = DataProgramado.DateValue & " " & HoraProgramado.Text

        Param(2).Campo = "RegProClb"
        Param(2).Tipo = DbType.Double
        ' A blank field is saved as 0 rather than as an empty string, which would not fit the
        ' Double column.
        Param(2).Valor = If(RegProgramado.Text <> "", RegProgramado.Text, 0)
        LogOTDestino.RegProClb = If(RegProgramado.Text <> "", RegProgramado.Text, 0)

        Param(3).Campo = "DatPrfClb"
        Param(3).Tipo = DbType.DateTime
        Param(3).Valor = DataProgFim.DateValue & " " & HoraProgFim.Text
        LogOTDestino.DatPrfClb = DataProgFim.DateValue & " " & HoraProgFim.Text

        Param(4).Campo = "DatIniClb"
        Param(4).Tipo = DbType.DateTime
        ' With no start date, the database gets an empty string, while the log gets Date.MinValue
        ' as its "no date" marker.
        Param(4).Valor = If(DataInicio.DateValue <> "", DataInicio.DateValue & " " & HoraInicio.Text, "")
        LogOTDestino.DatIniClb = If(DataInicio.DateValue <> "", DataInicio.DateValue & " " & HoraInicio.Text, Date.MinValue)

        Param(5).Campo = "FlgDatIni"
        Param(5).Tipo = DbType.Boolean
        Param(5).Valor = FichaOT.DataAlteradaInicio
        LogOTDestino.FlgDatIni = FichaOT.DataAlteradaInicio

        Param(6).Campo = "DatLimExe"
        Param(6).Tipo = DbType.DateTime
        Param(6).Valor = DataLimite.DateValue & " " & HoraLimite.Text
        ' The log holds Nothing unless date and time together parse, for example "10/05 " with an
        ' empty hour still parses, but a blank date does not.
        LogOTDestino.DatLimExe = If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text), CDate(DataLimite.DateValue & " " & HoraLimite.Text), Nothing)

        ' The row is matched by the code in CodOT.Tag. Every follow-up below runs only if this
        ' update reports success, otherwise the function returns False.
        If Funções.BDActualizar("Calibra", Param, "CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'", Principal.Utilizador) Then
            ActualizarRegUtilizador(CType(CodOT.Tag, String))

            ' Differences are written only when change logging is switched on.
            If RegAlteracoes.RegAlteracoes = True Then
                LogAudit.CompararOTS(LogOTOrigem, LogOTDestino)
            End If

            If Tag = "AbrirOT" Then
                If Principal.Modulo = "Parque" Then
                    ' Each saved order adds one clause to the print condition. The first clause
                    ' starts with "AND " and later ones with "OR ". For example, saving A then B
                    ' gives "AND {Calibra.CodOrdClb} = 'A' OR {Calibra.CodOrdClb} = 'B' ".
                    OT.CondImprimir = OT.CondImprimir & If(OT.CondImprimir = "", "AND ", "OR ") & "{Calibra.CodOrdClb} = '" & Funções.FixString(CodOT.Tag) & "' "

                ElseIf Principal.Modulo = "Trabalhos" Then
                    ActualizarOTEstados()
                    Principal.CondiçãoImpOT = Principal.CondiçãoImpOT & If(Principal.CondiçãoImpOT = "", "AND ", "OR ") & "{Calibra.CodOrdClb} = '" & Funções.FixString(CodOT.Tag) & "' "
                End If
            End If
            If Tag = "AbrirOTCalendário" Then

                ' The main list's states are refreshed only when the order appears in
                ' Principal.LVOTS.
                If Principal.LVOTS.FirstOrDefault(Function(X As PrincipalOTObjListView) X.Codigo = CodOT.Tag) IsNot Nothing Then ActualizarOTEstados()

                If PlanGrafico.SelectedItem IsNot Nothing Then
                    With PlanGrafico.SelectedItem
                        .StartDate = DataInicio.DateValue & " " & HoraInicio.Text

                        ' The bar is stretched to the day after the calendar's last visible day,
                        ' so an order that is issued but not closed stays open-ended on the chart.
                        .EndDate = PlanGrafico.Calendario.Days(PlanGrafico.Calendario.Days.Length - 1).DateValue.AddDays(1)

                        ' If the deadline has passed, the bar turns orange-red. An unparseable
                        ' deadline counts as not overdue and gives blue.
                        If IsDate(DataLimite.DateValue & " " & HoraLimite.Text) AndAlso CType(DataLimite.DateValue & " " & HoraLimite.Text, Date) <= Now Then
                            .ApplyColor(Color.OrangeRed)
                        Else
                            .ApplyColor(Color.Blue)
                        End If

                        ' The bar is locked so the chart cannot drag it away from the dates just
                        ' saved.
                        .Locked = True
                    End With
                End If
                Principal.CondiçãoImpOT = Principal.CondiçãoImpOT & If(Principal.CondiçãoImpOT = "", "AND ", "OR ") & "{Calibra.CodOrdClb} = '" & Funções.FixString(CodOT.Tag) & "' "

            End If
            If Tag = "AbrirOTPedido" Then
                ' Reg is the row index in the request's list that this order came from. It must
                ' still point at the same row.
                With EstadoPedido.LVOT1.Items(Reg)
                    .Tag = EstadoOT.Tag
                    .SubItems(3).Text = EstadoOT.Text

                    .SubItems(4).Text = If(DataProgramado.DateValue <> "", CType(DataProgramado.DateValue, Date).ToString(Propriedades.DateFormat), "")
                    ' The start column stays blank for status "NR" even when a start date is
                    ' filled in. Because And does not short-circuit, both sides are evaluated.
                    .SubItems(5).Text = If(DataInicio.DateValue <> "" And EstadoOT.Tag <> "NR", CType(DataInicio.DateValue, Date).ToString(Propriedades.DateFormat), "")

                    ' Image 5 marks a passed deadline and image 3 marks one still pending.
                    .ImageIndex = If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text) AndAlso CType(DataLimite.DateValue & " " & HoraLimite.Text, Date) <= Now, 5, 3)

                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    ' Flags the request screen so it knows a row changed.
                    EstadoPedido.RegAlterado = True
                End With
            End If
            ' Runs after every caller-specific refresh, whichever Tag applies.
            ActualizarOT()

            Return True
        End If
        Return False
    End Function

    Public Function GravarOTEncerrar() As Boolean
        If ValidarDados(True) = False Then
            Return False
        End If
        If Not VerificarDatasExecucao(CType(EstadoOT.Tag, String)) Then Return False

        ' CalcularTempos runs before the parameters are built, because the TDE, PDI, TDM and TDR
        ' tags are read below.
        CalcularTempos()
        LogAudit.CopiarOT(LogOTOrigem, LogOTDestino)

        ' The 18 parameters are the seven issue fields plus end date, readings, times, time flags
        ' and observations.
        Dim Param(17) As Functions.Param

        Param(0).Campo = "StaOrdClb"
        Param(0).Tipo = DbType.String
        Param(0).Valor = EstadoOT.Tag
        LogOTDestino.StaOrdClb = CType(EstadoOT.Tag, String)

        Param(1).Campo = "DatProClb"
        Param(1).Tipo = DbType.DateTime
        Param(1).Valor = DataProgramado.DateValue & " " & HoraProgramado.Text
        LogOTDestino.DatProClb = DataProgramado.DateValue & " " & HoraProgramado.Text

        Param(2).Campo = "RegProClb"
        Param(2).Tipo = DbType.Double
        Param(2).Valor = If(RegProgramado.Text <> "", RegProgramado.Text, 0)
        LogOTDestino.RegProClb = If(RegProgramado.Text <> "", RegProgramado.Text, 0)

        Param(3).Campo = "DatPrfClb"
        Param(3).Tipo = DbType.DateTime
        Param(3).Valor = DataProgFim.DateValue & " " & HoraProgFim.Text
        LogOTDestino.DatPrfClb = DataProgFim.DateValue & " " & HoraProgFim.Text

        Param(4).Campo = "DatIniClb"
        Param(4).Tipo = DbType.DateTime
        Param(4).Valor = If(DataInicio.DateValue <> "", DataInicio.DateValue & " " & HoraInicio.Text, "")
        LogOTDestino.DatIniClb = If(DataInicio.DateValue <> "", DataInicio.DateValue & " " & HoraInicio.Text, Date.MinValue)

        Param(5).Campo = "FlgDatIni"
        Param(5).Tipo = DbType.Boolean
        Param(5).Valor = FichaOT.DataAlteradaInicio
        LogOTDestino.FlgDatIni = FichaOT.DataAlteradaInicio

        Param(6).Campo = "DatLimExe"
        Param(6).Tipo = DbType.DateTime
        Param(6).Valor = DataLimite.DateValue & " " & HoraLimite.Text
        LogOTDestino.DatLimExe = If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text), CDate(DataLimite.DateValue & " " & HoraLimite.Text), Nothing)


        Param(7).Campo = "DatFimClb"
        Param(7).Tipo = DbType.DateTime
        Param(7).Valor = If(DataFim.DateValue <> "", DataFim.DateValue & " " & HoraFim.Text, "")
        LogOTDestino.DatFimClb = If(DataFim.DateValue <> "", DataFim.DateValue & " " & HoraFim.Text, Date.MinValue)

        Param(8).Campo = "FlgDatFim"
        Param(8).Tipo = DbType.Boolean
        Param(8).Valor = FichaOT.DataAlteradaFim
        LogOTDestino.FlgDatFim = FichaOT.DataAlteradaFim

        Param(9).Campo = "RegFimClb"
        Param(9).Tipo = DbType.Double
        ' Both reading columns are taken from RegFimTot, but only when the partial reading field
        ' is filled in. Otherwise both are saved as 0.
        Param(9).Valor = If(RegFimParcial.Text <> "", RegFimTot.RegTotal, 0)
        LogOTDestino.RegFimClb = If(RegFimParcial.Text <> "", RegFimTot.RegTotal, 0)

        Param(10).Campo = "RegFimPar"
        Param(10).Tipo = DbType.Double
        Param(10).Valor = If(RegFimParcial.Text <> "", RegFimTot.RegParcial, 0)
        LogOTDestino.RegFimPar = If(RegFimParcial.Text <> "", RegFimTot.RegParcial, 0)

        Param(11).Campo = "Tempo_TDE"
        Param(11).Tipo = DbType.Double
        ' The raw tag goes to the database, while the log gets 0 whenever the tag is not numeric.
        ' The same pattern applies to PDI, TDM and TDR.
        Param(11).Valor = TDE.Tag
        LogOTDestino.Tempo_TDE = If(IsNumeric(TDE.Tag), TDE.Tag, 0)

        Param(12).Campo = "Tempo_PDI"
        Param(12).Tipo = DbType.Double
        Param(12).Valor = PDI.Tag
        LogOTDestino.Tempo_PDI = If(IsNumeric(PDI.Tag), PDI.Tag, 0)

        Param(13).Campo = "Tempo_TDM"
        Param(13).Tipo = DbType.Double
        Param(13).Valor = TDM.Tag
        LogOTDestino.Tempo_TDM = If(IsNumeric(TDM.Tag), TDM.Tag, 0)

        Param(14).Campo = "FlgTmpTDM"
        Param(14).Tipo = DbType.String
        ' The TDM and TDR flags are saved but never copied into LogOTDestino, so the order audit
        ' does not compare them.
        Param(14).Valor = LBRTDM.Tag

        Param(15).Campo = "Tempo_TDR"
        Param(15).Tipo = DbType.Double
        Param(15).Valor = TDR.Tag
        LogOTDestino.Tempo_TDR = If(IsNumeric(TDR.Tag), CDbl(TDR.Tag), 0)

        Param(16).Campo = "FlgTmpTDR"
        Param(16).Tipo = DbType.String
        Param(16).Valor = LBRTDR.Tag

        Param(17).Campo = "ObsOrdClb"
        Param(17).Tipo = DbType.String
        Param(17).Valor = TarefasR.Text
        LogOTDestino.ObsOrdClb = TarefasR.Text


        If Funções.BDActualizar("Calibra", Param, "CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'", Principal.Utilizador) Then
            ActualizarRegUtilizador(CType(CodOT.Tag, String))

            ' The preparation rows are saved only after the order row succeeds, so they are never
            ' written for an order whose update failed.
            GravarPreparacoes()

            If RegAlteracoes.RegAlteracoes = True Then
                LogAudit.CompararOTS(LogOTOrigem, LogOTDestino)
                ' The preparations are reloaded before the task comparison, and that comparison
                ' reads LogPrepOrigem and LogPrepDestino, so this order matters.
                CarregarOTPrep(False)
                LogAudit.CompararOTSTarefas(LogPrepOrigem, LogPrepDestino)
            End If
            If Tag = "AbrirOT" Then
                If Principal.Modulo = "Parque" Then
                    OT.CondImprimir = OT.CondImprimir & If(OT.CondImprimir = "", "AND ", "OR ") & "{Calibra.CodOrdClb} = '" & Funções.FixString(CodOT.Tag) & "' "

                ElseIf Principal.Modulo = "Trabalhos" Then
                    ActualizarOTEstados()
                    Principal.CondiçãoImpOT = Principal.CondiçãoImpOT & If(Principal.CondiçãoImpOT = "", "AND ", "OR ") & "{Calibra.CodOrdClb} = '" & Funções.FixString(CodOT.Tag) & "' "

                End If
            End If
            If Tag = "AbrirOTCalendário" Then
                If Principal.LVOTS.FirstOrDefault(Function(X As PrincipalOTObjListView) X.Codigo = CodOT.Tag) IsNot Nothing Then ActualizarOTEstados()


                If PlanGrafico.SelectedItem IsNot Nothing Then
                    With PlanGrafico.SelectedItem
                        .StartDate = DataInicio.DateValue & " " & HoraInicio.Text
                        ' A closed order's bar runs from its actual start to its actual end,
                        ' instead of to the end of the calendar.
                        .EndDate = DataFim.DateValue & " " & HoraFim.Text

                        ' A zero-length bar is widened by TimeScale/60 hours. For example, a
                        ' TimeScale of 30 gives half an hour, so the bar stays visible.
                        If .StartDate = .EndDate Then .EndDate = .EndDate.AddHours(PlanGrafico.Calendario.TimeScale / 60)

                        ' The colours are cleared rather than set to orange-red or blue, so the
                        ' bar falls back to the chart's default look for a closed order.
                        .BackgroundColor = Nothing
                        .BackgroundColorLighter = Nothing
                        .BorderColor = Nothing
                        .ForeColor = Nothing
                        .Locked = True
                    End With
                End If

                Principal.CondiçãoImpOT = Principal.CondiçãoImpOT & If(Principal.CondiçãoImpOT = "", "AND ", "OR ") & "{Calibra.CodOrdClb} = '" & Funções.FixString(CodOT.Tag) & "' "
            End If
            If Tag = "AbrirOTPedido" Then
                With EstadoPedido.LVOT1.Items(Reg)
                    .Tag = EstadoOT.Tag
                    .SubItems(3).Text = EstadoOT.Text

                    .SubItems(4).Text = If(DataProgramado.DateValue <> "", CType(DataProgramado.DateValue, Date).ToString(Propriedades.DateFormat), "")
                    .SubItems(5).Text = If(DataInicio.DateValue <> "" And EstadoOT.Tag <> "NR", CType(DataInicio.DateValue, Date).ToString(Propriedades.DateFormat), "")
                    ' Column 6 shows the end date and follows the same rule as the start column,
                    ' so it stays blank for status "NR".
                    .SubItems(6).Text = If(DataFim.DateValue <> "" And EstadoOT.Tag <> "NR", CType(DataFim.DateValue, Date).ToString(Propriedades.DateFormat), "")

                    ' A closed order always gets image 4, whatever its deadline.
                    .ImageIndex = 4

                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    EstadoPedido.RegAlterado = True
                End With
            End If
            ' The refresh always comes last, after the preparations and audit entries are saved,
            ' just before reporting success.
            ActualizarOT()
            Return True
        End If
        Return False
    End Function
End Class
