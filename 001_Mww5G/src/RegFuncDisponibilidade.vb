' Shows one employee's Calibra records as items on a calendar, driven by a month navigator with
' day, week and month views. MonthView holds the selected range, and its SelectionChanged handler
' copies that range to Calendario, refreshes the title and reloads the records through
' CarregarOTS. The ChangeViewRange flag keeps intermediate selection changes from reaching the
' calendar. Each navigation handler sets SelectedDay, moves MonthView with FindMonthViewMonth and
' then assigns the new selection. Load runs CarregarHorarioTrabalho, LoadMonthView and
' LoadCalendar in that order, and window size, state and view mode are read from and saved back to
' Propriedades.
Imports System.ComponentModel

Public Class RegFuncDisponibilidade

    ''' <summary>
    ''' Shared helpers, all created with Principal.Produto. Funcoes supplies localized strings,
    ''' string and date formatting for SQL, and BDSelect. Propriedades is read for and written with
    ''' the saved settings. Trabalhos computes the alarm colour of a PR record in CarregarOTS.
    ''' </summary>
    Dim Funcoes As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Dim Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}
    Dim Trabalhos As New ObsaRen.Trabalhos With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Gate for MonthView_SelectionChanged: a selection change pushes its range to Calendario and
    ''' reloads records only while this is True. Navigation handlers set it False while they clear
    ''' and move MonthView, then set it True just before assigning the final start and end.
    ''' </summary>
    Dim ChangeViewRange As Boolean = False
    ''' <summary>
    ''' Saved window and view settings. Load replaces this new instance with
    ''' Propriedades.FuncDisponibilidadeReg, and the closing, resize and resize-end handlers change
    ''' it and write it back.
    ''' </summary>
    Dim FuncDisponibilidadeReg As New ObsaRen.RegFuncDisponibilidadeReg
    ''' <summary>
    ''' Per-weekday working hours, filled by CarregarHorarioTrabalho and handed to Calendario by
    ''' LoadCalendar. A weekday with no schedule keeps this instance's initial values.
    ''' </summary>
    Dim Horario As New WindowsControl.CalendarWorkTimes
    ''' <summary>
    ''' Day that MonthView_SelectionChanged selects in Calendario after a range change. The
    ''' navigation handlers set it before the final selection assignment because that handler reads
    ''' it at that moment.
    ''' </summary>
    Dim SelectedDay As Date = Nothing

    ''' <summary>
    ''' Saves the current view mode as 0 for day, 1 for week and 2 for month, the same codes
    ''' LoadMonthView reads back. Any other mode leaves the stored code as it was.
    ''' </summary>
    Private Sub RegFuncDisponibilidade_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If MonthView.SelectionMode = WindowsControl.MonthView.MonthViewSelection.Day Then
            FuncDisponibilidadeReg.CalendarioModoVisualizacao = 0
        ElseIf MonthView.SelectionMode = WindowsControl.MonthView.MonthViewSelection.Week Then
            FuncDisponibilidadeReg.CalendarioModoVisualizacao = 1
        ElseIf MonthView.SelectionMode = WindowsControl.MonthView.MonthViewSelection.Month Then
            FuncDisponibilidadeReg.CalendarioModoVisualizacao = 2
        End If

        ' The settings are written back through Propriedades here, in the same way as in the
        ' resize handlers.
        Propriedades.FuncDisponibilidadeReg = FuncDisponibilidadeReg
    End Sub

    ''' <summary>
    ''' Setting DialogResult closes the form when it is shown as a dialog, which runs FormClosing
    ''' and saves the view mode.
    ''' </summary>
    Private Sub RegFuncDisponibilidade_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Settings are read first because the window state, the size and the initial view mode below
    ''' depend on them. CarregarHorarioTrabalho runs before LoadCalendar, which hands Horario to
    ''' Calendario. LoadMonthView also runs before LoadCalendar, which checks
    ''' MonthView.SelectionMode.
    ''' </summary>
    Private Sub RegFuncDisponibilidade_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        FuncDisponibilidadeReg = Propriedades.FuncDisponibilidadeReg

        ' Captions come from Funcoes.LoadString keys. The same key is reused where two controls
        ' share a caption, such as the Hoje button and its menu item.
        With Funcoes
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.CalendarioOT)

            Me.Text = .LoadString("F5005")

            Me.Hoje.Text = .LoadString("F1833")
            Me.IrPara.Text = .LoadString("F1834")

            Me.Dia.Text = .LoadString("F1835")
            Me.Semana.Text = .LoadString("F1836")
            Me.Mes.Text = .LoadString("F1837")

            Me.GBLegenda.Text = .LoadString("F1838")

            Me.LBOTProgramadas.Text = .LoadString("F0760")
            Me.LBOTProgVerde.Text = .LoadString("F1707")
            Me.LBOTProgAmarela.Text = .LoadString("F1708")
            Me.LBOTProgLaranja.Text = .LoadString("F5088")
            Me.LBOTProgVermelha.Text = .LoadString("F1709")

            Me.LBOTEmCurso.Text = .LoadString("F0761")
            Me.LBOTEmCursoAzul.Text = .LoadString("F1707")
            Me.LBOTEmCursoVermelha.Text = .LoadString("F1709")

            Me.HojeMenuItem.Text = .LoadString("F1833")
            Me.IrParaMenuItem.Text = .LoadString("F1834")
            Me.DisporMenuItem.Text = .LoadString("F1839")
            Me.DisporDiaMenuItem.Text = .LoadString("F1835")
            Me.DisporSemanaMenuItem.Text = .LoadString("F1836")
            Me.DisporMesMenuItem.Text = .LoadString("F1837")
        End With

        ' Right-aligns the employee label so that its right edge sits at x = 920. For example, a
        ' label 200 pixels wide is placed at x = 720.
        Me.LBFuncionario.Location = New Point(920 - LBFuncionario.Width, Me.LBFuncionario.Location.Y)
        'ToolTips
        With ToolTip
            .SetToolTip(Me.LBBackward, Funcoes.LoadString("F1840"))
            .SetToolTip(Me.LBForward, Funcoes.LoadString("F1841"))
            ' Calendario starts with an empty tooltip, and Calendario_MouseMove later sets it to
            ' the text of the item under the cursor.
            .SetToolTip(Me.Calendario, "")
        End With

        ' A saved maximized state is restored directly. Otherwise the saved Comprimento and
        ' Largura become the width and height, matching how RegFuncDisponibilidade_ResizeEnd
        ' stores Width and Height, and the window is centred.
        If FuncDisponibilidadeReg.EstadoJanela = True Then
            Me.WindowState = FormWindowState.Maximized
        Else
            Me.WindowState = FormWindowState.Normal
            Me.Size = New System.Drawing.Size(FuncDisponibilidadeReg.Comprimento, FuncDisponibilidadeReg.Largura)
            Me.CenterToScreen()
        End If

        CarregarHorarioTrabalho()
        LoadMonthView()
        LoadCalendar()
        ' Focus is given to the calendar once everything is loaded.
        Me.ActiveControl = Calendario
    End Sub

    ''' <summary>
    ''' Writes the settings back only when the maximized state actually changes, not on every Resize
    ''' event. The size itself is saved in ResizeEnd.
    ''' </summary>
    Private Sub RegFuncDisponibilidade_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        If Me.WindowState = FormWindowState.Maximized And FuncDisponibilidadeReg.EstadoJanela = False Then
            FuncDisponibilidadeReg.EstadoJanela = True
            Propriedades.FuncDisponibilidadeReg = FuncDisponibilidadeReg
        ElseIf Me.WindowState = FormWindowState.Normal And FuncDisponibilidadeReg.EstadoJanela = True Then
            FuncDisponibilidadeReg.EstadoJanela = False
            Propriedades.FuncDisponibilidadeReg = FuncDisponibilidadeReg
        End If

    End Sub

    ''' <summary>
    ''' Stores the size only in Normal state, so maximizing never overwrites the saved restore size.
    ''' Width goes to Comprimento and Height goes to Largura, the same order Load uses to rebuild
    ''' Size.
    ''' </summary>
    Private Sub RegFuncDisponibilidade_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd

        If Me.WindowState = FormWindowState.Normal Then
            FuncDisponibilidadeReg.Comprimento = Me.Width
            FuncDisponibilidadeReg.Largura = Me.Height
            Propriedades.FuncDisponibilidadeReg = FuncDisponibilidadeReg
        End If

    End Sub

    ''' <summary>
    ''' HitTest returns the element under the cursor, and only a CalendarItem gets a tooltip. The
    ''' tooltip is reset only when its text differs, so moving within one item keeps it open. Over
    ''' an item it stays up for 20000 ms, against 5000 ms elsewhere. Moving off every item clears
    ''' and hides it.
    ''' </summary>
    Private Sub Calendario_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Calendario.MouseMove
        Dim item As WindowsControl.CalendarItem
        With ToolTip
            item = TryCast(Calendario.HitTest(e.Location), WindowsControl.CalendarItem)
            If Not item Is Nothing Then
                If Not (.GetToolTip(Calendario) = item.Text) Then
                    .AutoPopDelay = 20000
                    .SetToolTip(Calendario, item.Text)
                End If
            Else
                .AutoPopDelay = 5000
                .SetToolTip(Calendario, "")
                .Hide(Calendario)
            End If
        End With
    End Sub

    ''' <summary>
    ''' After the calendar scrolls, moves MonthView to the month that fills most of the shown days.
    ''' Days are grouped in order: arrDays1 holds the first day's month, arrDays2 the next month
    ''' met, and arrDays3 every remaining day. A later group wins only with strictly more days, so a
    ''' tie goes to the earlier month. Example: 3 days of one month, 30 of the next and 2 of the one
    ''' after pick the middle month.
    ''' </summary>
    Private Sub Calendario_ScrollDayShortMode(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Calendario.ScrollDayShortMode
        Dim Cont As Integer = 0
        Dim DateValue As Date = Nothing
        Dim arrDays1 As New List(Of Date)
        Dim arrDays2 As New List(Of Date)
        Dim arrDays3 As New List(Of Date)

        For Cont = 0 To Calendario.Days.Length - 1
            If arrDays1.Count = 0 Then
                arrDays1.Add(Calendario.Days(Cont).DateValue)
            Else
                If Calendario.Days(Cont).DateValue.Year = arrDays1(0).Date.Year And Calendario.Days(Cont).DateValue.Month = arrDays1(0).Date.Month Then
                    arrDays1.Add(Calendario.Days(Cont).DateValue)
                Else
                    If arrDays2.Count = 0 Then
                        arrDays2.Add(Calendario.Days(Cont).DateValue)
                    Else
                        If Calendario.Days(Cont).DateValue.Year = arrDays2(0).Date.Year And Calendario.Days(Cont).DateValue.Month = arrDays2(0).Date.Month Then
                            arrDays2.Add(Calendario.Days(Cont).DateValue)
                        Else
                            arrDays3.Add(Calendario.Days(Cont).DateValue)
                        End If
                    End If
                End If
            End If
        Next

        If arrDays1.Count <> 0 Then
            DateValue = arrDays1(0)
        End If

        If arrDays2.Count <> 0 Then
            If arrDays2.Count > arrDays1.Count Then
                DateValue = arrDays2(0)
            End If
        End If

        If arrDays3.Count <> 0 Then
            If arrDays3.Count > arrDays1.Count Then
                If arrDays3.Count > arrDays2.Count Then
                    DateValue = arrDays3(0)
                End If
            End If
        End If

        ' Only the year and month matter, so the day is reset to the 1st. It can then be compared
        ' with Months(0) and used to build the month's range.
        DateValue = New Date(DateValue.Year, DateValue.Month, 1)

        ' ChangeViewRange is False while the new month range is assigned, so
        ' MonthView_SelectionChanged does not reset Calendario's range during a scroll. The title
        ' and records are refreshed directly below instead, and the flag is set True afterwards
        ' for later navigation.
        With MonthView
            If Not .Months(0).DateValue = DateValue Then
                ChangeViewRange = False
                .SelectionStart = Nothing
                .SelectionEnd = Nothing
                FindMonthViewMonth(DateValue)
                .SelectionStart = New Date(DateValue.Year, DateValue.Month, 1)
                .SelectionEnd = New Date(DateValue.Year, DateValue.Month, System.DateTime.DaysInMonth(DateValue.Year, DateValue.Month))
                ChangeViewRange = True
            End If
        End With

        ' These run whether or not MonthView moved, because the scroll has changed
        ' Calendario.Days, which both the title and the record query read.
        TituloCalendario()
        CarregarOTS()
    End Sub

    Private Sub CMDisponibilidade_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMDisponibilidade.Opening

        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        ' MousePosition is in screen coordinates, matching Show(x, y), so the menu opens at the
        ' cursor.
        CMDisponibilidade.Show(MousePosition.X, MousePosition.Y)
        NoRato = False

    End Sub

    ''' <summary>
    ''' Switches to day view on the day of Calendario's selected element. Nothing happens when the
    ''' view is already in day mode or when nothing is selected. ChangeViewRange is True first, so a
    ''' SelectionChanged raised by the new start and end reaches Calendario once both are set.
    ''' </summary>
    Private Sub Dia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Dia.Click, DisporDiaMenuItem.Click

        With MonthView
            If Not .SelectionMode.Equals(WindowsControl.MonthView.MonthViewSelection.Day) Then
                If Not Calendario.SelectedElementStart Is Nothing Then
                    ChangeViewRange = True
                    SelectedDay = Calendario.SelectedElementStart.DateValue
                    FindMonthViewMonth(SelectedDay)
                    .SelectionMode = WindowsControl.MonthView.MonthViewSelection.Day
                    .SelectionStart = SelectedDay.Date
                    .SelectionEnd = SelectedDay.Date
                    Calendario.EnsureVisible(SelectedDay)
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Moves the view to today while keeping the current mode. In each branch MonthView is cleared
    ''' and moved with ChangeViewRange False, then the flag is set True before the range is
    ''' assigned. SelectedDay keeps the current time of day, not just the date.
    ''' </summary>
    Private Sub Hoje_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Hoje.Click, HojeMenuItem.Click
        Dim Dt As Date = Nothing

        With MonthView
            Select Case .SelectionMode

                Case WindowsControl.MonthView.MonthViewSelection.Day
                    ChangeViewRange = False
                    .SelectionStart = Nothing
                    .SelectionEnd = Nothing
                    SelectedDay = Now
                    FindMonthViewMonth(SelectedDay)
                    ChangeViewRange = True
                    .SelectionStart = Now.Date
                    .SelectionEnd = Now.Date

                Case WindowsControl.MonthView.MonthViewSelection.Week
                    ChangeViewRange = False
                    .SelectionStart = Nothing
                    .SelectionEnd = Nothing
                    SelectedDay = Now
                    FindMonthViewMonth(SelectedDay)
                    ChangeViewRange = True
                    Dt = Now.Date
                    ' Walks back at most six days to the configured first day of the week. With
                    ' Monday first and today a Thursday, Dt moves back three days and the range
                    ' runs Monday to Sunday.
                    While Not Dt.DayOfWeek = .FirstDayOfWeek
                        Dt = Dt.AddDays(-1)
                    End While
                    .SelectionStart = Dt
                    .SelectionEnd = Dt.AddDays(6)

                Case WindowsControl.MonthView.MonthViewSelection.Month
                    ChangeViewRange = False
                    .SelectionStart = Nothing
                    .SelectionEnd = Nothing
                    SelectedDay = Now
                    FindMonthViewMonth(SelectedDay)
                    ChangeViewRange = True
                    ' DaysInMonth gives the last day of the month, for example 29 for February in
                    ' a leap year and 28 otherwise.
                    .SelectionStart = New Date(Now.Year, Now.Month, 1)
                    .SelectionEnd = New Date(Now.Year, Now.Month, System.DateTime.DaysInMonth(Now.Year, Now.Month))

            End Select
        End With

    End Sub

    ''' <summary>
    ''' Opens IrParaData preset to the current mode (0 day, 1 week, 2 month). On OK it jumps to the
    ''' chosen date in whichever mode the dialog returns, which can differ from the current one.
    ''' </summary>
    Private Sub IrPara_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IrPara.Click, IrParaMenuItem.Click
        Dim Dt As Date = Nothing

        Using Frm As New IrParaData
        With Frm

            Select Case MonthView.SelectionMode
                Case WindowsControl.MonthView.MonthViewSelection.Day
                    .CBModoVis.SelectedIndex = 0

                Case WindowsControl.MonthView.MonthViewSelection.Week
                    .CBModoVis.SelectedIndex = 1

                Case WindowsControl.MonthView.MonthViewSelection.Month
                    .CBModoVis.SelectedIndex = 2
            End Select

            .ShowDialog()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                ' Unlike the arrow and Hoje handlers, this sets the flag True before
                ' FindMonthViewMonth clears the selection. MonthView_SelectionChanged still skips
                ' while either end is empty.
                ChangeViewRange = True
                ' The chosen date is turned into text, joined with the current hour and minute,
                ' and parsed back with CDate under the current culture. SelectedDay therefore
                ' falls on that date at the current time of day.
                SelectedDay = CDate(.Data.DateValue & " " & Now.Hour & ":" & Now.Minute)
                FindMonthViewMonth(SelectedDay)
                Select Case .CBModoVis.SelectedIndex
                    Case 0
                        MonthView.SelectionMode = WindowsControl.MonthView.MonthViewSelection.Day
                        MonthView.SelectionStart = SelectedDay.Date
                        MonthView.SelectionEnd = SelectedDay.Date
                        Calendario.EnsureVisible(SelectedDay)
                    Case 1
                        Dt = SelectedDay.Date
                        While Not Dt.DayOfWeek = MonthView.FirstDayOfWeek
                            Dt = Dt.AddDays(-1)
                        End While
                        MonthView.SelectionMode = WindowsControl.MonthView.MonthViewSelection.Week
                        MonthView.SelectionStart = Dt
                        MonthView.SelectionEnd = Dt.AddDays(6)
                        Calendario.EnsureVisible(SelectedDay)
                    ' Month view makes no EnsureVisible call, just as LoadCalendar scrolls only
                    ' for the day and week views.
                    Case 2
                        MonthView.SelectionMode = WindowsControl.MonthView.MonthViewSelection.Month
                        MonthView.SelectionStart = New Date(SelectedDay.Year, SelectedDay.Month, 1)
                        MonthView.SelectionEnd = New Date(SelectedDay.Year, SelectedDay.Month, System.DateTime.DaysInMonth(SelectedDay.Year, SelectedDay.Month))
                End Select
            End If
        End With
        End Using
    End Sub

    ''' <summary>
    ''' Steps one unit back from the day of Calendario's selected element. Only the left button
    ''' acts, and nothing happens without a selected element. Day and week modes move SelectedDay
    ''' and the range by 1 or 7 days, and week mode keeps the same weekday span by shifting both
    ''' saved ends.
    ''' </summary>
    Private Sub LBBackward_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBBackward.MouseClick
        Dim Dt As Date = Nothing
        Dim Dtt As Date = Nothing

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Not Calendario.SelectedElementStart Is Nothing Then
                SelectedDay = Calendario.SelectedElementStart.DateValue
                With MonthView

                    Select Case MonthView.SelectionMode

                        Case WindowsControl.MonthView.MonthViewSelection.Day
                            ChangeViewRange = False
                            .SelectionStart = Nothing
                            .SelectionEnd = Nothing
                            SelectedDay = SelectedDay.AddDays(-1)
                            FindMonthViewMonth(SelectedDay)
                            ChangeViewRange = True
                            .SelectionStart = SelectedDay.Date
                            .SelectionEnd = SelectedDay.Date

                        Case WindowsControl.MonthView.MonthViewSelection.Week
                            ChangeViewRange = False
                            ' The old ends are saved before the selection is cleared, because
                            ' after clearing they would be empty.
                            Dt = .SelectionStart
                            Dtt = .SelectionEnd
                            .SelectionStart = Nothing
                            .SelectionEnd = Nothing
                            SelectedDay = SelectedDay.AddDays(-7)
                            FindMonthViewMonth(SelectedDay)
                            ChangeViewRange = True
                            .SelectionStart = Dt.AddDays(-7)
                            .SelectionEnd = Dtt.AddDays(-7)

                        Case WindowsControl.MonthView.MonthViewSelection.Month
                            ChangeViewRange = False
                            ' The start moves by one calendar month through AddMonths; the end is
                            ' the day before the old start.
                            Dt = .SelectionStart
                            Dtt = .SelectionEnd
                            .SelectionStart = Nothing
                            .SelectionEnd = Nothing
                            SelectedDay = SelectedDay.AddMonths(-1)
                            FindMonthViewMonth(SelectedDay)
                            ChangeViewRange = True
                            ' Example: from a range starting on the 1st of March, the new range
                            ' runs from the 1st of February to the last day of February, whatever
                            ' February's length.
                            .SelectionStart = Dt.AddMonths(-1)
                            .SelectionEnd = Dt.AddDays(-1)

                    End Select
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared hover highlight for both arrow labels. Sender is cast to Label, so only Label
    ''' controls can be wired to this handler and the MouseLeave one.
    ''' </summary>
    Private Sub LBBackward_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBBackward.MouseEnter, LBForward.MouseEnter
        CType(sender, Label).BackColor = Color.Silver
    End Sub

    Private Sub LBBackward_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBBackward.MouseLeave, LBForward.MouseLeave
        CType(sender, Label).BackColor = SystemColors.Control
    End Sub

    ''' <summary>
    ''' Mirror of LBBackward_MouseClick that moves one day, week or month ahead from the day of the
    ''' selected element, under the same left-button and selection checks.
    ''' </summary>
    Private Sub LBForward_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBForward.MouseClick
        Dim Dt As Date = Nothing
        Dim Dtt As Date = Nothing

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Not Calendario.SelectedElementStart Is Nothing Then
                SelectedDay = Calendario.SelectedElementStart.DateValue
                With MonthView

                    Select Case MonthView.SelectionMode

                        Case WindowsControl.MonthView.MonthViewSelection.Day
                            ChangeViewRange = False
                            .SelectionStart = Nothing
                            .SelectionEnd = Nothing
                            SelectedDay = SelectedDay.AddDays(1)
                            FindMonthViewMonth(SelectedDay)
                            ChangeViewRange = True
                            .SelectionStart = SelectedDay.Date
                            .SelectionEnd = SelectedDay.Date

                        Case WindowsControl.MonthView.MonthViewSelection.Week
                            ChangeViewRange = False
                            Dt = .SelectionStart
                            Dtt = .SelectionEnd
                            .SelectionStart = Nothing
                            .SelectionEnd = Nothing
                            SelectedDay = SelectedDay.AddDays(7)
                            FindMonthViewMonth(SelectedDay)
                            ChangeViewRange = True
                            .SelectionStart = Dt.AddDays(7)
                            .SelectionEnd = Dtt.AddDays(7)

                        Case WindowsControl.MonthView.MonthViewSelection.Month
                            ChangeViewRange = False
                            Dt = .SelectionStart
                            Dtt = .SelectionEnd
                            .SelectionStart = Nothing
                            .SelectionEnd = Nothing
                            SelectedDay = SelectedDay.AddMonths(1)
                            FindMonthViewMonth(SelectedDay)
                            ChangeViewRange = True
                            .SelectionStart = Dt.AddMonths(1)
                            ' The end is the day before the start of the month after next. From a
                            ' range starting on the 1st of January, the start becomes the 1st of
                            ' February and the end the day before the 1st of March, giving 28 or
                            ' 29 days.
                            .SelectionEnd = Dt.AddMonths(2).AddDays(-1)

                    End Select
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switches to month view for the month of the selected element, covering the 1st to the last
    ''' day. It is skipped when the view is already in month mode or nothing is selected, and it
    ''' makes no EnsureVisible call.
    ''' </summary>
    Private Sub Mes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mes.Click, DisporMesMenuItem.Click

        With MonthView
            If Not .SelectionMode.Equals(WindowsControl.MonthView.MonthViewSelection.Month) Then
                If Not Calendario.SelectedElementStart Is Nothing Then
                    ChangeViewRange = True
                    SelectedDay = Calendario.SelectedElementStart.DateValue
                    FindMonthViewMonth(SelectedDay)
                    .SelectionMode = WindowsControl.MonthView.MonthViewSelection.Month
                    .SelectionStart = New Date(SelectedDay.Year, SelectedDay.Month, 1)
                    .SelectionEnd = New Date(SelectedDay.Year, SelectedDay.Month, System.DateTime.DaysInMonth(SelectedDay.Year, SelectedDay.Month))
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Single point where MonthView's range reaches Calendario. It acts only when ChangeViewRange
    ''' is True and both ends are set, which skips the intermediate states while a handler clears
    ''' the selection. Calendario's range is set first because TituloCalendario in month mode and
    ''' CarregarOTS both read Calendario.Days. SelectedDay is selected before the records load.
    ''' </summary>
    Private Sub MonthView_SelectionChanged(Sender As Object, e As System.EventArgs) Handles MonthView.SelectionChanged

        If ChangeViewRange Then
            If Not MonthView.SelectionStart.Date = Nothing And Not MonthView.SelectionEnd.Date = Nothing Then
                Calendario.SetViewRange(MonthView.SelectionStart, MonthView.SelectionEnd)
                TituloCalendario()

                Calendario.SelectDay(SelectedDay)

                CarregarOTS()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Switches to week view for the week holding the selected element's day, walking back to
    ''' MonthView.FirstDayOfWeek. With Sunday first and a Wednesday selected, the range runs Sunday
    ''' to Saturday.
    ''' </summary>
    Private Sub Semana_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Semana.Click, DisporSemanaMenuItem.Click
        Dim Dt As Date = Nothing

        With MonthView
            If Not .SelectionMode.Equals(WindowsControl.MonthView.MonthViewSelection.Week) Then
                If Not Calendario.SelectedElementStart Is Nothing Then
                    ChangeViewRange = True
                    SelectedDay = Calendario.SelectedElementStart.DateValue
                    FindMonthViewMonth(SelectedDay)
                    Dt = SelectedDay.Date
                    While Not Dt.DayOfWeek = .FirstDayOfWeek
                        Dt = Dt.AddDays(-1)
                    End While
                    .SelectionMode = WindowsControl.MonthView.MonthViewSelection.Week
                    .SelectionStart = Dt
                    .SelectionEnd = Dt.AddDays(6).Date
                    Calendario.EnsureVisible(SelectedDay)
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Reads the working schedule linked to the employee code in LBFuncionario.Tag and copies it
    ''' into Horario, using only the first row. For each weekday, the HorTrb flag must be non-null
    ''' and True before that day's IniTrb and FimTrb times are copied. Each time is copied only when
    ''' it is not null; otherwise that day keeps its earlier Horario value.
    ''' </summary>
    Public Sub CarregarHorarioTrabalho()
        Dim SQL As String = String.Empty

        ' The LEFT JOIN returns a row for an existing employee even when no schedule is linked.
        ' Its schedule columns are then null, and every day is skipped.
        SQL = "SELECT HorarioTrab.SegHorTrb, HorarioTrab.SegIniTrb, HorarioTrab.SegFimTrb," & _
            " HorarioTrab.TerHorTrb, HorarioTrab.TerIniTrb, HorarioTrab.TerFimTrb, HorarioTrab.QuaHorTrb," & _
            " HorarioTrab.QuaIniTrb, HorarioTrab.QuaFimTrb, HorarioTrab.QuiHorTrb, HorarioTrab.QuiIniTrb," & _
            " HorarioTrab.QuiFimTrb, HorarioTrab.SexHorTrb, HorarioTrab.SexIniTrb, HorarioTrab.SexFimTrb," & _
            " HorarioTrab.SabHorTrb, HorarioTrab.SabIniTrb, HorarioTrab.SabFimTrb, HorarioTrab.DomHorTrb," & _
            " HorarioTrab.DomIniTrb, HorarioTrab.DomFimTrb FROM Funcionario LEFT JOIN HorarioTrab ON Funcionario.CodHorTrb = HorarioTrab.CodHorTrb" & _
            " WHERE Funcionario.CodFunCnr = '" & Funcoes.FixString(CType(LBFuncionario.Tag, String)) & "'"


        Using BDDados As DataSet = Funcoes.BDSelect(SQL)
            If BDDados.Tables.Count <> 0 Then
                If BDDados.Tables(0).Rows.Count <> 0 Then
                    ' Any exception raised while reading the row is caught and dropped. Days
                    ' copied before it keep their new values, and the form still loads.
                    Try
                        With BDDados.Tables(0).Rows(0)
                            If Not .IsNull("SegHorTrb") Then
                                If CType(.Item("SegHorTrb"), Boolean) = True Then
                                    If Not .IsNull("SegIniTrb") Then
                                        Horario.WorkStartTimeMon = CType(.Item("SegIniTrb"), Date)
                                    End If
                                    If Not .IsNull("SegFimTrb") Then
                                        Horario.WorkEndTimeMon = CType(.Item("SegFimTrb"), Date)
                                    End If
                                End If
                            End If
                            If Not .IsNull("TerHorTrb") Then
                                If CType(.Item("TerHorTrb"), Boolean) = True Then
                                    If Not .IsNull("TerIniTrb") Then
                                        Horario.WorkStartTimeTue = CType(.Item("TerIniTrb"), Date)
                                    End If
                                    If Not .IsNull("TerFimTrb") Then
                                        Horario.WorkEndTimeTue = CType(.Item("TerFimTrb"), Date)
                                    End If
                                End If
                            End If
                            If Not .IsNull("QuaHorTrb") Then
                                If CType(.Item("QuaHorTrb"), Boolean) = True Then
                                    If Not .IsNull("QuaIniTrb") Then
                                        Horario.WorkStartTimeWed = CType(.Item("QuaIniTrb"), Date)
                                    End If
                                    If Not .IsNull("QuaFimTrb") Then
                                        Horario.WorkEndTimeWed = CType(.Item("QuaFimTrb"), Date)
                                    End If
                                End If
                            End If
                            If Not .IsNull("QuiHorTrb") Then
                                If CType(.Item("QuiHorTrb"), Boolean) = True Then
                                    If Not .IsNull("QuiIniTrb") Then
                                        Horario.WorkStartTimeThu = CType(.Item("QuiIniTrb"), Date)
                                    End If
                                    If Not .IsNull("QuiFimTrb") Then
                                        Horario.WorkEndTimeThu = CType(.Item("QuiFimTrb"), Date)
                                    End If
                                End If
                            End If
                            If Not .IsNull("SexHorTrb") Then
                                If CType(.Item("SexHorTrb"), Boolean) = True Then
                                    If Not .IsNull("SexIniTrb") Then
                                        Horario.WorkStartTimeFri = CType(.Item("SexIniTrb"), Date)
                                    End If
                                    If Not .IsNull("SexFimTrb") Then
                                        Horario.WorkEndTimeFri = CType(.Item("SexFimTrb"), Date)
                                    End If
                                End If
                            End If
                            If Not .IsNull("SabHorTrb") Then
                                If CType(.Item("SabHorTrb"), Boolean) = True Then
                                    If Not .IsNull("SabIniTrb") Then
                                        Horario.WorkStartTimeSat = CType(.Item("SabIniTrb"), Date)
                                    End If
                                    If Not .IsNull("SabFimTrb") Then
                                        Horario.WorkEndTimeSat = CType(.Item("SabFimTrb"), Date)
                                    End If
                                End If
                            End If
                            If Not .IsNull("DomHorTrb") Then
                                If CType(.Item("DomHorTrb"), Boolean) = True Then
                                    If Not .IsNull("DomIniTrb") Then
                                        Horario.WorkStartTimeSun = CType(.Item("DomIniTrb"), Date)
                                    End If
                                    If Not .IsNull("DomFimTrb") Then
                                        Horario.WorkEndTimeSun = CType(.Item("DomFimTrb"), Date)
                                    End If
                                End If
                            End If
                        End With
                    Catch ex As Exception
                    End Try
                End If
            End If
            BDDados.Clear()
        End Using
    End Sub

    ''' <summary>
    ''' Loads the employee's Calibra records for the days Calendario shows and adds them as coloured
    ''' items. The window runs from the first shown day to 23:59:59 of the last. PR rows are taken
    ''' when DatProClb falls inside the window, and EM rows when DatIniClb is on or before its end.
    ''' Each item's text, span and colour come from its row, and Cont, the number of items added, is
    ''' shown in SLPlanGrafico.
    ''' </summary>
    Public Sub CarregarOTS()
        Dim Tab As New ObsaRen.OTAlarme
        Dim Sql As String = String.Empty
        Dim Data As Date = Nothing
        Dim dataDe As Date = Calendario.Days(0).DateValue
        ' Adding 23:59:59 makes the last shown day count in full, so a PR row due at 18:00 that
        ' day is still inside the window.
        Dim dataAte As Date = Calendario.Days(Calendario.Days.Length - 1).DateValue.Date.AddHours(23).AddMinutes(59).AddSeconds(59)
        Dim idx As Integer = Propriedades.Idioma
        Dim dsc As String = String.Empty
        Dim Cont As Integer = 0

        ' A client or supplier code is kept only when it is empty, or when the joined Forneced row
        ' has CodTipEnt 'C' for the client or 'F' for the supplier. Forneced is joined twice, once
        ' for each role.
        Sql = "SELECT Calibra.CodOrdClb, Calibra.DscOrdClb, Calibra.FlgTipEnt, Calibra.CodObjeto, Objectos.DscObjeto, Calibra.CodCenCst, Cencusto.DscCenCstBR, Cencusto.DscCenCstCZ, Cencusto.DscCenCstEN, Cencusto.DscCenCstES, Cencusto.DscCenCstFR, Cencusto.DscCenCstIT, Cencusto.DscCenCstNO, Cencusto.DscCenCstPL, Cencusto.DscCenCst, Cencusto.DscCenCstRO, Cencusto.DscCenCstRU, Cencusto.DscCenCstVN, Calibra.CodCliNte, Forneced.NomFtsFcd, Calibra.FlgIntExt, Calibra.CodEspCld, Especialidade.DscEspCld, Calibra.CodForNcd, Calibra.StaOrdClb, TipTrabalho.FlgPlando, TipTrabalho.FlgSistem, Calibra.DatUltClb, Calibra.PrdOrdClb, Calibra.NroPrdClb, Calibra.NroPrdReg, Objectos.ObjFunDia, Calibra.DatProClb, Calibra.DatPrfClb, Calibra.DatIniClb, Calibra.DatFimClb, Calibra.DatLimExe, Calibra.CodTipTrb, Calibra.Tempo_Clb, Calibra.UltPrjeto" & _
        " FROM (((((((Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto)" & _
        " LEFT JOIN Cencusto ON Calibra.CodCenCst = Cencusto.CodCenCst)" & _
        " LEFT JOIN Forneced ON Calibra.CodCliNte = Forneced.CodForNcd)" & _
        " LEFT JOIN Especialidade ON Calibra.CodEspCld = Especialidade.CodEspCld)" & _
        " LEFT JOIN Forneced AS Forneced_1 ON Calibra.CodForNcd = Forneced_1.CodForNcd)" & _
        " LEFT JOIN Funcionario ON Calibra.CodFunCnr = Funcionario.CodFunCnr)" & _
        " LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb)" & _
        " WHERE (Calibra.CodCliNte IS NULL OR Calibra.CodCliNte = '' OR (Calibra.CodCliNte <> '' AND Forneced.CodTipEnt = 'C'))" & _
        " AND (Calibra.CodForNcd IS NULL OR Calibra.CodForNcd = '' OR (Calibra.CodForNcd <> '' AND Forneced_1.CodTipEnt = 'F'))" & _
        " AND Calibra.CodFunCnr = '" & Funcoes.FixString(CType(LBFuncionario.Tag, String)) & "' AND ((Calibra.StaOrdClb = 'PR' AND Calibra.DatProClb >= " & Funcoes.FData(CStr(dataDe)) & " AND Calibra.DatProClb <= " & Funcoes.FData(CStr(dataAte)) & ")" & _
        " OR (Calibra.StaOrdClb = 'EM' AND Calibra.DatIniClb <= " & Funcoes.FData(CStr(dataAte)) & ")) ORDER BY Calibra.DatProClb"

        Using rsBD As DataSet = Funcoes.BDSelect(Sql)

            If rsBD.Tables.Count <> 0 Then
                Try
                    If rsBD.Tables(0).Rows.Count <> 0 Then
                        ' OTAlarmes is fetched only when there is at least one row. With no rows
                        ' the loop does not run, and Tab stays the instance created above.
                        Tab = Propriedades.OTAlarmes
                    End If

                    For Each rwBD As DataRow In rsBD.Tables(0).Rows
                        If Not rwBD.IsNull("CodOrdClb") Then
                            ' Rows with a null or empty CodOrdClb are skipped, and the code also
                            ' becomes the item's Tag.
                            If Not rwBD.Item("CodOrdClb") = "" Then
                                Dim CalItem As New WindowsControl.CalendarItem(Calendario)
                                CalItem.Tag = rwBD.Item("CodOrdClb")

                                ' The text starts with 'code - description', then a new line with
                                ' 'object - description' when an object is set. Example: record A1
                                ' 'X' with object B2 'Y' and internal cost centre C3 'Z' gives 'A1
                                ' - X', a line break, then 'B2 - Y / C3 - Z'. Without the object,
                                ' the second line is 'C3 - Z'.
                                With CalItem
                                    dsc = CType(rwBD.Item("CodOrdClb"), String)
                                    If Not rwBD.IsNull("DscOrdClb") Then
                                        If Not rwBD.Item("DscOrdClb") = "" Then
                                            dsc = dsc & " - " & rwBD.Item("DscOrdClb")
                                        End If
                                    End If
                                    If Not rwBD.IsNull("CodObjeto") Then
                                        If Not rwBD.Item("CodObjeto") = "" Then
                                            dsc = dsc & Environment.NewLine & rwBD.Item("CodObjeto")
                                            If Not rwBD.IsNull("DscObjeto") Then
                                                If Not rwBD.Item("DscObjeto") = "" Then
                                                    dsc = dsc & " - " & rwBD.Item("DscObjeto")
                                                End If
                                            End If
                                        End If
                                    End If
                                    If Not rwBD.IsNull("FlgTipEnt") Then
                                        If rwBD.Item("FlgTipEnt") = "I" Then
                                            If Not rwBD.IsNull("CodCenCst") Then
                                                If Not rwBD.Item("CodCenCst") = "" Then

                                                    ' Puts the cost centre on the second line. If no
                                                    ' line break exists yet, one is added and the code
                                                    ' follows it directly. If the object line is already
                                                    ' there, ' / ' separates the two.
                                                    If Not dsc = "" And Not dsc.Contains(Environment.NewLine) Then
                                                        dsc = dsc & Environment.NewLine
                                                    End If

                                                    If Not dsc.EndsWith(Environment.NewLine) Then
                                                        dsc = dsc & " / " & rwBD.Item("CodCenCst")
                                                    Else
                                                        dsc = dsc & rwBD.Item("CodCenCst")
                                                    End If

                                                    ' Propriedades.Idioma picks the cost-centre
                                                    ' description column by suffix: 0 EN, 1 ES, 3 RO, 4
                                                    ' FR, 5 BR, 6 RU, 7 VN, 8 IT, 9 CZ, 10 PL and 11 NO.
                                                    ' When that column is null or empty, DscCenCst is
                                                    ' used instead. Index 2 and any other value read
                                                    ' DscCenCst only.
                                                    If idx = 0 Then
                                                        If Not rwBD.IsNull("DscCenCstEN") AndAlso Not rwBD.Item("DscCenCstEN") = "" Then
                                                            dsc = dsc & " - " & rwBD.Item("DscCenCstEN")
                                                        ElseIf Not rwBD.IsNull("DscCenCst") AndAlso Not rwBD.Item("DscCenCst") = "" Then
                                                            dsc = dsc & " - " & rwBD.Item("DscCenCst")
                                                        End If
                                                    ElseIf idx = 1 Then
                                                        If Not rwBD.IsNull("DscCenCstES") AndAlso Not rwBD.Item("DscCenCstES") = "" Then
                                                            dsc = dsc & " - " & rwBD.Item("DscCenCstES")
                                                        ElseIf Not rwBD.IsNull("DscCenCst") AndAlso Not rwBD.Item("DscCenCst") = "" Then
                                                            dsc = dsc & " - " & rwBD.Item("DscCenCst")
                                                        End If
                                                    ElseIf idx = 2 Then
                                                        If Not rwBD.IsNull("DscCenCst") Then
                                                            If Not rwBD.Item("DscCenCst") = "" Then
                                                                dsc = dsc & " - " & rwBD.Item("DscCenCst")
                                                            End If
                                                        End If
                                                    ElseIf idx = 3 Then
                                                        If Not rwBD.IsNull("DscCenCstRO") AndAlso Not rwBD.Item("DscCenCstRO") = "" Then
                                                            dsc = dsc & " - " & rwBD.Item("DscCenCstRO")
                                                        ElseIf Not rwBD.IsNull("DscCenCst") AndAlso Not rwBD.Item("DscCenCst") = "" Then
                                                            dsc = dsc & " - " & rwBD.Item("DscCenCst")
                                                        End If
                                                    ElseIf idx = 4 Then
                                                        If Not rwBD.IsNull("DscCenCstFR") AndAlso Not rwBD.Item("DscCenCstFR") = "" Then
                                                            dsc = dsc & " - " & rwBD.Item("DscCenCstFR")
                                                        ElseIf Not rwBD.IsNull("DscCenCst") AndAlso Not rwBD.Item("DscCenCst") = "" Then
                                                            dsc = dsc & " - " & rwBD.Item("DscCenCst")
                                                        End If
                                                    ElseIf idx = 5 Then
                                                        If Not rwBD.IsNull("DscCenCstBR") AndAlso Not rwBD.Item("DscCenCstBR") = "" Then
                                                            dsc = dsc & " - " & rwBD.Item("DscCenCstBR")
                                                        ElseIf Not rwBD.IsNull("DscCenCst") AndAlso Not rwBD.Item("DscCenCst") = "" Then
                                                            dsc = dsc & " - " & rwBD.Item("DscCenCst")
                                                        End If
                                                    ElseIf idx = 6 Then
                                                        If Not rwBD.IsNull("DscCenCstRU") AndAlso Not rwBD.Item("DscCenCstRU") = "" Then
                                                            dsc = dsc & " - " & rwBD.Item("DscCenCstRU")
                                                        ElseIf Not rwBD.IsNull("DscCenCst") AndAlso Not rwBD.Item("DscCenCst") = "" Then
                                                            dsc = dsc & " - " & rwBD.Item("DscCenCst")
                                                        End If
                                                    ElseIf idx = 7 Then
                                                        If Not rwBD.IsNull("DscCenCstVN") AndAlso Not rwBD.Item("DscCenCstVN") = "" Then
                                                            dsc = dsc & " - " & rwBD.Item("DscCenCstVN")
                                                        ElseIf Not rwBD.IsNull("DscCenCst") AndAlso Not rwBD.Item("DscCenCst") = "" Then
                                                            dsc = dsc & " - " & rwBD.Item("DscCenCst")
                                                        End If
                                                    ElseIf idx = 8 Then
                                                        If Not rwBD.IsNull("DscCenCstIT") AndAlso Not rwBD.Item("DscCenCstIT") = "" Then
                                                            dsc = dsc & " - " & rwBD.Item("DscCenCstIT")
                                                        ElseIf Not rwBD.IsNull("DscCenCst") AndAlso Not rwBD.Item("DscCenCst") = "" Then
                                                            dsc = dsc & " - " & rwBD.Item("DscCenCst")
                                                        End If
                                                    ElseIf idx = 9 Then
                                                        If Not rwBD.IsNull("DscCenCstCZ") AndAlso Not rwBD.Item("DscCenCstCZ") = "" Then
                                                            dsc = dsc & " - " & rwBD.Item("DscCenCstCZ")
                                                        ElseIf Not rwBD.IsNull("DscCenCst") AndAlso Not rwBD.Item("DscCenCst") = "" Then
                                                            dsc = dsc & " - " & rwBD.Item("DscCenCst")
                                                        End If
                                                    ElseIf idx = 10 Then
                                                        If Not rwBD.IsNull("DscCenCstPL") AndAlso Not rwBD.Item("DscCenCstPL") = "" Then
                                                            dsc = dsc & " - " & rwBD.Item("DscCenCstPL")
                                                        ElseIf Not rwBD.IsNull("DscCenCst") AndAlso Not rwBD.Item("DscCenCst") = "" Then
                                                            dsc = dsc & " - " & rwBD.Item("DscCenCst")
                                                        End If
                                                    ElseIf idx = 11 Then
                                                        If Not rwBD.IsNull("DscCenCstNO") AndAlso Not rwBD.Item("DscCenCstNO") = "" Then
                                                            dsc = dsc & " - " & rwBD.Item("DscCenCstNO")
                                                        ElseIf Not rwBD.IsNull("DscCenCst") AndAlso Not rwBD.Item("DscCenCst") = "" Then
                                                            dsc = dsc & " - " & rwBD.Item("DscCenCst")
                                                        End If
                                                    Else
                                                        If Not rwBD.IsNull("DscCenCst") Then
                                                            If Not rwBD.Item("DscCenCst") = "" Then
                                                                dsc = dsc & " - " & rwBD.Item("DscCenCst")
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        ElseIf rwBD.Item("FlgTipEnt") = "E" Then
                                            ' For FlgTipEnt 'E', the client code and its NomFtsFcd
                                            ' name take the same place on the second line, under
                                            ' the same line-break and ' / ' rule.
                                            If Not rwBD.IsNull("CodCliNte") Then
                                                If Not rwBD.Item("CodCliNte") = "" Then
                                                    If Not dsc = "" And Not dsc.Contains(Environment.NewLine) Then
                                                        dsc = dsc & Environment.NewLine
                                                    End If

                                                    If Not dsc.EndsWith(Environment.NewLine) Then
                                                        dsc = dsc & " / " & rwBD.Item("CodCliNte")
                                                    Else
                                                        dsc = dsc & rwBD.Item("CodCliNte")
                                                    End If

                                                    If Not rwBD.IsNull("NomFtsFcd") Then
                                                        If Not rwBD.Item("NomFtsFcd") = "" Then
                                                            dsc = dsc & " - " & rwBD.Item("NomFtsFcd")
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                    .Text = dsc

                                    ' Status is compared in upper case. Rows with any status other
                                    ' than PR or EM keep their text but get no dates or colour
                                    ' here.
                                    If Not rwBD.IsNull("StaOrdClb") Then
                                        Select Case rwBD.Item("StaOrdClb").ToString.ToUpper
                                            Case "PR"
                                                'Programada
                                                If rwBD.IsNull("DatProClb") Then
                                                    Data = CType(Nothing, Date)
                                                Else
                                                    Data = rwBD.Item("DatProClb")
                                                End If

                                                ' A PR row needs DatProClb to get a span and an
                                                ' alarm colour; without it, StartDate is left unset.
                                                If Not Data = Nothing Then
                                                    .StartDate = Data
                                                    .EndDate = Nothing

                                                    If rwBD.IsNull("DatPrfClb") Then
                                                        Data = CType(Nothing, Date)
                                                    Else
                                                        Data = rwBD.Item("DatPrfClb")
                                                    End If

                                                    ' DatPrfClb becomes the end only if it is later than
                                                    ' the start. An equal value gets TimeScale / 60
                                                    ' hours instead, for example 0.5 hours for a scale
                                                    ' of 30, so the item has a visible length. An
                                                    ' earlier or missing value leaves EndDate as
                                                    ' Nothing.
                                                    If Not Data = Nothing Then
                                                        If .StartDate < Data Then
                                                            .EndDate = Data
                                                        ElseIf .StartDate = Data Then
                                                            .EndDate = Data.AddHours(Calendario.TimeScale / 60)
                                                        End If
                                                    End If

                                                    ' The item's StartDate holds DatProClb, so that is the
                                                    ' value VerificarOTAlarme receives as DataProgramada.
                                                    Dim OT As New ObsaRen.OTPeriodicidade With {.DataProgramada = CalItem.StartDate}

                                                    With OT
                                                        If rwBD.IsNull("DatUltClb") Then
                                                            .DataUltima = CType(Nothing, Date)
                                                        Else
                                                            .DataUltima = CType(rwBD.Item("DatUltClb"), Date)
                                                        End If

                                                        ' Sistematica is True only when FlgPlando and
                                                        ' FlgSistem are both non-null and True; the If
                                                        ' yields 1 or 0, which is then converted to Boolean.
                                                        .Sistematica = CType(If(Not rwBD.IsNull("FlgPlando") AndAlso CType(rwBD.Item("FlgPlando"), Boolean) AndAlso Not rwBD.IsNull("FlgSistem") AndAlso CType(rwBD.Item("FlgSistem"), Boolean), 1, 0), Boolean)

                                                        ' Null period fields become 0 before
                                                        ' VerificarOTAlarme sees them.
                                                        If rwBD.IsNull("PrdOrdClb") Then
                                                            .UnidadeCalendario = 0
                                                        Else
                                                            .UnidadeCalendario = CType(rwBD.Item("PrdOrdClb"), Integer)
                                                        End If
                                                        If rwBD.IsNull("NroPrdClb") Then
                                                            .PeriodicidadeCalendario = 0
                                                        Else
                                                            .PeriodicidadeCalendario = CType(rwBD.Item("NroPrdClb"), Integer)
                                                        End If
                                                        If rwBD.IsNull("NroPrdReg") Then
                                                            .PeriodicidadeRegistos = 0
                                                        Else
                                                            .PeriodicidadeRegistos = CType(rwBD.Item("NroPrdReg"), Double)
                                                        End If
                                                        If rwBD.IsNull("ObjFunDia") Then
                                                            .FMD = 0
                                                        Else
                                                            .FMD = CType(rwBD.Item("ObjFunDia"), Double)
                                                        End If

                                                    End With

                                                    ' VerificarOTAlarme returns a colour. Green is drawn
                                                    ' as LightGreen, while Yellow, Orange and Red are
                                                    ' drawn as themselves. Any other result leaves the
                                                    ' item's colour unchanged.
                                                    Select Case Trabalhos.VerificarOTAlarme(Tab, OT)
                                                        Case Color.Green
                                                            .ApplyColor(Color.LightGreen)
                                                        Case Color.Yellow
                                                            .ApplyColor(Color.Yellow)
                                                        Case Color.Orange
                                                            .ApplyColor(Color.Orange)
                                                        Case Color.Red
                                                            .ApplyColor(Color.Red)
                                                    End Select

                                                End If

                                            Case "EM"
                                                'Em Curso
                                                If rwBD.IsNull("DatIniClb") Then
                                                    Data = CType(Nothing, Date)
                                                Else
                                                    Data = rwBD.Item("DatIniClb")
                                                End If

                                                If Not Data = Nothing Then
                                                    ' The start must fall before midnight after the last
                                                    ' shown day, the same upper bound the query applies.
                                                    If Data < Calendario.Days(Calendario.Days.Length - 1).DateValue.AddDays(1) Then

                                                        .StartDate = Data

                                                        If rwBD.IsNull("DatLimExe") Then
                                                            Data = CType(Nothing, Date)
                                                        Else
                                                            Data = rwBD.Item("DatLimExe")
                                                        End If

                                                        ' With DatLimExe, the item ends at that limit, plus
                                                        ' TimeScale / 60 hours if it equals the start. The
                                                        ' item turns OrangeRed once the limit's day is past.
                                                        ' A limit of yesterday at 17:00 gives yesterday plus
                                                        ' one day, which equals today, so the item is
                                                        ' OrangeRed. A limit set for today stays Blue.
                                                        If Not Data = Nothing Then
                                                            .EndDate = Data
                                                            If .StartDate = Data Then
                                                                .EndDate = Data.AddHours(Calendario.TimeScale / 60)
                                                            End If

                                                            If Data.Date.AddDays(1) <= Now.Date Then
                                                                .ApplyColor(Color.OrangeRed)
                                                            Else
                                                                .ApplyColor(Color.Blue)
                                                            End If
                                                        Else
                                                            ' Without DatLimExe, a non-zero Tempo_Clb is added
                                                            ' to the start in hours, so 2.5 gives a
                                                            ' two-and-a-half-hour item. A zero or null value
                                                            ' falls back to 8 hours.
                                                            If Not rwBD.IsNull("Tempo_Clb") Then
                                                                If CType(rwBD.Item("Tempo_Clb"), Double) Then
                                                                    .EndDate = .StartDate.AddHours(CType(rwBD.Item("Tempo_Clb"), Double))
                                                                    If .StartDate = .EndDate Then
                                                                        .EndDate = .EndDate.AddHours(Calendario.TimeScale / 60)
                                                                    End If
                                                                    .ApplyColor(Color.Blue)
                                                                Else
                                                                    .EndDate = .StartDate.AddHours(8)
                                                                    .ApplyColor(Color.Blue)
                                                                End If
                                                            Else
                                                                .EndDate = .StartDate.AddHours(8)
                                                                .ApplyColor(Color.Blue)
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                        End Select
                                    End If
                                    .Locked = True

                                    ' Only items whose start lies inside the shown days are added
                                    ' and counted. An EM row that began before the first shown
                                    ' day, which the query does return, is therefore not drawn.
                                    If Calendario.Days(0).DateValue <= .StartDate Then
                                        If Calendario.Days(Calendario.Days.Length - 1).DateValue.Date.AddHours(23).AddMinutes(59).AddSeconds(59) >= .StartDate Then
                                            Calendario.Items.Add(CalItem)
                                            Cont = Cont + 1
                                        End If
                                    End If
                                End With
                            End If
                        End If
                    Next
                Catch ex As Exception
                    ' Any failure while building items shows its message in an ObsaRen.Erro
                    ' dialog. Items added before the failure stay in Calendario and are included
                    ' in Cont.
                    With New ObsaRen.Erro With {.Produto = Principal.Produto}
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            rsBD.Clear()
        End Using
        ' The label is empty when nothing was added; otherwise it shows the count followed by the
        ' F0432 string.
        SLPlanGrafico.Text = If(Cont = 0, "", Cont.ToString & " " & Funcoes.LoadString("F0432"))
    End Sub

    ''' <summary>
    ''' Brings MonthView's first shown month to the month of DateDay. The selection is cleared
    ''' first. GoForward or GoBackward is then called while Months(0) is earlier or later than the
    ''' 1st of that month, stopping when they match. A date on the 17th is therefore compared as the
    ''' 1st of its month.
    ''' </summary>
    Public Sub FindMonthViewMonth(ByVal DateDay As Date)
        Dim Data As New Date(DateDay.Year, DateDay.Month, 1)

        With MonthView
            .SelectionStart = Nothing
            .SelectionEnd = Nothing
            While Not .Months(0).DateValue.Date = Data
                If .Months(0).DateValue < Data Then
                    .GoForward()
                Else
                    .GoBackward()
                End If
            End While
        End With

    End Sub

    ''' <summary>
    ''' Maps month numbers 1 to 12, in order, to localized names from keys F1842 to F1853. Any other
    ''' number returns an empty string.
    ''' </summary>
    Public Function GetMonthString(ByVal Month As Integer) As String

        GetMonthString = String.Empty

        Select Case Month
            Case 1
                GetMonthString = Funcoes.LoadString("F1842")
            Case 2
                GetMonthString = Funcoes.LoadString("F1843")
            Case 3
                GetMonthString = Funcoes.LoadString("F1844")
            Case 4
                GetMonthString = Funcoes.LoadString("F1845")
            Case 5
                GetMonthString = Funcoes.LoadString("F1846")
            Case 6
                GetMonthString = Funcoes.LoadString("F1847")
            Case 7
                GetMonthString = Funcoes.LoadString("F1848")
            Case 8
                GetMonthString = Funcoes.LoadString("F1849")
            Case 9
                GetMonthString = Funcoes.LoadString("F1850")
            Case 10
                GetMonthString = Funcoes.LoadString("F1851")
            Case 11
                GetMonthString = Funcoes.LoadString("F1852")
            Case 12
                GetMonthString = Funcoes.LoadString("F1853")
        End Select

    End Function

    ''' <summary>
    ''' Applies the saved day and month names, time scale and working hours to Calendario, then
    ''' selects today. Index 0 to 5 of CalendarioEscalaTempo chooses the five, six, ten, fifteen,
    ''' thirty or sixty minute scale. Any other value leaves the scale as it was.
    ''' </summary>
    Public Sub LoadCalendar()
        With Calendario

            .DayNames = Propriedades.NomeDias
            .MonthNames = Propriedades.NomeMeses

            Select Case Propriedades.CalendarioEscalaTempo
                Case 0
                    .TimeScale = WindowsControl.CalendarTimeScale.CalendarTimeScale.FiveMinutes
                Case 1
                    .TimeScale = WindowsControl.CalendarTimeScale.CalendarTimeScale.SixMinutes
                Case 2
                    .TimeScale = WindowsControl.CalendarTimeScale.CalendarTimeScale.TenMinutes
                Case 3
                    .TimeScale = WindowsControl.CalendarTimeScale.CalendarTimeScale.FifteenMinutes
                Case 4
                    .TimeScale = WindowsControl.CalendarTimeScale.CalendarTimeScale.ThirtyMinutes
                Case 5
                    .TimeScale = WindowsControl.CalendarTimeScale.CalendarTimeScale.SixtyMinutes
            End Select

            ' Horario must already be filled by CarregarHorarioTrabalho; the same object supplies
            ' both the start and the end times.
            .WorkStartTimeWeek = Horario
            .WorkEndTimeWeek = Horario

            .SelectDay(Now)

            ' Scrolling to the selection happens only in the day and week views. It reads
            ' SelectedElementStart and relies on SelectDay just above having produced a selected
            ' element.
            If MonthView.SelectionMode = WindowsControl.MonthView.MonthViewSelection.Day Or MonthView.SelectionMode = WindowsControl.MonthView.MonthViewSelection.Week Then
                .EnsureVisible(.SelectedElementStart.DateValue)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Sets up MonthView from the saved settings and selects today's day, week or month according
    ''' to the saved code 0, 1 or 2. Any other code leaves the mode and selection untouched.
    ''' ChangeViewRange is set True first so that this first selection reaches Calendario through
    ''' MonthView_SelectionChanged.
    ''' </summary>
    Public Sub LoadMonthView()
        Dim Dt As Date = Nothing

        Dt = Now.Date

        With MonthView
            ChangeViewRange = True
            .FirstDayOfWeek = CType(Propriedades.CalendarioPrimeiroDia, DayOfWeek)
            ' Both controls take the same first weekday, so the weeks MonthView selects line up
            ' with the weeks Calendario draws.
            Calendario.FirstDayOfWeek = CType(Propriedades.CalendarioPrimeiroDia, DayOfWeek)
            .DayNames = Propriedades.NomeDias
            .MonthNames = Propriedades.NomeMeses

            Select Case FuncDisponibilidadeReg.CalendarioModoVisualizacao
                Case 0 'Dia
                    .SelectionMode = WindowsControl.MonthView.MonthViewSelection.Day
                    .SelectionStart = Dt
                    .SelectionEnd = Dt
                Case 1 'Semana
                    While Not Dt.DayOfWeek = .FirstDayOfWeek
                        Dt = Dt.AddDays(-1)
                    End While
                    .SelectionMode = WindowsControl.MonthView.MonthViewSelection.Week
                    .SelectionStart = Dt
                    .SelectionEnd = Dt.AddDays(6)
                Case 2 'Mês
                    .SelectionMode = WindowsControl.MonthView.MonthViewSelection.Month
                    .SelectionStart = New Date(Now.Year, Now.Month, 1)
                    .SelectionEnd = New Date(Now.Year, Now.Month, System.DateTime.DaysInMonth(Now.Year, Now.Month))

            End Select
        End With

    End Sub

    ''' <summary>
    ''' Writes the caption above the calendar according to the current mode. Day mode gives 'day
    ''' F1854 month F1854 year'. Week mode repeats month and year only when they differ: one month
    ''' gives a form like '3 - 9 F1854 month F1854 year', two months in one year give both month
    ''' names with a single year, and two years give the full form for each end.
    ''' </summary>
    Public Sub TituloCalendario()
        Dim Cont As Integer = 0
        Dim arrDays1 As New List(Of Date)
        Dim arrDays2 As New List(Of Date)
        Dim arrDays3 As New List(Of Date)

        LBCalendario.Text = ""

        With MonthView

            Select Case MonthView.SelectionMode
                Case WindowsControl.MonthView.MonthViewSelection.Day
                    If Not .SelectionStart.Date = Nothing Then
                        LBCalendario.Text = CStr(.SelectionStart.Day) & " " & Funcoes.LoadString("F1854") & " " & GetMonthString(.SelectionStart.Month) & " " & Funcoes.LoadString("F1854") & " " & CStr(.SelectionStart.Year)
                    End If
                Case WindowsControl.MonthView.MonthViewSelection.Week
                    If Not .SelectionStart.Date = Nothing And Not .SelectionEnd.Date = Nothing Then
                        If .SelectionStart.Month = .SelectionEnd.Month Then
                            LBCalendario.Text = .SelectionStart.Day & " - " & .SelectionEnd.Day & " " & Funcoes.LoadString("F1854") & " " & GetMonthString(.SelectionStart.Month) & " " & Funcoes.LoadString("F1854") & " " & .SelectionStart.Year
                        Else
                            If .SelectionStart.Year = .SelectionEnd.Year Then
                                LBCalendario.Text = .SelectionStart.Day & " " & Funcoes.LoadString("F1854") & " " & GetMonthString(.SelectionStart.Month) & " - " & .SelectionEnd.Day & " " & Funcoes.LoadString("F1854") & " " & GetMonthString(.SelectionEnd.Month) & " " & Funcoes.LoadString("F1854") & " " & .SelectionEnd.Year
                            Else
                                LBCalendario.Text = .SelectionStart.Day & " " & Funcoes.LoadString("F1854") & " " & GetMonthString(.SelectionStart.Month) & " " & Funcoes.LoadString("F1854") & " " & .SelectionStart.Year & " - " & .SelectionEnd.Day & " " & Funcoes.LoadString("F1854") & " " & GetMonthString(.SelectionEnd.Month) & " " & Funcoes.LoadString("F1854") & " " & .SelectionEnd.Year
                            End If
                        End If
                    End If
                Case WindowsControl.MonthView.MonthViewSelection.Month

                    ' Month mode reads Calendario.Days rather than MonthView and groups the days
                    ' the same way as Calendario_ScrollDayShortMode. Indexes such as
                    ' arrDays1.Count + arrDays2.Count - 1 treat the groups as lying one after
                    ' another in Days, so that index points at the last day of the second group.
                    For Cont = 0 To Calendario.Days.Length - 1
                        If arrDays1.Count = 0 Then
                            arrDays1.Add(Calendario.Days(Cont).DateValue)
                        Else
                            If Calendario.Days(Cont).DateValue.Year = arrDays1(0).Date.Year And Calendario.Days(Cont).DateValue.Month = arrDays1(0).Date.Month Then
                                arrDays1.Add(Calendario.Days(Cont).DateValue)
                            Else
                                If arrDays2.Count = 0 Then
                                    arrDays2.Add(Calendario.Days(Cont).DateValue)
                                Else
                                    If Calendario.Days(Cont).DateValue.Year = arrDays2(0).Date.Year And Calendario.Days(Cont).DateValue.Month = arrDays2(0).Date.Month Then
                                        arrDays2.Add(Calendario.Days(Cont).DateValue)
                                    Else
                                        arrDays3.Add(Calendario.Days(Cont).DateValue)
                                    End If
                                End If
                            End If
                        End If
                    Next

                    ' When the first month has at least 7 days, the caption starts with that
                    ' month. If the second month also has at least 7, ' - ' and its name follow,
                    ' with one shared year or a year for each. Example: 10 days of one month and
                    ' 28 of the next in one year give both names and the year, while 30 days then
                    ' 5 give the first month and its year. If only the third group reaches 7, just
                    ' the first month's name appears, with no year. With fewer than 7 first-month
                    ' days, the second month and its year are shown.
                    If arrDays1.Count >= 7 Then
                        LBCalendario.Text = GetMonthString(Calendario.Days(arrDays1.Count - 1).DateValue.Month)
                        If arrDays2.Count >= 7 Or arrDays3.Count >= 7 Then
                            If arrDays2.Count >= 7 Then
                                If Calendario.Days(arrDays1.Count - 1).DateValue.Year = Calendario.Days(arrDays1.Count + arrDays2.Count - 1).DateValue.Year Then
                                    LBCalendario.Text = LBCalendario.Text & " - " & GetMonthString(Calendario.Days(arrDays1.Count + arrDays2.Count - 1).DateValue.Month) & " " & Calendario.Days(arrDays1.Count - 1).DateValue.Year
                                Else
                                    LBCalendario.Text = LBCalendario.Text & " " & Calendario.Days(arrDays1.Count - 1).DateValue.Year & " - " & GetMonthString(Calendario.Days(arrDays1.Count + arrDays2.Count - 1).DateValue.Month) & " " & Calendario.Days(arrDays1.Count + arrDays2.Count - 1).DateValue.Year
                                End If

                            End If
                        Else
                            LBCalendario.Text = LBCalendario.Text & " " & Calendario.Days(arrDays1.Count - 1).DateValue.Year
                        End If
                    Else
                        LBCalendario.Text = GetMonthString(Calendario.Days(arrDays1.Count + arrDays2.Count - 1).DateValue.Month) & " " & Calendario.Days(arrDays1.Count + arrDays2.Count - 1).DateValue.Year
                    End If
            End Select
        End With
    End Sub

End Class
