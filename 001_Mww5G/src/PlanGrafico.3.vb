' Keeps a month picker (MonthView) and the item calendar (Calendario) in step while the user
' navigates, and opens the work order for a selected calendar item. The ChangeViewRange flag gates
' MonthView_SelectionChanged. Handlers set it False while they clear or restore a selection, and
' True just before the final SelectionStart/SelectionEnd assignments, so the calendar range is
' applied once from a complete selection. SelectedDay carries the focused day, with its hour and
' minute, across handlers and is reselected after each range change. In month mode, MouseDown
' copies the selected calendar days into CalendarDaysSelected and MouseUp reselects them by
' position.
Imports ObsaRen
Imports WindowsControl
Imports System.ComponentModel
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports

Partial Public Class PlanGrafico
    Inherits Form

    '///<comment>CalendarDaysSelected contém os dias selecionados antes do evento de drop do MonthView</comment>

    Private Sub LBForward_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBForward.MouseClick
        Dim AuxStart As Date = Nothing
        Dim AuxEnd As Date = Nothing

        ' A right click, or a click with no selected calendar element, does nothing; the step is
        ' one day, seven days or one calendar month, following the MonthView selection mode.
        If e.Button = System.Windows.Forms.MouseButtons.Left AndAlso Calendario.SelectedElementStart IsNot Nothing Then
            SelectedDay = Calendario.SelectedElementStart.DateValue
            With MonthView
                Select Case MonthView.SelectionMode
                    Case MonthView.MonthViewSelection.Day
                        ' Clearing the selection with the flag False leaves the calendar alone.
                        ' After the flag is True, SelectionChanged's Nothing check still skips the
                        ' call made while SelectionEnd is cleared, so the range is applied only
                        ' once the end is set.
                        ChangeViewRange = False
                        .SelectionStart = Nothing
                        .SelectionEnd = Nothing
                        SelectedDay = SelectedDay.AddDays(1)
                        FindMonthViewMonth(SelectedDay)
                        ChangeViewRange = True
                        .SelectionStart = SelectedDay.Date
                        .SelectionEnd = SelectedDay.Date
                    Case MonthView.MonthViewSelection.Week
                        ChangeViewRange = False
                        ' The old range is saved before it is cleared because the new range is
                        ' shifted from it, not from SelectedDay.
                        AuxStart = .SelectionStart
                        AuxEnd = .SelectionEnd
                        .SelectionStart = Nothing
                        .SelectionEnd = Nothing
                        SelectedDay = SelectedDay.AddDays(7)
                        FindMonthViewMonth(SelectedDay)
                        ChangeViewRange = True
                        .SelectionStart = AuxStart.AddDays(7)
                        .SelectionEnd = AuxEnd.AddDays(7)
                    Case MonthView.MonthViewSelection.Month
                        ChangeViewRange = False
                        AuxStart = .SelectionStart
                        AuxEnd = .SelectionEnd
                        .SelectionStart = Nothing
                        .SelectionEnd = Nothing
                        SelectedDay = SelectedDay.AddMonths(1)
                        FindMonthViewMonth(SelectedDay)
                        ChangeViewRange = True
                        .SelectionStart = AuxStart.AddMonths(1)
                        ' The end is recomputed from the month length rather than by shifting
                        ' AuxEnd; e.g., a day-1-to-30 range followed by a 31-day month becomes 1
                        ' to 31, where shifting the end would stop at day 30.
                        .SelectionEnd = New Date(AuxStart.AddMonths(1).Year, AuxStart.AddMonths(1).Month, System.DateTime.DaysInMonth(AuxStart.AddMonths(1).Year, AuxStart.AddMonths(1).Month))
                    Case Else
                        Exit Sub
                End Select
            End With
        End If
    End Sub

    Private Sub Mês_Click(sender As Object, e As EventArgs) Handles Mês.Click, DisporMesMenuItem.Click
        If MonthView.SelectionMode.Equals(MonthView.MonthViewSelection.Month) Then Exit Sub
        '///<comment>Retorna se o dia selecionado do Calendário for Nothing. Não pode ser utilizada a propriedade SelectedElement por causa do MenuStrip</comment>
        If Calendario.SelectedElementStart Is Nothing Then Exit Sub

        ' Set before the assignments below so the resulting SelectionChanged applies the whole
        ' month to the calendar.
        ChangeViewRange = True
        SelectedDay = Calendario.SelectedElementStart.DateValue
        FindMonthViewMonth(SelectedDay)
        '///<comment>Ao alterar o SelectionMode para Month e alterar o SelectionStart e SelectionEnd é despoletado o evento SelectionChanged</comment>
        With MonthView
            .SelectionMode = MonthView.MonthViewSelection.Month
            .SelectionStart = New Date(SelectedDay.Year, SelectedDay.Month, 1)
            ' E.g., any day of a 30-day month selects day 1 to day 30; DaysInMonth also gives 28
            ' or 29 for February.
            .SelectionEnd = New Date(SelectedDay.Year, SelectedDay.Month, System.DateTime.DaysInMonth(SelectedDay.Year, SelectedDay.Month))
        End With
    End Sub

    Private Sub MonthView_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MonthView.MouseDown
        ' Lets a drag on the MonthView update the calendar range; MouseUp turns this off again.
        ChangeViewRange = True
        '///<comment>Register Edit mode: Registar os dias selecionados antes do evento MouseUp do MonthView. Isto serve para alterar o intervalo de dias de vários items</comment>
        If MonthView.SelectionMode = MonthView.MonthViewSelection.Month Then
            ' CalendarDaysSelected is indexed in parallel with Calendario.Days and must hold at
            ' least as many entries.
            For i As Integer = 0 To Calendario.Days.Length - 1
                CalendarDaysSelected(i) = Calendario.Days(i).Selected
            Next
        End If
    End Sub

    Private Sub MonthView_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MonthView.MouseUp
        ' Turned off so the reselection below does not reapply the view range.
        ChangeViewRange = False
        If Calendario.SelectedElementStart IsNot Nothing Then
            Select Case MonthView.SelectionMode
                Case MonthView.MonthViewSelection.None
                    '///<comment>: Do nothing</comment>
                Case MonthView.MonthViewSelection.Day
                    SelectedDay = Calendario.SelectedElementStart.DateValue
                    ' Moves the previously selected element's time onto the day picked on the
                    ' MonthView, dropping seconds; the line above must run first because the hour
                    ' and minute come from it.
                    Me.SelectedDay = MonthView.SelectionStart.Date.Add(New TimeSpan(Me.SelectedDay.Hour, Me.SelectedDay.Minute, 0))
                    Calendario.SelectDay(SelectedDay)
                Case MonthView.MonthViewSelection.Week
                    SelectedDay = Calendario.SelectedElementStart.DateValue
                    ' When the selected day already lies inside the new week, nothing moves.
                    If Not (SelectedDay.Date < MonthView.SelectionStart.Date Or SelectedDay.Date > MonthView.SelectionEnd.Date) Then
                        Exit Sub
                    End If
                    Dim Aux As Date = MonthView.SelectionStart.Date
                    ' Finds the day in the new week with the same weekday; e.g., a Wednesday
                    ' element and a week starting on Monday advance Aux two days.
                    While Aux.DayOfWeek <> SelectedDay.DayOfWeek
                        Aux = Aux.AddDays(1)
                    End While
                    Me.SelectedDay = Aux.Date.Add(New TimeSpan(Me.SelectedDay.Hour, Me.SelectedDay.Minute, 0))
                    Calendario.SelectDay(SelectedDay)
                Case MonthView.MonthViewSelection.Month

                    '///<comment>Register Edit mode: Manter os dias selecionados iniciais. O Reset da selecão no control "Calendario" é tratado no evento ViewRangeChanged</comment>
                    For i As Integer = 0 To Calendario.Days.Length - 1
                        ' Positions, not dates, are restored: the i-th day of the new range is
                        ' reselected when the i-th day was selected before the drag.
                        If CalendarDaysSelected(i) Then
                            Calendario.SelectDay(Calendario.Days(i).DateValue)
                        End If
                    Next
            End Select
        End If
    End Sub

    Private Sub MonthView_SelectionChanged(sender As Object, e As System.EventArgs) Handles MonthView.SelectionChanged
        If ChangeViewRange Then
            Dim Aux As Date = MonthView.SelectionStart.Date
            Dim Aux2 As Date = MonthView.SelectionEnd.Date
            If Aux <> Nothing And Aux2 <> Nothing Then
                ' The range is set before SelectDay so the selected day belongs to the new range;
                ' CarregarOT then runs for it.
                Calendario.SetViewRange(MonthView.SelectionStart, MonthView.SelectionEnd)
                RefreshCalendarTitle()
                Calendario.SelectDay(SelectedDay)
                CarregarOT()
            End If
        End If
    End Sub

    Private Sub Semana_Click(sender As Object, e As EventArgs) Handles Semana.Click, DisporSemanaMenuItem.Click
        If MonthView.SelectionMode.Equals(MonthView.MonthViewSelection.Week) Then Exit Sub
        '///<comment>Retorna se o dia selecionado do Calendário for Nothing. Não pode ser utilizada a propriedade SelectedElement por causa do MenuStrip</comment>
        If Calendario.SelectedElementStart Is Nothing Then Exit Sub

        ChangeViewRange = True
        SelectedDay = Calendario.SelectedElementStart.DateValue
        FindMonthViewMonth(SelectedDay)
        ' Walks back to the MonthView's first weekday; e.g., with weeks starting on Monday, a
        ' Thursday steps back three days and the week ends six days later.
        Dim Aux As Date = SelectedDay.Date
        '///<comment>Retornar o primeiro dia da semana</comment>
        While (Aux.DayOfWeek) <> MonthView.FirstDayOfWeek
            Aux = Aux.AddDays(-1)
        End While
        MonthView.SelectionMode = MonthView.MonthViewSelection.Week
        MonthView.SelectionStart = Aux
        MonthView.SelectionEnd = Aux.AddDays(6).Date
        Calendario.EnsureVisible(SelectedDay)
    End Sub

    Public Sub AbrirOT()
        ' Stops when the access check for "MAN001" fails for the current user.
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) = False Then Exit Sub
        '///<comment>: Não pode ser para abrir + que uma.</comment>
        SelectedItem = Nothing
        ' Only the first selected item is taken, and SelectedDay follows it.
        For Each ElemCalendario As CalendarItem In Calendario.Items
            If ElemCalendario.Selected Then
                SelectedItem = ElemCalendario
                SelectedDay = SelectedItem.DateValue
                Exit For
            End If
        Next
        If SelectedItem IsNot Nothing Then
            '///<comment>Item selecionado corresponde a uma OT ainda não separada.</comment>
            If Funções.VerificarUtilizadorOT(Principal.Utilizador, SelectedItem.Tag, True) Then
                Dim Form As New RegOT With {.Tag = "AbrirOTCalendário"}
                Form.ShowDialog()
                ' After the dialog, the item stays when its StartDate still falls between the
                ' first shown day and 23:59:59 of the last shown day; otherwise it is removed from
                ' the calendar.
                If Calendario.Days(0).DateValue <= SelectedItem.StartDate And Calendario.Days((Calendario.Days.Length - 1)).DateValue.Date.AddHours(23).AddMinutes(59).AddSeconds(59) >= SelectedItem.StartDate Then
                    ' WorkWeek mode scrolls to the start date and Month mode refreshes the item;
                    ' other modes leave it as is.
                    If Calendario.DaysMode = CalendarDaysMode.CalendarDaysMode.WorkWeek Then
                        '///<comment>Na work Week a data da OT foi alterada</comment>
                        Calendario.EnsureVisible(SelectedItem.StartDate)
                    ElseIf Calendario.DaysMode = CalendarDaysMode.CalendarDaysMode.Month Then
                        Calendario.Items.Update(SelectedItem)
                    End If
                Else
                    Calendario.Items.Remove(SelectedItem)
                End If
                ' Reselects and focuses the calendar so keyboard input returns to it.
                Calendario.SelectDay(SelectedDay)
                Calendario.Select()
                Calendario.Focus()
                ' The status label shows the item count followed by the "F0432" resource text, or
                ' is empty when no items remain.
                SLPlanGrafico.Text = If(Calendario.Items.Count <> 0, Calendario.Items.Count & " " & Funções.LoadString("F0432"), "")
            End If
        Else
            ' With no selected item, an information message built from resource strings is shown.
            MsgBox(Funções.LoadString("F0430"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

End Class
