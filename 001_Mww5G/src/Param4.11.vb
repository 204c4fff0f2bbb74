' Builds the list of employees that can be assigned to the current work order and loads it into
' LVParam in one batch, one item per employee with code, name and associated-entity text. When the
' form-level DataInicio and DataFim are both set, each employee is tested against their weekly
' working schedule for every day of that interval and against the dates of other open Calibra
' orders. Any item that fails a test is switched from image index 12 to 14. The list's sorter is
' removed during loading and restored afterwards. The status bar, the Limpar controls and an
' empty-result message then reflect the final item count.
Imports ObsaRen

Partial Public Class Param4
    Inherits System.Windows.Forms.Form

#Region "Carregar Funcionarios para a Ordem de Trabalho"

    ''' <summary>
    ''' Condicao is appended verbatim after the fixed WHERE clause and the login filter, so it must
    ''' be empty or begin with its own connector such as " AND ...". Errors raised while reading
    ''' rows are shown in the Erro dialog instead of being thrown; in that case no item is added,
    ''' because the batch insert runs only after the loop completes.
    ''' </summary>
    Public Sub CarregarFuncionariosOT(ByVal Condicao As String)

        'Declarar variaveis

        Dim Sql As String = String.Empty
        ' Stays an empty DataSet with no tables unless the date interval is set and employees were
        ' found, which makes the later overlap check skip itself.
        Dim DsDatasOS As New DataSet
        Dim Data As DateTime = DateTime.MinValue
        ' Items are gathered here and handed to the list view with a single AddRange instead of
        ' being added one by one.
        Dim Lista As New List(Of ListViewItem)
        ' Holds NroEntAss, the count that selects how the associated-entity column is described.
        Dim i As Integer = 0
        Dim sDscEntAss As String = String.Empty
        Dim ItemFunc As ListViewItem

        Cursor = Cursors.WaitCursor

        ' Removing the sorter keeps the ListView from re-sorting on every insertion; the same
        ' sorter, CSParam, is attached again and applied once at the end.
        LVParam.ListViewItemSorter = Nothing

        LVParam.Items.Clear()

        ' Paired with EndUpdate further down, which is reached whether or not the query returned
        ' rows, so drawing is resumed in both cases.
        LVParam.BeginUpdate()

        StatusLabel.Text = ""

        ' Lets the wait cursor, the cleared list and the empty status text paint before the
        ' database query blocks the UI thread.
        Application.DoEvents()

        ' Kept at form level so the last condition used remains available after this call returns.
        CondFuncionario = Condicao

        ' The WHERE keeps type 'I' employees, plus 'A' and 'E' employees that either have no
        ' CodCliNte or whose CodCliNte matches a Forneced row with CodTipEnt 'C'. The LEFT JOINs
        ' keep employees without a cost centre, supplier or schedule, whose joined columns then
        ' come back null. The column after the cost centre code is an expression supplied by
        ' DscParam for the current Idioma.
        Sql = "SELECT DISTINCT Funcionario.CodFunCnr, Funcionario.NomFunCnr, Funcionario.FlgTipEnt, Funcionario.NroEntAss, Funcionario.CodCenCst, " &
        DscParam.DscCentroCusto(Idioma) & ", Funcionario.CodCliNte, Forneced.NomFtsFcd, Funcionario.Op4SnhUsr, " &
        "HorarioTrab.SegHorTrb, HorarioTrab.SegIniTrb, HorarioTrab.SegFimTrb, HorarioTrab.TerHorTrb, HorarioTrab.TerIniTrb, HorarioTrab.TerFimTrb, " &
        "HorarioTrab.QuaHorTrb, HorarioTrab.QuaIniTrb, HorarioTrab.QuaFimTrb, HorarioTrab.QuiHorTrb, HorarioTrab.QuiIniTrb, HorarioTrab.QuiFimTrb, " &
        "HorarioTrab.SexHorTrb, HorarioTrab.SexIniTrb, HorarioTrab.SexFimTrb, HorarioTrab.SabHorTrb, HorarioTrab.SabIniTrb, HorarioTrab.SabFimTrb, " &
        "HorarioTrab.DomHorTrb, HorarioTrab.DomIniTrb, HorarioTrab.DomFimTrb " &
        "FROM (((Funcionario LEFT JOIN Cencusto ON Funcionario.CodCenCst = Cencusto.CodCenCst) " &
        "LEFT JOIN Forneced ON Funcionario.CodCliNte = Forneced.CodForNcd) " &
        "LEFT JOIN HorarioTrab ON Funcionario.CodHorTrb = HorarioTrab.CodHorTrb) " &
        "WHERE (Funcionario.FlgTipEnt = 'I' OR " &
        "((Funcionario.FlgTipEnt = 'A' OR Funcionario.FlgTipEnt = 'E') AND (Funcionario.CodCliNte IS NULL OR Funcionario.CodCliNte = '')) OR " &
        "((Funcionario.FlgTipEnt = 'A' OR Funcionario.FlgTipEnt = 'E') AND (NOT Funcionario.CodCliNte IS NULL AND Funcionario.CodCliNte <> '' AND Forneced.CodTipEnt = 'C'))) " &
        "" & FiltroLogin.FiltroLoginFuncionarios() & "" & Condicao
        ' The Using block disposes the employee DataSet when loading finishes, including after an
        ' error caught inside it.
        Using FuncionariosDataSet As DataSet = BDSelect(Sql)
            If FuncionariosDataSet.Tables.Count <> 0 Then

                Try

                    'Funcionários
                    If FuncionariosDataSet.Tables(0).Rows.Count <> 0 Then

                        ' For a Date, comparing with Nothing compares with its default value, so
                        ' "set" here means different from DateTime.MinValue. The other orders are
                        ' loaded only when both ends of the interval are known.
                        If DataInicio <> Nothing AndAlso DataFim <> Nothing Then
                            ' Loads the start and end dates of Calibra orders in status PR or EM
                            ' that have an employee assigned. The order being edited (CodigoOT) is
                            ' left out so its own dates never count as a clash.
                            Sql = "SELECT CodFunCnr, DatProClb, DatPrfClb FROM Calibra WHERE (StaOrdClb = 'PR' OR StaOrdClb = 'EM') AND (CodFunCnr IS NOT NULL AND CodFunCnr <> '') AND CodOrdClb <> '" & FixString(CodigoOT) & "'"
                            DsDatasOS = BDSelect(Sql)
                        End If
                    End If

                    ' Each row produces exactly one item, so duplicate codes in the result would
                    ' appear as duplicate items.
                    For Each Func As DataRow In FuncionariosDataSet.Tables(0).Rows()

                        ItemFunc = New ListViewItem
                        ' The employee code is the item text, and the overlap check below matches
                        ' Calibra rows against this text.
                        ItemFunc.Text = CStr(Func("CodFunCnr"))

                        With ItemFunc.SubItems
                            ' A null name becomes an empty subitem so the column positions stay
                            ' aligned.
                            .Add(If(Not Func.IsNull("NomFunCnr"), Func("NomFunCnr"), ""))
                        End With

                        ' A null count is treated as zero, which leaves the entity column empty.
                        i = If(Not Func.IsNull("NroEntAss"), Func("NroEntAss"), 0)
                        sDscEntAss = ""

                        Select Case i

                            Case 0

                                sDscEntAss = ""

                            ' With exactly one associated entity its code and name are shown
                            ' directly. For type 'I' this is the cost centre; for 'E' it is the
                            ' client code plus " - " and the Forneced name when there is one. For
                            ' 'A' it is the cost centre if one is set, otherwise the client. A
                            ' type with neither code set leaves the text empty.
                            Case 1
                                If Not Func.IsNull("FlgTipEnt") AndAlso Func("FlgTipEnt").ToString.ToUpper = "I" Then
                                    If Not Func.IsNull("CodCenCst") AndAlso Func("CodCenCst") <> "" Then
                                        ' DscCentroCusto receives the whole row, so it can read
                                        ' the description column that the same helper put into the
                                        ' query.
                                        sDscEntAss = Func("CodCenCst") & DscParam.DscCentroCusto(Func, Idioma, True)

                                    End If
                                ElseIf Not Func.IsNull("FlgTipEnt") AndAlso Func("FlgTipEnt").ToString.ToUpper = "E" Then
                                    If Not Func.IsNull("CodCliNte") AndAlso Func("CodCliNte") <> "" Then
                                        sDscEntAss = Func("CodCliNte") & If(Not Func.IsNull("NomFtsFcd") AndAlso Func("NomFtsFcd") <> "", " - " & Func("NomFtsFcd"), "")
                                    End If

                                ElseIf Not Func.IsNull("FlgTipEnt") AndAlso Func("FlgTipEnt").ToString.ToUpper = "A" Then
                                    If Not Func.IsNull("CodCenCst") AndAlso Func("CodCenCst") <> "" Then
                                        sDscEntAss = Func("CodCenCst") & DscParam.DscCentroCusto(Func, Idioma, True)
                                    ElseIf Not Func.IsNull("CodCliNte") AndAlso Func("CodCliNte") <> "" Then
                                        sDscEntAss = Func("CodCliNte") & If(Not Func.IsNull("NomFtsFcd") AndAlso Func("NomFtsFcd") <> "", " - " & Func("NomFtsFcd"), "")
                                    End If

                                End If

                            ' Counts other than 0 and 1 show the number followed by the localized
                            ' text F2318; for example, a count of 3 gives "3 " and that text.
                            Case Else
                                sDscEntAss = CStr(i) & " " & LoadString("F2318")

                        End Select

                        ' Name first, then entity text, matching the order of the list view
                        ' columns.
                        ItemFunc.SubItems.Add(sDscEntAss)
                        ' Index 12 is the starting image. Every test below only ever moves an item
                        ' to index 14, never back, so an item once switched stays switched.
                        ItemFunc.ImageIndex = 12

                        ' A set Op4SnhUsr switches the image regardless of dates, and for the
                        ' three listed product codes it also greys the text.
                        If Not Func.IsNull("Op4SnhUsr") AndAlso CBool(Func("Op4SnhUsr")) Then
                            If Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW" Then
                                ItemFunc.ForeColor = Color.Gray
                            End If
                            ItemFunc.ImageIndex = 14

                        End If

                        ' Walks the interval one calendar day at a time. The first pass starts at
                        ' DataInicio itself and later passes start at midnight of each following
                        ' day; each pass tests the current point against that weekday's schedule.
                        ' When DataInicio equals DataFim the loop body never runs.
                        If DataInicio <> Nothing AndAlso DataFim <> Nothing AndAlso DataInicio <= DataFim Then
                            Dim Dta As Date = DataInicio
                            Do While Dta < DataFim
                                ' Sunday is DayOfWeek value 0. Each weekday block below has the
                                ' same shape, using its own HorTrb, IniTrb and FimTrb columns.
                                If CInt(Dta.DayOfWeek) = 0 Then
                                    ' A false HorTrb flag marks a non-working day, so any part of
                                    ' the interval falling on it switches the item. A null flag
                                    ' falls through to the time tests, and null start or end times
                                    ' skip that day entirely.
                                    If Not Func.IsNull("DomHorTrb") AndAlso Not CBool(Func("DomHorTrb")) Then
                                        ItemFunc.ImageIndex = 14
                                    ElseIf Not Func.IsNull("DomIniTrb") AndAlso Not Func.IsNull("DomFimTrb") AndAlso CDate(Func("DomIniTrb")) <= CDate(Func("DomFimTrb")) Then
                                        If Dta < Dta.Date.AddHours(CDate(Func("DomIniTrb")).Hour()).AddMinutes(CDate(Func("DomIniTrb")).Minute()) Then
                                            ItemFunc.ImageIndex = 14
                                        ElseIf Dta.Date.AddHours(CDate(Func("DomFimTrb")).Hour()).AddMinutes(CDate(Func("DomFimTrb")).Minute()) < DataFim Then
                                            ItemFunc.ImageIndex = 14
                                        End If

                                    ElseIf Not Func.IsNull("DomIniTrb") AndAlso Not Func.IsNull("DomFimTrb") AndAlso CDate(Func("DomIniTrb")) > CDate(Func("DomFimTrb")) Then
                                        ' A start later than the end means a shift crossing
                                        ' midnight, whose early hours on this day belong to the
                                        ' previous day's shift. On the interval's last day, a
                                        ' point before this day's end time lies in that overnight
                                        ' tail, so Saturday's schedule is applied instead.
                                        If Dta.Date = DataFim.Date AndAlso Dta < Dta.Date.AddHours(CDate(Func("DomFimTrb")).Hour()).AddMinutes(CDate(Func("DomFimTrb")).Minute()) Then
                                            If Not Func.IsNull("SabHorTrb") AndAlso Not CBool(Func("SabHorTrb")) Then
                                                ItemFunc.ImageIndex = 14
                                            ElseIf Not Func.IsNull("SabIniTrb") AndAlso Not Func.IsNull("SabFimTrb") AndAlso CDate(Func("SabIniTrb")) <= CDate(Func("SabFimTrb")) Then
                                                ' The previous day's start and end times are placed
                                                ' on the current date, not on the previous one.
                                                If Dta < Dta.Date.AddHours(CDate(Func("SabIniTrb")).Hour()).AddMinutes(CDate(Func("SabIniTrb")).Minute()) Then
                                                    ItemFunc.ImageIndex = 14
                                                ElseIf Dta.Date.AddHours(CDate(Func("SabFimTrb")).Hour()).AddMinutes(CDate(Func("SabFimTrb")).Minute()) < DataFim Then
                                                    ItemFunc.ImageIndex = 14
                                                End If
                                            ElseIf Not Func.IsNull("SabIniTrb") AndAlso Not Func.IsNull("SabFimTrb") AndAlso CDate(Func("SabIniTrb")) > CDate(Func("SabFimTrb")) Then
                                                ' For an overnight previous-day shift, only its end
                                                ' time on the current date is compared with DataFim.
                                                If Dta.Date.AddHours(CDate(Func("SabFimTrb")).Hour()).AddMinutes(CDate(Func("SabFimTrb")).Minute()) < DataFim Then
                                                    ItemFunc.ImageIndex = 14
                                                End If
                                            End If
                                        ElseIf Dta.Date = DataFim.Date AndAlso Dta < Dta.Date.AddHours(CDate(Func("DomIniTrb")).Hour()).AddMinutes(CDate(Func("DomIniTrb")).Minute()) Then
                                            ' Still on the last day, a point after this day's end
                                            ' but before its start falls in the gap between
                                            ' shifts.
                                            ItemFunc.ImageIndex = 14
                                        ElseIf Dta.Date <> DataFim.Date AndAlso Dta < Dta.Date.AddHours(CDate(Func("DomIniTrb")).Hour()).AddMinutes(CDate(Func("DomIniTrb")).Minute()) Then
                                            ' On an earlier day, a point before the shift start is
                                            ' outside working hours.
                                            ItemFunc.ImageIndex = 14
                                        ElseIf Dta.Date <> DataFim.Date AndAlso Dta.Date.AddDays(1).AddHours(CDate(Func("DomFimTrb")).Hour()).AddMinutes(CDate(Func("DomFimTrb")).Minute()) < DataFim Then
                                            ' On a day before the last, the shift runs until its
                                            ' end time on the next calendar day, and an interval
                                            ' outlasting that switches the item. Example: Monday
                                            ' 22:00–06:00 with an interval from Monday 23:00 to
                                            ' Tuesday 05:00 gives Tuesday 06:00, which is not
                                            ' before 05:00, so nothing changes. If Tuesday's shift
                                            ' also crosses midnight, the Tuesday pass at 00:00
                                            ' then checks Monday's end, Tuesday 06:00, against
                                            ' 05:00 and passes again.
                                            ItemFunc.ImageIndex = 14
                                        End If
                                    End If
                                ElseIf Dta.DayOfWeek = DayOfWeek.Monday Then
                                    ' Monday uses the Seg columns, and its overnight tail looks
                                    ' back to Sunday's Dom columns.
                                    If Not Func.IsNull("SegHorTrb") AndAlso Not CBool(Func("SegHorTrb")) Then
                                        ItemFunc.ImageIndex = 14
                                    ElseIf Not Func.IsNull("SegIniTrb") AndAlso Not Func.IsNull("SegFimTrb") AndAlso CDate(Func("SegIniTrb")) <= CDate(Func("SegFimTrb")) Then
                                        If Dta < Dta.Date.AddHours(CDate(Func("SegIniTrb")).Hour()).AddMinutes(CDate(Func("SegIniTrb")).Minute()) Then
                                            ItemFunc.ImageIndex = 14
                                        ElseIf Dta.Date.AddHours(CDate(Func("SegFimTrb")).Hour()).AddMinutes(CDate(Func("SegFimTrb")).Minute()) < DataFim Then
                                            ItemFunc.ImageIndex = 14
                                        End If
                                    ElseIf Not Func.IsNull("SegIniTrb") AndAlso Not Func.IsNull("SegFimTrb") AndAlso CDate(Func("SegIniTrb")) > CDate(Func("SegFimTrb")) Then
                                        If Dta.Date = DataFim.Date AndAlso Dta < Dta.Date.AddHours(CDate(Func("SegFimTrb")).Hour()).AddMinutes(CDate(Func("SegFimTrb")).Minute()) Then
                                            If Not Func.IsNull("DomHorTrb") AndAlso Not CBool(Func("DomHorTrb")) Then
                                                ItemFunc.ImageIndex = 14
                                            ElseIf Not Func.IsNull("DomIniTrb") AndAlso Not Func.IsNull("DomFimTrb") AndAlso CDate(Func("DomIniTrb")) <= CDate(Func("DomFimTrb")) Then
                                                If Dta < Dta.Date.AddHours(CDate(Func("DomIniTrb")).Hour()).AddMinutes(CDate(Func("DomIniTrb")).Minute()) Then
                                                    ItemFunc.ImageIndex = 14
                                                ElseIf Dta.Date.AddHours(CDate(Func("DomFimTrb")).Hour()).AddMinutes(CDate(Func("DomFimTrb")).Minute()) < DataFim Then
                                                    ItemFunc.ImageIndex = 14
                                                End If
                                            ElseIf Not Func.IsNull("DomIniTrb") AndAlso Not Func.IsNull("DomFimTrb") AndAlso CDate(Func("DomIniTrb")) > CDate(Func("DomFimTrb")) Then
                                                If Dta.Date.AddHours(CDate(Func("DomFimTrb")).Hour()).AddMinutes(CDate(Func("DomFimTrb")).Minute()) < DataFim Then
                                                    ItemFunc.ImageIndex = 14
                                                End If
                                            End If
                                        ElseIf Dta.Date = DataFim.Date AndAlso Dta < Dta.Date.AddHours(CDate(Func("SegIniTrb")).Hour()).AddMinutes(CDate(Func("SegIniTrb")).Minute()) Then
                                            ItemFunc.ImageIndex = 14
                                        ElseIf Dta.Date <> DataFim.Date AndAlso Dta < Dta.Date.AddHours(CDate(Func("SegIniTrb")).Hour()).AddMinutes(CDate(Func("SegIniTrb")).Minute()) Then
                                            ItemFunc.ImageIndex = 14
                                        ElseIf Dta.Date <> DataFim.Date AndAlso Dta.Date.AddDays(1).AddHours(CDate(Func("SegFimTrb")).Hour()).AddMinutes(CDate(Func("SegFimTrb")).Minute()) < DataFim Then
                                            ItemFunc.ImageIndex = 14
                                        End If
                                    End If
                                ElseIf Dta.DayOfWeek = DayOfWeek.Tuesday Then
                                    ' Tuesday uses the Ter columns and looks back to Monday.
                                    If Not Func.IsNull("TerHorTrb") AndAlso Not CBool(Func("TerHorTrb")) Then
                                        ItemFunc.ImageIndex = 14
                                    ElseIf Not Func.IsNull("TerIniTrb") AndAlso Not Func.IsNull("TerFimTrb") AndAlso CDate(Func("TerIniTrb")) <= CDate(Func("TerFimTrb")) Then
                                        If Dta < Dta.Date.AddHours(CDate(Func("TerIniTrb")).Hour()).AddMinutes(CDate(Func("TerIniTrb")).Minute()) Then
                                            ItemFunc.ImageIndex = 14
                                        ElseIf Dta.Date.AddHours(CDate(Func("TerFimTrb")).Hour()).AddMinutes(CDate(Func("TerFimTrb")).Minute()) < DataFim Then
                                            ItemFunc.ImageIndex = 14
                                        End If
                                    ElseIf Not Func.IsNull("TerIniTrb") AndAlso Not Func.IsNull("TerFimTrb") AndAlso CDate(Func("TerIniTrb")) > CDate(Func("TerFimTrb")) Then
                                        If Dta.Date = DataFim.Date AndAlso Dta < Dta.Date.AddHours(CDate(Func("TerFimTrb")).Hour()).AddMinutes(CDate(Func("TerFimTrb")).Minute()) Then
                                            If Not Func.IsNull("SegHorTrb") AndAlso Not CBool(Func("SegHorTrb")) Then
                                                ItemFunc.ImageIndex = 14
                                            ElseIf Not Func.IsNull("SegIniTrb") AndAlso Not Func.IsNull("SegFimTrb") AndAlso CDate(Func("SegIniTrb")) <= CDate(Func("SegFimTrb")) Then
                                                If Dta < Dta.Date.AddHours(CDate(Func("SegIniTrb")).Hour()).AddMinutes(CDate(Func("SegIniTrb")).Minute()) Then
                                                    ItemFunc.ImageIndex = 14
                                                ElseIf Dta.Date.AddHours(CDate(Func("SegFimTrb")).Hour()).AddMinutes(CDate(Func("SegFimTrb")).Minute()) < DataFim Then
                                                    ItemFunc.ImageIndex = 14
                                                End If
                                            ElseIf Not Func.IsNull("SegIniTrb") AndAlso Not Func.IsNull("SegFimTrb") AndAlso CDate(Func("SegIniTrb")) > CDate(Func("SegFimTrb")) Then
                                                If Dta.Date.AddHours(CDate(Func("SegFimTrb")).Hour()).AddMinutes(CDate(Func("SegFimTrb")).Minute()) < DataFim Then
                                                    ItemFunc.ImageIndex = 14
                                                End If
                                            End If
                                        ElseIf Dta.Date = DataFim.Date AndAlso Dta < Dta.Date.AddHours(CDate(Func("TerIniTrb")).Hour()).AddMinutes(CDate(Func("TerIniTrb")).Minute()) Then
                                            ItemFunc.ImageIndex = 14
                                        ElseIf Dta.Date <> DataFim.Date AndAlso Dta < Dta.Date.AddHours(CDate(Func("TerIniTrb")).Hour()).AddMinutes(CDate(Func("TerIniTrb")).Minute()) Then
                                            ItemFunc.ImageIndex = 14
                                        ElseIf Dta.Date <> DataFim.Date AndAlso Dta.Date.AddDays(1).AddHours(CDate(Func("TerFimTrb")).Hour()).AddMinutes(CDate(Func("TerFimTrb")).Minute()) < DataFim Then
                                            ItemFunc.ImageIndex = 14
                                        End If
                                    End If
                                ElseIf Dta.DayOfWeek = DayOfWeek.Wednesday Then
                                    ' Wednesday uses the Qua columns and looks back to Tuesday.
                                    If Not Func.IsNull("QuaHorTrb") AndAlso Not CBool(Func("QuaHorTrb")) Then
                                        ItemFunc.ImageIndex = 14
                                    ElseIf Not Func.IsNull("QuaIniTrb") AndAlso Not Func.IsNull("QuaFimTrb") AndAlso CDate(Func("QuaIniTrb")) <= CDate(Func("QuaFimTrb")) Then
                                        If Dta < Dta.Date.AddHours(CDate(Func("QuaIniTrb")).Hour()).AddMinutes(CDate(Func("QuaIniTrb")).Minute()) Then
                                            ItemFunc.ImageIndex = 14
                                        ElseIf Dta.Date.AddHours(CDate(Func("QuaFimTrb")).Hour()).AddMinutes(CDate(Func("QuaFimTrb")).Minute()) < DataFim Then
                                            ItemFunc.ImageIndex = 14
                                        End If
                                    ElseIf Not Func.IsNull("QuaIniTrb") AndAlso Not Func.IsNull("QuaFimTrb") AndAlso CDate(Func("QuaIniTrb")) > CDate(Func("QuaFimTrb")) Then
                                        If Dta.Date = DataFim.Date AndAlso Dta < Dta.Date.AddHours(CDate(Func("QuaFimTrb")).Hour()).AddMinutes(CDate(Func("QuaFimTrb")).Minute()) Then
                                            If Not Func.IsNull("TerHorTrb") AndAlso Not CBool(Func("TerHorTrb")) Then
                                                ItemFunc.ImageIndex = 14
                                            ElseIf Not Func.IsNull("TerIniTrb") AndAlso Not Func.IsNull("TerFimTrb") AndAlso CDate(Func("TerIniTrb")) <= CDate(Func("TerFimTrb")) Then
                                                If Dta < Dta.Date.AddHours(CDate(Func("TerIniTrb")).Hour()).AddMinutes(CDate(Func("TerIniTrb")).Minute()) Then
                                                    ItemFunc.ImageIndex = 14
                                                ElseIf Dta.Date.AddHours(CDate(Func("TerFimTrb")).Hour()).AddMinutes(CDate(Func("TerFimTrb")).Minute()) < DataFim Then
                                                    ItemFunc.ImageIndex = 14
                                                End If
                                            ElseIf Not Func.IsNull("TerIniTrb") AndAlso Not Func.IsNull("TerFimTrb") AndAlso CDate(Func("TerIniTrb")) > CDate(Func("TerFimTrb")) Then
                                                If Dta.Date.AddHours(CDate(Func("TerFimTrb")).Hour()).AddMinutes(CDate(Func("TerFimTrb")).Minute()) < DataFim Then
                                                    ItemFunc.ImageIndex = 14
                                                End If
                                            End If
                                        ElseIf Dta.Date = DataFim.Date AndAlso Dta < Dta.Date.AddHours(CDate(Func("QuaIniTrb")).Hour()).AddMinutes(CDate(Func("QuaIniTrb")).Minute()) Then
                                            ItemFunc.ImageIndex = 14
                                        ElseIf Dta.Date <> DataFim.Date AndAlso Dta < Dta.Date.AddHours(CDate(Func("QuaIniTrb")).Hour()).AddMinutes(CDate(Func("QuaIniTrb")).Minute()) Then
                                            ItemFunc.ImageIndex = 14
                                        ElseIf Dta.Date <> DataFim.Date AndAlso Dta.Date.AddDays(1).AddHours(CDate(Func("QuaFimTrb")).Hour()).AddMinutes(CDate(Func("QuaFimTrb")).Minute()) < DataFim Then
                                            ItemFunc.ImageIndex = 14
                                        End If
                                    End If
                                ElseIf Dta.DayOfWeek = DayOfWeek.Thursday Then
                                    ' Thursday uses the Qui columns and looks back to Wednesday.
                                    If Not Func.IsNull("QuiHorTrb") AndAlso Not CBool(Func("QuiHorTrb")) Then
                                        ItemFunc.ImageIndex = 14
                                    ElseIf Not Func.IsNull("QuiIniTrb") AndAlso Not Func.IsNull("QuiFimTrb") AndAlso CDate(Func("QuiIniTrb")) <= CDate(Func("QuiFimTrb")) Then
                                        If Dta < Dta.Date.AddHours(CDate(Func("QuiIniTrb")).Hour()).AddMinutes(CDate(Func("QuiIniTrb")).Minute()) Then
                                            ItemFunc.ImageIndex = 14
                                        ElseIf Dta.Date.AddHours(CDate(Func("QuiFimTrb")).Hour()).AddMinutes(CDate(Func("QuiFimTrb")).Minute()) < DataFim Then
                                            ItemFunc.ImageIndex = 14
                                        End If
                                    ElseIf Not Func.IsNull("QuiIniTrb") AndAlso Not Func.IsNull("QuiFimTrb") AndAlso CDate(Func("QuiIniTrb")) > CDate(Func("QuiFimTrb")) Then
                                        If Dta.Date = DataFim.Date AndAlso Dta < Dta.Date.AddHours(CDate(Func("QuiFimTrb")).Hour()).AddMinutes(CDate(Func("QuiFimTrb")).Minute()) Then
                                            If Not Func.IsNull("QuaHorTrb") AndAlso Not CBool(Func("QuaHorTrb")) Then
                                                ItemFunc.ImageIndex = 14
                                            ElseIf Not Func.IsNull("QuaIniTrb") AndAlso Not Func.IsNull("QuaFimTrb") AndAlso CDate(Func("QuaIniTrb")) <= CDate(Func("QuaFimTrb")) Then
                                                If Dta < Dta.Date.AddHours(CDate(Func("QuaIniTrb")).Hour()).AddMinutes(CDate(Func("QuaIniTrb")).Minute()) Then
                                                    ItemFunc.ImageIndex = 14
                                                ElseIf Dta.Date.AddHours(CDate(Func("QuaFimTrb")).Hour()).AddMinutes(CDate(Func("QuaFimTrb")).Minute()) < DataFim Then
                                                    ItemFunc.ImageIndex = 14
                                                End If
                                            ElseIf Not Func.IsNull("QuaIniTrb") AndAlso Not Func.IsNull("QuaFimTrb") AndAlso CDate(Func("QuaIniTrb")) > CDate(Func("QuaFimTrb")) Then
                                                If Dta.Date.AddHours(CDate(Func("QuaFimTrb")).Hour()).AddMinutes(CDate(Func("QuaFimTrb")).Minute()) < DataFim Then
                                                    ItemFunc.ImageIndex = 14
                                                End If
                                            End If
                                        ElseIf Dta.Date = DataFim.Date AndAlso Dta < Dta.Date.AddHours(CDate(Func("QuiIniTrb")).Hour()).AddMinutes(CDate(Func("QuiIniTrb")).Minute()) Then
                                            ItemFunc.ImageIndex = 14
                                        ElseIf Dta.Date <> DataFim.Date AndAlso Dta < Dta.Date.AddHours(CDate(Func("QuiIniTrb")).Hour()).AddMinutes(CDate(Func("QuiIniTrb")).Minute()) Then
                                            ItemFunc.ImageIndex = 14
                                        ElseIf Dta.Date <> DataFim.Date AndAlso Dta.Date.AddDays(1).AddHours(CDate(Func("QuiFimTrb")).Hour()).AddMinutes(CDate(Func("QuiFimTrb")).Minute()) < DataFim Then
                                            ItemFunc.ImageIndex = 14
                                        End If
                                    End If
                                ElseIf Dta.DayOfWeek = DayOfWeek.Friday Then
                                    ' Friday uses the Sex columns and looks back to Thursday.
                                    If Not Func.IsNull("SexHorTrb") AndAlso Not CBool(Func("SexHorTrb")) Then
                                        ItemFunc.ImageIndex = 14
                                    ElseIf Not Func.IsNull("SexIniTrb") AndAlso Not Func.IsNull("SexFimTrb") AndAlso CDate(Func("SexIniTrb")) <= CDate(Func("SexFimTrb")) Then
                                        If Dta < Dta.Date.AddHours(CDate(Func("SexIniTrb")).Hour()).AddMinutes(CDate(Func("SexIniTrb")).Minute()) Then
                                            ItemFunc.ImageIndex = 14
                                        ElseIf Dta.Date.AddHours(CDate(Func("SexFimTrb")).Hour()).AddMinutes(CDate(Func("SexFimTrb")).Minute()) < DataFim Then
                                            ItemFunc.ImageIndex = 14
                                        End If
                                    ElseIf Not Func.IsNull("SexIniTrb") AndAlso Not Func.IsNull("SexFimTrb") AndAlso CDate(Func("SexIniTrb")) > CDate(Func("SexFimTrb")) Then
                                        If Dta.Date = DataFim.Date AndAlso Dta < Dta.Date.AddHours(CDate(Func("SexFimTrb")).Hour()).AddMinutes(CDate(Func("SexFimTrb")).Minute()) Then
                                            If Not Func.IsNull("QuiHorTrb") AndAlso Not CBool(Func("QuiHorTrb")) Then
                                                ItemFunc.ImageIndex = 14
                                            ElseIf Not Func.IsNull("QuiIniTrb") AndAlso Not Func.IsNull("QuiFimTrb") AndAlso CDate(Func("QuiIniTrb")) <= CDate(Func("QuiFimTrb")) Then
                                                If Dta < Dta.Date.AddHours(CDate(Func("QuiIniTrb")).Hour()).AddMinutes(CDate(Func("QuiIniTrb")).Minute()) Then
                                                    ItemFunc.ImageIndex = 14
                                                ElseIf Dta.Date.AddHours(CDate(Func("QuiFimTrb")).Hour()).AddMinutes(CDate(Func("QuiFimTrb")).Minute()) < DataFim Then
                                                    ItemFunc.ImageIndex = 14
                                                End If
                                            ElseIf Not Func.IsNull("QuiIniTrb") AndAlso Not Func.IsNull("QuiFimTrb") AndAlso CDate(Func("QuiIniTrb")) > CDate(Func("QuiFimTrb")) Then
                                                If Dta.Date.AddHours(CDate(Func("QuiFimTrb")).Hour()).AddMinutes(CDate(Func("QuiFimTrb")).Minute()) < DataFim Then
                                                    ItemFunc.ImageIndex = 14
                                                End If
                                            End If
                                        ElseIf Dta.Date = DataFim.Date AndAlso Dta < Dta.Date.AddHours(CDate(Func("SexIniTrb")).Hour()).AddMinutes(CDate(Func("SexIniTrb")).Minute()) Then
                                            ItemFunc.ImageIndex = 14
                                        ElseIf Dta.Date <> DataFim.Date AndAlso Dta < Dta.Date.AddHours(CDate(Func("SexIniTrb")).Hour()).AddMinutes(CDate(Func("SexIniTrb")).Minute()) Then
                                            ItemFunc.ImageIndex = 14
                                        ElseIf Dta.Date <> DataFim.Date AndAlso Dta.Date.AddDays(1).AddHours(CDate(Func("SexFimTrb")).Hour()).AddMinutes(CDate(Func("SexFimTrb")).Minute()) < DataFim Then
                                            ItemFunc.ImageIndex = 14
                                        End If
                                    End If
                                ElseIf Dta.DayOfWeek = DayOfWeek.Saturday Then
                                    ' Saturday uses the Sab columns and looks back to Friday.
                                    If Not Func.IsNull("SabHorTrb") AndAlso Not CBool(Func("SabHorTrb")) Then
                                        ItemFunc.ImageIndex = 14
                                    ElseIf Not Func.IsNull("SabIniTrb") AndAlso Not Func.IsNull("SabFimTrb") AndAlso CDate(Func("SabIniTrb")) <= CDate(Func("SabFimTrb")) Then
                                        If Dta < Dta.Date.AddHours(CDate(Func("SabIniTrb")).Hour()).AddMinutes(CDate(Func("SabIniTrb")).Minute()) Then
                                            ItemFunc.ImageIndex = 14
                                        ElseIf Dta.Date.AddHours(CDate(Func("SabFimTrb")).Hour()).AddMinutes(CDate(Func("SabFimTrb")).Minute()) < DataFim Then
                                            ItemFunc.ImageIndex = 14
                                        End If
                                    ElseIf Not Func.IsNull("SabIniTrb") AndAlso Not Func.IsNull("SabFimTrb") AndAlso CDate(Func("SabIniTrb")) > CDate(Func("SabFimTrb")) Then
                                        If Dta.Date = DataFim.Date AndAlso Dta < Dta.Date.AddHours(CDate(Func("SabFimTrb")).Hour()).AddMinutes(CDate(Func("SabFimTrb")).Minute()) Then
                                            If Not Func.IsNull("SexHorTrb") AndAlso Not CBool(Func("SexHorTrb")) Then
                                                ItemFunc.ImageIndex = 14
                                            ElseIf Not Func.IsNull("SexIniTrb") AndAlso Not Func.IsNull("SexFimTrb") AndAlso CDate(Func("SexIniTrb")) <= CDate(Func("SexFimTrb")) Then
                                                If Dta < Dta.Date.AddHours(CDate(Func("SexIniTrb")).Hour()).AddMinutes(CDate(Func("SexIniTrb")).Minute()) Then
                                                    ItemFunc.ImageIndex = 14
                                                ElseIf Dta.Date.AddHours(CDate(Func("SexFimTrb")).Hour()).AddMinutes(CDate(Func("SexFimTrb")).Minute()) < DataFim Then
                                                    ItemFunc.ImageIndex = 14
                                                End If
                                            ElseIf Not Func.IsNull("SexIniTrb") AndAlso Not Func.IsNull("SexFimTrb") AndAlso CDate(Func("SexIniTrb")) > CDate(Func("SexFimTrb")) Then
                                                If Dta.Date.AddHours(CDate(Func("SexFimTrb")).Hour()).AddMinutes(CDate(Func("SexFimTrb")).Minute()) < DataFim Then
                                                    ItemFunc.ImageIndex = 14
                                                End If
                                            End If
                                        ElseIf Dta.Date = DataFim.Date AndAlso Dta < Dta.Date.AddHours(CDate(Func("SabIniTrb")).Hour()).AddMinutes(CDate(Func("SabIniTrb")).Minute()) Then
                                            ItemFunc.ImageIndex = 14
                                        ElseIf Dta.Date <> DataFim.Date AndAlso Dta < Dta.Date.AddHours(CDate(Func("SabIniTrb")).Hour()).AddMinutes(CDate(Func("SabIniTrb")).Minute()) Then
                                            ItemFunc.ImageIndex = 14
                                        ElseIf Dta.Date <> DataFim.Date AndAlso Dta.Date.AddDays(1).AddHours(CDate(Func("SabFimTrb")).Hour()).AddMinutes(CDate(Func("SabFimTrb")).Minute()) < DataFim Then
                                            ItemFunc.ImageIndex = 14
                                        End If
                                    End If
                                End If
                                ' Moving to the next midnight, or straight to DataFim on the last
                                ' day, guarantees termination: once Dta equals DataFim the While
                                ' test fails.
                                If Dta.Date <> DataFim.Date Then
                                    Dta = Dta.Date.AddDays(1)
                                Else
                                    Dta = DataFim
                                End If
                            Loop
                        End If
                        ' Runs only for items still at the starting image, since an item already
                        ' switched cannot change further.
                        If ItemFunc.ImageIndex = 12 AndAlso DataInicio <> Nothing AndAlso DataFim <> Nothing AndAlso DataInicio <= DataFim Then
                            ' Tables exist only when the Calibra query ran.
                            If DsDatasOS.Tables.Count <> 0 Then
                                ' Filters the preloaded orders in memory by employee code instead
                                ' of querying once per employee.
                                For Each dtaos In DsDatasOS.Tables(0).Select("CodFunCnr = '" & FixString(ItemFunc.Text) & "'")
                                    ' Orders missing either date are ignored.
                                    If Not dtaos.IsNull("DatProClb") AndAlso Not dtaos.IsNull("DatPrfClb") Then
                                        ' Three overlap cases: an order starting strictly inside
                                        ' the interval, an interval lying within the order, or an
                                        ' order ending strictly inside the interval. Example: an
                                        ' interval of 09:00–12:00 against an order of 10:00–11:00
                                        ' matches the first case, and against 08:00–13:00 it
                                        ' matches the second. An order of 12:00–14:00, which only
                                        ' touches the interval's end, matches none.
                                        If DataInicio < CDate(dtaos("DatProClb")) AndAlso DataFim > CDate(dtaos("DatProClb")) Then
                                            ItemFunc.ImageIndex = 14
                                        ElseIf DataInicio >= CDate(dtaos("DatProClb")) AndAlso DataFim <= CDate(dtaos("DatPrfClb")) Then
                                            ItemFunc.ImageIndex = 14
                                        ElseIf DataInicio < CDate(dtaos("DatPrfClb")) AndAlso DataFim > CDate(dtaos("DatPrfClb")) Then
                                            ItemFunc.ImageIndex = 14
                                        End If
                                    End If
                                Next
                            End If
                        End If
                        ' The item joins the batch whatever its final image.
                        Lista.Add(ItemFunc)

                    Next
                    ' Reached only when every row was read without error.
                    LVParam.Items.AddRange(Lista.ToArray)
                Catch ex As Exception

                    ' Shows the exception message in the Erro dialog for the current product
                    ' instead of letting it propagate.
                    With New Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With

                End Try
            End If
            ' Empties the tables before the Using block disposes the DataSet.
            FuncionariosDataSet.Clear()

        End Using

        ' DsDatasOS is only cleared here, not disposed.
        DsDatasOS.Clear()

        With LVParam
            ' Reattaches the sorter and sorts once, then shows the sort arrow for CSParam's
            ' current column and direction.
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            .EndUpdate()
            ' With items, the status shows the count followed by the localized text F0239 and the
            ' clear controls are enabled. With none, the controls are disabled and an information
            ' message is shown.
            If .Items.Count <> 0 Then

                StatusLabel.Text = LVParam.Items.Count & " " & LoadString("F0239")

                Limpar.Enabled = True
                LimparMenuItem.Enabled = True

            Else

                StatusLabel.Text = ""

                Limpar.Enabled = False
                LimparMenuItem.Enabled = False

                MsgBox(LoadString("F1090"), vbInformation, LoadString("F0020"))

            End If
            ' Called after the items are in place, in both outcomes.
            RedimListView(LVParam)

        End With

        ' Errors caught in the Try above still reach this line, so the wait cursor set at the
        ' start is restored after them.
        Cursor = Cursors.Default

    End Sub

#End Region

End Class
