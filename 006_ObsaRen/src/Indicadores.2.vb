' Computes, for one object and each year in a range, monthly sums of daily usage rates and stores
' them as the object's "RF" row in Indicadores. Stored RF rows are first read from
' DSIndicadoresObjecto into a list, and readings come from Cadap. When CalcRegistos is set, each
' pair of consecutive readings gives a daily rate; otherwise the object's fixed FMD is spread over
' the year. Each year's day array is summed into 12 months plus a total, compared with the stored
' row, and inserted or updated only when a field differs. Stored rows matched to a year are taken
' off the list, and all rows still on it are deleted at the end.
Imports Plugin
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Windows.Forms
Imports System.DirectoryServices.AccountManagement
Imports System.Text.RegularExpressions.Regex
Imports ObsaRen.Functions
Imports WinCtrl.Mww.MainFunctions

Partial Public Class Indicadores

#Region "Objectos"

    ''' <summary>
    ''' Loads the stored RF rows, may seed a first reading, then runs the compute, compare and write
    ''' cycle for each year. The year loop must finish before the final delete, because that delete
    ''' removes every stored row the loop did not claim, including rows for years outside
    ''' AnoInicio..AnoFim.
    ''' </summary>
    Public Sub CalcularRegFuncObjecto(ByVal RegObjecto As Objecto, ByVal AnoInicio As Integer, ByVal AnoFim As Integer)
        Dim ResultadoFinal As String = String.Empty
        Dim Ano As Integer = 0
        Dim SQLSelect As String = String.Empty
        Dim DatIndCalAno As Date = Nothing
        Dim UltDatIndCalAno As Date = Nothing
        Dim RegsIndicadores As DataRow() = Nothing
        Dim DSSelect As New DataSet
        ' Indexed by day of year minus one, so 1 Jan is 0 and 31 Dec of a leap year is 365. Slot
        ' 366 is touched only by the zeroing loop of the fixed-rate branch.
        Dim DiasAno(366) As Double '1 a 366 dias
        Dim TempFMD As Double = 0
        Dim _fun As New Functions With {.Produto = Produto}
        Dim i As Integer = 0
        Dim Dia As Integer = 0
        Dim DiaAno As Integer = 0
        ' Twenty-two slots, filled in order further down and reused for every year's insert or
        ' update.
        Dim TempParam(21) As Functions.Param
        Dim RegProp As New Properties With {.Produto = Produto}
        Dim PodeGravar As Boolean = False
        Dim RegConsumoActual As New Functions.ConsumoMensal
        Dim RegConsumoSeguinte As New Functions.ConsumoMensal
        Dim ListaIndicador As New List(Of RegIndicador)
        ' Slots 1 to 12 hold the month sums and slot 0 holds the year total. All slots are reset
        ' at the start of each year's month pass.
        Dim mAutoIndicadorRegFun(12) As Double
        Dim Dif2 As TimeSpan = TimeSpan.Zero

        ' Comparison list of the RF rows already stored for this object. If the dataset has no
        ' tables, nothing is loaded and every year with a non-zero total is inserted.
        RegsIndicadores = If((DSIndicadoresObjecto.Tables.Count <> 0), DSIndicadoresObjecto.Tables(0).Select("CodTipInd = 'RF' AND CodObjeto = '" & _fun.FixString(RegObjecto.CodObjecto) & "'"), Nothing)
        If RegsIndicadores IsNot Nothing AndAlso RegsIndicadores.Length <> 0 Then
            Try
                For Each R As DataRow In RegsIndicadores
                    ' Null columns fall back to 0 or an empty string, so the field comparisons
                    ' below never meet DBNull. A null stored month therefore reads as 0 and
                    ' differs from any non-zero computed month.
                    Dim CampIndicador As New RegIndicador With {
                        .CodIntIndicador = If(Not R.IsNull("UltTipInd"), R("UltTipInd"), 0),
                        .CodNamInd = If(Not R.IsNull("CodNamInd"), R("CodNamInd"), ""),
                        .AnoIndCal = If(Not R.IsNull("AnoIndCal"), R("AnoIndCal"), 0),
                        .JanIndCal = If(Not R.IsNull("JanIndCal"), R("JanIndCal"), 0),
                        .FevIndCal = If(Not R.IsNull("FevIndCal"), R("FevIndCal"), 0),
                        .MarIndCal = If(Not R.IsNull("MarIndCal"), R("MarIndCal"), 0),
                        .AbrIndCal = If(Not R.IsNull("AbrIndCal"), R("AbrIndCal"), 0),
                        .MaiIndCal = If(Not R.IsNull("MaiIndCal"), R("MaiIndCal"), 0),
                        .JunIndCal = If(Not R.IsNull("JunIndCal"), R("JunIndCal"), 0),
                        .JulIndCal = If(Not R.IsNull("JulIndCal"), R("JulIndCal"), 0),
                        .AgoIndCal = If(Not R.IsNull("AgoIndCal"), R("AgoIndCal"), 0),
                        .SetIndCal = If(Not R.IsNull("SetIndCal"), R("SetIndCal"), 0),
                        .OutIndCal = If(Not R.IsNull("OutIndCal"), R("OutIndCal"), 0),
                        .NovIndCal = If(Not R.IsNull("NovIndCal"), R("NovIndCal"), 0),
                        .DezIndCal = If(Not R.IsNull("DezIndCal"), R("DezIndCal"), 0),
                        .TotIndCal = If(Not R.IsNull("TotIndCal"), R("TotIndCal"), 0),
                        .UndTipInd = If(Not R.IsNull("UndTipInd"), R("UndTipInd"), "")}
                    ListaIndicador.Add(CampIndicador)
                Next
            Catch ex As Exception

            End Try
        End If

        ' The full history ordered by date is needed only to pair readings. Otherwise one row is
        ' enough to tell whether the object has any A or F reading at all.
        If RegObjecto.CalcRegistos Then
            SQLSelect = "SELECT UltAptReg, DatAptReg, ObjRegAtu FROM Cadap WHERE (CodTipReg = 'A' OR CodTipReg = 'F') AND CodObjeto = '" & _fun.FixString(RegObjecto.CodObjecto) & "' ORDER BY DatAptReg"
        Else
            SQLSelect = "SELECT TOP 1 UltAptReg FROM Cadap WHERE (CodTipReg = 'A' OR CodTipReg = 'F') AND CodObjeto = '" & _fun.FixString(RegObjecto.CodObjecto) & "' ORDER BY DatAptReg"
        End If

        ' If the query returns no table, both the seeding step and the reading-based rate pass are
        ' skipped.
        DSSelect = _fun.BDSelect(SQLSelect)

        If DSSelect.Tables.Count <> 0 Then
            ' With no A/F reading and an operator set, a first F reading is written from the
            ' object's own counter values and date. DSSelect is not re-read, so this new row plays
            ' no part in the rate pass below.
            If DSSelect.Tables(0).Rows.Count = 0 AndAlso Not String.IsNullOrEmpty(RegObjecto.CodOperador) Then
                Dim Param(15) As Functions.Param
                Param(0).Campo = "UltAptReg" : Param(0).Tipo = DbType.Double : Param(0).Valor = _fun.CalcularCódigoRegisto
                Param(1).Campo = "CodTipReg" : Param(1).Tipo = DbType.String : Param(1).Valor = "F"
                Param(2).Campo = "DatAptReg" : Param(2).Tipo = DbType.DateTime : Param(2).Valor = RegObjecto.DatObjecto
                Param(3).Campo = "CodFunCnr" : Param(3).Tipo = DbType.String : Param(3).Valor = RegObjecto.CodOperador
                Param(4).Campo = "CodEspCld" : Param(4).Tipo = DbType.String : Param(4).Valor = RegObjecto.CodEspecialidade
                Param(5).Campo = "ObjRegAtu" : Param(5).Tipo = DbType.Double : Param(5).Valor = RegObjecto.RegTotal
                Param(6).Campo = "ObjRegPar" : Param(6).Tipo = DbType.Double : Param(6).Valor = RegObjecto.RegParcial
                Param(7).Campo = "ObjRegIni" : Param(7).Tipo = DbType.Double : Param(7).Valor = RegObjecto.RegInicial
                Param(8).Campo = "ObjRegCon" : Param(8).Tipo = DbType.Double : Param(8).Valor = RegObjecto.RegContador
                Param(9).Campo = "FlgTipEnt" : Param(9).Tipo = DbType.String : Param(9).Valor = RegObjecto.TipoEntidade
                Param(10).Campo = "CodObjeto" : Param(10).Tipo = DbType.String : Param(10).Valor = RegObjecto.CodObjecto
                Param(11).Campo = "CodSistem" : Param(11).Tipo = DbType.String : Param(11).Valor = RegObjecto.CodSistema
                ' The cost centre is stored only when TipoEntidade is "I" and the client only when
                ' it is "E" (case-insensitive); the other is left blank.
                Param(12).Campo = "CodCenCst" : Param(12).Tipo = DbType.String : Param(12).Valor = If(RegObjecto.TipoEntidade.ToUpper = "I", RegObjecto.CodCenCusto, "")
                Param(13).Campo = "CodCliNte" : Param(13).Tipo = DbType.String : Param(13).Valor = If(RegObjecto.TipoEntidade.ToUpper = "E", RegObjecto.CodCliente, "")
                Param(14).Campo = "CodRegFun" : Param(14).Tipo = DbType.String : Param(14).Valor = RegObjecto.CodOperador
                Param(15).Campo = "DatRegFun" : Param(15).Tipo = DbType.DateTime : Param(15).Valor = Now
                _fun.BDInserir("Cadap", Param)
            End If
        End If

        'Preparar anos para calcular Indicador
        For Ano = AnoInicio To AnoFim
            ' Each year starts with no usage, so days its readings do not reach count nothing.
            Array.Clear(DiasAno, 0, DiasAno.Length)
            If RegObjecto.CalcRegistos Then
                If DSSelect.Tables.Count <> 0 Then
                    ' Rates come from pairs of consecutive readings. The row count is the same
                    ' every year, so with fewer than two rows PodeGravar stays False and no year
                    ' is written from readings.
                    If DSSelect.Tables(0).Rows.Count >= 2 Then
                        Try
                            For i = 0 To DSSelect.Tables(0).Rows.Count - 2
                                With DSSelect.Tables(0).Rows(i)
                                    ' Null columns become -1 or Date.MinValue. A -1 value forces a
                                    ' zero rate for the pair, and Date.MinValue (equal to Nothing
                                    ' for Date) makes the check below skip the pair.
                                    RegConsumoActual.CodRegisto = If(Not .IsNull("UltAptReg"), .Item("UltAptReg"), -1)
                                    RegConsumoActual.Data = If(Not .IsNull("DatAptReg"), .Item("DatAptReg"), Date.MinValue)
                                    RegConsumoActual.Registo = If(Not .IsNull("ObjRegAtu"), .Item("ObjRegAtu"), -1)
                                End With

                                With DSSelect.Tables(0).Rows(i + 1)
                                    RegConsumoSeguinte.CodRegisto = If(Not .IsNull("UltAptReg"), .Item("UltAptReg"), -1)
                                    RegConsumoSeguinte.Data = If(Not .IsNull("DatAptReg"), .Item("DatAptReg"), Date.MinValue)
                                    RegConsumoSeguinte.Registo = If(Not .IsNull("ObjRegAtu"), .Item("ObjRegAtu"), -1)
                                End With

                                If RegConsumoActual.Data <> Nothing And RegConsumoSeguinte.Data <> Nothing Then
                                    TempFMD = 0
                                    '1.Calcular o FMD quando os dois registos tiverem o Registo
                                    If RegConsumoActual.Registo <> -1 And RegConsumoSeguinte.Registo <> -1 Then
                                        ' The rate is the counter change per elapsed day, using
                                        ' fractional days. Example: 1000 on 1 March 2023 and 1300
                                        ' on 31 March 2023 give 300 / 30 = 10 per day. Two
                                        ' readings at the same instant keep the rate at 0 instead
                                        ' of dividing by zero.
                                        Dif2 = (RegConsumoSeguinte.Data - RegConsumoActual.Data)
                                        If Dif2.TotalDays <> 0 Then
                                            TempFMD = (RegConsumoSeguinte.Registo - RegConsumoActual.Registo) / Dif2.TotalDays
                                        End If
                                    End If
                                    ' Clamping to 1 Jan of Ano through 1 Jan of Ano+1 keeps the
                                    ' indices inside DiasAno. A pair lying wholly before or after
                                    ' the year collapses to a single date and is skipped by the
                                    ' inequality check below.
                                    If RegConsumoActual.Data < New Date(Ano, 1, 1) Then RegConsumoActual.Data = New Date(Ano, 1, 1)
                                    If RegConsumoSeguinte.Data < New Date(Ano, 1, 1) Then RegConsumoSeguinte.Data = New Date(Ano, 1, 1)
                                    If RegConsumoActual.Data > New Date(Ano + 1, 1, 1) Then RegConsumoActual.Data = New Date(Ano + 1, 1, 1)
                                    If RegConsumoSeguinte.Data >= New Date(Ano + 1, 1, 1) Then RegConsumoSeguinte.Data = New Date(Ano + 1, 1, 1)

                                    'se tivermos mais de um registo no mesmo dia a data a e para podermos fazer o popular de dados tem de ser diferente
                                    If RegConsumoActual.Data <> RegConsumoSeguinte.Data Then
                                        '3.Popular dados de TempFMD até á data que o trabalho acabe
                                        For Dia = CInt(RegConsumoActual.Data.ToOADate()) To CInt(RegConsumoSeguinte.Data.ToOADate()) - 1
                                            ' Days from the earlier reading up to the day before
                                            ' the later one get the pair's rate, indexed from 1
                                            ' Jan. CInt rounds the OLE date to the nearest whole
                                            ' day, so a reading late in the day can count from the
                                            ' next day. In the example, indices 59 to 88 (1 to 30
                                            ' March) get 10 each, summing to the 300 consumed.
                                            DiasAno(Dia - CInt(New Date(Ano, 1, 1).ToOADate())) = TempFMD
                                        Next
                                    End If
                                End If
                            Next
                            ' Set only after every pair has been processed. Any exception in the
                            ' pass clears it, so a partly filled year is not written.
                            PodeGravar = True
                        Catch ex As Exception
                            PodeGravar = False
                        End Try
                    End If
                End If
            Else
                If RegObjecto.FMD <> 0 Then
                    ' The fill runs from the object's date if it falls in Ano, otherwise from 1
                    ' Jan. It ends today for the current or a later year, otherwise on 31 Dec.
                    ' Example: FMD 5, object dated 1 March 2023, Ano 2023 in the past: indices 59
                    ' to 364 get 5, giving a March total of 155.
                    DatIndCalAno = If(RegObjecto.DatObjecto.Year = Ano, RegObjecto.DatObjecto, New Date(Ano, 1, 1))
                    UltDatIndCalAno = If(Ano >= Now.Year, Now.Date, New Date(Ano, 12, 31))
                    For i = DatIndCalAno.DayOfYear - 1 To UltDatIndCalAno.DayOfYear - 1
                        DiasAno(i) = RegObjecto.FMD
                    Next
                    ' After the For loop, i is one past the last filled index (365 in the
                    ' example), so the remaining slots through 366 are zeroed.
                    If i <= 366 Then
                        For Dia = i To 366
                            DiasAno(Dia) = 0
                        Next
                    End If
                End If
                ' Set even when FMD is 0; the zero-total check below still blocks the write.
                PodeGravar = True
            End If

            'Calcular os meses
            For i = 0 To 12
                mAutoIndicadorRegFun(i) = 0
            Next
            For i = 1 To 12
                For Dia = 1 To DateTime.DaysInMonth(Ano, i)
                    UltDatIndCalAno = New Date(Ano, i, Dia)
                    ' DiaAno is the 0-based offset from 1 Jan, matching the indexing used when
                    ' filling. DaysInMonth gives February 29 days in leap years.
                    DiaAno = CInt(UltDatIndCalAno.ToOADate() - New Date(Ano, 1, 1).ToOADate())
                    mAutoIndicadorRegFun(i) += DiasAno(DiaAno)
                Next
                'Guardar o ano no offset 0 (janeiro da funcao indDisponibilidade)
                mAutoIndicadorRegFun(0) += mAutoIndicadorRegFun(i)
            Next

            ' A year whose total is zero is never written. Its stored row, if any, stays in
            ' ListaIndicador and is deleted at the end.
            If PodeGravar And mAutoIndicadorRegFun(0) <> 0 Then
                ResultadoFinal = ""
                ' Cleared once used, so the next year writes only if its own branch sets the flag
                ' again.
                PodeGravar = False
                ' Only the first stored row for the year is matched. Any duplicate row for the
                ' same year stays in the list and is deleted at the end.
                Dim RegIndicador = ListaIndicador.FirstOrDefault(Function(P) P.AnoIndCal = Ano)
                If RegIndicador IsNot Nothing Then
                    ' A difference in the name (which follows RegProp.Idioma), any month, the
                    ' total or the unit marks the row for update, and doubles are compared
                    ' exactly. If everything matches, ResultadoFinal stays empty and nothing is
                    ' written.
                    If RegIndicador.CodNamInd <> ConverterParamAutoIndicador("RF", RegProp.Idioma) Then
                        ResultadoFinal = "U"
                    ElseIf RegIndicador.JanIndCal <> mAutoIndicadorRegFun(1) Then
                        ResultadoFinal = "U"
                    ElseIf RegIndicador.FevIndCal <> mAutoIndicadorRegFun(2) Then
                        ResultadoFinal = "U"
                    ElseIf RegIndicador.MarIndCal <> mAutoIndicadorRegFun(3) Then
                        ResultadoFinal = "U"
                    ElseIf RegIndicador.AbrIndCal <> mAutoIndicadorRegFun(4) Then
                        ResultadoFinal = "U"
                    ElseIf RegIndicador.MaiIndCal <> mAutoIndicadorRegFun(5) Then
                        ResultadoFinal = "U"
                    ElseIf RegIndicador.JunIndCal <> mAutoIndicadorRegFun(6) Then
                        ResultadoFinal = "U"
                    ElseIf RegIndicador.JulIndCal <> mAutoIndicadorRegFun(7) Then
                        ResultadoFinal = "U"
                    ElseIf RegIndicador.AgoIndCal <> mAutoIndicadorRegFun(8) Then
                        ResultadoFinal = "U"
                    ElseIf RegIndicador.SetIndCal <> mAutoIndicadorRegFun(9) Then
                        ResultadoFinal = "U"
                    ElseIf RegIndicador.OutIndCal <> mAutoIndicadorRegFun(10) Then
                        ResultadoFinal = "U"
                    ElseIf RegIndicador.NovIndCal <> mAutoIndicadorRegFun(11) Then
                        ResultadoFinal = "U"
                    ElseIf RegIndicador.DezIndCal <> mAutoIndicadorRegFun(12) Then
                        ResultadoFinal = "U"
                    ElseIf RegIndicador.TotIndCal <> mAutoIndicadorRegFun(0) Then
                        ResultadoFinal = "U"
                    ElseIf RegIndicador.UndTipInd <> RegObjecto.UndFuncionamento Then
                        ResultadoFinal = "U"
                    End If
                    ' Removing the matched row, whether rewritten or not, keeps it out of the
                    ' final delete.
                    ListaIndicador.Remove(RegIndicador)
                Else
                    ' No stored row exists for this year, so a new one is inserted.
                    ResultadoFinal = "I"
                End If
                'fazer update
                If ResultadoFinal = "I" Or ResultadoFinal = "U" Then
                    ' The entity type is fixed to "O", and system, cost centre and client are left
                    ' blank, so the row carries only the object code.
                    TempParam(0).Campo = "CodTipEnt" : TempParam(0).Tipo = DbType.String : TempParam(0).Valor = "O"
                    TempParam(1).Campo = "CodSistem" : TempParam(1).Tipo = DbType.String : TempParam(1).Valor = ""
                    TempParam(2).Campo = "CodObjeto" : TempParam(2).Tipo = DbType.String : TempParam(2).Valor = RegObjecto.CodObjecto
                    TempParam(3).Campo = "CodCenCst" : TempParam(3).Tipo = DbType.String : TempParam(3).Valor = ""
                    TempParam(4).Campo = "CodCliNte" : TempParam(4).Tipo = DbType.String : TempParam(4).Valor = ""
                    TempParam(5).Campo = "CodTipInd" : TempParam(5).Tipo = DbType.String : TempParam(5).Valor = "RF" '"Registos Funcionamento"
                    TempParam(6).Campo = "CodNamInd" : TempParam(6).Tipo = DbType.String : TempParam(6).Valor = ConverterParamAutoIndicador("RF", RegProp.Idioma)
                    TempParam(7).Campo = "AnoIndCal" : TempParam(7).Tipo = DbType.Double : TempParam(7).Valor = Ano ' Ano do indicador já calculado
                    TempParam(8).Campo = "JanIndCal" : TempParam(8).Tipo = DbType.Double : TempParam(8).Valor = mAutoIndicadorRegFun(1) 'Jan
                    TempParam(9).Campo = "FevIndCal" : TempParam(9).Tipo = DbType.Double : TempParam(9).Valor = mAutoIndicadorRegFun(2) 'Fe
                    TempParam(10).Campo = "MarIndCal" : TempParam(10).Tipo = DbType.Double : TempParam(10).Valor = mAutoIndicadorRegFun(3) 'Ma
                    TempParam(11).Campo = "AbrIndCal" : TempParam(11).Tipo = DbType.Double : TempParam(11).Valor = mAutoIndicadorRegFun(4) 'Ab
                    TempParam(12).Campo = "MaiIndCal" : TempParam(12).Tipo = DbType.Double : TempParam(12).Valor = mAutoIndicadorRegFun(5) 'Mai
                    TempParam(13).Campo = "JunIndCal" : TempParam(13).Tipo = DbType.Double : TempParam(13).Valor = mAutoIndicadorRegFun(6) 'Jun
                    TempParam(14).Campo = "JulIndCal" : TempParam(14).Tipo = DbType.Double : TempParam(14).Valor = mAutoIndicadorRegFun(7) 'Jul
                    TempParam(15).Campo = "AgoIndCal" : TempParam(15).Tipo = DbType.Double : TempParam(15).Valor = mAutoIndicadorRegFun(8) 'Age
                    TempParam(16).Campo = "SetIndCal" : TempParam(16).Tipo = DbType.Double : TempParam(16).Valor = mAutoIndicadorRegFun(9) 'Se
                    TempParam(17).Campo = "OutIndCal" : TempParam(17).Tipo = DbType.Double : TempParam(17).Valor = mAutoIndicadorRegFun(10) 'Out
                    TempParam(18).Campo = "NovIndCal" : TempParam(18).Tipo = DbType.Double : TempParam(18).Valor = mAutoIndicadorRegFun(11) 'Nov
                    TempParam(19).Campo = "DezIndCal" : TempParam(19).Tipo = DbType.Double : TempParam(19).Valor = mAutoIndicadorRegFun(12) 'Dez
                    TempParam(20).Campo = "TotIndCal" : TempParam(20).Tipo = DbType.Double : TempParam(20).Valor = mAutoIndicadorRegFun(0) 'Tot
                    TempParam(21).Campo = "UndTipInd" : TempParam(21).Tipo = DbType.String : TempParam(21).Valor = RegObjecto.UndFuncionamento 'Unidade de Funcionamento

                    If ResultadoFinal = "U" Then
                        ' RegIndicador is non-null here, because "U" is set only in the branch
                        ' where a stored row was found.
                        _fun.BDActualizar("Indicadores", TempParam, "UltTipInd = " & RegIndicador.CodIntIndicador)
                    ElseIf ResultadoFinal = "I" Then
                        _fun.BDInserir("Indicadores", TempParam)
                    End If
                End If
            End If
        Next

        DSSelect.Clear()

        ' Eliminar outros funcionamentos do objecto
        SQLSelect = ""
        ' The leftovers are rows for years outside the range, zero-total years and same-year
        ' duplicates. Their ids are joined as "12, 15", giving DELETE ... IN (12, 15).
        For Each RegEliminar As RegIndicador In ListaIndicador
            SQLSelect = SQLSelect & If(SQLSelect = "", "", ", ") & RegEliminar.CodIntIndicador
        Next

        ' An empty leftover list issues no delete.
        If SQLSelect <> "" Then
            _fun.BDDelete("DELETE FROM Indicadores WHERE UltTipInd IN (" & SQLSelect & ")")
        End If

    End Sub

#End Region

End Class
