' Event handlers for a graphical work-order planning form. Load loads the captions from string
' keys, shows the optional legend rows that the OT parameters enable, then calls LoadMonthView and
' LoadCalendar. Shown lays out the legend again, and FormClosing stores the MonthView mode.
' Dragging a calendar item writes the new scheduled dates to Calibra, logs the change, updates the
' matching row and image in Principal.ListViewObj, recolours the item and asks for a rescheduling
' reason. The shared flag Alterar controls whether a drag is written. The navigation handlers all
' use the same sequence: ChangeViewRange is set to False, the MonthView selection is cleared,
' FindMonthViewMonth runs, ChangeViewRange is set to True, and then the new selection is assigned.
#Region "Imports"
Imports System.ComponentModel
Imports GalteTra.PropriedadesDatabase.CamposOperacao
Imports ObsaRen
Imports ObsaRen.OTPeriodicidade
Imports WindowsControl
#End Region 'Imports

Partial Public Class PlanGrafico
    Inherits System.Windows.Forms.Form

#Region "Eventos de Controlo"

    ''' <summary>
    ''' Stores the current MonthView mode in Propriedades.CalendarioModoVisualização. A mode with no
    ''' case here, such as WorkWeek, leaves the stored value unchanged.
    ''' </summary>
    Private Sub PlanGrafico_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        'Guardar modo de visulaização do Calendário por defeito
        Select Case MonthView.SelectionMode
            Case MonthView.MonthViewSelection.Day
                Propriedades.CalendarioModoVisualização = Propriedades.MWWModoVisualizaçãoCalendário.VisualizaçãoDiária
            Case MonthView.MonthViewSelection.Week
                Propriedades.CalendarioModoVisualização = Propriedades.MWWModoVisualizaçãoCalendário.VisualizaçãoSemanal
            Case MonthView.MonthViewSelection.Month
                Propriedades.CalendarioModoVisualização = Propriedades.MWWModoVisualizaçãoCalendário.VisualizaçãoMensal
            Case MonthView.MonthViewSelection.WorkWeek
                'Não se salva porque nessa altura é apresentada uma view semanal
        End Select

    End Sub

    Private Sub PlanGrafico_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Escape sets DialogResult to OK, not Cancel. Assigning DialogResult closes a form that
        ' was opened with ShowDialog.
        If (e.KeyCode = Keys.Escape) Then DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub PlanGrafico_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Idioma and OTParam are copied first because the legend visibility rules further down
        ' read OTParam.
        Idioma = Propriedades.Idioma
        OTParam = Propriedades.OTParam

        With Funções
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.CalendarioOT)

            ' Each button and its context-menu item use the same resource key, for example F0047
            ' for both Incluir and IncluirMenuItem, so their captions always match.
            Me.Text = .LoadString("F1830")

            Me.Incluir.Text = .LoadString("F0047")
            Me.Abrir.Text = .LoadString("F0086")
            Me.Excluir.Text = .LoadString("F0089")
            Me.Hoje.Text = .LoadString("F1833")
            Me.IrPara.Text = .LoadString("F1834")
            Me.Dia.Text = .LoadString("F1835")
            Me.Semana.Text = .LoadString("F1836")
            Me.Mês.Text = .LoadString("F1837")
            Me.GBLegenda.Text = .LoadString("F1838")
            'Planeadas
            Me.LBOTProgramadas.Text = .LoadString("F0760")
            Me.LBOTProgVerde.Text = .LoadString("F1707")
            Me.LBOTProgAmarela.Text = .LoadString("F1708")
            Me.LBOTProgLaranja.Text = .LoadString("F5088")
            Me.LBOTProgVermelha.Text = .LoadString("F1709")
            'Em Curso
            Me.LBOTEmCurso.Text = .LoadString("F0761")
            Me.LBOTEmCursoAzul.Text = .LoadString("F1707")
            Me.LBOTEmCursoVermelha.Text = .LoadString("F1709")
            Me.LBOTEmCursoExecutada.Text = .LoadString("F4019")
            Me.LBOTEmCursoAprovada.Text = .LoadString("F4020")
            'Terminadas
            Me.LBOTTerminadas.Text = .LoadString("F0762")
            Me.LBOTTerminada.Text = .LoadString("F0419")
            'Não Realizadas
            Me.LBOTNaoRealizadas.Text = .LoadString("F2345")
            Me.LBOTNaoRealizada.Text = .LoadString("F2349")
            'CMPlanGrafico
            Me.IncluirMenuItem.Text = .LoadString("F0047")
            Me.AbrirMenuItem.Text = .LoadString("F0086")
            Me.ExcluirMenuItem.Text = .LoadString("F0089")
            Me.HojeMenuItem.Text = .LoadString("F1833")
            Me.IrParaMenuItem.Text = .LoadString("F1834")
            Me.DisporMenuItem.Text = .LoadString("F1839")
            Me.DisporDiaMenuItem.Text = .LoadString("F1835")
            Me.DisporSemanaMenuItem.Text = .LoadString("F1836")
            Me.DisporMesMenuItem.Text = .LoadString("F1837")
        End With

        With ToolTip
            .SetToolTip(LBBackward, Funções.LoadString("F1840"))
            .SetToolTip(LBForward, Funções.LoadString("F1841"))
            ' The calendar starts with an empty tooltip. Calendario_MouseMove later sets it to the
            ' text of the item under the pointer.
            .SetToolTip(Calendario, "")
        End With

        ' The Executada and Aprovada legend rows appear only when the matching OT state is
        ' enabled. PlanGrafico_Shown then closes the gaps that the hidden rows leave.
        PBOTEmCursoExecutada.Visible = OTParam.EstadoExecutar
        LBOTEmCursoExecutada.Visible = OTParam.EstadoExecutar

        PBOTEmCursoAprovada.Visible = OTParam.EstadoAprovar
        LBOTEmCursoAprovada.Visible = OTParam.EstadoAprovar

        LoadMonthView()
        LoadCalendar()

        ' Giving the calendar focus lets Enter open the selected OT straight away through
        ' Calendario_KeyDown.
        ActiveControl = Calendario

    End Sub

    ''' <summary>
    ''' The layout runs in Shown and not in Load because the Visible getter of a WinForms control
    ''' returns False until its parent form is displayed. In Load, every row would look hidden.
    ''' </summary>
    Private Sub PlanGrafico_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' y tracks the top of the next legend section, measured from the red in-progress row. Each
        ' visible optional row adds 22 pixels.
        Dim y As Integer

        ' Worked example: if both optional rows are visible and PBOTEmCursoVermelha is at Y 100,
        ' Aprovada moves to 144 (label 146). Terminadas then starts at 178 (picture 202, label
        ' 204) and NaoRealizadas at 234 (picture 258, label 260).
        If (Not PBOTEmCursoExecutada.Visible) And (Not PBOTEmCursoAprovada.Visible) Then
            y = PBOTEmCursoVermelha.Location.Y + 32
        ElseIf PBOTEmCursoExecutada.Visible And (Not PBOTEmCursoAprovada.Visible) Then
            y = PBOTEmCursoVermelha.Location.Y + 54
        ElseIf (Not PBOTEmCursoExecutada.Visible) And PBOTEmCursoAprovada.Visible Then

            ' With only Aprovada visible, it takes the slot directly under the red row, where
            ' Executada would otherwise sit.
            y = PBOTEmCursoVermelha.Location.Y
            PBOTEmCursoAprovada.Location = New Point(PBOTEmCursoAprovada.Location.X, y + 22)
            LBOTEmCursoAprovada.Location = New Point(LBOTEmCursoAprovada.Location.X, y + 24)

            y += 56
        ElseIf PBOTEmCursoExecutada.Visible And PBOTEmCursoAprovada.Visible Then
            y = PBOTEmCursoVermelha.Location.Y + 22
            PBOTEmCursoAprovada.Location = New Point(PBOTEmCursoAprovada.Location.X, y + 22)
            LBOTEmCursoAprovada.Location = New Point(LBOTEmCursoAprovada.Location.X, y + 24)

            y += 56
        End If

        ' Labels sit 2 pixels below their picture boxes, and each section header is 24 pixels
        ' above its picture.
        LBOTTerminadas.Location = New Point(LBOTTerminadas.Location.X, y)
        PBOTTerminada.Location = New Point(PBOTTerminada.Location.X, y + 24)
        LBOTTerminada.Location = New Point(LBOTTerminada.Location.X, y + 26)

        y += 56

        LBOTNaoRealizadas.Location = New Point(LBOTNaoRealizadas.Location.X, y)
        PBOTNaoRealizada.Location = New Point(PBOTNaoRealizada.Location.X, y + 24)
        LBOTNaoRealizada.Location = New Point(LBOTNaoRealizada.Location.X, y + 26)

    End Sub

    Private Sub Abrir_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Abrir.Click, AbrirMenuItem.Click

        ' The button and its menu item share this handler, so both open the OT in the same way.
        AbrirOT()

    End Sub

    Private Sub Calendario_ItemDatesChanged(ByVal sender As Object, ByVal e As WindowsControl.CalendarItemEventArgs) Handles Calendario.ItemDatesChanged
        'Ao arrastar um item no calendário atualizam-se as datas programadas da OT

        Dim strSQL As String = String.Empty
        ' nCor starts as Green. If the row is missing or reading it fails before the alarm check,
        ' the item is still painted light green and gets list image 12.
        Dim nCor As Color = Color.Green
        Dim dDataProgramada As Date
        Dim dDataFinal As Date
        Dim sDescRepro As String = String.Empty
        Dim frmMotReprogramacao As New MotReprogramacao With {.Tag = "PR"}
        Dim objExOTObjListView As New PrincipalOTObjListView
        ' Bound 5 gives six parameters, indexes 0 to 5, one for each column that the update below
        ' writes.
        Dim parParameters(5) As Functions.Param

        ' Alterar is True only after a MouseDown on the calendar and is cleared by a double-click,
        ' so dates change in the database only through a real drag.
        If Alterar Then

            ' LEFT JOINs keep the work-order row even when it has no matching object or work type.
            ' The key is the item's Tag, passed through FixString before it is put into the SQL
            ' text.
            strSQL = "SELECT Calibra.DscOrdClb, Calibra.DatProClb, Calibra.DatPrfClb, TipTrabalho.FlgPlando, TipTrabalho.FlgSistem, " _
                        & "Calibra.DatUltClb, Calibra.PrdOrdClb, Calibra.NroPrdClb, Calibra.NroPrdReg, Objectos.ObjFunDia " _
                        & "FROM ((Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) " _
                        & "LEFT JOIN TipTrabalho On Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " _
                        & " WHERE Calibra.CodOrdClb = '" & Funções.FixString(e.Item.Tag) & "'"

            Using BDExecute As DataSet = Funções.BDSelect(strSQL)

                ' An empty result skips the reads. The stored dates then stay at the default Date,
                ' which always differs from the dropped dates, so the update still goes ahead.
                If BDExecute.Tables.Count <> 0 AndAlso BDExecute.Tables(0).Rows.Count <> 0 Then

                    Try
                        With BDExecute.Tables(0).Rows(0)
                            'ir buscar a data da proxima OT

                            sDescRepro = If(Not .IsNull("DscOrdClb"), .Item("DscOrdClb"), String.Empty)

                            ' A null column becomes the default Date. The rescheduling form below
                            ' tests for that value and shows a blank previous date.
                            dDataProgramada = If(Not .IsNull("DatProClb"), .Item("DatProClb"), CDate(Nothing))
                            dDataFinal = If(Not .IsNull("DatPrfClb"), .Item("DatPrfClb"), CDate(Nothing))

                            ' The periodicity object is built with the dropped start date, not the
                            ' stored one, so the alarm colour reflects the new schedule.
                            Dim objOTPeriodicidade As New OTPeriodicidade With {.DataProgramada = e.Item.StartDate}

                            objOTPeriodicidade.DataUltima = If(Not .IsNull("DatUltClb"), .Item("DatUltClb"), CDate(Nothing))
                            ' Sistematica is True only when FlgPlando is set and FlgSistem is also
                            ' set. A null in either column counts as False.
                            objOTPeriodicidade.Sistematica = If(Not .IsNull("FlgPlando") AndAlso _
                                                                .Item("FlgPlando"), _
                                                                (Not .IsNull("FlgSistem") AndAlso .Item("FlgSistem")), _
                                                                False)
                            objOTPeriodicidade.UnidadeCalendario = If(Not .IsNull("PrdOrdClb"), .Item("PrdOrdClb"), CInt(Nothing))
                            objOTPeriodicidade.PeriodicidadeCalendario = If(Not .IsNull("NroPrdClb"), .Item("NroPrdClb"), CInt(Nothing))
                            objOTPeriodicidade.PeriodicidadeRegistos = If(Not .IsNull("NroPrdReg"), .Item("NroPrdReg"), CDbl(Nothing))
                            objOTPeriodicidade.FMD = If(Not .IsNull("ObjFunDia"), .Item("ObjFunDia"), CDbl(Nothing))

                            ' The colour that VerificarOTAlarme returns decides the list image and
                            ' the calendar colour further down. Any exception in this block is
                            ' caught and ignored, leaving nCor as it was.
                            nCor = Trabalhos.VerificarOTAlarme(Propriedades.OTAlarmes, objOTPeriodicidade)
                        End With

                    Catch WhichErrorException As Exception
                    End Try

                End If
                BDExecute.Clear()
            End Using

            ' Nothing is written when both the start and the end match the stored values, for
            ' example after a drag that dropped the item back in place.
            If dDataProgramada <> e.Item.StartDate Or dDataFinal <> e.Item.EndDate Then

                'Atualização do calendário
                'Atualizar data planeada da ot
                If MonthView.SelectionMode = MonthView.MonthViewSelection.Day Or MonthView.SelectionMode = MonthView.MonthViewSelection.Week Then

                    ' In Day and Week modes the item carries a real time, so the dropped start and
                    ' end are saved as they are. DatProClb and DatProCld both get the same start.
                    parParameters(0).Campo = "DatProClb"
                    parParameters(0).Tipo = DbType.DateTime
                    parParameters(0).Valor = e.Item.StartDate

                    parParameters(1).Campo = "DatProCld"
                    parParameters(1).Tipo = DbType.DateTime
                    parParameters(1).Valor = e.Item.StartDate

                    parParameters(2).Campo = "DatPrfClb"
                    parParameters(2).Tipo = DbType.DateTime
                    parParameters(2).Valor = e.Item.EndDate

                    ' FlgDatClb, CodRepFun and DatRepFun are written with the dates and record
                    ' that the schedule was changed, by whom and when.
                    parParameters(3).Campo = "FlgDatClb"
                    parParameters(3).Tipo = DbType.Boolean
                    parParameters(3).Valor = True

                    parParameters(4).Campo = "CodRepFun"
                    parParameters(4).Tipo = DbType.String
                    parParameters(4).Valor = Principal.Utilizador.CodFuncionario

                    parParameters(5).Campo = "DatRepFun"
                    parParameters(5).Tipo = DbType.DateTime
                    parParameters(5).Valor = Now()
                Else
                    ' In other modes the drop only gives a day, so the stored hour and minute are
                    ' put back. Example: a start stored as 3 May 14:30 and dropped on 10 May is
                    ' saved as 10 May 14:30. A null stored date gives 00:00.
                    parParameters(0).Campo = "DatProClb"
                    parParameters(0).Tipo = DbType.DateTime
                    parParameters(0).Valor = e.Item.StartDate.Date.AddHours(dDataProgramada.Hour).AddMinutes(dDataProgramada.Minute)

                    parParameters(1).Campo = "DatProCld"
                    parParameters(1).Tipo = DbType.DateTime
                    parParameters(1).Valor = e.Item.StartDate.Date.AddHours(dDataProgramada.Hour).AddMinutes(dDataProgramada.Minute)

                    parParameters(2).Campo = "DatPrfClb"
                    parParameters(2).Tipo = DbType.DateTime
                    parParameters(2).Valor = e.Item.EndDate.Date.AddHours(dDataFinal.Hour).AddMinutes(dDataFinal.Minute)

                    parParameters(3).Campo = "FlgDatClb"
                    parParameters(3).Tipo = DbType.Boolean
                    parParameters(3).Valor = True

                    parParameters(4).Campo = "CodRepFun"
                    parParameters(4).Tipo = DbType.String
                    parParameters(4).Valor = Principal.Utilizador.CodFuncionario

                    parParameters(5).Campo = "DatRepFun"
                    parParameters(5).Tipo = DbType.DateTime
                    parParameters(5).Valor = Now()
                End If

                ' The WHERE clause uses the same escaped Tag as the SELECT. The log, the list
                ' update, the recolouring and the reason prompt run only if the update succeeds.
                If Funções.BDActualizar("Calibra", parParameters, "CodOrdClb = '" & Funções.FixString(e.Item.Tag) & "'", Principal.Utilizador) Then

                    ' Writes a log entry for this OT with the code "RP", the current time and the
                    ' user's code.
                    Trabalhos.LogOT(e.Item.Tag, Now(), "RP", Principal.Utilizador.CodFuncionario)

                    'Alterar na lista de OTs
                    objExOTObjListView = Principal.ListViewObj.Objects.Cast(Of PrincipalOTObjListView)().FirstOrDefault(Function(objOT As PrincipalOTObjListView) objOT.Codigo.ToString() = e.Item.Tag.ToString())

                    ' The OT is found by comparing Codigo and Tag as strings. If the main list
                    ' does not hold it, only the calendar item is recoloured.
                    If objExOTObjListView IsNot Nothing Then

                        objExOTObjListView.DataProgramado = e.Item.StartDate

                        ' Each alarm colour maps to an image index: Green 12, Yellow 13, Orange
                        ' 46, Red 14. Any other colour leaves the image unchanged.
                        If nCor = Drawing.Color.Green Then
                            objExOTObjListView.Imagem = 12
                        ElseIf nCor = Drawing.Color.Yellow Then
                            objExOTObjListView.Imagem = 13
                        ElseIf nCor = Color.Orange Then
                            objExOTObjListView.Imagem = 46
                        ElseIf nCor = Color.Red Then
                            objExOTObjListView.Imagem = 14
                        End If

                        Principal.ListViewObj.UpdateObject(objExOTObjListView)
                    End If

                    ' The calendar uses LightGreen for the green case and the returned colour for
                    ' the other three. An unlisted colour keeps the item's current colour.
                    If nCor = Drawing.Color.Green Then
                        e.Item.ApplyColor(Color.LightGreen)
                    ElseIf nCor = Drawing.Color.Yellow Then
                        e.Item.ApplyColor(Color.Yellow)
                    ElseIf nCor = Color.Orange Then
                        e.Item.ApplyColor(Color.Orange)
                    ElseIf nCor = Color.Red Then
                        e.Item.ApplyColor(Color.Red)
                    End If

                    ' The reason form opens only when the start moved. A change to the end date
                    ' alone is saved without asking for a reason.
                    If dDataProgramada <> e.Item.StartDate Then

                        With frmMotReprogramacao
                            .LBCodOT.Tag = e.Item.Tag
                            .LBDscOT.Text = e.Item.Tag & " - " & sDescRepro
                            ' The previous date and time stay blank when the stored start was null
                            ' (the default Date).
                            .DataPrev.Text = If(dDataProgramada <> CDate(Nothing), dDataProgramada.ToString(Propriedades.DateFormat), "")
                            .HoraPrev.Text = If(dDataProgramada <> CDate(Nothing), dDataProgramada.ToString("HH:mm"), "")

                            ' The new date shown is computed in the same way as the value saved
                            ' for this mode, so the form matches what was written.
                            If MonthView.SelectionMode = MonthView.MonthViewSelection.Day Or MonthView.SelectionMode = MonthView.MonthViewSelection.Week Then
                                .DataNova.Text = e.Item.StartDate.ToString(Propriedades.DateFormat)
                                .HoraNova.Text = e.Item.StartDate.ToString("HH:mm")
                            Else
                                .DataNova.Text = e.Item.StartDate.Date.AddHours(dDataProgramada.Hour).AddMinutes(dDataProgramada.Minute).ToString(Propriedades.DateFormat)
                                .HoraNova.Text = e.Item.StartDate.Date.AddHours(dDataProgramada.Hour).AddMinutes(dDataProgramada.Minute).ToString("HH:mm")
                            End If

                            .ShowDialog()
                            .Dispose()
                        End With
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Alterar is cleared first, so a dates-changed event that arrives before the next MouseDown is
    ''' not saved.
    ''' </summary>
    Private Sub Calendario_ItemDoubleClick(ByVal sender As Object, ByVal e As WindowsControl.CalendarItemEventArgs) Handles Calendario.ItemDoubleClick

        Alterar = False
        AbrirOT()

    End Sub

    Private Sub Calendario_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Calendario.KeyDown

        ' Enter opens the selected OT, in the same way as a double-click or the Abrir button.
        If e.KeyCode = Keys.Enter Then AbrirOT()

    End Sub

    Private Sub Calendario_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Calendario.MouseDown

        ' Every mouse press on the calendar turns saving on again for the next ItemDatesChanged.
        Alterar = True

    End Sub

    Private Sub Calendario_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Calendario.MouseMove
        ' HitTest can return an object that is not a CalendarItem, such as a day cell. Only a
        ' CalendarItem gets a tooltip.
        Dim i As Object = Calendario.HitTest(e.Location)
        Dim itmCalOT As WindowsControl.CalendarItem = If(TypeOf (i) Is WindowsControl.CalendarItem, i, Nothing)

        With ToolTip
            If itmCalOT IsNot Nothing Then
                ' The text is compared first, so moving the pointer within the same item does not
                ' call SetToolTip again.
                If .GetToolTip(Calendario) <> itmCalOT.Text Then
                    ' AutoPopDelay is in milliseconds, so a long item text stays on screen for 20
                    ' seconds.
                    .AutoPopDelay = 20000 'Para texto comprido
                    .SetToolTip(Calendario, itmCalOT.Text)
                End If
            Else
                ' Leaving every item restores the 5-second delay, clears the text and hides any
                ' tooltip that is still showing.
                .AutoPopDelay = 5000 'valor por defeito
                .SetToolTip(Calendario, "")
                .Hide(Calendario)
            End If
        End With

    End Sub

    Private Sub Calendario_ScrollDayShortMode(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Calendario.ScrollDayShortMode
        'Alterar o titulo consoante o dia/semana/mes anterior/seguinte que é mostrado nas OTs apresentadas.
        'É utilizado quando se faz scroll com o rato como forma de optimizar o carregamente de OTs no calendário
        'O mês e ano a considerar será o do mês com mais dias na semana/mês apresentados
        '    Calibração 21 a 27 de Maio
        'Se o mês com mais dias for o seguinte do atual então coloca-se seguinte como ativo
        '    Setembro Calibração

        Dim nIndex As Integer = 0
        Dim dDia As Date = CDate(Nothing)

        'Proximo dia:
        '   -Dias apresentados em dois meses, contar o número de dias de cada mês.
        '       Se restarem os dois com o mesmo número de dias optase pelo primeiro
        Dim lMes1 As New List(Of Date)
        Dim lMes2 As New List(Of Date)
        Dim lMes3 As New List(Of Date)

        ' Days are grouped in display order into up to three month lists. Any day after the second
        ' month goes to lMes3, whatever its month.
        For nIndex = 0 To Calendario.Days.Length - 1

            If lMes1.Count = 0 Then
                lMes1.Add(Calendario.Days(nIndex).DateValue)
            ElseIf Calendario.Days(nIndex).DateValue.Year = lMes1(0).Date.Year And Calendario.Days(nIndex).DateValue.Month = lMes1(0).Date.Month Then
                lMes1.Add(Calendario.Days(nIndex).DateValue)
            ElseIf lMes2.Count = 0 Then
                lMes2.Add(Calendario.Days(nIndex).DateValue)
            ElseIf Calendario.Days(nIndex).DateValue.Year = lMes2(0).Date.Year And Calendario.Days(nIndex).DateValue.Month = lMes2(0).Date.Month Then
                lMes2.Add(Calendario.Days(nIndex).DateValue)
            Else
                lMes3.Add(Calendario.Days(nIndex).DateValue)
            End If
        Next nIndex

        ' The strict > comparison makes ties go to the earlier month. Example: 28 April to 4 May
        ' gives 3 days against 4, so May is chosen.
        If lMes1.Count <> 0 Then dDia = lMes1(0)
        If lMes2.Count <> 0 AndAlso lMes2.Count > lMes1.Count Then dDia = lMes2(0)
        If lMes3.Count <> 0 AndAlso lMes3.Count > lMes1.Count AndAlso lMes3.Count > lMes2.Count Then dDia = lMes3(0)

        ' The chosen day is moved to the first of its month so it can be compared with the first
        ' month that MonthView shows.
        dDia = New Date(dDia.Year, dDia.Month, 1)

        With MonthView
            ' The MonthView is moved and reselected only when it shows a different first month.
            ' The title and the OTs are refreshed in both cases.
            If .Months(0).DateValue <> dDia Then
                ChangeViewRange = False
                .SelectionStart = CDate(Nothing)
                .SelectionEnd = CDate(Nothing)
                FindMonthViewMonth(dDia)
                .SelectionStart = New Date(dDia.Year, dDia.Month, 1)
                .SelectionEnd = New Date(dDia.Year, dDia.Month, Date.DaysInMonth(dDia.Year, dDia.Month))
                ChangeViewRange = True
            End If
        End With

        RefreshCalendarTitle()

        ' OTs are loaded after the title is refreshed, for the days that the scroll now shows.
        CarregarOT()

    End Sub

    Private Sub CMPlanGrafico_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles CMPlanGrafico.Opening

        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        CMPlanGrafico.Show(MousePosition.X, MousePosition.Y)
        NoRato = False

    End Sub

    Private Sub Dia_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Dia.Click, DisporDiaMenuItem.Click
        'Mudar para modo de visualização Dia, mantendo a OT selecionada
        Dim objMonthView As MonthView = MonthView

        With objMonthView
            ' The handler does nothing when Day mode is already active or no calendar element is
            ' selected. SelectedDay is taken from the start of the selection.
            If .SelectionMode.Equals(MonthView.MonthViewSelection.Day) = False AndAlso Calendario.SelectedElementStart IsNot Nothing Then
                ' Unlike the other navigation handlers, ChangeViewRange is set to True before the
                ' mode and the one-day selection are assigned.
                ChangeViewRange = True

                SelectedDay = Calendario.SelectedElementStart.DateValue

                FindMonthViewMonth(SelectedDay)

                .SelectionMode = MonthView.MonthViewSelection.Day
                .SelectionStart = SelectedDay.Date
                .SelectionEnd = SelectedDay.Date

                ' EnsureVisible scrolls the calendar so that the day chosen before the switch
                ' stays in view.
                Calendario.EnsureVisible(SelectedDay)
            End If
        End With
    End Sub

    Private Sub Excluir_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click

        ' Deleting needs only MAN001 access. Adding, below, needs both MAN001 and MAN024.
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then ExcluirOT()

    End Sub

    Private Sub Hoje_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Hoje.Click, HojeMenuItem.Click
        'Mudar para o Dia de hoje.
        Dim dDay As Date = CDate(Nothing)

        With MonthView
            Select Case .SelectionMode
                Case MonthView.MonthViewSelection.Day
                    ChangeViewRange = False
                    .SelectionStart = CDate(Nothing)
                    .SelectionEnd = CDate(Nothing)

                    ' SelectedDay keeps the current time, but the selection uses Now.Date, the
                    ' start of today.
                    SelectedDay = Now()

                    FindMonthViewMonth(SelectedDay)
                    ChangeViewRange = True
                    .SelectionStart = Now.Date
                    .SelectionEnd = Now.Date
                Case MonthView.MonthViewSelection.Week
                    ChangeViewRange = False
                    .SelectionStart = CDate(Nothing)
                    .SelectionEnd = CDate(Nothing)
                    SelectedDay = Now()
                    FindMonthViewMonth(SelectedDay)
                    ChangeViewRange = True

                    dDay = Now.Date

                    ' Steps back to the start of the week. Example: on a Wednesday with Monday as
                    ' FirstDayOfWeek, two steps back select Monday to Sunday.
                    While dDay.DayOfWeek <> .FirstDayOfWeek
                        dDay = dDay.AddDays(-1)
                    End While

                    .SelectionStart = dDay
                    .SelectionEnd = dDay.AddDays(6)
                Case MonthView.MonthViewSelection.Month
                    ChangeViewRange = False
                    .SelectionStart = CDate(Nothing)
                    .SelectionEnd = CDate(Nothing)
                    SelectedDay = Now()
                    FindMonthViewMonth(SelectedDay)
                    ChangeViewRange = True

                    ' In Month mode, today jumps to the whole current month, from the 1st to its
                    ' last day.
                    .SelectionStart = New Date(Now.Year, Now.Month, 1)
                    .SelectionEnd = New Date(Now.Year, Now.Month, Date.DaysInMonth(Now.Year, Now.Month))
            End Select
        End With
    End Sub

    Private Sub Incluir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Incluir.Click, IncluirMenuItem.Click

        If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN024", True) Then
                IncluirOT()
            End If
        End If

    End Sub

    Private Sub IrPara_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles IrPara.Click, IrParaMenuItem.Click

        IrParaData()

    End Sub

    Private Sub LBBackward_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBBackward.MouseClick
        'Ir para dia anterior, time scale Dia, Semana ou Mês

        Dim dtStart As Date = CDate(Nothing)
        Dim dtEnd As Date = CDate(Nothing)

        ' The handler runs only for a left click while a calendar element is selected. That
        ' element's date becomes the reference for the move back.
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso Calendario.SelectedElementStart IsNot Nothing Then
            SelectedDay = Calendario.SelectedElementStart.DateValue

            With MonthView
                Select Case MonthView.SelectionMode
                    Case MonthView.MonthViewSelection.Day
                        ChangeViewRange = False
                        .SelectionStart = CDate(Nothing)
                        .SelectionEnd = CDate(Nothing)

                        SelectedDay = SelectedDay.AddDays(-1)

                        FindMonthViewMonth(SelectedDay)
                        ChangeViewRange = True
                        .SelectionStart = SelectedDay.Date
                        .SelectionEnd = SelectedDay.Date
                    Case MonthView.MonthViewSelection.Week
                        ChangeViewRange = False

                        ' The current range is saved before it is cleared, because the new range
                        ' is worked out from it.
                        dtStart = .SelectionStart
                        dtEnd = .SelectionEnd

                        .SelectionStart = CDate(Nothing)
                        .SelectionEnd = CDate(Nothing)

                        SelectedDay = SelectedDay.AddDays(-7)

                        FindMonthViewMonth(SelectedDay)
                        ChangeViewRange = True

                        ' Week mode moves both ends back exactly seven days, so the length of the
                        ' selection does not change.
                        .SelectionStart = dtStart.AddDays(-7)
                        .SelectionEnd = dtEnd.AddDays(-7)
                    Case MonthView.MonthViewSelection.Month
                        ChangeViewRange = False

                        dtStart = .SelectionStart
                        dtEnd = .SelectionEnd

                        .SelectionStart = CDate(Nothing)
                        .SelectionEnd = CDate(Nothing)

                        SelectedDay = SelectedDay.AddMonths(-1)

                        FindMonthViewMonth(SelectedDay)
                        ChangeViewRange = True

                        ' The end moves to the last day of the previous month. For example,
                        ' 1 to 31 May becomes 1 to 30 Apr, and 1 to 28 Feb becomes 1 to 31 Jan.
                        .SelectionStart = dtStart.AddMonths(-1)
                        dtEnd = dtEnd.AddMonths(-1)
                        .SelectionEnd = New Date(dtEnd.Year, dtEnd.Month, Date.DaysInMonth(dtEnd.Year, dtEnd.Month))
                End Select
            End With
        End If

    End Sub

    Private Sub LBBackward_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBForward.MouseEnter, LBBackward.MouseEnter

        ' Both arrow labels share these hover handlers. sender tells which label to tint silver
        ' and later restore to the system colour.
        DirectCast(sender, Label).BackColor = Color.Silver

    End Sub

    Private Sub LBBackward_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBForward.MouseLeave, LBBackward.MouseLeave

        DirectCast(sender, Label).BackColor = SystemColors.Control

    End Sub

#End Region 'Eventos de Controlo

End Class
