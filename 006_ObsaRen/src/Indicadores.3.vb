' Turns an object's readings into per-day operating rates for a year, and derives yearly indicator
' figures from rows of stored indicators. CalcularRegFuncObjecto builds a day-of-year array. It
' takes the array either from consecutive meter readings in Cadap or from a fixed daily rate on
' the object. It can hand that array back through AFMD, and it can total it by month and replace
' the object's 'RF' row in Indicadores. CalcularTF reads the class-level datasets
' DSIndicadoresObjecto and DSIndicadoresSistema, so they must already hold the indicator rows
' before it is called. For each input row, it either subtracts 'TIM' values from 'TRQ' values or
' scales a referenced object's 'RF' row by a factor.
Partial Public Class Indicadores

#Region "Calcular Registo de Funcionamento"
    ''' <summary>
    ''' Fills a daily rate table for CodObjecto in year Ano. The table is indexed by day of year, 1
    ''' to 366. When Gravar is True, the monthly sums are saved as the object's 'RF' indicator. AFMD
    ''' receives the daily table whether or not anything is saved.
    ''' </summary>
    Public Sub CalcularRegFuncObjecto(ByVal CodObjecto As String, ByVal Ano As Integer, Optional ByVal Gravar As Boolean = True, Optional ByRef AFMD() As Double = Nothing)

        Dim Sql As String = String.Empty
        Dim DataAnt As Date = Date.MinValue
        Dim DataAct As Date = Date.MinValue
        Dim DiasAno As Integer = 0
        ' Bounds 0..366 let DayOfYear index the array directly, including day 366 of a leap year.
        ' Index 0 is never written.
        Dim TFMD(366) As Double
        Dim FMD As Double = 0
        Dim F As New Functions With {.Produto = Produto}
        Dim I As Integer = 0
        Dim M As Integer = 0
        ' Twenty entries, one for each column inserted into Indicadores further down.
        Dim Campos(19) As Functions.Param
        Dim P As New Properties With {.Produto = Produto}
        Dim SQLOK As Boolean = False
        Dim RegANT As New Functions.ConsumoMensal
        Dim RegACT As New Functions.ConsumoMensal
        Dim OBJ As New Functions.Objecto
        Dim dif_dts As TimeSpan
        ' RF(1) to RF(12) hold monthly sums and RF(0) holds the yearly total.
        Dim RF(12) As Double

        OBJ.CodObjecto = CodObjecto

        'Carregar caracterizações do Objecto
        F.CarregarObjecto(OBJ, "", "")

        ' -------------------------------------------------------
        ' REGISTRO DE CONSUMOS
        ' -------------------------------------------------------
        If OBJ.CalcRegistos Then

            ' Only readings of type 'A' or 'F' are read. They are sorted by date so that each pair
            ' of neighbouring rows forms one interval between two readings.
            Sql = "SELECT UltAptReg, DatAptReg, ObjRegAtu " &
                  "FROM Cadap " &
                  "WHERE (CodTipReg = 'A' OR CodTipReg = 'F') AND CodObjeto = '" & F.FixString(CodObjecto) & "' " &
                  "ORDER BY DatAptReg"

            Using DSCalculos As DataSet = F.BDSelect(Sql)

                ' At least two readings are needed for one interval. With fewer, the table stays
                ' all zero and SQLOK stays False, so a later save deletes the old 'RF' row and
                ' inserts nothing.
                If Not DSCalculos.Tables.Count = 0 AndAlso DSCalculos.Tables(0).Rows.Count >= 2 Then

                    Try
                        ' Runs to Count - 2 so that row I + 1 is always the interval's closing
                        ' reading.
                        For I = 0 To DSCalculos.Tables(0).Rows.Count - 2

                            With DSCalculos.Tables(0).Rows(I)
                                ' Null columns become -1 or Date.MinValue. A MinValue date makes
                                ' the pair skipped. A -1 reading leaves the interval's rate at 0
                                ' but still walks its days.
                                RegANT.CodRegisto = If(Not .IsNull("UltAptReg"), .Item("UltAptReg"), -1)
                                RegANT.Data = If(Not .IsNull("DatAptReg"), .Item("DatAptReg"), Date.MinValue)
                                RegANT.Registo = If(Not .IsNull("ObjRegAtu"), .Item("ObjRegAtu"), -1)
                            End With

                            With DSCalculos.Tables(0).Rows(I + 1)
                                RegACT.CodRegisto = If(Not .IsNull("UltAptReg"), .Item("UltAptReg"), -1)
                                RegACT.Data = If(Not .IsNull("DatAptReg"), .Item("DatAptReg"), Date.MinValue)
                                RegACT.Registo = If(Not .IsNull("ObjRegAtu"), .Item("ObjRegAtu"), -1)
                            End With

                            ' Both ends must have a date. Otherwise this interval adds nothing,
                            ' and the next one starts from the current closing row.
                            If Not RegANT.Data = Date.MinValue And Not RegACT.Data = Date.MinValue Then

                                FMD = 0

                                ' -----------------------------------
                                ' CALCULO DO FMD INTERVALO
                                ' -----------------------------------
                                If RegANT.Registo <> -1 And RegACT.Registo <> -1 Then
                                    ' The rate is the change in reading per day of elapsed time.
                                    ' For example, 100 on Jan 10 00:00 and 160 on Jan 13 00:00
                                    ' gives 60 / 3 = 20 per day. Equal timestamps keep the rate at
                                    ' 0 and avoid division by zero.
                                    dif_dts = RegACT.Data - RegANT.Data
                                    If Not dif_dts.TotalDays = 0 Then
                                        FMD = (RegACT.Registo - RegANT.Registo) / dif_dts.TotalDays
                                    End If
                                End If

                                ' ----------------------------------------
                                ' PREENCHIMENTO DO VECTOR PARA TODO O Ano 
                                ' ----------------------------------------
                                If RegANT.Data < New Date(Ano, 1, 1) Then
                                    ' The clamps pull both ends into the range from Jan 1 of Ano
                                    ' to Jan 1 of Ano + 1. An interval lying wholly before or
                                    ' wholly after the year then collapses to one instant and is
                                    ' skipped by the equality test below.
                                    RegANT.Data = New Date(Ano, 1, 1)
                                End If

                                If RegACT.Data < New Date(Ano, 1, 1) Then
                                    RegACT.Data = New Date(Ano, 1, 1)
                                End If

                                If RegANT.Data > New Date(Ano + 1, 1, 1) Then
                                    RegANT.Data = New Date(Ano + 1, 1, 1)
                                End If

                                If RegACT.Data >= New Date(Ano + 1, 1, 1) Then
                                    RegACT.Data = New Date(Ano + 1, 1, 1)
                                End If

                                ' Only a non-empty interval inside the year spreads its rate over
                                ' days.
                                If Not RegANT.Data = RegACT.Data Then

                                    If RegACT.Data = New Date(Ano + 1, 1, 1) Then
                                        ' An end of Jan 1 of the next year belongs to the last day
                                        ' of Ano. Stepping back one tick gives Dec 31, so the last
                                        ' day is 365, or 366 in a leap year.
                                        DiasAno = RegACT.Data.AddTicks(-1).DayOfYear
                                    Else
                                        DiasAno = RegACT.Data.DayOfYear
                                    End If

                                    ' Walks each day the interval touches. The first and last days
                                    ' get a share in proportion to the hours covered. The days in
                                    ' between get the full daily rate.
                                    For M = RegANT.Data.DayOfYear To DiasAno

                                        ' On the first day, the covered part runs from the start
                                        ' time to midnight. If the interval starts and ends on the
                                        ' same day, the whole interval is used. For example, a
                                        ' start at Jan 10 18:00 covers 6 hours, so 20 × 6 / 24 = 5
                                        ' is added.
                                        If M = RegANT.Data.DayOfYear Then
                                            If Not RegANT.Data.Date = RegACT.Data.Date Then
                                                dif_dts = RegANT.Data.Date.AddDays(1) - RegANT.Data
                                            Else
                                                dif_dts = RegACT.Data - RegANT.Data
                                            End If
                                            If Not dif_dts.TotalHours = 0 Then
                                                ' Adds rather than assigns, because a boundary day
                                                ' is shared by the interval that ends on it and the
                                                ' one that starts on it.
                                                TFMD(M) = TFMD(M) + FMD * dif_dts.TotalHours / 24
                                            End If
                                        ElseIf M = DiasAno Then
                                            ' When the end was clamped to Jan 1 of the next year,
                                            ' the whole of Dec 31 counts, which is 24 hours.
                                            ' Otherwise the hours from midnight to the end time
                                            ' count. For example, an end at Jan 13 06:00 adds 20 ×
                                            ' 6 / 24 = 5, and an end at midnight adds nothing.
                                            If Not RegACT.Data.Year = Ano Then
                                                dif_dts = RegACT.Data - RegACT.Data.AddDays(-1).Date
                                            Else
                                                dif_dts = RegACT.Data - RegACT.Data.Date
                                            End If
                                            If Not dif_dts.TotalHours = 0 Then
                                                TFMD(M) = TFMD(M) + FMD * dif_dts.TotalHours / 24
                                            End If
                                        Else
                                            ' Interior days are assigned, not added. If two
                                            ' intervals overlap on the same interior day, the
                                            ' later one in date order replaces the earlier value.
                                            TFMD(M) = FMD
                                        End If

                                    Next
                                End If
                            End If
                        Next

                        ' Set only after every pair has been processed. An exception leaves the
                        ' table partly filled and SQLOK False.
                        SQLOK = True

                    Catch erro As Exception
                        SQLOK = False
                    End Try
                End If

                ' Empties the dataset's tables before the Using block disposes it.
                DSCalculos.Clear()

            End Using

            ' ----------------------------------------------------
            ' CASO NÃO SEJA ACESSOS
            ' ----------------------------------------------------
        Else
            ' Objects without reading calculation use their fixed daily rate. A rate of zero
            ' leaves the table all zero.
            If Not OBJ.FMD = 0 Then

                ' Starts on the object's date if that date falls in Ano. For any other year it
                ' starts on Jan 1 of Ano.
                DataAnt = If(OBJ.DatObjecto.Year = Ano, OBJ.DatObjecto, New Date(Ano, 1, 1))
                ' Past years run to Dec 31. Otherwise the range ends today. For example, Ano as
                ' the current year with today Mar 5 fills days 1 through 64.
                DataAct = If(Ano < Now.Year, New Date(Ano, 12, 31), Now.Date)

                For I = DataAnt.DayOfYear To DataAct.DayOfYear
                    TFMD(I) = OBJ.FMD
                Next
            End If

            ' Counts as success even when the fixed rate is zero and nothing was filled.
            SQLOK = True

        End If

        ' Hands the daily table to the caller before any save, so AFMD is set even when Gravar is
        ' False.
        AFMD = TFMD

        ' ----------------------------------------------------
        ' GRAVACAO NA BD
        ' ----------------------------------------------------
        If Gravar Then

            ' Maps each calendar day of each month to its day-of-year slot. In a leap year Feb 29
            ' is slot 60 and Dec 31 is slot 366. Each month's sum is then added into RF(0).
            For I = 1 To 12
                For M = 1 To System.DateTime.DaysInMonth(Ano, I)
                    DataAct = New Date(Ano, I, M)
                    RF(I) = RF(I) + TFMD(DataAct.DayOfYear)
                Next
                RF(0) = RF(0) + RF(I)
            Next

            ' The old 'RF' row for this object and year is deleted before SQLOK and the total are
            ' checked. A failed calculation or a zero total therefore leaves no row at all.
            Sql = "DELETE FROM Indicadores WHERE CodTipEnt = 'O' AND CodObjeto = '" & F.FixString(OBJ.CodObjecto) & "' AND CodTipInd = 'RF' AND AnoIndCal = " & Ano
            ' A failed delete also blocks the insert, which keeps a second row from being added
            ' beside the old one.
            If Not F.BDDelete(Sql) Then SQLOK = False

            ' Inserts only when every step succeeded and the yearly total is not zero.
            If SQLOK And Not RF(0) = 0 Then

                Campos(0).Campo = "CodTipEnt" : Campos(0).Tipo = DbType.String : Campos(0).Valor = "O"
                Campos(1).Campo = "CodSistem" : Campos(1).Tipo = DbType.String : Campos(1).Valor = ""
                Campos(2).Campo = "CodObjeto" : Campos(2).Tipo = DbType.String : Campos(2).Valor = CodObjecto
                Campos(3).Campo = "CodTipInd" : Campos(3).Tipo = DbType.String : Campos(3).Valor = "RF"
                ' Stores the indicator name translated for the language in P.Idioma.
                Campos(4).Campo = "CodNamInd" : Campos(4).Tipo = DbType.String : Campos(4).Valor = ConverterParamAutoIndicador("RF", P.Idioma)
                ' The year is stored with the same numeric type as the monthly columns.
                Campos(5).Campo = "AnoIndCal" : Campos(5).Tipo = DbType.Double : Campos(5).Valor = Ano
                Campos(6).Campo = "JanIndCal" : Campos(6).Tipo = DbType.Double : Campos(6).Valor = RF(1)
                Campos(7).Campo = "FevIndCal" : Campos(7).Tipo = DbType.Double : Campos(7).Valor = RF(2)
                Campos(8).Campo = "MarIndCal" : Campos(8).Tipo = DbType.Double : Campos(8).Valor = RF(3)
                Campos(9).Campo = "AbrIndCal" : Campos(9).Tipo = DbType.Double : Campos(9).Valor = RF(4)
                Campos(10).Campo = "MaiIndCal" : Campos(10).Tipo = DbType.Double : Campos(10).Valor = RF(5)
                Campos(11).Campo = "JunIndCal" : Campos(11).Tipo = DbType.Double : Campos(11).Valor = RF(6)
                Campos(12).Campo = "JulIndCal" : Campos(12).Tipo = DbType.Double : Campos(12).Valor = RF(7)
                Campos(13).Campo = "AgoIndCal" : Campos(13).Tipo = DbType.Double : Campos(13).Valor = RF(8)
                Campos(14).Campo = "SetIndCal" : Campos(14).Tipo = DbType.Double : Campos(14).Valor = RF(9)
                Campos(15).Campo = "OutIndCal" : Campos(15).Tipo = DbType.Double : Campos(15).Valor = RF(10)
                Campos(16).Campo = "NovIndCal" : Campos(16).Tipo = DbType.Double : Campos(16).Valor = RF(11)
                Campos(17).Campo = "DezIndCal" : Campos(17).Tipo = DbType.Double : Campos(17).Valor = RF(12)
                Campos(18).Campo = "TotIndCal" : Campos(18).Tipo = DbType.Double : Campos(18).Valor = RF(0)
                ' Takes the unit from the object's characterisation so that the stored figures
                ' keep their unit.
                Campos(19).Campo = "UndTipInd" : Campos(19).Tipo = DbType.String : Campos(19).Valor = OBJ.UndFuncionamento

                F.BDInserir("Indicadores", Campos)
            End If
        End If

    End Sub
#End Region

#Region "Tempos Reais"
    ''' <summary>
    ''' Builds one RegIndicador of monthly and total values from the rows in DR for year Ano. Each
    ''' row that reaches an assignment overwrites the result, so the returned values come from the
    ''' last such row. Any exception ends the loop, and whatever was computed up to that point is
    ''' returned.
    ''' </summary>
    Public Function CalcularTF(ByVal DR() As DataRow, ByVal Ano As Integer) As RegIndicador
        Dim Sql As String = String.Empty
        Dim DatAnt As Date = Date.MinValue
        ' Compares against Dec 31 at midnight, so a start later than that instant, even on Dec 31,
        ' skips the row.
        Dim DatFim As Date = New Date(Ano, 12, 31)
        Dim DS As New DataSet
        Dim F As New Functions With {.Produto = Produto}
        Dim _IndFun As New RegIndicador

        Try
            For Each _DR As DataRow In DR

                ' --------------------------------------------------------
                ' VALIDAR DATAS
                ' --------------------------------------------------------
                DatAnt = If(Not _DR.IsNull("DatAptTmp"), _DR.Item("DatAptTmp"), Date.MinValue)
                ' Starts earlier than the year are treated as Jan 1 of Ano. Null starts fall into
                ' this case too, because Date.MinValue is earlier.
                If DatAnt < New Date(Ano, 1, 1) Then DatAnt = New Date(Ano, 1, 1)

                If DatAnt <= DatFim Then

                    ' ----------------------------------------------------
                    ' PREVENTIVAS
                    ' ----------------------------------------------------
                    If Not _DR.IsNull("OptAptTmp") AndAlso _DR.Item("OptAptTmp") = 0 Then

                        ' Starts as an empty array, so an unmatched CodTipReg or an empty dataset
                        ' gives zero values for both sides.
                        Dim DR3() As DataRow = New DataRow() {}
                        Dim IndTmpReal As New RegIndicador
                        Dim IndTmpPrev As New RegIndicador

                        If Not _DR.IsNull("CodTipReg") AndAlso _DR.Item("CodTipReg").ToString.ToUpper = "P" Then
                            Sql = "SELECT CodTipInd, JanIndCal, FevIndCal, MarIndCal, AbrIndCal, MaiIndCal, JunIndCal, JulIndCal, AgoIndCal, SetIndCal, OutIndCal, NovIndCal, DezIndCal, TotIndCal " & _
                                  "FROM Indicadores " &
                                  "WHERE CodTipEnt = 'P' AND CodTipInd IN ('TRQ', 'TIM') AND AnoIndCal = " & Ano & " " & _
                                  "ORDER BY AnoIndCal"

                            ' The dataset is emptied again at the end of each row's handling.
                            DS = F.BDSelect(Sql)
                            If Not DS.Tables.Count = 0 Then DR3 = DS.Tables(0).Select
                        ElseIf Not _DR.IsNull("CodTipReg") AndAlso _DR.Item("CodTipReg").ToString.ToUpper = "S" AndAlso
                                Not _DR.IsNull("CodSistem") AndAlso _DR.Item("CodSistem") <> "" Then
                            If Not DSIndicadoresSistema.Tables.Count = 0 Then DR3 = DSIndicadoresSistema.Tables(0).Select("CodSistem = '" & F.FixString(_DR.Item("CodSistem")) & "' AND (CodTipInd = 'TRQ' OR CodTipInd = 'TIM') AND AnoIndCal = " & Ano)
                        ElseIf Not _DR.IsNull("CodTipReg") AndAlso _DR.Item("CodTipReg").ToString.ToUpper = "O" AndAlso
                                Not _DR.IsNull("CodObjeto") AndAlso _DR.Item("CodObjeto") <> "" Then
                            If Not DSIndicadoresObjecto.Tables.Count = 0 Then DR3 = DSIndicadoresObjecto.Tables(0).Select("CodObjeto = '" & F.FixString(_DR.Item("CodObjeto")) & "' AND (CodTipInd = 'TRQ' OR CodTipInd = 'TIM') AND AnoIndCal = " & Ano)
                        End If

                        ' When several rows carry the same indicator type, the last one read
                        ' supplies that side's values.
                        For Each RowInd As DataRow In DR3

                            If RowInd.Item("CodTipInd") = "TRQ" Then
                                IndTmpReal.JanIndCal = If(Not RowInd.IsNull("JanIndCal"), RowInd.Item("JanIndCal"), 0)
                                IndTmpReal.FevIndCal = If(Not RowInd.IsNull("FevIndCal"), RowInd.Item("FevIndCal"), 0)
                                IndTmpReal.MarIndCal = If(Not RowInd.IsNull("MarIndCal"), RowInd.Item("MarIndCal"), 0)
                                IndTmpReal.AbrIndCal = If(Not RowInd.IsNull("AbrIndCal"), RowInd.Item("AbrIndCal"), 0)
                                IndTmpReal.MaiIndCal = If(Not RowInd.IsNull("MaiIndCal"), RowInd.Item("MaiIndCal"), 0)
                                IndTmpReal.JunIndCal = If(Not RowInd.IsNull("JunIndCal"), RowInd.Item("JunIndCal"), 0)
                                IndTmpReal.JulIndCal = If(Not RowInd.IsNull("JulIndCal"), RowInd.Item("JulIndCal"), 0)
                                IndTmpReal.AgoIndCal = If(Not RowInd.IsNull("AgoIndCal"), RowInd.Item("AgoIndCal"), 0)
                                IndTmpReal.SetIndCal = If(Not RowInd.IsNull("SetIndCal"), RowInd.Item("SetIndCal"), 0)
                                IndTmpReal.OutIndCal = If(Not RowInd.IsNull("OutIndCal"), RowInd.Item("OutIndCal"), 0)
                                IndTmpReal.NovIndCal = If(Not RowInd.IsNull("NovIndCal"), RowInd.Item("NovIndCal"), 0)
                                IndTmpReal.DezIndCal = If(Not RowInd.IsNull("DezIndCal"), RowInd.Item("DezIndCal"), 0)
                                IndTmpReal.TotIndCal = If(Not RowInd.IsNull("TotIndCal"), RowInd.Item("TotIndCal"), 0)
                            ElseIf RowInd.Item("CodTipInd") = "TIM" Then
                                IndTmpPrev.JanIndCal = If(Not RowInd.IsNull("JanIndCal"), RowInd.Item("JanIndCal"), 0)
                                IndTmpPrev.FevIndCal = If(Not RowInd.IsNull("FevIndCal"), RowInd.Item("FevIndCal"), 0)
                                IndTmpPrev.MarIndCal = If(Not RowInd.IsNull("MarIndCal"), RowInd.Item("MarIndCal"), 0)
                                IndTmpPrev.AbrIndCal = If(Not RowInd.IsNull("AbrIndCal"), RowInd.Item("AbrIndCal"), 0)
                                IndTmpPrev.MaiIndCal = If(Not RowInd.IsNull("MaiIndCal"), RowInd.Item("MaiIndCal"), 0)
                                IndTmpPrev.JunIndCal = If(Not RowInd.IsNull("JunIndCal"), RowInd.Item("JunIndCal"), 0)
                                IndTmpPrev.JulIndCal = If(Not RowInd.IsNull("JulIndCal"), RowInd.Item("JulIndCal"), 0)
                                IndTmpPrev.AgoIndCal = If(Not RowInd.IsNull("AgoIndCal"), RowInd.Item("AgoIndCal"), 0)
                                IndTmpPrev.SetIndCal = If(Not RowInd.IsNull("SetIndCal"), RowInd.Item("SetIndCal"), 0)
                                IndTmpPrev.OutIndCal = If(Not RowInd.IsNull("OutIndCal"), RowInd.Item("OutIndCal"), 0)
                                IndTmpPrev.NovIndCal = If(Not RowInd.IsNull("NovIndCal"), RowInd.Item("NovIndCal"), 0)
                                IndTmpPrev.DezIndCal = If(Not RowInd.IsNull("DezIndCal"), RowInd.Item("DezIndCal"), 0)
                                IndTmpPrev.TotIndCal = If(Not RowInd.IsNull("TotIndCal"), RowInd.Item("TotIndCal"), 0)
                            End If

                        Next

                        ' Negative differences are clamped to 0. For example, TRQ 200 and TIM 50
                        ' give 150, while TRQ 120 and TIM 150 give 0. The total is clamped on its
                        ' own, so it can differ from the sum of the clamped months.
                        _IndFun.JanIndCal = If(IndTmpReal.JanIndCal - IndTmpPrev.JanIndCal >= 0, IndTmpReal.JanIndCal - IndTmpPrev.JanIndCal, 0)
                        _IndFun.FevIndCal = If(IndTmpReal.FevIndCal - IndTmpPrev.FevIndCal >= 0, IndTmpReal.FevIndCal - IndTmpPrev.FevIndCal, 0)
                        _IndFun.MarIndCal = If(IndTmpReal.MarIndCal - IndTmpPrev.MarIndCal >= 0, IndTmpReal.MarIndCal - IndTmpPrev.MarIndCal, 0)
                        _IndFun.AbrIndCal = If(IndTmpReal.AbrIndCal - IndTmpPrev.AbrIndCal >= 0, IndTmpReal.AbrIndCal - IndTmpPrev.AbrIndCal, 0)
                        _IndFun.MaiIndCal = If(IndTmpReal.MaiIndCal - IndTmpPrev.MaiIndCal >= 0, IndTmpReal.MaiIndCal - IndTmpPrev.MaiIndCal, 0)
                        _IndFun.JunIndCal = If(IndTmpReal.JunIndCal - IndTmpPrev.JunIndCal >= 0, IndTmpReal.JunIndCal - IndTmpPrev.JunIndCal, 0)
                        _IndFun.JulIndCal = If(IndTmpReal.JulIndCal - IndTmpPrev.JulIndCal >= 0, IndTmpReal.JulIndCal - IndTmpPrev.JulIndCal, 0)
                        _IndFun.AgoIndCal = If(IndTmpReal.AgoIndCal - IndTmpPrev.AgoIndCal >= 0, IndTmpReal.AgoIndCal - IndTmpPrev.AgoIndCal, 0)
                        _IndFun.SetIndCal = If(IndTmpReal.SetIndCal - IndTmpPrev.SetIndCal >= 0, IndTmpReal.SetIndCal - IndTmpPrev.SetIndCal, 0)
                        _IndFun.OutIndCal = If(IndTmpReal.OutIndCal - IndTmpPrev.OutIndCal >= 0, IndTmpReal.OutIndCal - IndTmpPrev.OutIndCal, 0)
                        _IndFun.NovIndCal = If(IndTmpReal.NovIndCal - IndTmpPrev.NovIndCal >= 0, IndTmpReal.NovIndCal - IndTmpPrev.NovIndCal, 0)
                        _IndFun.DezIndCal = If(IndTmpReal.DezIndCal - IndTmpPrev.DezIndCal >= 0, IndTmpReal.DezIndCal - IndTmpPrev.DezIndCal, 0)
                        _IndFun.TotIndCal = If(IndTmpReal.TotIndCal - IndTmpPrev.TotIndCal >= 0, IndTmpReal.TotIndCal - IndTmpPrev.TotIndCal, 0)

                        ' -----------------------------------------------------
                        ' REGISTOS
                        ' -----------------------------------------------------
                    ElseIf Not _DR.IsNull("OptAptTmp") AndAlso _DR.Item("OptAptTmp") = 1 Then

                        ' --------------------------------------------------
                        ' CALCULO DA FUNCIONALIDADE
                        ' --------------------------------------------------
                        If Not _DR.IsNull("CodObjRef") AndAlso _DR.Item("CodObjRef") <> "" Then

                            Dim DR1() As DataRow = New DataRow() {}
                            Dim indfunc As New RegIndicador

                            If Not DSIndicadoresObjecto.Tables.Count = 0 Then
                                ' Reads the 'RF' rows that the save step of CalcularRegFuncObjecto
                                ' writes, matched by object, indicator type and year, from the
                                ' object dataset.
                                DR1 = DSIndicadoresObjecto.Tables(0).Select("CodObjeto = '" & F.FixString(_DR.Item("CodObjRef")) & "' AND CodTipInd = 'RF' AND AnoIndCal = " & Ano)
                            End If

                            ' With several matching rows, the last one wins. With none, every
                            ' value stays 0.
                            For Each RowRF As DataRow In DR1

                                indfunc.JanIndCal = If(Not RowRF.IsNull("JanIndCal"), RowRF.Item("JanIndCal"), 0)
                                indfunc.FevIndCal = If(Not RowRF.IsNull("FevIndCal"), RowRF.Item("FevIndCal"), 0)
                                indfunc.MarIndCal = If(Not RowRF.IsNull("MarIndCal"), RowRF.Item("MarIndCal"), 0)
                                indfunc.AbrIndCal = If(Not RowRF.IsNull("AbrIndCal"), RowRF.Item("AbrIndCal"), 0)
                                indfunc.MaiIndCal = If(Not RowRF.IsNull("MaiIndCal"), RowRF.Item("MaiIndCal"), 0)
                                indfunc.JunIndCal = If(Not RowRF.IsNull("JunIndCal"), RowRF.Item("JunIndCal"), 0)
                                indfunc.JulIndCal = If(Not RowRF.IsNull("JulIndCal"), RowRF.Item("JulIndCal"), 0)
                                indfunc.AgoIndCal = If(Not RowRF.IsNull("AgoIndCal"), RowRF.Item("AgoIndCal"), 0)
                                indfunc.SetIndCal = If(Not RowRF.IsNull("SetIndCal"), RowRF.Item("SetIndCal"), 0)
                                indfunc.OutIndCal = If(Not RowRF.IsNull("OutIndCal"), RowRF.Item("OutIndCal"), 0)
                                indfunc.NovIndCal = If(Not RowRF.IsNull("NovIndCal"), RowRF.Item("NovIndCal"), 0)
                                indfunc.DezIndCal = If(Not RowRF.IsNull("DezIndCal"), RowRF.Item("DezIndCal"), 0)
                                indfunc.TotIndCal = If(Not RowRF.IsNull("TotIndCal"), RowRF.Item("TotIndCal"), 0)
                            Next

                            ' A null factor counts as 0, which sets every month and the total to
                            ' 0.
                            _IndFun.JanIndCal = indfunc.JanIndCal * If(Not _DR.IsNull("FctAptTmp"), _DR.Item("FctAptTmp"), 0)
                            _IndFun.FevIndCal = indfunc.FevIndCal * If(Not _DR.IsNull("FctAptTmp"), _DR.Item("FctAptTmp"), 0)
                            _IndFun.MarIndCal = indfunc.MarIndCal * If(Not _DR.IsNull("FctAptTmp"), _DR.Item("FctAptTmp"), 0)
                            _IndFun.AbrIndCal = indfunc.AbrIndCal * If(Not _DR.IsNull("FctAptTmp"), _DR.Item("FctAptTmp"), 0)
                            _IndFun.MaiIndCal = indfunc.MaiIndCal * If(Not _DR.IsNull("FctAptTmp"), _DR.Item("FctAptTmp"), 0)
                            _IndFun.JunIndCal = indfunc.JunIndCal * If(Not _DR.IsNull("FctAptTmp"), _DR.Item("FctAptTmp"), 0)
                            _IndFun.JulIndCal = indfunc.JulIndCal * If(Not _DR.IsNull("FctAptTmp"), _DR.Item("FctAptTmp"), 0)
                            _IndFun.AgoIndCal = indfunc.AgoIndCal * If(Not _DR.IsNull("FctAptTmp"), _DR.Item("FctAptTmp"), 0)
                            _IndFun.SetIndCal = indfunc.SetIndCal * If(Not _DR.IsNull("FctAptTmp"), _DR.Item("FctAptTmp"), 0)
                            _IndFun.OutIndCal = indfunc.OutIndCal * If(Not _DR.IsNull("FctAptTmp"), _DR.Item("FctAptTmp"), 0)
                            _IndFun.NovIndCal = indfunc.NovIndCal * If(Not _DR.IsNull("FctAptTmp"), _DR.Item("FctAptTmp"), 0)
                            _IndFun.DezIndCal = indfunc.DezIndCal * If(Not _DR.IsNull("FctAptTmp"), _DR.Item("FctAptTmp"), 0)
                            _IndFun.TotIndCal = indfunc.TotIndCal * If(Not _DR.IsNull("FctAptTmp"), _DR.Item("FctAptTmp"), 0)

                        End If

                    End If

                    ' Empties any dataset returned by the 'P' query above before the next row is
                    ' read.
                    DS.Clear()
                End If

            Next

        Catch ex As Exception
        End Try

        ' When no row qualifies, this is a freshly created RegIndicador that was never filled.
        Return _IndFun

    End Function
#End Region

End Class
