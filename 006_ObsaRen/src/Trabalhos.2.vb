' Splits one outage record into time slices and stores them in IndisponibilidadesTRQ. It first
' deletes the slices already stored for the given key, then reads the outage's start, end, active
' flag and entity (type O with an object code, S with a system code, or P with neither). If
' TempoReq has schedule rows for that entity, the outage is cut per day and clipped to each
' weekday's window: one row in force at the start, plus any row taking effect inside the outage.
' Otherwise it is cut at each midnight. Slices with non-zero hours are then written through
' per-row inserts when MotorBD is "JET", or one bulk copy when it is "SQL".
Option Explicit On

Imports System.Data.Common
Imports System.Data.SqlClient
Imports ObsaRen.Produto_Configs
Imports System.Data.OleDb
Imports MW5Plugin
Imports wwBD

Partial Public Class Trabalhos

    ''' <summary>
    ''' Rebuilds the stored slices for the outage whose UltAptInd equals CodIndisp. Because the old
    ''' slices are deleted before anything is read, calling it again replaces the earlier result
    ''' instead of adding to it. Slices are first built in memory and written only at the end.
    ''' </summary>
    Public Sub CalcularIndisponibilidade(ByVal CodIndisp As Integer)

        Dim rsCmd As String = String.Empty
        ' Key of the schedule row in force at the outage start; -1 means no such row was found,
        ' and then the second TempoReq query gets no extra OR clause.
        Dim UltAptTmp As Integer = -1
        ' Holds the WHERE clause that picks the entity's schedule rows; it stays empty when the
        ' entity type is not O, S or P or the entity code is empty, which skips the schedule path
        ' entirely.
        Dim CondObjSistTmp As String = String.Empty
        Dim DataInicioInd As DateTime = DateTime.MinValue
        Dim DataFimInd As DateTime = DateTime.MinValue
        Dim DataInicioAux As DateTime = DateTime.MinValue
        Dim DataFimIndAux As DateTime = DateTime.MinValue
        ' Both helpers are bound to this instance's Produto, so every query and insert below goes
        ' through the same product settings.
        Dim f_Functions As New Functions With {.Produto = Me.Produto}
        Dim f_Properties As New Properties With {.Produto = Me.Produto}
        Dim Indisp As Boolean = False
        ' Nothing here is DateTime.MinValue, whose hour and minute are 0, so a missing weekday
        ' start time leaves the current point at midnight.
        Dim HoraMinInd As DateTime = Nothing
        Dim IntervaloTmp As TimeSpan = Nothing

        ' Slices built in memory. A later schedule row may remove and rebuild part of it before
        ' anything is written.
        Dim lstIndisponibilidades As New List(Of Indisponibilidade)

        'Apaga os registo em memória
        f_Functions.BDDelete("DELETE FROM IndisponibilidadesTRQ WHERE UltAptInd = " & CodIndisp)

        ' Only the first returned row is used below; any further rows with the same key are
        ' ignored.
        rsCmd = "SELECT CodTipReg, CodObjeto, CodSistem, FlgIndAct, DatIniInd, DatFimInd FROM Indisponibilidades WHERE UltAptInd = " & CodIndisp
        Using rsIndisp As DataSet = f_Functions.BDSelect(rsCmd)

            If Not rsIndisp.Tables.Count = 0 AndAlso Not rsIndisp.Tables(0).Rows.Count = 0 Then
                Try
                    ' A null start or end becomes DateTime.MinValue, which equals Nothing for a
                    ' DateTime. The check that follows then treats it as missing.
                    DataInicioInd = CDate(If(Not rsIndisp.Tables(0).Rows(0).IsNull("DatIniInd"), rsIndisp.Tables(0).Rows(0)("DatIniInd"), DateTime.MinValue))
                    DataFimInd = CDate(If(Not rsIndisp.Tables(0).Rows(0).IsNull("DatFimInd"), rsIndisp.Tables(0).Rows(0)("DatFimInd"), DateTime.MinValue))

                    ' Slices are built only for an active outage with both dates present. Any
                    ' exception inside this block ends the calculation, but slices already added
                    ' to the list are still written afterwards.
                    If Not rsIndisp.Tables(0).Rows(0).IsNull("FlgIndAct") AndAlso CBool(rsIndisp.Tables(0).Rows(0)("FlgIndAct")) = True AndAlso Not DataInicioInd = Nothing AndAlso Not DataFimInd = Nothing Then

                        If Not rsIndisp.Tables(0).Rows(0).IsNull("CodTipReg") AndAlso rsIndisp.Tables(0).Rows(0)("CodTipReg").ToString.ToUpper = "O" Then
                            ' The entity code is passed through FixString before being placed
                            ' inside the quoted SQL literal.
                            If Not rsIndisp.Tables(0).Rows(0).IsNull("CodObjeto") AndAlso rsIndisp.Tables(0).Rows(0)("CodObjeto") <> "" Then CondObjSistTmp = "WHERE CodTipReg = 'O' AND CodObjeto = '" & f_Functions.FixString(CStr(rsIndisp.Tables(0).Rows(0)("CodObjeto"))) & "' "

                        ElseIf Not rsIndisp.Tables(0).Rows(0).IsNull("CodTipReg") AndAlso rsIndisp.Tables(0).Rows(0)("CodTipReg").ToString.ToUpper = "S" Then
                            If Not rsIndisp.Tables(0).Rows(0).IsNull("CodSistem") AndAlso rsIndisp.Tables(0).Rows(0)("CodSistem") <> "" Then CondObjSistTmp = "WHERE CodTipReg = 'S' AND CodSistem = '" & f_Functions.FixString(CStr(rsIndisp.Tables(0).Rows(0)("CodSistem"))) & "' "

                        ElseIf Not rsIndisp.Tables(0).Rows(0).IsNull("CodTipReg") AndAlso rsIndisp.Tables(0).Rows(0)("CodTipReg").ToString.ToUpper = "P" Then
                            CondObjSistTmp = "WHERE CodTipReg = 'P' "

                        End If

                        If CondObjSistTmp <> "" Then
                            ' Finds the most recent schedule row dated on or before the outage
                            ' start, i.e. the one in force when the outage begins.
                            rsCmd = "SELECT TOP 1 UltAptTmp FROM TempoReq " & CondObjSistTmp & "AND DatAptTmp <= " & f_Functions.FData(CStr(DataInicioInd)) & " ORDER BY DatAptTmp DESC"
                            Using rsTmpRqAnt As DataSet = f_Functions.BDSelect(rsCmd)

                                If Not rsTmpRqAnt.Tables.Count = 0 AndAlso Not rsTmpRqAnt.Tables(0).Rows.Count = 0 Then
                                    ' A null key also yields -1, so it is handled like no row at
                                    ' all.
                                    UltAptTmp = CInt(If(Not rsTmpRqAnt.Tables(0).Rows(0).IsNull("UltAptTmp"), rsTmpRqAnt.Tables(0).Rows(0)("UltAptTmp"), -1))
                                End If
                                rsTmpRqAnt.Clear()
                            End Using

                            ' rsCmd is reused here to hold an OR clause. In SQL, AND binds tighter
                            ' than OR, so the next query returns the entity's rows dated after the
                            ' start, plus the in-force row by its key. Example: start 10 Mar
                            ' 14:00, in-force row key 7 dated 1 Mar, another row dated 11 Mar. The
                            ' query returns row 7 first and then the 11 Mar row.
                            rsCmd = If(Not UltAptTmp = -1, "OR UltAptTmp IN (" & UltAptTmp & ") ", "")

                            ' Rows come back in ascending date order. That puts the in-force row
                            ' first, and each later row can then override the slices built from
                            ' the rows before it.
                            rsCmd = "SELECT DatAptTmp, FlgAptTmp, SegTmpIni, SegTmpVal, TerTmpIni, TerTmpVal, QuaTmpIni, QuaTmpVal, QuiTmpIni, QuiTmpVal, SexTmpIni, SexTmpVal, SabTmpIni, SabTmpVal, DomTmpIni, DomTmpVal FROM TempoReq " & CondObjSistTmp & "AND DatAptTmp > " & f_Functions.FData(CStr(DataInicioInd)) & " " & rsCmd & "ORDER BY DatAptTmp"
                            Using rsTmpRq As DataSet = f_Functions.BDSelect(rsCmd)

                                If Not rsTmpRq.Tables.Count = 0 AndAlso Not rsTmpRq.Tables(0).Rows.Count = 0 Then

                                    ' Each schedule row decides on its own whether it applies.
                                    ' Rows whose day falls after the outage's end day leave Indisp
                                    ' False and add nothing.
                                    For Each rowTmpRq In rsTmpRq.Tables(0).Rows

                                        Indisp = False

                                        ' A row whose day is on or before the start day applies
                                        ' from the outage start. No earlier slices are removed in
                                        ' this case.
                                        If Not CType(rowTmpRq, DataRow).IsNull("DatAptTmp") AndAlso CDate(CType(rowTmpRq, DataRow)("DatAptTmp")).Date <= DataInicioInd.Date Then
                                            Indisp = True

                                        ElseIf Not CType(rowTmpRq, DataRow).IsNull("DatAptTmp") AndAlso (CDate(CType(rowTmpRq, DataRow)("DatAptTmp")).Date > DataInicioInd.Date And CDate(CType(rowTmpRq, DataRow)("DatAptTmp")).Date <= DataFimInd.Date) Then
                                            ' A record that takes effect inside the outage drops
                                            ' the slices that start on or after its own day. It
                                            ' then builds that day and later days again under its
                                            ' own hours.
                                            lstIndisponibilidades.RemoveAll(Function(X) X.DataInicio >= CDate(CType(rowTmpRq, DataRow)("DatAptTmp")).Date)
                                            ' Flagged as applying, and the code below rebuilds
                                            ' slices from the row's effective day onward.
                                            Indisp = True

                                        End If

                                        If Indisp = True Then

                                            ' When FlgAptTmp is true, the row produces one
                                            ' zero-hour marker per day instead of timed slices.
                                            ' Writing skips slices whose Tempo is 0, so these
                                            ' markers never reach the table. A later row's
                                            ' RemoveAll can still discard them.
                                            If Not CType(rowTmpRq, DataRow).IsNull("FlgAptTmp") AndAlso CBool(CType(rowTmpRq, DataRow)("FlgAptTmp")) = True Then
                                                DataInicioAux = DataInicioInd
                                                ' Walks from the outage start to its end one day at
                                                ' a time. Example: 10 Mar 14:00 to 12 Mar 09:00
                                                ' gives markers at 10 Mar 14:00, 11 Mar 00:00 and 12
                                                ' Mar 00:00, then the point jumps to the end and the
                                                ' loop stops.
                                                While Not DataInicioAux = DataFimInd AndAlso DataInicioAux < DataFimInd

                                                    Dim objIndisp As New Indisponibilidade

                                                    ' The entity type and code are copied from the
                                                    ' outage row. An O slice carries the object code, an
                                                    ' S slice the system code, and a P slice no code.
                                                    If Not rsIndisp.Tables(0).Rows(0).IsNull("CodTipReg") AndAlso rsIndisp.Tables(0).Rows(0)("CodTipReg").ToString.ToUpper = "O" Then
                                                        objIndisp.CodTipEntidade = "O"
                                                        If Not rsIndisp.Tables(0).Rows(0).IsNull("CodObjeto") AndAlso rsIndisp.Tables(0).Rows(0)("CodObjeto") <> "" Then objIndisp.CodEntidade = CStr(rsIndisp.Tables(0).Rows(0)("CodObjeto"))

                                                    ElseIf Not rsIndisp.Tables(0).Rows(0).IsNull("CodTipReg") AndAlso rsIndisp.Tables(0).Rows(0)("CodTipReg").ToString.ToUpper = "S" Then
                                                        objIndisp.CodTipEntidade = "S"
                                                        If Not rsIndisp.Tables(0).Rows(0).IsNull("CodSistem") AndAlso rsIndisp.Tables(0).Rows(0)("CodSistem") <> "" Then objIndisp.CodEntidade = CStr(rsIndisp.Tables(0).Rows(0)("CodSistem"))

                                                    ElseIf Not rsIndisp.Tables(0).Rows(0).IsNull("CodTipReg") AndAlso rsIndisp.Tables(0).Rows(0)("CodTipReg").ToString.ToUpper = "P" Then
                                                        objIndisp.CodTipEntidade = "P"

                                                    End If

                                                    objIndisp.DataInicio = DataInicioAux
                                                    objIndisp.DataFim = DataInicioAux
                                                    objIndisp.Tempo = 0

                                                    lstIndisponibilidades.Add(objIndisp)

                                                    ' On every day except the last, the next point is
                                                    ' the following midnight. On the last day it jumps
                                                    ' to the outage end, which ends the loop.
                                                    If Not DataInicioAux.Date = DataFimInd.Date Then
                                                        DataInicioAux = DataInicioAux.Date.AddDays(1)
                                                    Else
                                                        DataInicioAux = DataFimInd
                                                    End If

                                                End While

                                            Else

                                                ' Starts at whichever is later, the outage start or
                                                ' the row's effective day at midnight. Example:
                                                ' outage from 10 Mar 14:00 with a row dated 11 Mar
                                                ' starts at 11 Mar 00:00.
                                                DataInicioAux = DataInicioInd
                                                If CDate(CType(rowTmpRq, DataRow)("DatAptTmp")).Date > DataInicioAux Then
                                                    DataInicioAux = CDate(CType(rowTmpRq, DataRow)("DatAptTmp")).Date
                                                End If

                                                ' Produces at most one slice per calendar day. The
                                                ' slice is clipped to that weekday's window from the
                                                ' current row and to the outage end.
                                                While Not DataInicioAux = DataFimInd AndAlso DataInicioAux < DataFimInd

                                                    ' Looks up the window start time from the column
                                                    ' paired with the current weekday. Only its hour and
                                                    ' minute are used.
                                                    HoraMinInd = Nothing
                                                    If DataInicioAux.DayOfWeek = DayOfWeek.Sunday Then

                                                        If Not CType(rowTmpRq, DataRow).IsNull("DomTmpIni") Then HoraMinInd = CDate(CType(rowTmpRq, DataRow)("DomTmpIni"))

                                                    ElseIf DataInicioAux.DayOfWeek = DayOfWeek.Monday Then

                                                        If Not CType(rowTmpRq, DataRow).IsNull("SegTmpIni") Then HoraMinInd = CDate(CType(rowTmpRq, DataRow)("SegTmpIni"))

                                                    ElseIf DataInicioAux.DayOfWeek = DayOfWeek.Tuesday Then

                                                        If Not CType(rowTmpRq, DataRow).IsNull("TerTmpIni") Then HoraMinInd = CDate(CType(rowTmpRq, DataRow)("TerTmpIni"))

                                                    ElseIf DataInicioAux.DayOfWeek = DayOfWeek.Wednesday Then

                                                        If Not CType(rowTmpRq, DataRow).IsNull("QuaTmpIni") Then HoraMinInd = CDate(CType(rowTmpRq, DataRow)("QuaTmpIni"))

                                                    ElseIf DataInicioAux.DayOfWeek = DayOfWeek.Thursday Then

                                                        If Not CType(rowTmpRq, DataRow).IsNull("QuiTmpIni") Then HoraMinInd = CDate(CType(rowTmpRq, DataRow)("QuiTmpIni"))

                                                    ElseIf DataInicioAux.DayOfWeek = DayOfWeek.Friday Then

                                                        If Not CType(rowTmpRq, DataRow).IsNull("SexTmpIni") Then HoraMinInd = CDate(CType(rowTmpRq, DataRow)("SexTmpIni"))

                                                    ElseIf DataInicioAux.DayOfWeek = DayOfWeek.Saturday Then

                                                        If Not CType(rowTmpRq, DataRow).IsNull("SabTmpIni") Then HoraMinInd = CDate(CType(rowTmpRq, DataRow)("SabTmpIni"))

                                                    End If
                                                    ' Moves the current point forward to the window
                                                    ' start when it lies earlier that day. Example:
                                                    ' Monday 00:00 with a start of 07:30 becomes Monday
                                                    ' 07:30. A point already past the start is left
                                                    ' alone.
                                                    If DataInicioAux < DataInicioAux.Date.AddHours(HoraMinInd.Hour).AddMinutes(HoraMinInd.Minute) Then DataInicioAux = DataInicioAux.Date.AddHours(HoraMinInd.Hour).AddMinutes(HoraMinInd.Minute)

                                                    ' Window end = stored start time plus the value
                                                    ' column in hours. If that sum lands on a different
                                                    ' date than the stored start time, the window runs
                                                    ' to the next midnight. Otherwise it ends at the
                                                    ' sum's hour and minute. Either way it is capped at
                                                    ' the outage end. Examples: start 08:00 with 9 hours
                                                    ' gives 17:00; start 20:00 with 6 hours crosses the
                                                    ' date, so the window ends at midnight.
                                                    HoraMinInd = Nothing
                                                    If DataInicioAux.DayOfWeek = DayOfWeek.Sunday Then

                                                        If Not CType(rowTmpRq, DataRow).IsNull("DomTmpIni") AndAlso Not CType(rowTmpRq, DataRow).IsNull("DomTmpVal") Then
                                                            HoraMinInd = CDate(CType(rowTmpRq, DataRow)("DomTmpIni")).AddHours(CDbl(CType(rowTmpRq, DataRow)("DomTmpVal")))
                                                            If Not CDate(CType(rowTmpRq, DataRow)("DomTmpIni")).Date = HoraMinInd.Date Then
                                                                DataFimIndAux = If(DataFimInd <= DataInicioAux.Date.AddDays(1), DataFimInd, DataInicioAux.Date.AddDays(1))
                                                            Else
                                                                DataFimIndAux = If(DataFimInd <= DataInicioAux.Date.AddHours(HoraMinInd.Hour).AddMinutes(HoraMinInd.Minute), DataFimInd, DataInicioAux.Date.AddHours(HoraMinInd.Hour).AddMinutes(HoraMinInd.Minute))
                                                            End If
                                                        End If

                                                    ElseIf DataInicioAux.DayOfWeek = DayOfWeek.Monday Then

                                                        If Not CType(rowTmpRq, DataRow).IsNull("SegTmpIni") AndAlso Not CType(rowTmpRq, DataRow).IsNull("SegTmpVal") Then
                                                            HoraMinInd = CDate(CType(rowTmpRq, DataRow)("SegTmpIni")).AddHours(CDbl(CType(rowTmpRq, DataRow)("SegTmpVal")))
                                                            If Not CDate(CType(rowTmpRq, DataRow)("SegTmpIni")).Date = HoraMinInd.Date Then
                                                                DataFimIndAux = If(DataFimInd <= DataInicioAux.Date.AddDays(1), DataFimInd, DataInicioAux.Date.AddDays(1))
                                                            Else
                                                                DataFimIndAux = If(DataFimInd <= DataInicioAux.Date.AddHours(HoraMinInd.Hour).AddMinutes(HoraMinInd.Minute), DataFimInd, DataInicioAux.Date.AddHours(HoraMinInd.Hour).AddMinutes(HoraMinInd.Minute))
                                                            End If
                                                        End If

                                                    ElseIf DataInicioAux.DayOfWeek = DayOfWeek.Tuesday Then

                                                        If Not CType(rowTmpRq, DataRow).IsNull("TerTmpIni") AndAlso Not CType(rowTmpRq, DataRow).IsNull("TerTmpVal") Then
                                                            HoraMinInd = CDate(CType(rowTmpRq, DataRow)("TerTmpIni")).AddHours(CDbl(CType(rowTmpRq, DataRow)("TerTmpVal")))
                                                            If Not CDate(CType(rowTmpRq, DataRow)("TerTmpIni")).Date = HoraMinInd.Date Then
                                                                DataFimIndAux = If(DataFimInd <= DataInicioAux.Date.AddDays(1), DataFimInd, DataInicioAux.Date.AddDays(1))
                                                            Else
                                                                DataFimIndAux = If(DataFimInd <= DataInicioAux.Date.AddHours(HoraMinInd.Hour).AddMinutes(HoraMinInd.Minute), DataFimInd, DataInicioAux.Date.AddHours(HoraMinInd.Hour).AddMinutes(HoraMinInd.Minute))
                                                            End If
                                                        End If

                                                    ElseIf DataInicioAux.DayOfWeek = DayOfWeek.Wednesday Then

                                                        If Not CType(rowTmpRq, DataRow).IsNull("QuaTmpIni") AndAlso Not CType(rowTmpRq, DataRow).IsNull("QuaTmpVal") Then
                                                            HoraMinInd = CDate(CType(rowTmpRq, DataRow)("QuaTmpIni")).AddHours(CDbl(CType(rowTmpRq, DataRow)("QuaTmpVal")))
                                                            If Not CDate(CType(rowTmpRq, DataRow)("QuaTmpIni")).Date = HoraMinInd.Date Then
                                                                DataFimIndAux = If(DataFimInd <= DataInicioAux.Date.AddDays(1), DataFimInd, DataInicioAux.Date.AddDays(1))
                                                            Else
                                                                DataFimIndAux = If(DataFimInd <= DataInicioAux.Date.AddHours(HoraMinInd.Hour).AddMinutes(HoraMinInd.Minute), DataFimInd, DataInicioAux.Date.AddHours(HoraMinInd.Hour).AddMinutes(HoraMinInd.Minute))
                                                            End If
                                                        End If

                                                    ElseIf DataInicioAux.DayOfWeek = DayOfWeek.Thursday Then

                                                        If Not CType(rowTmpRq, DataRow).IsNull("QuiTmpIni") AndAlso Not CType(rowTmpRq, DataRow).IsNull("QuiTmpVal") Then
                                                            HoraMinInd = CDate(CType(rowTmpRq, DataRow)("QuiTmpIni")).AddHours(CDbl(CType(rowTmpRq, DataRow)("QuiTmpVal")))
                                                            If Not CDate(CType(rowTmpRq, DataRow)("QuiTmpIni")).Date = HoraMinInd.Date Then
                                                                DataFimIndAux = If(DataFimInd <= DataInicioAux.Date.AddDays(1), DataFimInd, DataInicioAux.Date.AddDays(1))
                                                            Else
                                                                DataFimIndAux = If(DataFimInd <= DataInicioAux.Date.AddHours(HoraMinInd.Hour).AddMinutes(HoraMinInd.Minute), DataFimInd, DataInicioAux.Date.AddHours(HoraMinInd.Hour).AddMinutes(HoraMinInd.Minute))
                                                            End If
                                                        End If

                                                    ElseIf DataInicioAux.DayOfWeek = DayOfWeek.Friday Then

                                                        If Not CType(rowTmpRq, DataRow).IsNull("SexTmpIni") AndAlso Not CType(rowTmpRq, DataRow).IsNull("SexTmpVal") Then
                                                            HoraMinInd = CDate(CType(rowTmpRq, DataRow)("SexTmpIni")).AddHours(CDbl(CType(rowTmpRq, DataRow)("SexTmpVal")))
                                                            If Not CDate(CType(rowTmpRq, DataRow)("SexTmpIni")).Date = HoraMinInd.Date Then
                                                                DataFimIndAux = If(DataFimInd <= DataInicioAux.Date.AddDays(1), DataFimInd, DataInicioAux.Date.AddDays(1))
                                                            Else
                                                                DataFimIndAux = If(DataFimInd <= DataInicioAux.Date.AddHours(HoraMinInd.Hour).AddMinutes(HoraMinInd.Minute), DataFimInd, DataInicioAux.Date.AddHours(HoraMinInd.Hour).AddMinutes(HoraMinInd.Minute))
                                                            End If
                                                        End If

                                                    ElseIf DataInicioAux.DayOfWeek = DayOfWeek.Saturday Then

                                                        If Not CType(rowTmpRq, DataRow).IsNull("SabTmpIni") AndAlso Not CType(rowTmpRq, DataRow).IsNull("SabTmpVal") Then
                                                            HoraMinInd = CDate(CType(rowTmpRq, DataRow)("SabTmpIni")).AddHours(CDbl(CType(rowTmpRq, DataRow)("SabTmpVal")))
                                                            If Not CDate(CType(rowTmpRq, DataRow)("SabTmpIni")).Date = HoraMinInd.Date Then
                                                                DataFimIndAux = If(DataFimInd <= DataInicioAux.Date.AddDays(1), DataFimInd, DataInicioAux.Date.AddDays(1))
                                                            Else
                                                                DataFimIndAux = If(DataFimInd <= DataInicioAux.Date.AddHours(HoraMinInd.Hour).AddMinutes(HoraMinInd.Minute), DataFimInd, DataInicioAux.Date.AddHours(HoraMinInd.Hour).AddMinutes(HoraMinInd.Minute))
                                                            End If
                                                        End If

                                                    End If

                                                    ' A slice is added only when the window end lies
                                                    ' after the current point. An outage that resumes at
                                                    ' 18:00 on a day whose window closed at 17:00 adds
                                                    ' nothing for that day.
                                                    If DataInicioAux < DataFimIndAux Then
                                                        Dim objIndisp As New Indisponibilidade

                                                        If Not rsIndisp.Tables(0).Rows(0).IsNull("CodTipReg") AndAlso rsIndisp.Tables(0).Rows(0)("CodTipReg").ToString.ToUpper = "O" Then
                                                            objIndisp.CodTipEntidade = "O"
                                                            If Not rsIndisp.Tables(0).Rows(0).IsNull("CodObjeto") AndAlso rsIndisp.Tables(0).Rows(0)("CodObjeto") <> "" Then objIndisp.CodEntidade = CStr(rsIndisp.Tables(0).Rows(0)("CodObjeto"))

                                                        ElseIf Not rsIndisp.Tables(0).Rows(0).IsNull("CodTipReg") AndAlso rsIndisp.Tables(0).Rows(0)("CodTipReg").ToString.ToUpper = "S" Then
                                                            objIndisp.CodTipEntidade = "S"
                                                            If Not rsIndisp.Tables(0).Rows(0).IsNull("CodSistem") AndAlso rsIndisp.Tables(0).Rows(0)("CodSistem") <> "" Then objIndisp.CodEntidade = CStr(rsIndisp.Tables(0).Rows(0)("CodSistem"))

                                                        ElseIf Not rsIndisp.Tables(0).Rows(0).IsNull("CodTipReg") AndAlso rsIndisp.Tables(0).Rows(0)("CodTipReg").ToString.ToUpper = "P" Then
                                                            objIndisp.CodTipEntidade = "P"

                                                        End If

                                                        objIndisp.DataInicio = DataInicioAux
                                                        objIndisp.DataFim = DataFimIndAux
                                                        ' Tempo is the slice length in hours, fractions
                                                        ' included. Example: 07:30 to 15:00 gives 7.5.
                                                        IntervaloTmp = DataFimIndAux - DataInicioAux
                                                        objIndisp.Tempo = IntervaloTmp.TotalHours

                                                        lstIndisponibilidades.Add(objIndisp)

                                                    End If

                                                    ' Advances to the next midnight, or to the outage
                                                    ' end on its last day. The following iteration
                                                    ' recomputes that day's window.
                                                    DataInicioAux = If(Not DataInicioAux.Date = DataFimInd.Date, DataInicioAux.Date.AddDays(1), DataFimInd)

                                                End While

                                            End If
                                        End If
                                    Next
                                    ' Set whenever the query returned any row, even if none of
                                    ' them applied. The per-midnight fallback below therefore runs
                                    ' only when no schedule rows exist or no WHERE clause could be
                                    ' built.
                                    Indisp = True
                                End If
                                rsTmpRq.Clear()
                            End Using
                        End If


                        ' Fallback without a schedule: every calendar day the outage touches gets
                        ' one slice up to the next midnight, or up to the outage end on its last
                        ' day.
                        If Indisp = False Then

                            DataInicioAux = DataInicioInd
                            While Not DataInicioAux = DataFimInd AndAlso DataInicioAux < DataFimInd
                                Dim objIndisp As New Indisponibilidade

                                If Not rsIndisp.Tables(0).Rows(0).IsNull("CodTipReg") AndAlso rsIndisp.Tables(0).Rows(0)("CodTipReg").ToString.ToUpper = "O" Then
                                    objIndisp.CodTipEntidade = "O"
                                    If Not rsIndisp.Tables(0).Rows(0).IsNull("CodObjeto") AndAlso rsIndisp.Tables(0).Rows(0)("CodObjeto") <> "" Then objIndisp.CodEntidade = CStr(rsIndisp.Tables(0).Rows(0)("CodObjeto"))

                                ElseIf Not rsIndisp.Tables(0).Rows(0).IsNull("CodTipReg") AndAlso rsIndisp.Tables(0).Rows(0)("CodTipReg").ToString.ToUpper = "S" Then
                                    objIndisp.CodTipEntidade = "S"
                                    If Not rsIndisp.Tables(0).Rows(0).IsNull("CodSistem") AndAlso rsIndisp.Tables(0).Rows(0)("CodSistem") <> "" Then objIndisp.CodEntidade = CStr(rsIndisp.Tables(0).Rows(0)("CodSistem"))

                                ElseIf Not rsIndisp.Tables(0).Rows(0).IsNull("CodTipReg") AndAlso rsIndisp.Tables(0).Rows(0)("CodTipReg").ToString.ToUpper = "P" Then
                                    objIndisp.CodTipEntidade = "P"

                                End If

                                objIndisp.DataInicio = DataInicioAux

                                ' On the last day the slice ends at the outage end. Example: 10
                                ' Mar 22:00 to 11 Mar 03:00 gives 2 hours on 10 Mar and then 3
                                ' hours on 11 Mar.
                                If DataInicioAux.Date = DataFimInd.Date Then
                                    objIndisp.DataFim = DataFimInd
                                    IntervaloTmp = DataFimInd - DataInicioAux
                                    objIndisp.Tempo = IntervaloTmp.TotalHours
                                    lstIndisponibilidades.Add(objIndisp)
                                    DataInicioAux = DataFimInd
                                Else
                                    ' On earlier days the slice ends at the next midnight, and the
                                    ' loop resumes from there.
                                    objIndisp.DataFim = DataInicioAux.Date.AddDays(1)
                                    IntervaloTmp = DataInicioAux.Date.AddDays(1) - DataInicioAux
                                    objIndisp.Tempo = IntervaloTmp.TotalHours
                                    lstIndisponibilidades.Add(objIndisp)
                                    DataInicioAux = DataInicioAux.Date.AddDays(1)
                                End If

                            End While

                        End If
                    End If

                Catch ex As Exception
                End Try
            End If
            rsIndisp.Clear()
        End Using

        ' Nothing is written when no slices were built. The delete at the top still took effect.
        If lstIndisponibilidades.Count <> 0 Then

            ' Only the values "JET" and "SQL" are handled; any other MotorBD value writes nothing.
            If f_Properties.MotorBD = "JET" Then

                ' Seven parameters, indexes 0 to 6. The field names and the outage key are set
                ' once, and the remaining values are overwritten for each slice before each
                ' insert.
                Dim params(6) As Functions.Param
                params(0).Campo = "UltAptInd"
                params(0).Tipo = DbType.Double
                params(0).Valor = CodIndisp
                params(1).Campo = "CodTipReg"
                params(1).Tipo = DbType.String
                params(2).Campo = "CodObjeto"
                params(2).Tipo = DbType.String
                params(3).Campo = "CodSistem"
                params(3).Tipo = DbType.String
                params(4).Campo = "DatIniInd"
                params(4).Tipo = DbType.DateTime
                params(5).Campo = "DatFimInd"
                params(5).Tipo = DbType.DateTime
                params(6).Campo = "ValTmpInd"
                params(6).Tipo = DbType.Double

                ' Slices with zero hours are skipped, which drops the FlgAptTmp markers and any
                ' zero-length slice.
                For Each objIndisp As Indisponibilidade In lstIndisponibilidades.Where(Function(X) X.Tempo <> 0)

                    params(1).Valor = objIndisp.CodTipEntidade
                    ' Exactly one of the object and system columns carries the entity code. The
                    ' other gets an empty string, and both are empty for type P.
                    If objIndisp.CodTipEntidade = "O" Then
                        params(2).Valor = objIndisp.CodEntidade
                        params(3).Valor = ""

                    ElseIf objIndisp.CodTipEntidade = "S" Then
                        params(2).Valor = ""
                        params(3).Valor = objIndisp.CodEntidade

                    ElseIf objIndisp.CodTipEntidade = "P" Then
                        params(2).Valor = ""
                        params(3).Valor = ""

                    End If
                    params(4).Valor = objIndisp.DataInicio
                    params(5).Valor = objIndisp.DataFim
                    params(6).Valor = objIndisp.Tempo

                    ' The first failed insert stops the loop. Rows inserted before it stay in the
                    ' table.
                    If Not f_Functions.BDInserir("IndisponibilidadesTRQ", params) Then Exit For

                Next

            ElseIf f_Properties.MotorBD = "SQL" Then

                Dim dtIndisp As New DataTable
                ' Bulk copy over the connection held by f_Properties. Each mapping sends a source
                ' column to the destination column with the same name.
                Dim sqlBulk As SqlBulkCopy = New SqlBulkCopy(f_Properties.Conexão)

                With sqlBulk
                    .ColumnMappings.Add("UltAptInd", "UltAptInd")
                    .ColumnMappings.Add("CodTipReg", "CodTipReg")
                    .ColumnMappings.Add("CodObjeto", "CodObjeto")
                    .ColumnMappings.Add("CodSistem", "CodSistem")
                    .ColumnMappings.Add("DatIniInd", "DatIniInd")
                    .ColumnMappings.Add("DatFimInd", "DatFimInd")
                    .ColumnMappings.Add("ValTmpInd", "ValTmpInd")
                End With

                With dtIndisp
                    ' The in-memory table's column names must match the mapping names above, or
                    ' WriteToServer cannot place the values.
                    .Columns.Add("UltAptInd", Type.GetType("System.Int32"))
                    .Columns.Add("CodTipReg", Type.GetType("System.String"))
                    .Columns.Add("CodObjeto", Type.GetType("System.String"))
                    .Columns.Add("CodSistem", Type.GetType("System.String"))
                    .Columns.Add("DatIniInd", Type.GetType("System.DateTime"))
                    .Columns.Add("DatFimInd", Type.GetType("System.DateTime"))
                    .Columns.Add("ValTmpInd", Type.GetType("System.Double"))
                End With


                Dim objRowIndisp As DataRow
                ' Applies the same non-zero filter and the same entity-column split as the JET
                ' branch, so both engines store the same rows.
                For Each objIndisp As Indisponibilidade In lstIndisponibilidades.Where(Function(X) X.Tempo <> 0)

                    objRowIndisp = dtIndisp.NewRow()

                    objRowIndisp("UltAptInd") = CodIndisp
                    objRowIndisp("CodTipReg") = objIndisp.CodTipEntidade
                    If objIndisp.CodTipEntidade = "O" Then
                        objRowIndisp("CodObjeto") = objIndisp.CodEntidade
                        objRowIndisp("CodSistem") = ""

                    ElseIf objIndisp.CodTipEntidade = "S" Then
                        objRowIndisp("CodObjeto") = ""
                        objRowIndisp("CodSistem") = objIndisp.CodEntidade

                    ElseIf objIndisp.CodTipEntidade = "P" Then
                        objRowIndisp("CodObjeto") = ""
                        objRowIndisp("CodSistem") = ""

                    End If
                    objRowIndisp("DatIniInd") = objIndisp.DataInicio
                    objRowIndisp("DatFimInd") = objIndisp.DataFim
                    objRowIndisp("ValTmpInd") = objIndisp.Tempo
                    dtIndisp.Rows.Add(objRowIndisp)

                Next

                ' All rows are sent in one call. If it throws, the exception is caught here and
                ' the method returns normally with whatever the server kept.
                Try
                    sqlBulk.DestinationTableName = "IndisponibilidadesTRQ"
                    sqlBulk.WriteToServer(dtIndisp)
                Catch ex As Exception
                End Try

            End If

        End If

        ' Empties the list now that the slices have been written or skipped.
        lstIndisponibilidades.Clear()

    End Sub

End Class
