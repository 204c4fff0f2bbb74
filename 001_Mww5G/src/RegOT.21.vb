Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Diagnostics.Process
Imports System.Math
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen
Imports ObjectListView
Imports WinCtrl
Imports WinCtrl.clsBD
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Security.Cryptography
Imports Mww5G.Funções

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    Public Sub CalcularTempos()

        Dim SelectStr As String = String.Empty

        Dim DataPedido As Date = Date.MinValue
        Dim DataInicio As Date = Date.MinValue
        Dim DataFim As Date = Date.MinValue

        Dim DataInicio_Min As Date = Date.MaxValue
        Dim DataFim_Max As Date = Date.MinValue

        Dim TemposParagem As New List(Of TemposParagem)

        Dim DiffDates As TimeSpan = TimeSpan.Zero

        Dim TMDiario As Double = 0


        ' The date and time are combined. If the time text does not make a valid date together
        ' with the date, the date alone is used, which is midnight.
        If (IsDate(Me.DataPedido.DateValue) = True) Then
            Dim strDateTime As String = ""

            If (IsDate(Me.DataPedido.DateValue & " " & Me.HoraPedido.Text) = False) Then
                strDateTime = Me.DataPedido.DateValue
            Else
                strDateTime = Me.DataPedido.DateValue & " " & Me.HoraPedido.Text
            End If

            DataPedido = CDate(strDateTime)
        End If

        If (IsDate(Me.DataInicio.DateValue) = True) Then

            Dim strDateTime As String = ""

            If (IsDate(Me.DataInicio.DateValue & " " & Me.HoraInicio.Text) = False) Then
                strDateTime = Me.DataInicio.DateValue
            Else
                strDateTime = Me.DataInicio.DateValue & " " & Me.HoraInicio.Text
            End If

            DataInicio = CDate(strDateTime)
        End If

        If (IsDate(Me.DataFim.DateValue) = True) Then

            Dim strDateTime As String = ""

            If (IsDate(Me.DataFim.DateValue & " " & Me.HoraFim.Text) = False) Then
                strDateTime = Me.DataFim.DateValue
            Else
                strDateTime = Me.DataFim.DateValue & " " & Me.HoraFim.Text
            End If

            DataFim = CDate(strDateTime)
        End If

        ' MinValue means that the field was empty or could not be parsed.
        If (DataPedido <> Date.MinValue And DataInicio <> Date.MinValue) Then

            DiffDates = DataInicio - DataPedido

            ' A start before the request gives 0 rather than a negative value.
            RegTempos.Tempo = If(DiffDates.TotalHours > 0, DiffDates.TotalHours, 0)

            ' Tag keeps the raw hours and is set before FormatarTempos, which may rescale Tempo
            ' and its unit for display. PDI.Tag and TDM.Tag are read back later as hours.
            Me.TDE.Tag = RegTempos.Tempo
            Funções.FormatarTempos(RegTempos)
            Me.TDE.Text = RegTempos.Tempo.ToDecimal
            Me.LBTDEH.Text = RegTempos.UndTempo
        Else
            Me.TDE.Tag = 0
            Me.TDE.Text = CDbl(0).ToDecimal
            Me.LBTDEH.Text = "H"
        End If

        If (DataInicio <> Date.MinValue And DataFim <> Date.MinValue) Then

            DiffDates = DataFim - DataInicio

            ' This value is not clamped, so an end before the start gives negative hours.
            RegTempos.Tempo = DiffDates.TotalHours
            Me.PDI.Tag = RegTempos.Tempo
            Funções.FormatarTempos(RegTempos)
            Me.PDI.Text = RegTempos.Tempo.ToDecimal
            Me.LBPDIH.Text = RegTempos.UndTempo
        Else
            Me.PDI.Tag = 0
            Me.PDI.Text = CDbl(0).ToDecimal
            Me.LBPDIH.Text = "H"
        End If

        ' Tag "M" keeps a value that was entered by hand, so the value is not recalculated.
        If (LBRTDM.Tag <> "M") Then

            SelectStr = "SELECT Cadap.DatAptReg, " &
            "Cadap.HorIniMab, " &
            "Cadap.MinIniMab, " &
            "Cadap.HorFimMab, " &
            "Cadap.MinFimMab, " &
            "HorarioTrab.SegHorTrb, " &
            "HorarioTrab.SegAlmFlg, " &
            "HorarioTrab.SegIniAlm, " &
            "HorarioTrab.SegFimAlm, " &
            "HorarioTrab.TerHorTrb, " &
            "HorarioTrab.TerAlmFlg, " &
            "HorarioTrab.TerIniAlm, " &
            "HorarioTrab.TerFimAlm, " &
            "HorarioTrab.QuaHorTrb, " &
            "HorarioTrab.QuaAlmFlg, " &
            "HorarioTrab.QuaIniAlm, " &
            "HorarioTrab.QuaFimAlm, " &
            "HorarioTrab.QuiHorTrb, " &
            "HorarioTrab.QuiAlmFlg, " &
            "HorarioTrab.QuiIniAlm, " &
            "HorarioTrab.QuiFimAlm, " &
            "HorarioTrab.SexHorTrb, " &
            "HorarioTrab.SexAlmFlg, " &
            "HorarioTrab.SexIniAlm, " &
            "HorarioTrab.SexFimAlm, " &
            "HorarioTrab.SabHorTrb, " &
            "HorarioTrab.SabAlmFlg, " &
            "HorarioTrab.SabIniAlm, " &
            "HorarioTrab.SabFimAlm, " &
            "HorarioTrab.DomHorTrb, " &
            "HorarioTrab.DomAlmFlg, " &
            "HorarioTrab.DomIniAlm, " &
            "HorarioTrab.DomFimAlm " &
            "FROM " &
            "((Cadap " &
            "LEFT JOIN Funcionario ON Cadap.CodFunCnr = Funcionario.CodFunCnr) " &
            "LEFT JOIN HorarioTrab ON Funcionario.CodHorTrb = HorarioTrab.CodHorTrb) " &
            "WHERE Cadap.CodOrdClb = '" & FixString(CodOT.Tag) & "' " &
            "AND Cadap.CodTipReg = 'H' " &
            "ORDER BY Cadap.DatAptReg, " &
            "Cadap.HorIniMab, " &
            "Cadap.MinIniMab"
            ' Only time records of type 'H' for this order are read, each one joined to its
            ' worker's weekly schedule.
            Using dsData As DataSet = Funções.BDSelect(SelectStr)

                If (dsData.Tables.Count = 0) Then
                    ' Selecionar Dados
                Else
                    If (dsData.Tables(0).Rows.Count <> 0) Then
                        Try
                            For Each dtRow As DataRow In dsData.Tables(0).Rows

                                ' MinValue for the start and MaxValue for the end mean "unknown".
                                ' Rows where either one stays unknown are not added to the list.
                                Dim TP As New TemposParagem With {.DataInicio = Date.MinValue, .DataFim = Date.MaxValue}

                                If (dtRow.IsNull("DatAptReg") = False) Then

                                    TP.DataInicio = CDate(dtRow("DatAptReg")).Date

                                    If (dtRow.IsNull("HorIniMab") = False) Then
                                        ' Missing minutes are read as "00". The text is parsed
                                        ' back into a Date by implicit conversion.
                                        TP.DataInicio = (TP.DataInicio & " " & dtRow("HorIniMab") & ":" & If(dtRow.IsNull("MinIniMab") = True, "00", dtRow("MinIniMab")))
                                    End If
                                End If

                                If (TP.DataInicio <> Date.MinValue) Then

                                    If (TP.DataInicio < DataInicio_Min) Then
                                        DataInicio_Min = TP.DataInicio
                                    End If

                                End If

                                If (dtRow.IsNull("DatAptReg") = False) Then

                                    TP.DataFim = CDate(dtRow("DatAptReg")).Date

                                    If (dtRow.IsNull("HorFimMab") = False) Then

                                        TP.DataFim = (TP.DataFim & " " & dtRow("HorFimMab") & ":" & If(dtRow.IsNull("MinFimMab") = True, "00", dtRow("MinFimMab")))
                                    End If
                                End If

                                If (TP.DataInicio <> Date.MinValue And TP.DataFim <> Date.MaxValue) Then

                                    ' Times are stored as clock hours on a single date, so an end
                                    ' earlier than the start means the record ran past midnight.
                                    ' For example, 22:00 to 06:00 becomes 06:00 on the next day,
                                    ' which is 8 hours.
                                    If (TP.DataFim < TP.DataInicio) Then
                                        TP.DataFim = TP.DataFim.AddDays(1)
                                    End If
                                End If

                                If (TP.DataFim <> Date.MaxValue) Then
                                    If (TP.DataFim > DataFim_Max) Then
                                        DataFim_Max = TP.DataFim
                                    End If
                                End If

                                If (TP.DataInicio <> Date.MinValue And TP.DataFim <> Date.MaxValue) Then

                                    Select Case TP.DataInicio.DayOfWeek
                                        Case DayOfWeek.Sunday
                                            ' A break is deducted only when the schedule marks
                                            ' this weekday as worked and its break flag is set.
                                            ' Rows with no schedule from the LEFT JOIN deduct
                                            ' nothing. The weekday comes from the record start, so
                                            ' a record that runs past midnight uses its first
                                            ' day's schedule.
                                            TP.Paragem = If(dtRow.IsNull("DomHorTrb") = False AndAlso dtRow("DomHorTrb") = True AndAlso dtRow.IsNull("DomAlmFlg") = False, dtRow("DomAlmFlg"), False)
                                            ' A missing break time falls back to midnight of the
                                            ' current date.
                                            TP.DataInicioParagem = If(dtRow.IsNull("DomIniAlm") = True, Now.Date, CDate(TP.DataInicio.Date & " " & CDate(dtRow("DomIniAlm")).Hour & ":" & CDate(dtRow("DomIniAlm")).Minute))
                                            TP.DataFimParagem = If(dtRow.IsNull("DomFimAlm") = True, Now.Date, CDate(TP.DataInicio.Date & " " & CDate(dtRow("DomFimAlm")).Hour & ":" & CDate(dtRow("DomFimAlm")).Minute))

                                        Case DayOfWeek.Monday
                                            TP.Paragem = If(dtRow.IsNull("SegHorTrb") = False AndAlso dtRow("SegHorTrb") = True AndAlso dtRow.IsNull("SegAlmFlg") = False, dtRow("SegAlmFlg"), False)
                                            TP.DataInicioParagem = If(dtRow.IsNull("SegIniAlm") = True, Now.Date, CDate(TP.DataInicio.Date & " " & CDate(dtRow("SegIniAlm")).Hour & ":" & CDate(dtRow("SegIniAlm")).Minute))
                                            TP.DataFimParagem = If(dtRow.IsNull("SegFimAlm") = True, Now.Date, CDate(TP.DataInicio.Date & " " & CDate(dtRow("SegFimAlm")).Hour & ":" & CDate(dtRow("SegFimAlm")).Minute))

                                        Case DayOfWeek.Tuesday
                                            TP.Paragem = If(dtRow.IsNull("TerHorTrb") = False AndAlso dtRow("TerHorTrb") = True AndAlso dtRow.IsNull("TerAlmFlg") = False, dtRow("TerAlmFlg"), False)
                                            TP.DataInicioParagem = If(dtRow.IsNull("TerIniAlm") = True, Now.Date, CDate(TP.DataInicio.Date & " " & CDate(dtRow("TerIniAlm")).Hour & ":" & CDate(dtRow("TerIniAlm")).Minute))
                                            TP.DataFimParagem = If(dtRow.IsNull("TerFimAlm") = True, Now.Date, CDate(TP.DataInicio.Date & " " & CDate(dtRow("TerFimAlm")).Hour & ":" & CDate(dtRow("TerFimAlm")).Minute))

                                        Case DayOfWeek.Wednesday
                                            TP.Paragem = If(dtRow.IsNull("QuaHorTrb") = False AndAlso dtRow("QuaHorTrb") = True AndAlso dtRow.IsNull("QuaAlmFlg") = False, dtRow("QuaAlmFlg"), False)
                                            TP.DataInicioParagem = If(dtRow.IsNull("QuaIniAlm") = True, Now.Date, CDate(TP.DataInicio.Date & " " & CDate(dtRow("QuaIniAlm")).Hour & ":" & CDate(dtRow("QuaIniAlm")).Minute))
                                            TP.DataFimParagem = If(dtRow.IsNull("QuaFimAlm") = True, Now.Date, CDate(TP.DataInicio.Date & " " & CDate(dtRow("QuaFimAlm")).Hour & ":" & CDate(dtRow("QuaFimAlm")).Minute))

                                        Case DayOfWeek.Thursday
                                            TP.Paragem = If(dtRow.IsNull("QuiHorTrb") = False AndAlso dtRow("QuiHorTrb") = True AndAlso dtRow.IsNull("QuiAlmFlg") = False, dtRow("QuiAlmFlg"), False)
                                            TP.DataInicioParagem = If(dtRow.IsNull("QuiIniAlm") = True, Now.Date, CDate(TP.DataInicio.Date & " " & CDate(dtRow("QuiIniAlm")).Hour & ":" & CDate(dtRow("QuiIniAlm")).Minute))
                                            TP.DataFimParagem = If(dtRow.IsNull("QuiFimAlm") = True, Now.Date, CDate(TP.DataInicio.Date & " " & CDate(dtRow("QuiFimAlm")).Hour & ":" & CDate(dtRow("QuiFimAlm")).Minute))

                                        Case DayOfWeek.Friday
                                            TP.Paragem = If(dtRow.IsNull("SexHorTrb") = False AndAlso dtRow("SexHorTrb") = True AndAlso dtRow.IsNull("SexAlmFlg") = False, dtRow("SexAlmFlg"), False)
                                            TP.DataInicioParagem = If(dtRow.IsNull("SexIniAlm") = True, Now.Date, CDate(TP.DataInicio.Date & " " & CDate(dtRow("SexIniAlm")).Hour & ":" & CDate(dtRow("SexIniAlm")).Minute))
                                            TP.DataFimParagem = If(dtRow.IsNull("SexFimAlm") = True, Now.Date, CDate(TP.DataInicio.Date & " " & CDate(dtRow("SexFimAlm")).Hour & ":" & CDate(dtRow("SexFimAlm")).Minute))

                                        Case DayOfWeek.Saturday
                                            TP.Paragem = If(dtRow.IsNull("SabHorTrb") = False AndAlso dtRow("SabHorTrb") = True AndAlso dtRow.IsNull("SabAlmFlg") = False, dtRow("SabAlmFlg"), False)
                                            TP.DataInicioParagem = If(dtRow.IsNull("SabIniAlm") = True, Now.Date, CDate(TP.DataInicio.Date & " " & CDate(dtRow("SabIniAlm")).Hour & ":" & CDate(dtRow("SabIniAlm")).Minute))
                                            TP.DataFimParagem = If(dtRow.IsNull("SabFimAlm") = True, Now.Date, CDate(TP.DataInicio.Date & " " & CDate(dtRow("SabFimAlm")).Hour & ":" & CDate(dtRow("SabFimAlm")).Minute))

                                    End Select

                                    ' A record that crosses midnight and starts after its break
                                    ' start gets the next day's break instead. For example,
                                    ' 22:00–06:00 with a 02:00–03:00 break first gives a break at
                                    ' 02:00 on the start date, which lies before 22:00, so the
                                    ' break is moved to 02:00 on the following day.
                                    If (TP.DataFim.Date <> TP.DataInicio.Date And TP.DataInicio > TP.DataInicioParagem) Then
                                        TP.DataInicioParagem = TP.DataInicioParagem.AddDays(1)
                                        TP.DataFimParagem = TP.DataFimParagem.AddDays(1)
                                    End If

                                    TemposParagem.Add(TP)
                                End If

                            Next

                            If (DataInicio_Min <> Date.MaxValue And DataFim_Max <> Date.MinValue) Then

                                DiffDates = DataFim_Max - DataInicio_Min

                                ' One bit per minute, counted from the earliest record start.
                                ' Records are OR-ed into it, so minutes where records overlap
                                ' count once. For example, 08:00–12:00 and 10:00–14:00 set 360
                                ' bits, which is 6 hours.
                                Dim ArrData As New BitArray(DiffDates.TotalMinutes, False)

                                Dim TimeStart As TimeSpan = TimeSpan.Zero
                                Dim TimeEnd As TimeSpan = TimeSpan.Zero

                                For Each Item As TemposParagem In TemposParagem
                                    TimeStart = TimeSpan.Zero
                                    TimeEnd = TimeSpan.Zero

                                    If (Item.Paragem = True) Then
                                        Dim DataAux As Date = Item.DataInicio

                                        ' Walks the record in up to three parts: before the break,
                                        ' inside it and after it. Only the parts outside the break
                                        ' mark minutes. For example, 08:00–17:00 with a
                                        ' 12:00–13:00 break marks 480 minutes, which is 8 hours.
                                        Do While DataAux <> Item.DataFim
                                            If (DataAux < Item.DataInicioParagem) Then
                                                TimeStart = DataAux - DataInicio_Min
                                                TimeEnd = (If(Item.DataFim > Item.DataInicioParagem, Item.DataInicioParagem, Item.DataFim)) - DataInicio_Min

                                                ' The end minute is excluded, so back-to-back
                                                ' records do not share a bit.
                                                For IdxMin As Integer = TimeStart.TotalMinutes To (TimeEnd.TotalMinutes - 1) Step 1
                                                    ArrData(IdxMin) = True
                                                Next

                                                DataAux = If(Item.DataFim > Item.DataFimParagem, Item.DataFimParagem, Item.DataFim)
                                            ElseIf (DataAux >= Item.DataInicioParagem And DataAux < Item.DataFimParagem) Then
                                                DataAux = If(Item.DataFim > Item.DataFimParagem, Item.DataFimParagem, Item.DataFim)
                                            Else
                                                ' Marking resumes at the break end or at the record
                                                ' start, whichever is later.
                                                TimeStart = (If(Item.DataInicio < Item.DataFimParagem, Item.DataFimParagem, Item.DataInicio)) - DataInicio_Min
                                                TimeEnd = Item.DataFim - DataInicio_Min

                                                For IdxMin As Integer = TimeStart.TotalMinutes To (TimeEnd.TotalMinutes - 1) Step 1
                                                    ArrData(IdxMin) = True
                                                Next

                                                DataAux = Item.DataFim
                                            End If

                                        Loop

                                    Else
                                        TimeStart = Item.DataInicio - DataInicio_Min
                                        TimeEnd = Item.DataFim - DataInicio_Min

                                        For IdxMin As Integer = TimeStart.TotalMinutes To (TimeEnd.TotalMinutes - 1) Step 1
                                            ArrData(IdxMin) = True
                                        Next

                                    End If


                                Next

                                ' The number of set bits is the number of distinct minutes worked,
                                ' and dividing by 60 turns it into hours.
                                TMDiario = (From b As Boolean In ArrData Where b = True).Count

                                TMDiario = TMDiario / 60

                                RegTempos.Tempo = TMDiario
                                Me.TDM.Tag = RegTempos.Tempo
                                Funções.FormatarTempos(RegTempos)
                                Me.TDM.Text = RegTempos.Tempo.ToDecimal
                                Me.LBTDMH.Text = RegTempos.UndTempo
                                ' Tag "C" marks the value as calculated from the time records.
                                Me.LBRTDM.Tag = "C"
                                Me.LBRTDM.Text = Funções.LoadString("F1011")
                            End If
                        Catch ex As Exception
                            ' Any failure while building the intervals is shown in the error
                            ' dialog, and TDM keeps its previous value.
                            Dim FrmErro As New Erro
                            FrmErro.Produto = Principal.Produto
                            FrmErro.CodErro.Text = ex.Message
                            FrmErro.ShowDialog()
                        End Try

                    End If
                End If
                dsData.Clear()
            End Using
        End If


        If (LBRTDM.Tag <> "M" And DataInicio_Min = Date.MaxValue And DataFim_Max = Date.MinValue) Then
            RegTempos.Tempo = Me.PDI.Tag
            Me.TDM.Tag = RegTempos.Tempo
            Funções.FormatarTempos(RegTempos)
            Me.TDM.Text = RegTempos.Tempo.ToDecimal
            Me.LBTDMH.Text = RegTempos.UndTempo
            ' Tag "A" marks the value as taken from the start-to-end hours.
            Me.LBRTDM.Tag = "A"
            Me.LBRTDM.Text = Funções.LoadString("F1012")
        End If

        If (LBRTDR.Tag <> "M") Then
            ' For planned work the downtime is zero. Otherwise it equals the labour hours held in
            ' TDM.Tag.
            If (RegTipoTrabalho.Planeado = False) Then
                RegTempos.Tempo = Me.TDM.Tag
                Me.TDR.Tag = RegTempos.Tempo
                Funções.FormatarTempos(RegTempos)
                Me.TDR.Text = RegTempos.Tempo.ToDecimal
                Me.LBTDRH.Text = RegTempos.UndTempo
            Else
                Me.TDR.Tag = 0
                Me.TDR.Text = CDbl(0).ToDecimal
                Me.LBTDRH.Text = "H"
            End If

            ' The downtime source label follows the labour-hours source.
            Me.LBRTDR.Tag = Me.LBRTDM.Tag
            Me.LBRTDR.Text = Me.LBRTDM.Text
        End If

    End Sub


End Class
