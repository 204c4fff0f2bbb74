' Keeps a mini calendar (MonthView) and a day/week/month planner (Calendario) in step. It builds
' localized titles for the visible range and creates work orders from a time span selected on the
' planner. LoadMonthView sets the first day of the week and the selection mode on the controls
' from Propriedades, and LoadCalendar sets the time scale and working hours. LoadCalendar reads
' MonthView.SelectionMode, so it depends on that mode already being set. IrParaData and IncluirOT
' share the SelectedDay field, IrParaData and LoadMonthView both raise ChangeViewRange, and
' IncluirOT reads NewItens after its dialog closes. RefreshCalendarTitle uses the MonthView
' selection and the days currently shown by Calendario.
Imports ObsaRen
Partial Public Class PlanGrafico
    Inherits System.Windows.Forms.Form

    'Obtem os códigos utilizados na aplicação


    Public Sub FindMonthViewMonth(ByVal DateDay As DateTime)

        ' The date is reduced to day 1 of its month so it can equal the first shown month, e.g. 17
        ' March 2024 becomes 1 March 2024.
        Dim TargetDate As Date = New DateTime(DateDay.Year, DateDay.Month, 1)

        With MonthView
            ' The selection is reset to MinValue before paging; IrParaData sets a new selection
            ' right after calling this.
            .SelectionStart = DateTime.MinValue
            .SelectionEnd = DateTime.MinValue

            ' Pages forward while the first shown month is earlier than the target and back while
            ' it is later, stopping only on an exact match of dates.
            Do Until .Months(0).DateValue.Date = TargetDate
                If .Months(0).DateValue < TargetDate Then
                    .GoForward()
                Else
                    .GoBackward()
                End If
            Loop
        End With

    End Sub
    ''' <summary>
    ''' Maps 1 to 12 onto the localized resource keys F1842 to F1853; any other number falls through
    ''' and returns an empty string.
    ''' </summary>
    Public Function GetMonthString(ByVal Month As Integer) As String

        Dim MonthString As String = String.Empty

        Select Case Month
            Case 1 : MonthString = Funções.LoadString("F1842")
            Case 2 : MonthString = Funções.LoadString("F1843")
            Case 3 : MonthString = Funções.LoadString("F1844")
            Case 4 : MonthString = Funções.LoadString("F1845")
            Case 5 : MonthString = Funções.LoadString("F1846")
            Case 6 : MonthString = Funções.LoadString("F1847")
            Case 7 : MonthString = Funções.LoadString("F1848")
            Case 8 : MonthString = Funções.LoadString("F1849")
            Case 9 : MonthString = Funções.LoadString("F1850")
            Case 10 : MonthString = Funções.LoadString("F1851")
            Case 11 : MonthString = Funções.LoadString("F1852")
            Case 12 : MonthString = Funções.LoadString("F1853")
        End Select

        GetMonthString = MonthString

    End Function
    Public Sub IncluirOT()

        ' NewItens is emptied first because everything it holds after the dialog closes is copied
        ' into the planner; leftovers from an earlier call would be added again.
        NewItens.Clear()

        ' With no complete selection on the planner no work order is offered.
        If Calendario.SelectedElementStart Is Nothing Then Exit Sub
        If Calendario.SelectedElementEnd Is Nothing Then Exit Sub

        Dim DataInicio As Date = DateTime.MinValue
        Dim TimeOTDuration As TimeSpan = Nothing

        With Calendario

            ' The selection can be dragged in either direction, so the earlier element becomes the
            ' start.
            If .SelectedElementStart.DateValue <= .SelectedElementEnd.DateValue Then
                DataInicio = .SelectedElementStart.DateValue

                ' One time-scale slot is added because the end element's DateValue is the start of
                ' its slot, and Int(.TimeScale) is used as a count of minutes; e.g. 09:00 to 10:30
                ' at half-hour scale gives 10:30 + 30 - 09:00 = 2 hours.
                TimeOTDuration = .SelectedElementEnd.DateValue.AddMinutes(Int(.TimeScale)) - .SelectedElementStart.DateValue
            Else
                DataInicio = .SelectedElementEnd.DateValue

                TimeOTDuration = .SelectedElementStart.DateValue.AddMinutes(Int(.TimeScale)) - .SelectedElementEnd.DateValue
            End If

        End With

        ' Kept so the same day can be reselected on the planner after the dialog closes.
        SelectedDay = DataInicio

        Dim Reg As RegOT = New RegOT

        With Reg
            ' The Tag string tells the RegOT dialog that it was opened from the planner.
            .Tag = "IncluirOTCalendário"

            ' The duration is shown as hours with two decimals, e.g. 2 hours becomes "2.00" in the
            ' current culture's number format.
            .TDMPrevisto.Text = (TimeOTDuration.TotalHours).ToString("#,##0.00")
            .DataProgramado.DateValue = DataInicio.ToString(Propriedades.DateFormat)
            .HoraProgramado.Text = DataInicio.ToString("HH:mm")

            ' The planned end date and time are the start plus the same duration used for the
            ' hours field.
            .DataProgFim.DateValue = DataInicio.Add(TimeOTDuration).ToString(Propriedades.DateFormat)
            .HoraProgFim.Text = DataInicio.Add(TimeOTDuration).ToString("HH:mm")

            ' Modal call; the copying below runs only after the dialog has closed.
            .ShowDialog()

            For Each Item As WindowsControl.CalendarItem In NewItens
                ' Each new item is rebuilt bound to Calendario, with its text, dates, colours and
                ' lock state copied across.
                Dim NewItem As WindowsControl.CalendarItem = New WindowsControl.CalendarItem(Calendario)

                NewItem.Tag = Item.Tag
                NewItem.Text = Item.Text
                NewItem.StartDate = Item.StartDate
                NewItem.EndDate = Item.EndDate
                NewItem.BackgroundColor = Item.BackgroundColor
                NewItem.BackgroundColorLighter = Item.BackgroundColorLighter
                NewItem.BorderColor = Item.BorderColor
                NewItem.ForeColor = Item.ForeColor
                NewItem.Locked = Item.Locked
                ' Only items whose start falls between the first shown day and 23:59:59 of the
                ' last shown day are added, so items outside the current range are left off the
                ' planner.
                If Calendario.Days(0).DateValue <= NewItem.StartDate And (Calendario.Days(Calendario.Days.Length - 1).DateValue.Date.AddHours(23).AddMinutes(59).AddSeconds(59) >= NewItem.StartDate) Then
                    Calendario.Items.Add(NewItem)
                End If
            Next

            ' Reselects the start day and returns focus to the planner.
            Calendario.SelectDay(SelectedDay)

            Calendario.Select()
            Calendario.Focus()

            ' The status text shows the item count followed by the F0432 label, or is blank when
            ' the planner is empty.
            SLPlanGrafico.Text = If(Calendario.Items.Count <> 0, Calendario.Items.Count & " " & Funções.LoadString("F0432"), "")


        End With

    End Sub
    Public Sub IrParaData()

        Dim JanelaIrParaData As IrParaData = New IrParaData

        ' Preselects the dialog's view mode to match the current one: 0 for day, 1 for week, 2 for
        ' month.
        Select Case MonthView.SelectionMode
            Case WindowsControl.MonthView.MonthViewSelection.Day
                JanelaIrParaData.CBModoVis.SelectedIndex = 0
            Case WindowsControl.MonthView.MonthViewSelection.Week
                JanelaIrParaData.CBModoVis.SelectedIndex = 1
            Case WindowsControl.MonthView.MonthViewSelection.Month
                JanelaIrParaData.CBModoVis.SelectedIndex = 2
        End Select

        If JanelaIrParaData.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' Raised before the MonthView selection changes, as LoadMonthView also does.
            ChangeViewRange = True

            'Efetua a atualização da componente MonthView
            'Obtem a data selecionada
            SelectedDay = JanelaIrParaData.Data.DateValue & " " & Now.Hour & ":" & Now.Minute
            'Altera a Data do Calendário MonthView
            FindMonthViewMonth(SelectedDay)

            ' Index 0 selects the single day and index 2 the whole month; only the day and week
            ' cases scroll the planner to SelectedDay.
            Select Case JanelaIrParaData.CBModoVis.SelectedIndex
                Case 0
                    MonthView.SelectionMode = WindowsControl.MonthView.MonthViewSelection.Day
                    MonthView.SelectionStart = SelectedDay.Date
                    MonthView.SelectionEnd = SelectedDay.Date
                    Calendario.EnsureVisible(SelectedDay)
                Case 1
                    Dim Data As Date = SelectedDay.Date

                    ' Steps back to the configured first day of the week, e.g. a Wednesday with
                    ' Monday first goes back two days, giving a Monday to Sunday selection.
                    Do Until Data.DayOfWeek = MonthView.FirstDayOfWeek
                        Data = Data.AddDays(-1)
                    Loop

                    MonthView.SelectionMode = WindowsControl.MonthView.MonthViewSelection.Week
                    MonthView.SelectionStart = Data
                    MonthView.SelectionEnd = Data.AddDays(6)
                    Calendario.EnsureVisible(SelectedDay)
                Case 2
                    MonthView.SelectionMode = WindowsControl.MonthView.MonthViewSelection.Month
                    MonthView.SelectionStart = New Date(SelectedDay.Year, SelectedDay.Month, 1)
                    ' The last day comes from DaysInMonth, e.g. February 2024 is selected from the
                    ' 1st to the 29th.
                    MonthView.SelectionEnd = New Date(SelectedDay.Year, SelectedDay.Month, Date.DaysInMonth(SelectedDay.Year, SelectedDay.Month))
                Case Else
            End Select

        End If

    End Sub
    Public Sub LoadCalendar()
        'Carrega o Calendário de acordo com a definição do utilizador

        With Calendario
            .DayNames = Propriedades.NomeDias
            .MonthNames = Propriedades.NomeMeses

            'Define a escala de tempo
            Select Case Propriedades.CalendarioEscalaTempo
                ' Setting values 0 to 5 map to scales from five minutes up to one hour; any other
                ' value leaves TimeScale unchanged.
                Case 0 : .TimeScale = WindowsControl.CalendarTimeScale.CalendarTimeScale.FiveMinutes
                Case 1 : .TimeScale = WindowsControl.CalendarTimeScale.CalendarTimeScale.SixMinutes
                Case 2 : .TimeScale = WindowsControl.CalendarTimeScale.CalendarTimeScale.TenMinutes
                Case 3 : .TimeScale = WindowsControl.CalendarTimeScale.CalendarTimeScale.FifteenMinutes
                Case 4 : .TimeScale = WindowsControl.CalendarTimeScale.CalendarTimeScale.HalfHour
                Case 5 : .TimeScale = WindowsControl.CalendarTimeScale.CalendarTimeScale.OneHour
            End Select

            ' The working-hours period comes from the settings and bounds the planner's working
            ' day.
            Dim HorárioTrabalho As Functions.PeriodoTrabalho = Propriedades.HorárioTrabalho
            'Define o horário de trabalho
            .WorkStartTime = HorárioTrabalho.InicioTrabalho
            .WorkEndTime = HorárioTrabalho.FimTrabalho

            ' Today is selected, and in day or week mode the planner scrolls to it; month mode
            ' skips the scroll.
            .SelectDay(Now)
            If MonthView.SelectionMode = WindowsControl.MonthView.MonthViewSelection.Day Or MonthView.SelectionMode = WindowsControl.MonthView.MonthViewSelection.Week Then
                .EnsureVisible(.SelectedElementStart.DateValue)
            End If

        End With


    End Sub
    Public Sub LoadMonthView()
        Dim DataAContar As DateTime
        Dim DataActual As DateTime = Now.Date

        'Carrega o componente Mini Calendário MonthView
        With MonthView
            ' Raised before the selection is set below, as in IrParaData.
            ChangeViewRange = True

            'Define o primeiro dia de semana
            .FirstDayOfWeek = Propriedades.CalendarioPrimeiroDia
            ' Both controls get the same first day, so a week selected on MonthView matches the
            ' week the planner lays out.
            Calendario.FirstDayOfWeek = Propriedades.CalendarioPrimeiroDia
            'Define os nomes dos dias da semana e os nomes dos meses do ano
            .DayNames = Propriedades.NomeDias
            .MonthNames = Propriedades.NomeMeses

            ' The view mode setting is 0 for day, 1 for week and 2 for month; any other value
            ' leaves the mode and the selection as they were.
            Select Case Propriedades.CalendarioModoVisualização
                Case 0
                    'Define o modo de visualizaçao para dia
                    .SelectionMode = WindowsControl.MonthView.MonthViewSelection.Day
                    .SelectionStart = DataActual
                    .SelectionEnd = DataActual

                Case 1
                    'Define o modo de visualizaçao para semana
                    DataAContar = DataActual
                    ' Same walk back as in IrParaData; the week is that first day plus six more
                    ' days.
                    Do Until DataAContar.DayOfWeek = .FirstDayOfWeek
                        DataAContar = DataAContar.AddDays(-1)
                    Loop
                    .SelectionMode = WindowsControl.MonthView.MonthViewSelection.Week
                    .SelectionStart = DataAContar
                    .SelectionEnd = DataAContar.AddDays(6)
                Case 2
                    'Define o modo de visualizaçao para Mês
                    .SelectionMode = WindowsControl.MonthView.MonthViewSelection.Month
                    .SelectionStart = New Date(Now.Year, Now.Month, 1)
                    .SelectionEnd = New Date(Now.Year, Now.Month, Date.DaysInMonth(Now.Year, Now.Month))
            End Select

        End With


    End Sub
    Public Sub RefreshCalendarTitle()

        Dim SelectionStart As Date = DateTime.MinValue
        Dim SelectionEnd As Date = DateTime.MinValue

        Dim ListDaysStart As New List(Of Date)
        Dim ListDaysEnd As New List(Of Date)
        Dim ListDaysOut As New List(Of Date)

        ' Cleared first, so the label stays blank while the selection is still MinValue.
        LBCalendar.Text = ""

        With MonthView
            Select Case .SelectionMode
                Case WindowsControl.MonthView.MonthViewSelection.Day
                    'String caption of the Calendar
                    If .SelectionStart.Date <> DateTime.MinValue Then
                        ' Format is day, F1854 text, month name, F1854 text, then year.
                        LBCalendar.Text = .SelectionStart.Day & " " & Funções.LoadString("F1854") & " " & GetMonthString(.SelectionStart.Month) & " " & Funções.LoadString("F1854") & " " & .SelectionStart.Year
                    End If
                Case WindowsControl.MonthView.MonthViewSelection.Week
                    'String caption of the Calendar
                    If .SelectionStart.Date <> DateTime.MinValue And .SelectionEnd.Date <> DateTime.MinValue Then
                        ' A week within one month shows a day range and one month; across months
                        ' it names both months, and across years it also shows both years.
                        If .SelectionStart.Month = .SelectionEnd.Month Then
                            LBCalendar.Text = .SelectionStart.Day & " - " & .SelectionEnd.Day & " " & Funções.LoadString("F1854") & " " & GetMonthString(.SelectionStart.Month) & " " & Funções.LoadString("F1854") & " " & .SelectionStart.Year
                        Else
                            If .SelectionStart.Year = .SelectionEnd.Year Then
                                LBCalendar.Text = .SelectionStart.Day & " " & Funções.LoadString("F1854") & " " & GetMonthString(.SelectionStart.Month) & " - " & .SelectionEnd.Day & " " & Funções.LoadString("F1854") & " " & GetMonthString(.SelectionEnd.Month) & " " & Funções.LoadString("F1854") & " " & .SelectionEnd.Year
                            Else
                                LBCalendar.Text = .SelectionStart.Day & " " & Funções.LoadString("F1854") & " " & GetMonthString(.SelectionStart.Month) & " " & Funções.LoadString("F1854") & " " & .SelectionStart.Year & " - " & .SelectionEnd.Day & " " & Funções.LoadString("F1854") & " " & GetMonthString(.SelectionEnd.Month) & " " & Funções.LoadString("F1854") & " " & .SelectionEnd.Year
                            End If
                        End If
                    End If
                Case WindowsControl.MonthView.MonthViewSelection.Month
                    'String caption of the Calendar
                    For i As Integer = 0 To Calendario.Days.Length - 1
                        If ListDaysStart.Count = 0 Then
                            ListDaysStart.Add(Calendario.Days(i).DateValue)
                        Else
                            If (Calendario.Days(i).DateValue.Year = ListDaysStart(0).Date.Year) And Calendario.Days(i).DateValue.Month = ListDaysStart(0).Date.Month Then
                                ListDaysStart.Add(Calendario.Days(i).DateValue)
                            Else
                                If ListDaysEnd.Count = 0 Then
                                    ListDaysEnd.Add(Calendario.Days(i).DateValue)
                                Else
                                    If (Calendario.Days(i).DateValue.Year = ListDaysEnd(0).Date.Year) And Calendario.Days(i).DateValue.Month = ListDaysEnd(0).Date.Month Then
                                        ListDaysEnd.Add(Calendario.Days(i).DateValue)
                                    Else
                                        ListDaysOut.Add(Calendario.Days(i).DateValue)
                                    End If
                                End If
                            End If
                        End If
                    Next

                    ' A month counts as shown when at least 7 of its days are in the grid. With
                    ' fewer, the grid opens on trailing days of the previous month, and the title
                    ' uses the last day of the second run: a grid starting 26 Feb 2024 has 4
                    ' February days, so it shows March 2024.
                    If ListDaysStart.Count >= 7 Then
                        LBCalendar.Text = GetMonthString(Calendario.Days(ListDaysStart.Count - 1).DateValue.Month)
                        If ListDaysEnd.Count >= 7 Or ListDaysOut.Count >= 7 Then
                            If ListDaysEnd.Count >= 7 Then
                                ' Days(ListDaysStart.Count - 1) is the last day of the first run
                                ' and Days(ListDaysStart.Count + ListDaysEnd.Count - 1) the last
                                ' day of the second, giving "Month1 - Month2 Year", or each month
                                ' with its year when the years differ.
                                If Calendario.Days(ListDaysStart.Count - 1).DateValue.Year = Calendario.Days(ListDaysStart.Count + ListDaysEnd.Count - 1).DateValue.Year Then
                                    LBCalendar.Text = LBCalendar.Text & " - " & GetMonthString(Calendario.Days(ListDaysStart.Count + ListDaysEnd.Count - 1).DateValue.Month) & " " & Calendario.Days(ListDaysStart.Count - 1).DateValue.Year
                                Else
                                    LBCalendar.Text = LBCalendar.Text & " " & Calendario.Days(ListDaysStart.Count - 1).DateValue.Year & " - " & GetMonthString(Calendario.Days(ListDaysStart.Count + ListDaysEnd.Count - 1).DateValue.Month) & " " & Calendario.Days(ListDaysStart.Count + ListDaysEnd.Count - 1).DateValue.Year
                                End If
                            End If
                        Else
                            ' Only the first month holds 7 or more shown days, so the title is
                            ' that month and its year.
                            LBCalendar.Text = LBCalendar.Text & " " & Calendario.Days(ListDaysStart.Count - 1).DateValue.Year
                        End If
                    Else
                        'Este mês só aparece o mês por extenso e o ano
                        LBCalendar.Text = GetMonthString(Calendario.Days(ListDaysStart.Count + ListDaysEnd.Count - 1).DateValue.Month) & " " & Calendario.Days(ListDaysStart.Count + ListDaysEnd.Count - 1).DateValue.Year
                    End If
            End Select
        End With

    End Sub
End Class
