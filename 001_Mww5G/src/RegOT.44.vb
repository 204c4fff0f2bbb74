' Saves an edited work order back to the Calibra table and then refreshes whichever screen opened
' the form. The form's date, time, reading and flag controls are read into an eleven-entry
' parameter array, and the same values are mirrored into LogOTDestino, an audit copy of
' LogOTOrigin taken just before. Nothing is written unless both validations pass. After a
' successful update, the audit comparison runs if enabled. Me.Tag then selects which caller view
' to patch: the print condition, the planning chart bar, or the request list row.
Imports ObsaRen
Imports WindowsControl

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False if either validation fails or the database update fails, and True only after
    ''' the update and every view refresh below have run.
    ''' </summary>
    Public Function GravarOTReverter() As Boolean

        If Not ValidarDados(True) Then Return False

        ' Runs only after ValidarDados(True) has passed. Both checks return before any audit copy
        ' or write happens, so a rejected save leaves LogOTDestino untouched.
        If Not VerificarDatasExecucao(EstadoOT.Tag) Then Return False

        ' Computed once before saving and reused for the chart bar colour and the list icon. Only
        ' Green, Yellow, Orange and Red are mapped later, so any other colour leaves the previous
        ' colour or icon as it was.
        Dim CorAlerta As Color = VerificarAlarmeOT()

        ' In VB the bound is the upper index, so this holds eleven entries (0 to 10), and each one
        ' is filled below.
        Dim Campos(10) As Functions.Param

        ' Copies the origin into the destination first, so fields not assigned below keep their
        ' original values and CompararOTS later sees only the edited differences.
        LogAudit.CopiarOT(LogOTOrigem, LogOTDestino)

        'Estado
        Campos(0).Campo = "StaOrdClb"
        Campos(0).Tipo = DbType.String
        Campos(0).Valor = EstadoOT.Tag
        LogOTDestino.StaOrdClb = EstadoOT.Tag

        'Data e Hora Programada
        Campos(1).Campo = "DatProClb"
        Campos(1).Tipo = DbType.DateTime
        ' The parameter gets the date and time text joined by a space (for example the date value
        ' followed by " 10:30"), while the log copy gets the same text converted with CDate.
        Campos(1).Valor = DataProgramado.DateValue & " " & HoraProgramado.Text
        LogOTDestino.DatProClb = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text)

        'Registo a Realizar
        Campos(2).Campo = "RegProClb"
        Campos(2).Tipo = DbType.Double
        ' An empty reading box is stored as 0 in both the parameter and the log.
        Campos(2).Valor = If(RegProgramado.Text <> "", RegProgramado.Text, 0)
        LogOTDestino.RegProClb = If(RegProgramado.Text <> "", RegProgramado.Text, 0)

        'Data e Hora Prevista de Fim
        Campos(3).Campo = "DatPrfClb"
        Campos(3).Tipo = DbType.DateTime
        Campos(3).Valor = DataProgFim.DateValue & " " & HoraProgFim.Text
        LogOTDestino.DatPrfClb = CDate(DataProgFim.DateValue & " " & HoraProgFim.Text)

        'Data e Hora Início
        Campos(4).Campo = "DatIniClb"
        Campos(4).Tipo = DbType.DateTime
        ' With no start date, the parameter receives an empty string while the log receives the
        ' time-only literal, which in VB is the minimum Date value.
        Campos(4).Valor = If(DataInicio.DateValue <> "", DataInicio.DateValue & " " & HoraInicio.Text, "")
        LogOTDestino.DatIniClb = If(DataInicio.DateValue <> "", DataInicio.DateValue & " " & HoraInicio.Text, #12:00:00 AM#)

        'Data de Início Alterada?
        Campos(5).Campo = "FlgDatIni"
        Campos(5).Tipo = DbType.Boolean
        Campos(5).Valor = FichaOT.DataAlteradaInicio
        LogOTDestino.FlgDatIni = FichaOT.DataAlteradaInicio

        'Data e Hora Limite
        Campos(6).Campo = "DatLimExe"
        Campos(6).Tipo = DbType.DateTime
        Campos(6).Valor = DataLimite.DateValue & " " & HoraLimite.Text
        ' Only the log copy is guarded with IsDate. The parameter always receives the raw joined
        ' text.
        LogOTDestino.DatLimExe = If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text), CDate(DataLimite.DateValue & " " & HoraLimite.Text), #12:00:00 AM#)

        'Data e Hora de Fim
        Campos(7).Campo = "DatFimClb"
        Campos(7).Tipo = DbType.DateTime
        Campos(7).Valor = If(DataFim.DateValue <> "", DataFim.DateValue & " " & HoraFim.Text, "")
        LogOTDestino.DatFimClb = If(DataFim.DateValue <> "", DataFim.DateValue & " " & HoraFim.Text, #12:00:00 AM#)

        'Data de Fim Alterada?
        Campos(8).Campo = "FlgDatFim"
        Campos(8).Tipo = DbType.Boolean
        Campos(8).Valor = FichaOT.DataAlteradaFim
        LogOTDestino.FlgDatFim = FichaOT.DataAlteradaFim

        'Registo Parcial na OT
        Campos(9).Campo = "RegFimClb"
        Campos(9).Tipo = DbType.Double
        ' The test looks at RegFimParcial.Text but the value comes from RegFimTot.RegTotal. If the
        ' box is empty, both fields become 0.
        Campos(9).Valor = If(RegFimParcial.Text <> "", RegFimTot.RegTotal, 0)
        LogOTDestino.RegFimClb = If(RegFimParcial.Text <> "", RegFimTot.RegTotal, 0)

        'Registo Parcial acumulado na OT
        Campos(10).Campo = "RegFimPar"
        Campos(10).Tipo = DbType.Double
        Campos(10).Valor = If(RegFimParcial.Text <> "", RegFimTot.RegParcial, 0)
        LogOTDestino.RegFimPar = If(RegFimParcial.Text <> "", RegFimTot.RegParcial, 0)

        'Actualizar
        If Funções.BDActualizar("Calibra", Campos, "CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'", Principal.Utilizador) Then
            ActualizarRegUtilizador(CodOT.Tag)

            ' The audit comparison between the snapshot and the edited copy happens only when the
            ' RegAlteracoes flag is set.
            If RegAlteracoes.RegAlteracoes Then
                LogAudit.CompararOTS(LogOTOrigem, LogOTDestino)
            End If

            ' The three Me.Tag checks are separate Ifs, but because they test distinct values, at
            ' most one branch applies.
            If Me.Tag = "AbrirOT" Then

                If Principal.Modulo = "Parque" Then
                    ' The first code added gets "AND " and each later one gets "OR ". For example,
                    ' an empty condition becomes "AND {Calibra.CodOrdClb} = 'A' ", and a second
                    ' save appends "OR {Calibra.CodOrdClb} = 'B' ".
                    OT.CondImprimir = OT.CondImprimir & If(OT.CondImprimir = "", "AND ", "OR ") & "{Calibra.CodOrdClb} = '" & Funções.FixString(CodOT.Tag) & "' "
                ElseIf Principal.Modulo = "Trabalhos" Then
                    ActualizarOTEstados()
                    Principal.CondiçãoImpOT = Principal.CondiçãoImpOT & If(Principal.CondiçãoImpOT = "", "AND ", "OR ") & "{Calibra.CodOrdClb} = '" & Funções.FixString(CodOT.Tag) & "' "
                End If

            End If

            If Me.Tag = "AbrirOTCalendário" Then

                ' State refresh is done only if this order's code is already in Principal.LVOTS.
                If Principal.LVOTS.FirstOrDefault(Function(X) X.Codigo = CodOT.Tag) IsNot Nothing Then
                    ActualizarOTEstados()
                End If

                If PlanGrafico.SelectedItem IsNot Nothing Then

                    With PlanGrafico.SelectedItem
                        ' The bar is redrawn from the dates that match the saved state. Programmed
                        ' orders use the programmed start and end, while in-progress, finished and
                        ' HI orders use the actual start.
                        Select Case EstadoOT.Tag
                            Case "PR"
                                .StartDate = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text)
                                .EndDate = CDate(DataProgFim.DateValue & " " & HoraProgFim.Text)

                                ' A zero-length bar is widened by TimeScale/60 hours. For example,
                                ' a TimeScale of 30 adds 0.5 hours.
                                If .StartDate = .EndDate Then .EndDate = .EndDate.AddHours(PlanGrafico.Calendario.TimeScale / 60)

                                If CorAlerta = Color.Green Then
                                    .ApplyColor(Color.LightGreen)
                                ElseIf CorAlerta = Color.Yellow Then
                                    .ApplyColor(Color.Yellow)
                                ElseIf CorAlerta = Color.Orange Then
                                    .ApplyColor(Color.Orange)
                                ElseIf CorAlerta = Color.Red Then
                                    .ApplyColor(Color.Red)
                                End If

                            Case "EM"
                                .StartDate = CDate(DataInicio.DateValue & " " & HoraInicio.Text)
                                ' An in-progress order has no end yet, so its bar runs to the day
                                ' after the last calendar day. It turns OrangeRed once the limit
                                ' date is valid and not after Now, and is Blue otherwise.
                                .EndDate = PlanGrafico.Calendario.Days(PlanGrafico.Calendario.Days.Length - 1).DateValue.AddDays(1)
                                .ApplyColor(If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text) AndAlso CDate(DataLimite.DateValue & " " & HoraLimite.Text) <= Now, Color.OrangeRed, Color.Blue))
                                .Locked = True

                            Case "TM"
                                .StartDate = CDate(DataInicio.DateValue & " " & HoraInicio.Text)
                                .EndDate = CDate(DataFim.DateValue & " " & HoraFim.Text)

                                If .StartDate = .EndDate Then .EndDate = .EndDate.AddHours(PlanGrafico.Calendario.TimeScale / 60)

                                ' Resetting the colours to Color.Empty drops any state colour
                                ' previously applied to the bar.
                                .BackgroundColor = Color.Empty
                                .BackgroundColorLighter = Color.Empty
                                .BorderColor = Color.Empty
                                .ForeColor = Color.Empty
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

                                .BackgroundColor = Color.Empty
                                .BackgroundColorLighter = Color.Empty
                                .BorderColor = Color.Empty
                                .ForeColor = Color.Empty
                                .Locked = True

                        End Select

                    End With

                End If

                ' Appends to the print condition with the same AND/OR rule used for the Trabalhos
                ' module.
                Principal.CondiçãoImpOT = Principal.CondiçãoImpOT & If(Principal.CondiçãoImpOT = "", "AND ", "OR ") & "{Calibra.CodOrdClb} = '" & Funções.FixString(CodOT.Tag) & "' "

            End If

            If Me.Tag = "AbrirOTPedido" Then

                ' Updates the request list row at index Reg in place instead of reloading the
                ' list.
                With EstadoPedido.LVOT1.Items(Reg)
                    .Tag = EstadoOT.Tag
                    .SubItems(3).Text = EstadoOT.Text
                    .SubItems(4).Text = If(DataProgramado.DateValue <> "", CDate(DataProgramado.DateValue).ToString(Propriedades.DateFormat), "")
                    ' The start and end columns are left blank for NR orders even when dates
                    ' exist.
                    .SubItems(5).Text = If(DataInicio.DateValue <> "" And EstadoOT.Tag <> "NR", CDate(DataInicio.DateValue).ToString(Propriedades.DateFormat), "")
                    .SubItems(6).Text = If(DataFim.DateValue <> "" And EstadoOT.Tag <> "NR", CDate(DataFim.DateValue).ToString(Propriedades.DateFormat), "")

                    If EstadoOT.Tag = "PR" Then
                        Select Case CorAlerta
                            ' For a PR order whose colour is none of these four, the previous icon
                            ' is kept.
                            Case Color.Green : .ImageIndex = 0
                            Case Color.Yellow : .ImageIndex = 1
                            Case Color.Orange : .ImageIndex = 10
                            Case Color.Red : .ImageIndex = 2
                        End Select
                    ElseIf EstadoOT.Tag = "EM" Then
                        ' Icon 5 when the limit date is valid and already reached, 3 otherwise,
                        ' matching the OrangeRed/Blue rule on the chart.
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

                ' Flags that a row in EstadoPedido has changed.
                EstadoPedido.RegAlterado = True

            End If

            ' Runs for every caller, and only after a successful update.
            ActualizarOT()

            Return True

        End If

        ' Reached only when BDActualizar fails. By then the audit copy has been made but no view
        ' has been touched.
        Return False

    End Function

End Class
