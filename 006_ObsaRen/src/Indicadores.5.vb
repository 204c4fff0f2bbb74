' Rebuilds the yearly TF indicator rows for one system, and computes month-by-month sums of daily
' weekday values from dated schedule rows. CalcularTFSistema loads the stored TF rows for the
' system into a working list. It then walks each year from the first schedule row's year up to the
' current year, gets that year's figures from CalcularTF, and inserts, updates or leaves the
' stored row for that year. Stored rows that no year claims are deleted in one statement at the
' end. CalcularTRQ lays each eligible schedule row onto a day-by-day array for one year, later
' rows overwriting earlier ones from their start date on, and then folds the days into monthly and
' yearly totals.
Option Strict Off
Option Explicit On

Imports CrystalDecisions.Shared
Imports System.DirectoryServices.AccountManagement

Partial Public Class Indicadores

    ''' <summary>
    ''' Returns True when at least one update, insert or delete reported success; returns False when
    ''' nothing needed writing or every write reported failure.
    ''' </summary>
    Public Function CalcularTFSistema(ByVal CodSistema As String) As Boolean
        Dim DRow0 As Data.DataRow() = Nothing
        Dim DRow1 As Data.DataRow
        Dim CodTipInd As String = String.Empty
        Dim RegLocal As RegIndicador
        Dim AnoInicio As Integer
        Dim AnoFim As Integer
        Dim CodIndUpDel As String = String.Empty
        Dim Ano As Integer
        Dim Func As New Functions With {.Produto = Produto}
        Dim Prop As New Properties With {.Produto = Produto}
        ' Holds 22 entries, indexes 0 to 21, one per column written; every write refills all of
        ' them first, so no value carries over from an earlier year.
        Dim Regs(21) As Functions.Param
        Dim LocalAct As Boolean = False
        Dim TF1 As New RegIndicador
        ' Starts as every stored TF row of the system; each year that finds its row removes it, so
        ' whatever is left after the year loop is deleted.
        Dim ListaIndAExcluir As New List(Of RegIndicador)
        Dim ObjTF0 As RegIndicador

        ' -1 means no year could be read; the year loop runs only when both ends were found.
        AnoInicio = -1
        AnoFim = -1

        ' ********************************************************************************
        ' Calcular Indicador: TF - Total de Funcionários do Sistema
        ' ********************************************************************************
        DRow0 = If(DSIndicadoresSistema.Tables.Count <> 0, DSIndicadoresSistema.Tables(0).Select("CodTipInd = 'TF' AND CodSistem = '" & Func.FixString(CodSistema) & "'"), Nothing)
        If DRow0.Length <> 0 Then
            ' An exception while reading is swallowed, leaving only the rows read before it; rows
            ' never read are neither matched nor deleted.
            Try
                For Each DRow1 In DRow0
                    RegLocal = New RegIndicador()
                    ' CodIntIndicador keeps the row's UltTipInd key, which the update and delete
                    ' statements below use to target it; null numbers become 0 and null texts ""
                    ' so later comparisons never meet DBNull.
                    RegLocal.CodIntIndicador = IIf(DRow1.IsNull("UltTipInd") = False, DRow1("UltTipInd"), 0)
                    RegLocal.CodNamInd = IIf(DRow1.IsNull("CodNamInd") = False, DRow1("CodNamInd"), "")
                    RegLocal.AnoIndCal = IIf(DRow1.IsNull("AnoIndCal") = False, DRow1("AnoIndCal"), 0)
                    RegLocal.JanIndCal = IIf(DRow1.IsNull("JanIndCal") = False, DRow1("JanIndCal"), 0)
                    RegLocal.FevIndCal = IIf(DRow1.IsNull("FevIndCal") = False, DRow1("FevIndCal"), 0)
                    RegLocal.MarIndCal = IIf(DRow1.IsNull("MarIndCal") = False, DRow1("MarIndCal"), 0)
                    RegLocal.AbrIndCal = IIf(DRow1.IsNull("AbrIndCal") = False, DRow1("AbrIndCal"), 0)
                    RegLocal.MaiIndCal = IIf(DRow1.IsNull("MaiIndCal") = False, DRow1("MaiIndCal"), 0)
                    RegLocal.JunIndCal = IIf(DRow1.IsNull("JunIndCal") = False, DRow1("JunIndCal"), 0)
                    RegLocal.JulIndCal = IIf(DRow1.IsNull("JulIndCal") = False, DRow1("JulIndCal"), 0)
                    RegLocal.AgoIndCal = IIf(DRow1.IsNull("AgoIndCal") = False, DRow1("AgoIndCal"), 0)
                    RegLocal.SetIndCal = IIf(DRow1.IsNull("SetIndCal") = False, DRow1("SetIndCal"), 0)
                    RegLocal.OutIndCal = IIf(DRow1.IsNull("OutIndCal") = False, DRow1("OutIndCal"), 0)
                    RegLocal.NovIndCal = IIf(DRow1.IsNull("NovIndCal") = False, DRow1("NovIndCal"), 0)
                    RegLocal.DezIndCal = IIf(DRow1.IsNull("DezIndCal") = False, DRow1("DezIndCal"), 0)
                    RegLocal.TotIndCal = IIf(DRow1.IsNull("TotIndCal") = False, DRow1("TotIndCal"), 0)
                    RegLocal.UndTipInd = IIf(DRow1.IsNull("UndTipInd") = False, DRow1("UndTipInd"), "")
                    ListaIndAExcluir.Add(RegLocal)
                Next
            Catch ex As Exception
            End Try
        End If

        ' The same array now holds the system's schedule rows, which are handed to CalcularTF for
        ' each year.
        DRow0 = If(DSTempoFuncSistema.Tables.Count <> 0, DSTempoFuncSistema.Tables(0).Select("CodSistem = '" & Func.FixString(CodSistema) & "'"), Nothing)

        If DRow0.Length <> 0 Then
            Try
                ' The first and last rows are taken as the earliest and latest dates, so this
                ' relies on the rows being in ascending DatAptTmp order; a null date at either end
                ' gives -1 and skips the whole year loop.
                AnoInicio = If(DRow0(0).IsNull("DatAptTmp"), -1, CDate(DRow0(0)("DatAptTmp")).Year)
                AnoFim = If(DRow0(DRow0.Length - 1).IsNull("DatAptTmp"), -1, CDate(DRow0(DRow0.Length - 1)("DatAptTmp")).Year)

                If AnoInicio <> -1 And AnoFim <> -1 Then
                    ' The end year always becomes the current year: dates in 2019 and 2021 with
                    ' the current year 2024 give 2019 to 2024; a last date in a later year is
                    ' pulled back, and a start after the current year runs no iteration.
                    If AnoFim <> Now.Year Then
                        AnoFim = Now.Year
                    End If

                    For Ano = AnoInicio To AnoFim
                        ' An empty code after the checks means the stored row already matches and
                        ' nothing is written for this year.
                        CodTipInd = ""

                        TF1 = CalcularTF(DRow0, Ano)

                        ' When two stored rows share a year only the first is matched; the other
                        ' stays in the list and is deleted at the end.
                        ObjTF0 = ListaIndAExcluir.FirstOrDefault(Function(ByVal x) x.AnoIndCal = Ano)

                        If Not ObjTF0 Is Nothing Then
                            ' Any difference in the name (which depends on Prop.Idioma), any
                            ' month, the total, or a unit other than "H" marks an update; every
                            ' branch gives "U", so their order does not matter, and values are
                            ' compared for exact equality.
                            If ObjTF0.CodNamInd <> ConverterParamAutoIndicador("TF", Prop.Idioma) Then
                                CodTipInd = "U"
                            ElseIf ObjTF0.JanIndCal <> TF1.JanIndCal Then
                                CodTipInd = "U"
                            ElseIf ObjTF0.FevIndCal <> TF1.FevIndCal Then
                                CodTipInd = "U"
                            ElseIf ObjTF0.MarIndCal <> TF1.MarIndCal Then
                                CodTipInd = "U"
                            ElseIf ObjTF0.AbrIndCal <> TF1.AbrIndCal Then
                                CodTipInd = "U"
                            ElseIf ObjTF0.MaiIndCal <> TF1.MaiIndCal Then
                                CodTipInd = "U"
                            ElseIf ObjTF0.JunIndCal <> TF1.JunIndCal Then
                                CodTipInd = "U"
                            ElseIf ObjTF0.JulIndCal <> TF1.JulIndCal Then
                                CodTipInd = "U"
                            ElseIf ObjTF0.AgoIndCal <> TF1.AgoIndCal Then
                                CodTipInd = "U"
                            ElseIf ObjTF0.SetIndCal <> TF1.SetIndCal Then
                                CodTipInd = "U"
                            ElseIf ObjTF0.OutIndCal <> TF1.OutIndCal Then
                                CodTipInd = "U"
                            ElseIf ObjTF0.NovIndCal <> TF1.NovIndCal Then
                                CodTipInd = "U"
                            ElseIf ObjTF0.DezIndCal <> TF1.DezIndCal Then
                                CodTipInd = "U"
                            ElseIf ObjTF0.TotIndCal <> TF1.TotIndCal Then
                                CodTipInd = "U"
                            ElseIf ObjTF0.UndTipInd <> "H" Then
                                CodTipInd = "U"
                            End If

                            ' Removed whether changed or not, so an unchanged row is kept instead
                            ' of being deleted.
                            ListaIndAExcluir.Remove(ObjTF0)
                        Else
                            ' No stored row for this year, so a new one is inserted.
                            CodTipInd = "I"
                        End If

                        If CodTipInd = "I" Or CodTipInd = "U" Then
                            ' Entries 0 to 6 identify the row: the fixed code "S", the system
                            ' code, three blank codes, "TF" and the name from
                            ' ConverterParamAutoIndicador.
                            Regs(0).Campo = "CodTipEnt"
                            Regs(0).Tipo = DbType.String
                            Regs(0).Valor = "S"

                            Regs(1).Campo = "CodSistem"
                            Regs(1).Tipo = DbType.String
                            Regs(1).Valor = CodSistema

                            Regs(2).Campo = "CodObjeto"
                            Regs(2).Tipo = DbType.String
                            Regs(2).Valor = ""

                            Regs(3).Campo = "CodCenCst"
                            Regs(3).Tipo = DbType.String
                            Regs(3).Valor = ""

                            Regs(4).Campo = "CodCliNte"
                            Regs(4).Tipo = DbType.String
                            Regs(4).Valor = ""

                            Regs(5).Campo = "CodTipInd"
                            Regs(5).Tipo = DbType.String
                            Regs(5).Valor = "TF"

                            Regs(6).Campo = "CodNamInd"
                            Regs(6).Tipo = DbType.String
                            Regs(6).Valor = ConverterParamAutoIndicador("TF", Prop.Idioma)

                            ' Year, months and total go out as Double; the unit is always "H", the
                            ' same value the check above expects, so a row written now compares
                            ' equal on the next run.
                            Regs(7).Campo = "AnoIndCal"
                            Regs(7).Tipo = DbType.Double
                            Regs(7).Valor = Ano

                            Regs(8).Campo = "JanIndCal"
                            Regs(8).Tipo = DbType.Double
                            Regs(8).Valor = TF1.JanIndCal

                            Regs(9).Campo = "FevIndCal"
                            Regs(9).Tipo = DbType.Double
                            Regs(9).Valor = TF1.FevIndCal

                            Regs(10).Campo = "MarIndCal"
                            Regs(10).Tipo = DbType.Double
                            Regs(10).Valor = TF1.MarIndCal

                            Regs(11).Campo = "AbrIndCal"
                            Regs(11).Tipo = DbType.Double
                            Regs(11).Valor = TF1.AbrIndCal

                            Regs(12).Campo = "MaiIndCal"
                            Regs(12).Tipo = DbType.Double
                            Regs(12).Valor = TF1.MaiIndCal

                            Regs(13).Campo = "JunIndCal"
                            Regs(13).Tipo = DbType.Double
                            Regs(13).Valor = TF1.JunIndCal

                            Regs(14).Campo = "JulIndCal"
                            Regs(14).Tipo = DbType.Double
                            Regs(14).Valor = TF1.JulIndCal

                            Regs(15).Campo = "AgoIndCal"
                            Regs(15).Tipo = DbType.Double
                            Regs(15).Valor = TF1.AgoIndCal

                            Regs(16).Campo = "SetIndCal"
                            Regs(16).Tipo = DbType.Double
                            Regs(16).Valor = TF1.SetIndCal

                            Regs(17).Campo = "OutIndCal"
                            Regs(17).Tipo = DbType.Double
                            Regs(17).Valor = TF1.OutIndCal

                            Regs(18).Campo = "NovIndCal"
                            Regs(18).Tipo = DbType.Double
                            Regs(18).Valor = TF1.NovIndCal

                            Regs(19).Campo = "DezIndCal"
                            Regs(19).Tipo = DbType.Double
                            Regs(19).Valor = TF1.DezIndCal

                            Regs(20).Campo = "TotIndCal"
                            Regs(20).Tipo = DbType.Double
                            Regs(20).Valor = TF1.TotIndCal

                            Regs(21).Campo = "UndTipInd"
                            Regs(21).Tipo = DbType.String
                            Regs(21).Valor = "H"

                            If CodTipInd = "U" Then
                                ' ObjTF0 is set here because "U" is only chosen when a stored row
                                ' was found; the update targets that row by its UltTipInd key.
                                If Func.BDActualizar("Indicadores", Regs, "UltTipInd = " & ObjTF0.CodIntIndicador) Then
                                    LocalAct = True
                                End If
                            ElseIf CodTipInd = "I" Then
                                If Func.BDInserir("Indicadores", Regs) Then
                                    LocalAct = True
                                End If
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                ' On any failure in the year loop the list is emptied, so rows for years not yet
                ' reached are not deleted below; writes already made stay.
                ListaIndAExcluir.Clear()
            End Try
        End If

        For Each ObjTF0 In ListaIndAExcluir
            ' Joins the remaining keys with commas, e.g. keys 12 and 15 give "12, 15".
            CodIndUpDel = CodIndUpDel & (If(CodIndUpDel = "", "", ", ")) & ObjTF0.CodIntIndicador
        Next

        If CodIndUpDel <> "" Then
            ' One statement removes every leftover row: years outside the range and duplicate rows
            ' for a year.
            If Func.BDDelete("DELETE FROM Indicadores WHERE UltTipInd IN (" & CodIndUpDel & ")") Then
                LocalAct = True
            End If
        End If

        ListaIndAExcluir.Clear()
        Return LocalAct
    End Function

    ''' <summary>
    ''' Sums, per month and for the year, the daily values of the weekday columns of the given rows
    ''' for year Ano; all fields stay 0 when no row applies.
    ''' </summary>
    Public Function CalcularTRQ(ByVal DR() As DataRow, ByVal Ano As Integer) As RegIndicador
        Dim Dia0 As Date = #12:00:00 AM#
        Dim Dia1 As Date = #12:00:00 AM#
        Dim RegLocal As New RegIndicador
        Dim DRow As DataRow
        Dim I As Integer = 0
        ' Indexed by day offset from 1 January of Ano, 0 to 364, or 365 in a leap year, so 367
        ' slots always suffice.
        Dim TRQ(0 To 366) As Double

        Try
            For Each DRow In DR
                ' A null date becomes the minimum date, which the clamp below raises to 1 January,
                ' so an undated row applies from the start of the year.
                Dia0 = IIf(DRow.IsNull("DatAptTmp") = False, DRow("DatAptTmp"), #12:00:00 AM#)

                If Dia0 < New Date(Ano, 1, 1) Then Dia0 = New Date(Ano, 1, 1)

                ' In the current year the range stops at today, so later days are never written
                ' and stay 0; past years run to 31 December.
                Dia1 = IIf(Ano = Now.Year, New Date(Now.Year, Now.Month, Now.Day), New Date(Ano, 12, 31))

                ' Rows dated after the end of the range are ignored.
                If Dia0 <= Dia1 Then
                    ' Flagged rows are skipped before any day is touched, so they never overwrite
                    ' days set by earlier rows.
                    If DRow.IsNull("FlgAptTmp") = False AndAlso CBool(DRow("FlgAptTmp")) Then Continue For

                    ' Each applied row rewrites every day from its date to the end of the range,
                    ' so a later row replaces earlier rows' values from its date on; with
                    ' ascending dates the most recent row governs each day.
                    For I = CInt(Dia0.Date.ToOADate) To CInt(Dia1.ToOADate)
                        TRQ(CInt(I - New Date(Ano, 1, 1).ToOADate)) = 0
                    Next
                    For I = CInt(Dia0.Date.ToOADate) To CInt(Dia1.ToOADate)
                        ' The day's value is the row's column for that weekday, or 0 when the
                        ' column is null.
                        Select Case Date.FromOADate(I).DayOfWeek
                            Case DayOfWeek.Sunday : TRQ(CInt(I - New Date(Ano, 1, 1).ToOADate)) = IIf(DRow.IsNull("DomTmpVal") = False, DRow("DomTmpVal"), 0)
                            Case DayOfWeek.Monday : TRQ(CInt(I - New Date(Ano, 1, 1).ToOADate)) = IIf(DRow.IsNull("SegTmpVal") = False, DRow("SegTmpVal"), 0)
                            Case DayOfWeek.Tuesday : TRQ(CInt(I - New Date(Ano, 1, 1).ToOADate)) = IIf(DRow.IsNull("TerTmpVal") = False, DRow("TerTmpVal"), 0)
                            Case DayOfWeek.Wednesday : TRQ(CInt(I - New Date(Ano, 1, 1).ToOADate)) = IIf(DRow.IsNull("QuaTmpVal") = False, DRow("QuaTmpVal"), 0)
                            Case DayOfWeek.Thursday : TRQ(CInt(I - New Date(Ano, 1, 1).ToOADate)) = IIf(DRow.IsNull("QuiTmpVal") = False, DRow("QuiTmpVal"), 0)
                            Case DayOfWeek.Friday : TRQ(CInt(I - New Date(Ano, 1, 1).ToOADate)) = IIf(DRow.IsNull("SexTmpVal") = False, DRow("SexTmpVal"), 0)
                            Case DayOfWeek.Saturday : TRQ(CInt(I - New Date(Ano, 1, 1).ToOADate)) = IIf(DRow.IsNull("SabTmpVal") = False, DRow("SabTmpVal"), 0)
                        End Select
                    Next
                End If
            Next

            ' Every day of the year is summed, including zero days before the first row or after
            ' today; e.g. for 2023 a single row dated Monday 27 February with SegTmpVal 8 and
            ' other days 0 gives February 8, March 32 (6, 13, 20, 27) and so on.
            For I = CInt(New Date(Ano, 1, 1).ToOADate) To CInt(New Date(Ano, 12, 31).ToOADate)
                Select Case Date.FromOADate(I).Month
                    Case 1 : RegLocal.JanIndCal += TRQ(CInt(I - New Date(Ano, 1, 1).ToOADate))
                    Case 2 : RegLocal.FevIndCal += TRQ(CInt(I - New Date(Ano, 1, 1).ToOADate))
                    Case 3 : RegLocal.MarIndCal += TRQ(CInt(I - New Date(Ano, 1, 1).ToOADate))
                    Case 4 : RegLocal.AbrIndCal += TRQ(CInt(I - New Date(Ano, 1, 1).ToOADate))
                    Case 5 : RegLocal.MaiIndCal += TRQ(CInt(I - New Date(Ano, 1, 1).ToOADate))
                    Case 6 : RegLocal.JunIndCal += TRQ(CInt(I - New Date(Ano, 1, 1).ToOADate))
                    Case 7 : RegLocal.JulIndCal += TRQ(CInt(I - New Date(Ano, 1, 1).ToOADate))
                    Case 8 : RegLocal.AgoIndCal += TRQ(CInt(I - New Date(Ano, 1, 1).ToOADate))
                    Case 9 : RegLocal.SetIndCal += TRQ(CInt(I - New Date(Ano, 1, 1).ToOADate))
                    Case 10 : RegLocal.OutIndCal += TRQ(CInt(I - New Date(Ano, 1, 1).ToOADate))
                    Case 11 : RegLocal.NovIndCal += TRQ(CInt(I - New Date(Ano, 1, 1).ToOADate))
                    Case 12 : RegLocal.DezIndCal += TRQ(CInt(I - New Date(Ano, 1, 1).ToOADate))
                End Select
                RegLocal.TotIndCal += TRQ(CInt(I - New Date(Ano, 1, 1).ToOADate))
            Next
        Catch ex As Exception
        End Try

        ' Any exception above is swallowed, so the totals reached before it are returned.
        Return RegLocal
    End Function

End Class
