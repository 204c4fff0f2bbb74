' Fills the graphical planning calendar with work orders (OT) from the Calibra table whose
' relevant date falls inside the calendar's visible days. CarregarOT builds one SQL query from the
' visible range, the status filter in Principal.CondAbrirOT and the form's own CondAbrirOT, then
' turns each returned row into a CalendarItem. Each status reads different date columns for the
' item's start and end, and each status has its own colouring rule. After that come lock rules for
' access rights, linked projects and per-user permissions. Only items that start inside the
' visible range are added, and their count is shown in the status label.
Option Explicit On

Imports WindowsControl

Partial Public Class PlanGrafico
    Inherits System.Windows.Forms.Form

#Region " Variáveis Globais "

#End Region

#Region " Funções "

    ''' <summary>
    ''' Reads the visible range from Calendario.Days, so the calendar's days must be set before this
    ''' is called; items are appended to Calendario.Items and nothing here removes existing ones.
    ''' </summary>
    Public Sub CarregarOT()
        ' The user needs both MAN001 and MAN023; the result only decides the lock on planned
        ' ('PR') orders, since every other status is locked unconditionally.
        Dim Acessos As Boolean = Funções.VerificarAcesso(Principal.Utilizador, "MAN001", False) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN023", False)

        'Alarmes para verificar as cores
        Dim OTAlarmes As New ObsaRen.OTAlarme

        'String para carregar os dados da BD
        Dim CarregarBD As String = String.Empty

        ' Extra WHERE fragment built from the selected statuses, each joined with OR inside one
        ' AND ( ... ) group.
        Dim FRange As String = String.Empty

        'Datas auxiliares
        Dim Data As Date = Nothing
        ' DataInicial and DataFinal bound both the SQL date filters and nothing else; the later
        ' visibility test recomputes the range from Calendario.Days.
        Dim DataInicial As Date = Nothing
        Dim DataFinal As Date = Nothing

        'Auxiliares para o calendário
        Dim Duracao As Double = 0
        ' Counts only items actually added to the calendar, not rows read, and feeds the status
        ' label text.
        Dim Cont As Integer = 0

        ' The wait cursor is reset only at the end of the method, so an exception escaping the Try
        ' below would leave it set.
        Me.Cursor = Cursors.WaitCursor

        'Data inicial
        DataInicial = Calendario.Days(0).DateValue
        'Data final
        DataFinal = Calendario.Days(Calendario.Days.Length - 1).DateValue
        ' Extends the last visible day to 23:59:59 so orders dated later that day still pass the
        ' <= comparisons in the query.
        DataFinal = DataFinal.Date.AddHours(23).AddMinutes(59).AddSeconds(59)

        'Montar a condição de acordo com o filtro por estado selecionado
        If Principal.CondAbrirOT <> "" Then

            ' This block runs only when Principal.CondAbrirOT is non-empty; otherwise no query
            ' runs, Cont stays 0 and the label is cleared. PR and NR filter on DatProClb, TM and
            ' HI on DatFimClb, all within the range. EM only requires DatIniClb <= DataFinal, so
            ' orders started earlier are fetched too. Example with PR and TM selected: "AND ((PR…)
            ' OR (TM…) )".
            If Principal.CondAbrirOT.Contains("StaOrdClb = 'PR'") Then FRange += "AND ((Calibra.StaOrdClb = 'PR' AND Calibra.DatProClb >= " & Funções.FData(CStr(DataInicial)) & " AND Calibra.DatProClb <= " & Funções.FData(CStr(DataFinal)) & ") "
            ' The first status found opens the group with "AND (" and later ones are chained with
            ' "OR ".
            If Principal.CondAbrirOT.Contains("StaOrdClb = 'EM'") Then FRange += (If(FRange <> "", "OR ", "AND (")) + "(Calibra.StaOrdClb = 'EM' AND Calibra.DatIniClb <= " & Funções.FData(CStr(DataFinal)) & ") "
            If Principal.CondAbrirOT.Contains("StaOrdClb = 'TM'") Then FRange += (If(FRange <> "", "OR ", "AND (")) + "(Calibra.StaOrdClb = 'TM' AND Calibra.DatFimClb >= " & Funções.FData(CStr(DataInicial)) & " AND Calibra.DatFimClb <= " & Funções.FData(CStr(DataFinal)) & ") "
            If Principal.CondAbrirOT.Contains("StaOrdClb = 'NR'") Then FRange += (If(FRange <> "", "OR ", "AND (")) + "(Calibra.StaOrdClb = 'NR' AND Calibra.DatProClb >= " & Funções.FData(CStr(DataInicial)) & " AND Calibra.DatProClb <= " & Funções.FData(CStr(DataFinal)) & ") "
            If Principal.CondAbrirOT.Contains("StaOrdClb = 'HI'") Then FRange += (If(FRange <> "", "OR ", "AND (")) + "(Calibra.StaOrdClb = 'HI' AND Calibra.DatFimClb >= " & Funções.FData(CStr(DataInicial)) & " AND Calibra.DatFimClb <= " & Funções.FData(CStr(DataFinal)) & ") "

            ' Closes the parenthesis opened by whichever status clause came first; skipped when no
            ' known status was matched, leaving FRange empty.
            If FRange <> "" Then FRange = FRange.Trim & ") "

            'Carregar os dados de uma OT
            CarregarBD = "SELECT Calibra.CodOrdClb, Calibra.DscOrdClb, Calibra.FlgTipEnt, Calibra.CodObjeto, Objectos.DscObjeto, Calibra.CodCenCst, " &
                     DscParam.DscCentroCusto(Idioma) & ", Calibra.CodCliNte, Forneced.NomFtsFcd, Calibra.FlgIntExt, Calibra.CodEspCld, Especialidade.DscEspCld, Calibra.CodForNcd, Calibra.StaOrdClb, WebOt.StaOrClEx, TipTrabalho.FlgPlando, TipTrabalho.FlgSistem, Calibra.DatUltClb, Calibra.PrdOrdClb, Calibra.NroPrdClb, Calibra.NroPrdReg, Objectos.ObjFunDia, Calibra.DatProClb, Calibra.DatPrfClb, Calibra.DatIniClb, Calibra.DatFimClb, Calibra.DatLimExe, Calibra.CodTipTrb, Calibra.Tempo_Clb, Calibra.UltPrjeto " & "FROM " &
                    "((((((((Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON Calibra.CodCenCst = Cencusto.CodCenCst) " &
                    "LEFT JOIN Forneced ON Calibra.CodCliNte = Forneced.CodForNcd) LEFT JOIN Especialidade ON Calibra.CodEspCld = Especialidade.CodEspCld) " &
                    "LEFT JOIN Forneced AS Forneced_1 ON Calibra.CodForNcd = Forneced_1.CodForNcd) LEFT JOIN Funcionario ON Calibra.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) LEFT JOIN WebOt ON Calibra.CodOrdClb = WebOt.CodOrdClb) " &
                    "WHERE (Calibra.CodCliNte IS NULL OR Calibra.CodCliNte = '' OR (Calibra.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) AND (Calibra.CodForNcd IS NULL OR Calibra.CodForNcd = '' OR (Calibra.CodForNcd <> '' AND Forneced_1.CodTipEnt = 'F')) " & Principal.CondAbrirOT & FRange & CondAbrirOT & "ORDER BY " &
                    (If(MonthView.SelectionMode <> MonthView.MonthViewSelection.SingleInverter, "Calibra.DatProClb, Calibra.CodOrdClb", "Calibra.DatProClb DESC, Calibra.CodOrdClb DESC"))


            ' The WHERE keeps rows whose client is empty or a Forneced row typed 'C', and whose
            ' supplier is empty or typed 'F'. The SingleInverter selection mode reverses the sort
            ' to newest planned date first.
            Using DR As DataSet = Funções.BDSelect(CarregarBD)

                'Carregar os dados para a dataview dos trabalhos de manutenção
                If DR.Tables.Count <> 0 Then

                    'Enquanto existirem dados
                    Try
                        ' Alarm thresholds are fetched from Propriedades only when there is at
                        ' least one row, since they are needed only for colouring.
                        If DR.Tables(0).Rows.Count <> 0 Then OTAlarmes = Propriedades.OTAlarmes

                        ' Rows without an order code are skipped entirely and never reach the
                        ' calendar.
                        For Each drVal As DataRow In DR.Tables(0).Rows
                            If drVal.IsNull("CodOrdClb") = False Then

                                If drVal("CodOrdClb") <> "" Then

                                    'Carregar Dados
                                    Dim Add As New CalendarItem(Me.Calendario)
                                    ' Tag holds the order code, which the per-user permission
                                    ' check further down reads back.
                                    Add.Tag = drVal("CodOrdClb")
                                    Add.Text = drVal("CodOrdClb")
                                    Add.Text &= If(drVal.IsNull("DscOrdClb") = False, " - " & drVal("DscOrdClb"), "")

                                    If drVal.IsNull("CodObjeto") = False Then
                                        If drVal("CodObjeto") <> "" Then
                                            ' Object code and description go on a second line,
                                            ' e.g. "OT1 - Check\r\nOBJ5 - Pump".
                                            Add.Text &= If(Add.Text = "", "", Environment.NewLine) & drVal("CodObjeto") & If(drVal.IsNull("DscObjeto") = False AndAlso drVal("DscObjeto") <> "", " - " & drVal("DscObjeto"), "")
                                        End If
                                    End If

                                    If drVal.IsNull("FlgTipEnt") = False Then
                                        If drVal("FlgTipEnt") = "I" Then
                                            'Centro de Custo
                                            If drVal.IsNull("CodCenCst") = False Then
                                                If drVal("CodCenCst") <> "" Then
                                                    ' A newline is added only if the text is still a
                                                    ' single line. Without an object line, the cost
                                                    ' centre starts line two. With one, the text already
                                                    ' contains a newline, so the next step appends " / "
                                                    ' plus the cost centre on that second line.
                                                    Add.Text += If(Add.Text <> "" And Add.Text.Contains(Environment.NewLine) = False, Environment.NewLine, "")
                                                    ' FlgTipEnt 'I' shows the cost centre here; 'E'
                                                    ' shows the client instead; any other value adds
                                                    ' neither.
                                                    Add.Text &= If(Add.Text.EndsWith(Environment.NewLine), "", " / ") & drVal("CodCenCst") & DscParam.DscCentroCusto(drVal, Idioma, True)
                                                End If
                                            End If
                                        ElseIf drVal("FlgTipEnt") = "E" Then
                                            If drVal.IsNull("CodCliNte") = False Then
                                                If drVal("CodCliNte") <> "" Then
                                                    Add.Text += If(Add.Text <> "" And Add.Text.Contains(Environment.NewLine) = False, Environment.NewLine, "")
                                                    Add.Text &= If(Add.Text.EndsWith(Environment.NewLine), "", " / ") & drVal("CodCliNte") & If(drVal.IsNull("NomFtsFcd") = False AndAlso drVal("NomFtsFcd") <> "", " - " & drVal("NomFtsFcd"), "")
                                                End If
                                            End If
                                        End If
                                    End If

                                    If drVal.IsNull("StaOrdClb") = False Then

                                        Select Case drVal("StaOrdClb").ToString.ToUpper
                                            ' Planned orders start at DatProClb; an order with no
                                            ' planned date gets no dates, colour or end-date
                                            ' logic, only the lock.
                                            Case "PR"
                                                'Planeada
                                                Data = CDate(If(drVal.IsNull("DatProClb"), CDate(Nothing), drVal("DatProClb")))
                                                ' A null date is read as CDate(Nothing), the default
                                                ' Date, so comparing against it is how every branch
                                                ' detects a missing value.
                                                If Data <> CDate(Nothing) Then
                                                    Add.StartDate = Data
                                                    Add.EndDate = CDate(Nothing)

                                                    'Próxima 
                                                    Data = CDate(If(drVal.IsNull("DatPrfClb"), CDate(Nothing), drVal("DatPrfClb")))

                                                    ' DatPrfClb becomes the end only when it is later
                                                    ' than the start. An equal date gets one time-scale
                                                    ' slot. An earlier date leaves EndDate at the
                                                    ' default, so the duration fallback below applies.
                                                    If Data <> CDate(Nothing) Then
                                                        If Add.StartDate < Data Then
                                                            Add.EndDate = Data
                                                        ElseIf Add.StartDate = Data Then
                                                            Try
                                                                ' The time scale's integer value is treated as
                                                                ' minutes, e.g. 30 gives 30/60 = 0.5 hours; if
                                                                ' AddHours throws, the item ends at its start
                                                                ' instead.
                                                                Add.EndDate = Data.AddHours(CInt(Calendario.TimeScale) / 60)
                                                            Catch ex As Exception
                                                                Add.EndDate = Data
                                                            End Try
                                                        End If
                                                    End If

                                                    'Ajustar data final
                                                    If Add.EndDate = CDate(Nothing) Then
                                                        Duracao = CDbl(If(drVal.IsNull("Tempo_Clb"), 0, drVal("Tempo_Clb")))
                                                        ' Tempo_Clb is taken as hours; when it is null or
                                                        ' zero the item lasts one time-scale slot, e.g. a
                                                        ' scale of 60 gives 1 hour.
                                                        If Duracao = 0 Then Duracao = Int(CInt(Calendario.TimeScale)) / 60
                                                        Add.EndDate = Add.StartDate.AddHours(Duracao)
                                                    End If

                                                    ' Period data for the alarm check: planned and last
                                                    ' dates, calendar unit and count, record-based
                                                    ' period and the object's daily usage (ObjFunDia),
                                                    ' with null numbers read as 0.
                                                    Dim OTPeriodicidade As New ObsaRen.OTPeriodicidade
                                                    OTPeriodicidade.DataProgramada = Add.StartDate
                                                    OTPeriodicidade.DataUltima = CDate(If(drVal.IsNull("DatUltClb"), CDate(Nothing), drVal("DatUltClb")))
                                                    ' The order counts as systematic only when both
                                                    ' FlgPlando and FlgSistem are present and true.
                                                    OTPeriodicidade.Sistematica = If(drVal.IsNull("FlgPlando") = False AndAlso CBool(drVal("FlgPlando")) AndAlso drVal.IsNull("FlgSistem") = False AndAlso CBool(drVal("FlgSistem")), True, False)
                                                    OTPeriodicidade.UnidadeCalendario = CInt(If(drVal.IsNull("PrdOrdClb"), 0, drVal("PrdOrdClb")))
                                                    OTPeriodicidade.PeriodicidadeCalendario = CInt(If(drVal.IsNull("NroPrdClb"), 0, drVal("NroPrdClb")))
                                                    OTPeriodicidade.PeriodicidadeRegistos = CDbl(If(drVal.IsNull("NroPrdReg"), 0, drVal("NroPrdReg")))
                                                    OTPeriodicidade.FMD = CDbl(If(drVal.IsNull("ObjFunDia"), 0, drVal("ObjFunDia")))

                                                    'Verificar a cor que corresponde a OT de acordo com a sua periodicidade
                                                    Select Case Trabalhos.VerificarOTAlarme(OTAlarmes, OTPeriodicidade)
                                                        ' Green is shown as LightGreen, while Yellow, Orange
                                                        ' and Red keep their colour; any other alarm result
                                                        ' leaves the item's default colour.
                                                        Case Color.Green
                                                            Add.ApplyColor(Color.LightGreen)
                                                        Case Color.Yellow
                                                            Add.ApplyColor(Color.Yellow)
                                                        Case Color.Orange
                                                            Add.ApplyColor(Color.Orange)
                                                        Case Color.Red
                                                            Add.ApplyColor(Color.Red)
                                                    End Select
                                                End If

                                                'Bloqueia o trabalho se o utilizador não tiver acesso
                                                Add.Locked = Not Acessos

                                            ' In-progress orders start at DatIniClb and are always
                                            ' locked, regardless of the user's access.
                                            Case "EM"
                                                'Em execução
                                                'Data inicial de execução
                                                Data = CDate(If(drVal.IsNull("DatIniClb"), CDate(Nothing), drVal("DatIniClb")))
                                                ' Without a start date the rest of this branch,
                                                ' including the lock, is skipped for this row.
                                                If Data = CDate(Nothing) Then Exit Select

                                                'Se a data de execução não foi ainda ultrapassada pela data final do calendário, continua!!!
                                                If Data < Calendario.Days(Calendario.Days.Length - 1).DateValue.AddDays(1) Then
                                                    'Começo da OT
                                                    Add.StartDate = Data

                                                    'Fim da OT
                                                    Data = CDate(If(drVal.IsNull("DatLimExe"), CDate(Nothing), drVal("DatLimExe")))
                                                    ' DatLimExe is used as the end when it is not before
                                                    ' the start, with an equal date widened by one
                                                    ' time-scale slot. Otherwise a non-zero Tempo_Clb in
                                                    ' hours is used, else a fixed 8 hours.
                                                    If Data <> CDate(Nothing) AndAlso Data >= Add.StartDate Then
                                                        Add.EndDate = If(Add.StartDate = Data, Data.AddHours(CInt(Calendario.TimeScale) / 60), Data)
                                                    ElseIf Not drVal.IsNull("Tempo_Clb") AndAlso CDbl(drVal("Tempo_Clb")) <> 0 Then
                                                        Duracao = CDbl(drVal("Tempo_Clb"))
                                                        Add.EndDate = Add.StartDate.AddHours(Duracao)

                                                        ' Guards against a duration so small that start and
                                                        ' end still compare equal.
                                                        If Add.StartDate = Add.EndDate Then Add.EndDate = Add.EndDate.AddHours(CInt(Calendario.TimeScale) / 60)
                                                    Else
                                                        'Se não existir data limite de execução mete 8 horas de duração
                                                        Add.EndDate = Add.StartDate.AddHours(8)
                                                    End If

                                                    ' Data still holds DatLimExe here, so the overdue
                                                    ' test below looks at the execution deadline. When
                                                    ' OTParam enables the execute or approve states, the
                                                    ' colour follows WebOt.StaOrClEx. Empty or null is
                                                    ' judged by the deadline, "R" is yellow, "A" is
                                                    ' light green, and any other value gets no colour.
                                                    If OTParam.EstadoExecutar Or OTParam.EstadoAprovar Then
                                                        If drVal.IsNull("StaOrClEx") OrElse drVal("StaOrClEx") = "" Then
                                                            ' Overdue means the deadline's day has fully passed.
                                                            ' For example, a DatLimExe on day 10 gives day 11,
                                                            ' so it shows OrangeRed from day 11 onward and Blue
                                                            ' before that.
                                                            Add.ApplyColor(If(Data <> CDate(Nothing) AndAlso Data >= Add.StartDate AndAlso (Data.Date.AddDays(1) <= Now.Date), Color.OrangeRed, Color.Blue))
                                                        ElseIf Not drVal.IsNull("StaOrClEx") AndAlso drVal("StaOrClEx") = "R" Then
                                                            Add.ApplyColor(Color.Yellow)
                                                        ElseIf Not drVal.IsNull("StaOrClEx") AndAlso drVal("StaOrClEx") = "A" Then
                                                            Add.ApplyColor(Color.LightGreen)
                                                        End If
                                                    Else
                                                        ' Same overdue rule as above, used when the web
                                                        ' execute/approve states are off.
                                                        Add.ApplyColor(If(Data <> CDate(Nothing) AndAlso Data >= Add.StartDate AndAlso (Data.Date.AddDays(1) <= Now.Date), Color.OrangeRed, Color.Blue))
                                                    End If
                                                End If

                                                ' Finished orders use the real execution dates; a
                                                ' null date becomes the default Date, and start =
                                                ' end is widened by one time-scale slot.
                                                Add.Locked = True

                                            Case "TM"
                                                'Concluída TM
                                                Data = CDate(If(drVal.IsNull("DatIniClb"), CDate(Nothing), drVal("DatIniClb")))
                                                Add.StartDate = Data
                                                Data = CDate(If(drVal.IsNull("DatFimClb"), CDate(Nothing), drVal("DatFimClb")))
                                                Add.EndDate = Data

                                                'Ajustar data final
                                                If Add.StartDate = Add.EndDate Then Add.EndDate = Add.EndDate.AddHours(CInt(Calendario.TimeScale) / 60)

                                                'Bloqeuia o trabalho se o utilizador não tiver acesso
                                                Add.Locked = True
                                            ' Not-performed orders use the same planned/next date
                                            ' rule as 'PR' but without the duration fallback, so
                                            ' an earlier or missing DatPrfClb leaves EndDate at
                                            ' the default.
                                            Case "NR"
                                                'Não Realizada
                                                Data = CDate(If(drVal.IsNull("DatProClb"), CDate(Nothing), drVal("DatProClb")))
                                                Add.StartDate = Data
                                                Add.EndDate = CDate(Nothing)

                                                'Próxima 
                                                Data = CDate(If(drVal.IsNull("DatPrfClb"), CDate(Nothing), drVal("DatPrfClb")))
                                                If Data <> CDate(Nothing) Then
                                                    If Add.StartDate < Data Then
                                                        Add.EndDate = Data
                                                    ElseIf Add.StartDate = Data Then
                                                        Add.EndDate = Data.AddHours(CInt(Calendario.TimeScale) / 60)
                                                    End If
                                                End If

                                                ' Always DimGray and always locked, independent of
                                                ' access rights or alarms.
                                                Add.ApplyColor(Color.DimGray)
                                                'Bloqueia o trabalho se o utilizador não tiver acesso
                                                Add.Locked = True
                                            ' Historic orders are handled exactly like 'TM':
                                            ' execution start to end, widened by one slot when
                                            ' equal, always locked.
                                            Case "HI"
                                                'Histórico
                                                Data = CDate(If(drVal.IsNull("DatIniClb"), CDate(Nothing), drVal("DatIniClb")))
                                                Add.StartDate = Data
                                                Data = CDate(If(drVal.IsNull("DatFimClb"), CDate(Nothing), drVal("DatFimClb")))
                                                Add.EndDate = Data

                                                'Ajustar data final
                                                If Add.StartDate = Add.EndDate Then Add.EndDate = Add.EndDate.AddHours(CInt(Calendario.TimeScale) / 60)

                                                'Bloqeuia o trabalho se o utilizador não tiver acesso
                                                Add.Locked = True

                                        End Select

                                    End If

                                    'Não permitir mover oficinas nem trabalhos fechados
                                    If drVal.IsNull("UltPrjeto") = False Then
                                        ' Any value other than 0 or -1 in UltPrjeto locks the
                                        ' item. These later checks only ever set Locked to True,
                                        ' so they can tighten but never undo the status-based
                                        ' lock.
                                        If CInt(drVal("UltPrjeto")) <> -1 AndAlso CInt(drVal("UltPrjeto")) <> 0 Then
                                            Add.Locked = True
                                        End If
                                    End If

                                    'Bloqueia o trabalho se o utilizador não tiver acesso
                                    If Funções.VerificarUtilizadorOT(Principal.Utilizador, CStr(Add.Tag), False) = False Then Add.Locked = True

                                    'Adiciona o trabalho quando este não foi executado
                                    If Calendario.Days(0).DateValue <= Add.StartDate And Calendario.Days(Calendario.Days.Length - 1).DateValue.Date.AddHours(23).AddMinutes(59).AddSeconds(59) >= Add.StartDate Then
                                        ' Only items whose start falls between the first visible
                                        ' day at its stored time and 23:59:59 of the last day are
                                        ' added. This holds for every status, so an in-progress
                                        ' order that began before the range is fetched but not
                                        ' shown.
                                        Calendario.Items.Add(Add)
                                        Cont += 1
                                    End If

                                End If
                            End If
                        Next drVal

                    Catch ex As Exception
                        ' An exception in any row stops the loop. Items already added stay on the
                        ' calendar and Cont keeps their count; the message is shown in the
                        ' product's error dialog.
                        Dim Erro As New ObsaRen.Erro

                        Erro.Produto = Principal.Produto
                        Erro.CodErro.Text = ex.Message

                        Erro.ShowDialog()

                    End Try

                End If

                ' The dataset is cleared before the Using block disposes it.
                DR.Clear()

            End Using

        End If

        'Mostrar a quantidade de OT's
        SLPlanGrafico.Text = If(Cont = 0, "", "" & CStr(Cont) & " " & Funções.LoadString("F0432"))
        ' The label shows the count followed by the localised text F0432 and stays blank when no
        ' item was added.
        Me.Cursor = Cursors.Default

    End Sub

#End Region

End Class
