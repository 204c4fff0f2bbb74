''' <summary>
''' Records counter readings in Cadap and passes their increments down to linked counters, refits
''' daily usage and reading-point alarm dates from the latest readings with a least-squares slope,
''' copies an object's setup (articles, documents, fichas with their children, reading points, time
''' rows) onto another object, and rebuilds the dotted long codes of the object tree. CriarRegFunc
''' inserts a reading, then calls ActualizarFMD and IncluirRegistoContador, which recurses down the
''' CodConObj chain. Each ficha copy runs its child copies in a fixed order and stops at the first
''' failure. Methods that touch the database each build their own Functions helper from Produto, the
''' only state the class shares.
''' </summary>
Public Class Parque
    ''' <summary>
    ''' Copied into every Functions, Indicadores, Properties and Erro object this class creates.
    ''' Nothing here assigns it, so the caller must set it before calling any method.
    ''' </summary>
    Public Produto As String
    ''' <summary>
    ''' FichaFMP carries two sides of one copied ficha. UltAptFic is the new id on the destination
    ''' and is used as the parent id for every child row inserted. CodObjecto and CodFicha stay on
    ''' the source object and source ficha code, because the Prev and Doc copies select their source
    ''' rows by them. CodFichaDestino, when set, is the code those copies write on their rows.
    ''' </summary>
    Private Structure FichaFMP
        Public CodFicha As String
        Public CodObjecto As String
        Public UltAptFic As Integer
        ''' <summary>
        ''' Left Nothing by the RepetirPlanManut overload without RepFMP, so its Prev and Doc copies
        ''' fall back to CodFicha. The overload with RepFMP sets it to the code returned by
        ''' CalcularCodFMP for the destination.
        ''' </summary>
        Public CodFichaDestino As String
    End Structure
    ''' <summary>
    ''' Request and result item for the RepetirPlanManut overload that takes a list. The caller
    ''' names a source ficha code in CodOrigemFich, and the method stores the code it allocated on
    ''' the destination in CodDestinoFich. Because this is a class, each item is shared by
    ''' reference, so the caller's list sees that value once the call returns.
    ''' </summary>
    Public Class RepetirFMP
        Public Property CodOrigemFich As String
        Public Property CodOrigemFichProxima As String
        Public Property CodDestinoFich As String
    End Class
    ''' <summary>
    ''' Input to CriarRegFunc and IncluirRegistoContador. RegTotal and RegParcial are the absolute
    ''' values written on the object's own reading. RegDiferenca is the increment
    ''' IncluirRegistoContador adds to each linked counter's previous values. TipoEntidade decides
    ''' whether CriarRegFunc writes CodCenCusto (for I) or CodCliente (for E).
    ''' </summary>
    Public Structure RegFunc
        Public CodCenCusto As String
        Public CodCliente As String
        Public CodEspecialidade As String
        Public CodFuncionario As String
        Public CodObjecto As String
        Public CodSistema As String
        ''' <summary>
        ''' Stored as DatAptReg. Its year decides which yearly indicators are recomputed. In
        ''' IncluirRegistoContador it also splits a linked counter's readings into earlier,
        ''' same-instant and later ones for the consistency check.
        ''' </summary>
        Public DataReg As Date
        ''' <summary>
        ''' Added to both ObjRegAtu and ObjRegPar of the latest earlier reading of each linked
        ''' counter whose new value passes the consistency check. Example: a linked counter last at
        ''' 1200 and 300 with RegDiferenca 15 gets a new reading of 1215 and 315.
        ''' </summary>
        Public RegDiferenca As Double
        Public RegObjInicial As Double
        Public RegObjContador As Double
        Public RegParcial As Double
        Public RegTotal As Double
        Public TipoEntidade As String
    End Structure
    ''' <summary>
    ''' Refits RegObj.FMD, the counter's usage per day, as the least-squares slope through its four
    ''' most recent distinct readings. It then writes FMD, the latest ObjRegAtu and a partial value
    ''' to the object's Objectos row. Nothing happens unless RegObj.CalcRegistos is True. Nothing is
    ''' written when fewer than four distinct points are found, so the Objectos row then also keeps
    ''' its old reading values. RegObj is ByRef, so the caller sees the new FMD.
    ''' </summary>
    Public Sub ActualizarFMD(ByRef RegObj As Functions.Objecto)
        If RegObj.CalcRegistos = True Then
            Dim daF As New Functions With {.Produto = Produto}
            Dim InicioRegistos As Boolean = False
            Dim RegistoAnterior As Double = 0
            Dim SqL As String = ""
            ' Partial value written back as ObjRegPar. It comes either from the latest row or from
            ' RegObj.RegParcial, as decided below.
            Dim SoSql As Double = 0
            ' The four fit points, newest first: DadosDia holds their dates and DadosRegistos
            ' their totals, filled in turn as DD advances.
            Dim DadosDia(3) As Date
            Dim DadosRegistos(3) As Double
            Dim DD As Integer = 0
            Dim dRegistos As Double = 0
            Dim dDatas As Double = 0
            Dim dRegDias As Double = 0
            Dim dDatasDt As Double = 0
            ' Rows come newest first, and UltAptReg breaks ties on the same date, so row 0 is the
            ' last entered of the latest readings. Up to sixteen rows are read so that repeated
            ' points can be skipped while still collecting four distinct ones.
            SqL = "SELECT TOP 16 DatAptReg, ObjRegAtu, ObjRegPar FROM Cadap WHERE (CodTipReg = 'A' OR CodTipReg = 'F') AND CodObjeto = '" & daF.FixString(RegObj.CodObjecto) & "' ORDER BY DatAptReg DESC, UltAptReg DESC"
            Using DadosMed As DataSet = daF.BDSelect(SqL)
                If DadosMed.Tables.Count <> 0 Then
                    If DadosMed.Tables(0).Rows.Count <> 0 Then
                        Try
                            With DadosMed.Tables(0).Rows(0)
                                ' The latest reading's total becomes the ObjRegAtu written back. A
                                ' null total gives 0.
                                RegistoAnterior = If(Not .IsNull("ObjRegAtu"), CDbl(.Item("ObjRegAtu")), 0)
                                ' When the latest reading is dated on or before
                                ' RegObj.DatRegInicial, the partial written back is
                                ' RegObj.RegParcial. Otherwise it is the row's ObjRegPar, or the
                                ' total when ObjRegPar is null. A null date also takes the second
                                ' path.
                                If Not .IsNull("DatAptReg") AndAlso CDate(.Item("DatAptReg")) <= RegObj.DatRegInicial Then
                                    SoSql = RegObj.RegParcial
                                Else
                                    SoSql = If(Not .IsNull("ObjRegPar"), CDbl(.Item("ObjRegPar")), RegistoAnterior)
                                End If
                            End With
                        Catch ex As System.Exception
                        End Try
                    End If
                    ' Four rows are the fewest that can yield four points. The loop below can
                    ' still stop short when rows repeat or hold nulls, which leaves InicioRegistos
                    ' False and skips the whole fit and update.
                    If DadosMed.Tables(0).Rows.Count >= 4 Then
                        Try
                            For Each Row As DataRow In DadosMed.Tables(0).Rows
                                If Not InicioRegistos Then
                                    ' The newest row is always taken as the first point. A null
                                    ' date becomes the default Date and a null total becomes 0.
                                    If DD = 0 Then
                                        DadosDia(DD) = If(Not Row.IsNull("DatAptReg"), CDate(Row.Item("DatAptReg")), CDate(Nothing))
                                        DadosRegistos(DD) = If(Not Row.IsNull("ObjRegAtu"), CDbl(Row.Item("ObjRegAtu")), 0)
                                        DD += 1
                                    Else
                                        ' Later rows with a null date or total are skipped. A row
                                        ' becomes the next point when its date or its total
                                        ' differs from the point kept just before it, so a row
                                        ' equal to the previous kept point is dropped. Example,
                                        ' newest first: (d5, 140), (d5, 140), (d4, 130) keeps
                                        ' d5/140 and d4/130.
                                        If Not Row.IsNull("DatAptReg") And Not Row.IsNull("ObjRegAtu") Then
                                            If CDate(DadosDia(DD - 1)).CompareTo(CDate(Row.Item("DatAptReg"))) <> 0 Or CDbl(DadosRegistos(DD - 1)) <> CDbl(Row.Item("ObjRegAtu")) Then
                                                DadosDia(DD) = If(Not Row.IsNull("DatAptReg"), CDate(Row.Item("DatAptReg")), CDate(Nothing))
                                                DadosRegistos(DD) = If(Not Row.IsNull("ObjRegAtu"), CDbl(Row.Item("ObjRegAtu")), 0)
                                                DD += 1
                                            End If
                                        End If
                                    End If
                                    ' Once four points are held, InicioRegistos stays True and the
                                    ' remaining rows are ignored.
                                    If DD = 4 Then
                                        InicioRegistos = True
                                    End If
                                End If
                            Next
                        Catch ex As System.Exception
                        End Try
                    End If
                End If
                DadosMed.Clear()
            End Using
            ' Each point's x is its distance in days from the oldest of the four, plus one, so the
            ' oldest has x = 1 and times of day count as fractions. The slope is (4·Σxy − Σx·Σy) /
            ' (4·Σx² − (Σx)²). Example, newest first at x = 4, 3, 2, 1 with totals 130, 120, 110,
            ' 100: Σx = 10, Σy = 460, Σxy = 1200, Σx² = 30, so (4800 − 4600) / (120 − 100) = 10
            ' per day.
            If InicioRegistos Then
                Dim TSpan As TimeSpan = New TimeSpan()
                For DD = 0 To 3
                    TSpan = DadosDia(DD).Subtract(DadosDia(3))
                    dRegDias += ((TSpan.TotalDays) + 1) * DadosRegistos(DD)
                    dDatas += ((TSpan.TotalDays) + 1)
                    dRegistos += DadosRegistos(DD)
                    dDatasDt += ((TSpan.TotalDays) + 1) * ((TSpan.TotalDays) + 1)
                Next
                ' The denominator is zero only when all four points share one x, meaning the same
                ' date and time with differing totals. FMD then keeps the value RegObj already
                ' had, and that value is the one written.
                If ((4 * dDatasDt) - (dDatas * dDatas)) > 0 Then
                    RegObj.FMD = ((4 * dRegDias) - (dDatas * dRegistos)) / ((4 * dDatasDt) - (dDatas * dDatas))
                End If
                ' Three fields are written on the object's row, matched by its code: ObjFunDia
                ' gets FMD, ObjRegAtu gets the latest total, and ObjRegPar gets the partial chosen
                ' above.
                Dim ParamsObj(2) As Functions.Param
                ParamsObj(0).Campo = "ObjFunDia"
                ParamsObj(0).Tipo = DbType.Double
                ParamsObj(0).Valor = RegObj.FMD
                ParamsObj(1).Campo = "ObjRegAtu"
                ParamsObj(1).Tipo = DbType.Double
                ParamsObj(1).Valor = RegistoAnterior
                ParamsObj(2).Campo = "ObjRegPar"
                ParamsObj(2).Tipo = DbType.Double
                ParamsObj(2).Valor = SoSql
                daF.BDActualizar("Objectos", ParamsObj, "CodObjeto = '" & daF.FixString(RegObj.CodObjecto) & "'")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refreshes one reading point of an object from its last four readings. The latest date and
    ''' value are copied onto the PontosObj row. A least-squares slope per day projects when the
    ''' value will reach RefAlm01_ if it is falling, or RefAlm02_ if it is rising, and that day is
    ''' written as DatAlm01_ or DatAlm02_. The PontosObj update runs on every call, even with no
    ''' readings, so any field without a result receives the empty-string Valor set at the start.
    ''' </summary>
    Public Sub ActualizarPontosLeitura(ByVal CodObjecto As String, ByVal CodPontoLeitura As String)
        Dim daF As New Functions With {.Produto = Produto}
        Dim SqL As String = String.Empty
        Dim RefMin As Double
        Dim RefMax As Double
        Dim LeiturasI(3) As Date
        Dim ValoresLeitura(3) As Double
        Dim HrI As Integer = 0
        ' Fitted slope in value per day. It stays 0 when there are not exactly four readings or
        ' when the readings have no spread in time, and 0 blocks any alarm projection.
        Dim FMH As Double = 0
        Dim RegSoma As Double = 0
        Dim dHoras As Double = 0
        Dim dRegistos As Double = 0
        Dim dHorasDt As Double = 0
        Dim ParamsPL(3) As Functions.Param
        Dim TemDados As Boolean = False
        Dim TSpan As New TimeSpan()
        RefMin = 0
        RefMax = 0
        ' Slots 0 and 1 hold the two alarm dates, and slots 2 and 3 hold the latest reading. At
        ' most one alarm slot is filled per call; the other keeps its empty string.
        ParamsPL(0).Campo = "DatAlm01_"
        ParamsPL(0).Tipo = DbType.DateTime
        ParamsPL(0).Valor = ""
        ParamsPL(1).Campo = "DatAlm02_"
        ParamsPL(1).Tipo = DbType.DateTime
        ParamsPL(1).Valor = ""
        ParamsPL(2).Campo = "DatLeitur"
        ParamsPL(2).Tipo = DbType.DateTime
        ParamsPL(2).Valor = ""
        ParamsPL(3).Campo = "VlrLeitur"
        ParamsPL(3).Tipo = DbType.Double
        ParamsPL(3).Valor = ""
        ' The LEFT JOIN keeps readings even when the point has no PontosObj row; the alarm
        ' references then read as null and become 0 below. Only dated readings are taken, newest
        ' first.
        SqL = "SELECT TOP 4 Leituras.DatLeitur, Leituras.VlrLeitur, PontosObj.RefAlm01_, PontosObj.RefAlm02_ " &
              "FROM " &
              "(Leituras LEFT JOIN PontosObj ON Leituras.CodObjeto = PontosObj.CodObjeto AND Leituras.CodPonto_ = PontosObj.CodPonto_) " &
              "WHERE Leituras.CodObjeto = '" & daF.FixString(CodObjecto) & "' AND Leituras.CodPonto_ = '" & daF.FixString(CodPontoLeitura) & "' AND Leituras.DatLeitur IS NOT NULL ORDER BY Leituras.DatLeitur DESC"
        Using DadosLeit As DataSet = daF.BDSelect(SqL)
            If DadosLeit.Tables.Count <> 0 Then
                If DadosLeit.Tables(0).Rows.Count <> 0 Then
                    Try
                        With DadosLeit.Tables(0).Rows(0)
                            ' Row 0 is the latest reading. Its date and value are passed without
                            ' conversion, and a null value leaves the empty string in place.
                            ParamsPL(2).Valor = If(Not .IsNull("DatLeitur"), .Item("DatLeitur"), "")
                            ParamsPL(3).Valor = If(Not .IsNull("VlrLeitur"), .Item("VlrLeitur"), "")
                            ' RefAlm01_ is the limit used for falling trends and RefAlm02_ the one
                            ' used for rising trends. A null value, or a missing PontosObj row,
                            ' gives 0.
                            RefMin = If(Not .IsNull("RefAlm01_"), CDbl(.Item("RefAlm01_")), 0)
                            RefMax = If(Not .IsNull("RefAlm02_"), CDbl(.Item("RefAlm02_")), 0)
                        End With
                    Catch ex As System.Exception
                    End Try
                End If
                ' Exactly four readings are needed. Unlike ActualizarFMD, repeated dates are not
                ' filtered out, so four readings at one instant make the denominator zero and FMH
                ' stays 0.
                If DadosLeit.Tables(0).Rows.Count = 4 Then
                    Try
                        For HrI = 0 To DadosLeit.Tables(0).Rows.Count - 1
                            LeiturasI(HrI) = If(Not DadosLeit.Tables(0).Rows(HrI).IsNull("DatLeitur"), CDate(DadosLeit.Tables(0).Rows(HrI).Item("DatLeitur")), CDate(Nothing))
                            ValoresLeitura(HrI) = If(Not DadosLeit.Tables(0).Rows(HrI).IsNull("VlrLeitur"), CDbl(DadosLeit.Tables(0).Rows(HrI).Item("VlrLeitur")), 0)
                            ' TemDados becomes True once the loop has run. An exception while
                            ' converting a row resets it, so no projection is made from partly
                            ' loaded data.
                            TemDados = True
                        Next
                    Catch ex As System.Exception
                        TemDados = False
                    End Try
                    If TemDados Then
                        For HrI = 0 To 3
                            ' Same fit as in ActualizarFMD: x is the days since the oldest of the
                            ' four plus one, and FMH = (4·Σxy − Σx·Σy) / (4·Σx² − (Σx)²), here in
                            ' reading units per day.
                            TSpan = LeiturasI(HrI).Subtract(LeiturasI(3))
                            dRegistos += ((TSpan.TotalDays) + 1) * ValoresLeitura(HrI)
                            dHoras = dHoras + (TSpan.TotalDays) + 1
                            RegSoma += ValoresLeitura(HrI)
                            dHorasDt += ((TSpan.TotalDays) + 1) * ((TSpan.TotalDays) + 1)
                        Next
                        If ((4 * dHorasDt) - (dHoras * dHoras)) <> 0 Then
                            FMH = ((4 * dRegistos) - (dHoras * RegSoma)) / ((4 * dHorasDt) - (dHoras * dHoras))
                        End If
                    End If
                End If
            End If
            DadosLeit.Clear()
        End Using
        ' An FMH of 0 means a flat trend or no fit, and no alarm date is set. Otherwise the days
        ' to the limit are (limit − latest value) / FMH, added to the latest reading's date.
        ' Example: latest 80 and RefAlm01_ 50 with FMH −5 gives 6 days; latest 80 and RefAlm02_
        ' 100 with FMH 4 gives 5 days. A value already past its limit gives a negative count,
        ' which is a date before the latest reading.
        If TemDados And FMH <> 0 Then
            Try
                If FMH < 0 Then
                    ' AddDays throws when the result falls outside the Date range, for instance
                    ' when a very small FMH gives a huge day count. The catch then leaves the
                    ' alarm slot as an empty string.
                    ParamsPL(0).Valor = LeiturasI(0).AddDays((RefMin - ValoresLeitura(0)) / FMH)
                ElseIf FMH > 0 Then
                    ParamsPL(1).Valor = LeiturasI(0).AddDays((RefMax - ValoresLeitura(0)) / FMH)
                End If
            Catch ex As System.Exception
            End Try
        End If
        ' The filter uses both the object and the point code, so only that point's row changes.
        daF.BDActualizar("PontosObj", ParamsPL, "CodObjeto = '" & daF.FixString(CodObjecto) & "' AND CodPonto_ = '" & daF.FixString(CodPontoLeitura) & "'")
    End Sub

    ''' <summary>
    ''' Stamps restart values onto readings entered after the object's restart date. The object's F
    ''' and A readings dated after DatRegIni that still have neither ObjRegIni nor ObjRegCon are
    ''' given the object's ObjRegIni and an ObjRegCon of 0. Nothing happens when the object lacks
    ''' DatRegIni or ObjRegIni. Readings already stamped are left as they are.
    ''' </summary>
    Public Sub ActualizarReiniciarContador(ByVal CodObjecto As String)

        Dim SqL As String = String.Empty
        Dim DsObj As DataSet = New DataSet
        Dim daF As New Functions With {.Produto = Produto}
        Dim ParamsObj(1) As Functions.Param

        SqL = "SELECT DatRegIni, ObjRegIni FROM Objectos WHERE CodObjeto = '" & daF.FixString(CodObjecto) & "' " &
            "AND NOT DatRegIni IS NULL AND NOT ObjRegIni IS NULL"
        ' The SELECT already excludes objects with a null DatRegIni or ObjRegIni, and only the
        ' first returned row is used.
        DsObj = daF.BDSelect(SqL)
        If DsObj.Tables.Count <> 0 Then
            If DsObj.Tables(0).Rows.Count <> 0 Then
                Try
                    ParamsObj(0).Campo = "ObjRegIni"
                    ParamsObj(0).Tipo = DbType.Double
                    ParamsObj(0).Valor = DsObj.Tables(0).Rows(0).Item("ObjRegIni")
                    ParamsObj(1).Campo = "ObjRegCon"
                    ParamsObj(1).Tipo = DbType.Double
                    ParamsObj(1).Valor = 0
                    ' Only rows strictly after DatRegIni that still lack both stamps match, so
                    ' calling this again does not overwrite earlier stamps.
                    SqL = "CodObjeto = '" & daF.FixString(CodObjecto) & "' AND (CodTipReg = 'F' OR CodTipReg = 'A') AND " &
                          "DatAptReg > " & daF.FData(DsObj.Tables(0).Rows(0).Item("DatRegIni")) & " AND ObjRegIni IS NULL AND ObjRegCon IS NULL"
                    daF.BDActualizar("Cadap", ParamsObj, SqL)
                Catch ex As System.Exception
                End Try
            End If
        End If
        DsObj.Clear()
    End Sub

    ''' <summary>
    ''' Returns the first code of the form type-NN, counting from 01, that none of the object's
    ''' fichas of that work type already uses. Example: type T1 with T1-01 and T1-02 taken gives
    ''' T1-03. The number is padded to two digits, so past 99 it grows to three. The code is built
    ''' from the trimmed type. If the query yields no table, the first candidate is returned.
    ''' </summary>
    Private Function CalcularCodFMP(ByVal CodTipoTrabalho As String, ByVal CodObjecto As String) As String

        Dim daF As Functions = New Functions With {.Produto = Produto}
        Dim Cod As Integer = 1
        Dim CodFicha As String = CodTipoTrabalho.Trim & "-" & Cod.ToString("00")
        Dim SqL As String = "SELECT CodFicha_ FROM Fichas WHERE CodTipTrb = '" & daF.FixString(CodTipoTrabalho) & "' AND CodObjeto = '" & daF.FixString(CodObjecto) & "'"
        Using DsFmp As DataSet = daF.BDSelect(SqL)
            Try
                If DsFmp.Tables.Count <> 0 Then
                    ' Existing codes are matched in memory with DataTable.Select, one candidate at
                    ' a time. An exception ends the search, and the current candidate is returned.
                    Dim DtS() As DataRow = DsFmp.Tables(0).Select("CodFicha_ = '" & daF.FixString(CodFicha) & "'")
                    While DtS.Length <> 0
                        Cod += 1
                        CodFicha = CodTipoTrabalho.Trim & "-" & Cod.ToString("00")
                        DtS = DsFmp.Tables(0).Select("CodFicha_ = '" & daF.FixString(CodFicha) & "'")
                    End While
                End If
            Catch ex As System.Exception
            End Try
            DsFmp.Clear()
        End Using
        Return CodFicha
    End Function

    ''' <summary>
    ''' This inserts a type F reading for the object itself. After that it recomputes the yearly
    ''' indicators around the reading's year and refreshes the daily usage. Last, it pushes
    ''' RegDiferenca down to linked counters. Nothing is recorded for an empty object code or for
    ''' the employee code CYBEREN.
    ''' </summary>
    Public Sub CriarRegFunc(Reg As RegFunc, Optional CodPedManutencao As String = "")
        Dim daF As New Functions With {.Produto = Produto}
        Dim Indic As New Indicadores With {.Produto = Produto}
        ' Seventeen fields, slots 0 to 16, for the object's own reading. Unlike the linked-counter
        ' rows, this row also carries NroPedTrb.
        Dim ParamsRf(16) As Functions.Param
        Dim RegObjecto As Functions.Objecto = New Functions.Objecto
        If Reg.CodObjecto <> "" And Reg.CodFuncionario <> "CYBEREN" Then
            ParamsRf(0).Campo = "UltAptReg"
            ParamsRf(0).Tipo = DbType.Double
            ' The reading id comes from CalcularCódigoRegisto. ActualizarFMD and
            ' IncluirRegistoContador sort by it to order readings that share a date.
            ParamsRf(0).Valor = daF.CalcularCódigoRegisto
            ParamsRf(1).Campo = "CodTipReg"
            ParamsRf(1).Tipo = DbType.String
            ParamsRf(1).Valor = "F"
            ParamsRf(2).Campo = "DatAptReg"
            ParamsRf(2).Tipo = DbType.DateTime
            ParamsRf(2).Valor = Reg.DataReg
            ParamsRf(3).Campo = "CodFunCnr"
            ParamsRf(3).Tipo = DbType.String
            ParamsRf(3).Valor = Reg.CodFuncionario
            ParamsRf(4).Campo = "CodEspCld"
            ParamsRf(4).Tipo = DbType.String
            ParamsRf(4).Valor = Reg.CodEspecialidade
            ParamsRf(5).Campo = "ObjRegAtu"
            ParamsRf(5).Tipo = DbType.Double
            ' ObjRegAtu and ObjRegPar take the caller's absolute values. Only linked counters get
            ' values derived from RegDiferenca.
            ParamsRf(5).Valor = Reg.RegTotal
            ParamsRf(6).Campo = "ObjRegPar"
            ParamsRf(6).Tipo = DbType.Double
            ParamsRf(6).Valor = Reg.RegParcial

            ParamsRf(7).Campo = "ObjRegIni"
            ParamsRf(7).Tipo = DbType.Double
            ParamsRf(7).Valor = Reg.RegObjInicial
            ParamsRf(8).Campo = "ObjRegCon"
            ParamsRf(8).Tipo = DbType.Double
            ParamsRf(8).Valor = Reg.RegObjContador
            ParamsRf(9).Campo = "FlgTipEnt"
            ParamsRf(9).Tipo = DbType.String
            ParamsRf(9).Valor = Reg.TipoEntidade
            ParamsRf(10).Campo = "CodObjeto"
            ParamsRf(10).Tipo = DbType.String
            ParamsRf(10).Valor = Reg.CodObjecto
            ParamsRf(11).Campo = "CodSistem"
            ParamsRf(11).Tipo = DbType.String
            ParamsRf(11).Valor = Reg.CodSistema
            ParamsRf(12).Campo = "CodCenCst"
            ParamsRf(12).Tipo = DbType.String
            ParamsRf(12).Valor = If(Reg.TipoEntidade.ToUpper = "I", Reg.CodCenCusto, "")
            ParamsRf(13).Campo = "CodCliNte"
            ParamsRf(13).Tipo = DbType.String
            ParamsRf(13).Valor = If(Reg.TipoEntidade.ToUpper = "E", Reg.CodCliente, "")
            ParamsRf(14).Campo = "NroPedTrb"
            ParamsRf(14).Tipo = DbType.String
            ParamsRf(14).Valor = CodPedManutencao
            ParamsRf(15).Campo = "CodRegFun"
            ParamsRf(15).Tipo = DbType.String
            ParamsRf(15).Valor = Reg.CodFuncionario
            ParamsRf(16).Campo = "DatRegFun"
            ParamsRf(16).Tipo = DbType.DateTime
            ' DatRegFun records when the entry was made, while DatAptReg holds the reading's own
            ' date.
            ParamsRf(16).Valor = Now

            ' Every later step depends on this insert succeeding. A failed insert leaves the
            ' indicators, the daily usage and the linked counters untouched.
            If daF.BDInserir("Cadap", ParamsRf) Then
                RegObjecto.CodObjecto = Reg.CodObjecto
                ' RegObjecto starts with only its code. The year check and ActualizarFMD below
                ' read DatObjecto, CalcRegistos, DatRegInicial and RegParcial, so they depend on
                ' what CarregarObjecto fills in.
                daF.CarregarObjecto(RegObjecto, "", "")
                Dim RegistoAno As Integer = Reg.DataReg.Year
                ' For a reading in year Y, indicators are recomputed for Y − 1 only when the
                ' object dates from Y − 1 or earlier, always for Y, and for Y + 1 only when the
                ' current year has reached it.
                If RegObjecto.DatObjecto.Year <= RegistoAno - 1 Then
                    Indic.CalcularRegFuncObjecto(RegObjecto.CodObjecto, RegistoAno - 1, True, Nothing)
                End If

                Indic.CalcularRegFuncObjecto(RegObjecto.CodObjecto, RegistoAno, True, Nothing)
                If Now.Year >= RegistoAno + 1 Then
                    Indic.CalcularRegFuncObjecto(RegObjecto.CodObjecto, RegistoAno + 1, True, Nothing)
                End If
                ' Runs after the insert so the new reading is among the rows ActualizarFMD
                ' fetches.
                ActualizarFMD(RegObjecto)
                ' Passes the whole Reg down. Linked counters use its date, RegDiferenca, employee
                ' and specialty, but not its totals.
                IncluirRegistoContador(Reg)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Propagates a reading down the chain of linked counters. For each object whose CodConObj
    ''' names Reg.CodObjecto, it takes that counter's latest F or A reading before Reg.DataReg and
    ''' adds Reg.RegDiferenca to its total and partial. The result is inserted as a new F reading
    ''' when it fits between the counter's existing readings. It then refits the counter's daily
    ''' usage and recurses with that counter as the source, so counters linked to it are handled
    ''' too. The chain ends when no object links to the current code.
    ''' </summary>
    Public Sub IncluirRegistoContador(ByVal Reg As RegFunc)
        Dim daF As New Functions With {.Produto = Produto}
        Dim Indic As New Indicadores With {.Produto = Produto}
        Dim RegOb As Functions.Objecto = New Functions.Objecto
        Dim SqL As String = "SELECT CodObjeto, CodSistem, FlgTipEnt, CodCenCst, CodCliNte, DatObjeto, ObjRegIni, ObjRegCon, DatRegIni, FlgCalcul " &
            "FROM Objectos WHERE CodConObj = '" & daF.FixString(Reg.CodObjecto) & "'"
        ' Reg0 starts True for each linked counter and is cleared by the consistency check below.
        ' It alone decides whether that counter gets a new reading.
        Dim Reg0 As Boolean
        Using DsCont As DataSet = daF.BDSelect(SqL)
            If DsCont.Tables.Count <> 0 Then
                Try
                    For Each RowC As DataRow In DsCont.Tables(0).Rows
                        ' Null columns get defaults: entity type I; DatObjecto of Date.MaxValue,
                        ' so the previous-year recomputation never runs; counter values of 0; and
                        ' CalcRegistos False, so ActualizarFMD does nothing for that counter.
                        RegOb.CodObjecto = If(Not RowC.IsNull("CodObjeto"), RowC.Item("CodObjeto"), "")
                        RegOb.CodSistema = If(Not RowC.IsNull("CodSistem"), RowC.Item("CodSistem"), "")
                        RegOb.TipoEntidade = If(Not RowC.IsNull("FlgTipEnt"), RowC.Item("FlgTipEnt"), "I")
                        RegOb.CodCenCusto = If(Not RowC.IsNull("CodCenCst"), RowC.Item("CodCenCst"), "")
                        RegOb.CodCliente = If(Not RowC.IsNull("CodCliNte"), RowC.Item("CodCliNte"), "")
                        RegOb.DatObjecto = If(Not RowC.IsNull("DatObjeto"), CDate(RowC.Item("DatObjeto")), Date.MaxValue)
                        RegOb.RegInicial = If(Not RowC.IsNull("ObjRegIni"), CDbl(RowC.Item("ObjRegIni")), 0)
                        RegOb.DatRegInicial = If(Not RowC.IsNull("DatRegIni"), CDate(RowC.Item("DatRegIni")), CDate(Nothing))
                        RegOb.RegContador = If(Not RowC.IsNull("ObjRegCon"), CDbl(RowC.Item("ObjRegCon")), 0)
                        RegOb.CalcRegistos = If(Not RowC.IsNull("FlgCalcul"), CBool(RowC.Item("FlgCalcul")), False)
                        ' Reset for each counter, so a counter with no earlier reading starts from
                        ' 0 and its new total equals RegDiferenca alone. Example: RegDiferenca 15
                        ' with no earlier reading gives a total of 15 and a partial of 15.
                        RegOb.RegTotal = 0
                        RegOb.RegParcial = 0

                        Reg0 = True

                        '16-03-2016
                        SqL = "SELECT TOP 1 ObjRegAtu, ObjRegPar FROM Cadap WHERE (CodTipReg = 'F' OR CodTipReg = 'A') AND CodObjeto = '" & daF.FixString(RegOb.CodObjecto) & "' AND DatAptReg < " & daF.FData(Reg.DataReg) & " " & _
                            "ORDER BY DatAptReg DESC, UltAptReg DESC"
                        ' The base is the latest reading strictly before Reg.DataReg, newest first
                        ' with UltAptReg breaking ties. A reading at the same instant is never
                        ' used as the base.
                        Using DsReg As DataSet = daF.BDSelect(SqL)
                            If DsReg.Tables.Count <> 0 Then
                                If DsReg.Tables(0).Rows.Count <> 0 Then
                                    RegOb.RegTotal = If(Not DsReg.Tables(0).Rows(0).IsNull("ObjRegAtu"), CDbl(DsReg.Tables(0).Rows(0).Item("ObjRegAtu")), 0)
                                    RegOb.RegParcial = If(Not DsReg.Tables(0).Rows(0).IsNull("ObjRegPar"), CDbl(DsReg.Tables(0).Rows(0).Item("ObjRegPar")), 0)
                                End If
                            End If
                            DsReg.Clear()
                        End Using
                        ' All the counter's readings in date order, used to test the proposed
                        ' value V = base total + RegDiferenca.
                        SqL = "SELECT DatAptReg, ObjRegAtu FROM Cadap WHERE (CodTipReg = 'F' OR CodTipReg = 'A') AND CodObjeto = '" & daF.FixString(RegOb.CodObjecto) & "' ORDER BY DatAptReg"
                        Using DsDatas As DataSet = daF.BDSelect(SqL)
                            If DsDatas.Tables.Count <> 0 Then
                                Try
                                    For Each RowS As DataRow In DsDatas.Tables(0).Rows
                                        ' V is rejected when a later reading is below it, when a
                                        ' reading at the same instant differs from it, or when an
                                        ' earlier reading is above it, so readings never fall as
                                        ' time advances. Example: readings of 100 on day 1 and 150
                                        ' on day 5, with a new reading on day 3 and V of 160, fail
                                        ' on day 5. A same-instant reading equal to V does not
                                        ' block the insert. Rows with a null date or total are
                                        ' ignored.
                                        If Reg0 Then
                                            If Not RowS.IsNull("DatAptReg") AndAlso Not RowS.IsNull("ObjRegAtu") Then
                                                If Reg.DataReg < RowS.Item("DatAptReg") AndAlso (RegOb.RegTotal + Reg.RegDiferenca) > RowS.Item("ObjRegAtu") Then
                                                    Reg0 = False
                                                ElseIf Reg.DataReg = RowS.Item("DatAptReg") AndAlso (RegOb.RegTotal + Reg.RegDiferenca) <> RowS.Item("ObjRegAtu") Then
                                                    Reg0 = False
                                                ElseIf Reg.DataReg > RowS.Item("DatAptReg") AndAlso (RegOb.RegTotal + Reg.RegDiferenca) < RowS.Item("ObjRegAtu") Then
                                                    Reg0 = False
                                                End If
                                            End If
                                        End If
                                    Next
                                Catch ex As System.Exception
                                    ' Any error while comparing counts as a rejection.
                                    Reg0 = False
                                End Try
                            End If
                            DsDatas.Clear()
                        End Using

                        ' When V is rejected, no row is inserted for this counter. ActualizarFMD
                        ' and the recursion below still run, so counters further down are still
                        ' tried with the same Reg.
                        If Reg0 Then
                            ' Sixteen fields. Unlike CriarRegFunc there is no NroPedTrb, and
                            ' entity, system, cost centre and client come from the linked
                            ' counter's own row without the I/E filtering.
                            Dim ParamsRf(15) As Functions.Param
                            ParamsRf(0).Campo = "UltAptReg"
                            ParamsRf(0).Tipo = DbType.Double
                            ParamsRf(0).Valor = daF.CalcularCódigoRegisto
                            ParamsRf(1).Campo = "CodTipReg"
                            ParamsRf(1).Tipo = DbType.String
                            ParamsRf(1).Valor = "F"
                            ParamsRf(2).Campo = "DatAptReg"
                            ParamsRf(2).Tipo = DbType.DateTime
                            ParamsRf(2).Valor = Reg.DataReg
                            ParamsRf(3).Campo = "CodFunCnr"
                            ParamsRf(3).Tipo = DbType.String
                            ParamsRf(3).Valor = Reg.CodFuncionario
                            ParamsRf(4).Campo = "CodEspCld"
                            ParamsRf(4).Tipo = DbType.String
                            ParamsRf(4).Valor = Reg.CodEspecialidade
                            ParamsRf(5).Campo = "ObjRegAtu"
                            ParamsRf(5).Tipo = DbType.Double
                            ' Both values add the same increment to the base. Example: a base
                            ' total of 1200 and partial of 300 with RegDiferenca 15 give 1215 and
                            ' 315.
                            ParamsRf(5).Valor = RegOb.RegTotal + Reg.RegDiferenca
                            ParamsRf(6).Campo = "ObjRegPar"
                            ParamsRf(6).Tipo = DbType.Double
                            ParamsRf(6).Valor = RegOb.RegParcial + Reg.RegDiferenca
                            ParamsRf(7).Campo = "FlgTipEnt"
                            ParamsRf(7).Tipo = DbType.String
                            ParamsRf(7).Valor = RegOb.TipoEntidade
                            ParamsRf(8).Campo = "CodObjeto"
                            ParamsRf(8).Tipo = DbType.String
                            ParamsRf(8).Valor = RegOb.CodObjecto
                            ParamsRf(9).Campo = "CodSistem"
                            ParamsRf(9).Tipo = DbType.String
                            ParamsRf(9).Valor = RegOb.CodSistema
                            ParamsRf(10).Campo = "CodCenCst"
                            ParamsRf(10).Tipo = DbType.String
                            ParamsRf(10).Valor = RegOb.CodCenCusto
                            ParamsRf(11).Campo = "CodCliNte"
                            ParamsRf(11).Tipo = DbType.String
                            ParamsRf(11).Valor = RegOb.CodCliente
                            ParamsRf(12).Campo = "ObjRegIni"
                            ParamsRf(12).Tipo = DbType.Double
                            ' The counter's own restart values are copied onto each new reading,
                            ' so ActualizarReiniciarContador finds these rows already stamped.
                            ParamsRf(12).Valor = RegOb.RegInicial
                            ParamsRf(13).Campo = "ObjRegCon"
                            ParamsRf(13).Tipo = DbType.Double
                            ParamsRf(13).Valor = RegOb.RegContador
                            ParamsRf(14).Campo = "CodRegFun"
                            ParamsRf(14).Tipo = DbType.String
                            ParamsRf(14).Valor = Reg.CodFuncionario
                            ParamsRf(15).Campo = "DatRegFun"
                            ParamsRf(15).Tipo = DbType.DateTime
                            ParamsRf(15).Valor = Now

                            If daF.BDInserir("Cadap", ParamsRf) Then
                                ' Same three-year rule as in CriarRegFunc, applied to the linked
                                ' counter's own DatObjecto.
                                Dim RegistoAno As Integer = Reg.DataReg.Year
                                Dim ParamsData(0) As Functions.Param
                                If RegOb.DatObjecto.Year <= RegistoAno - 1 Then
                                    Indic.CalcularRegFuncObjecto(RegOb.CodObjecto, RegistoAno - 1, True, Nothing)
                                End If

                                Indic.CalcularRegFuncObjecto(RegOb.CodObjecto, RegistoAno, True, Nothing)
                                If Now.Year >= RegistoAno + 1 Then
                                    Indic.CalcularRegFuncObjecto(RegOb.CodObjecto, RegistoAno + 1, True, Nothing)
                                End If
                                '18-08-2014 Ordenar MinMaxs por UltObjecto
                                ParamsData(0).Campo = "DatUltTfc"
                                ParamsData(0).Tipo = DbType.DateTime
                                ParamsData(0).Valor = ""
                                ' DatUltTfc is set to an empty string on records tied to this
                                ' counter through TempoFunc rows with OptAptTmp = 1. Options is
                                ' updated when any P-type row refers to the counter. Sistemas and
                                ' Objectos are updated for the rows named by its S-type and O-type
                                ' rows.
                                SqL = "SELECT UltAptTmp FROM TempoFunc WHERE CodTipReg = 'P' AND OptAptTmp = 1 AND CodObjRef = '" & daF.FixString(RegOb.CodObjecto) & "'"
                                Using DsOptPrev As DataSet = daF.BDSelect(SqL)
                                    If DsOptPrev.Tables.Count <> 0 Then
                                        If DsOptPrev.Tables(0).Rows.Count <> 0 Then
                                            ' The Options update is issued with an empty filter
                                            ' and only when the query found at least one row.
                                            daF.BDActualizar("Options", ParamsData, "")
                                        End If
                                    End If
                                    DsOptPrev.Clear()
                                End Using
                                SqL = "SELECT CodSistem FROM TempoFunc WHERE CodTipReg = 'S' AND OptAptTmp = 1 AND CodObjRef = '" & daF.FixString(RegOb.CodObjecto) & "'"
                                ' The TempoFunc query is embedded as an IN subquery, so the
                                ' database picks the matching Sistemas rows in one statement. The
                                ' Objectos update below works the same way with O-type rows.
                                daF.BDActualizar("Sistemas", ParamsData, "CodSistem IN (" & SqL & ")")
                                SqL = "SELECT CodObjeto FROM TempoFunc WHERE CodTipReg = 'O' AND OptAptTmp = 1 AND CodObjRef = '" & daF.FixString(RegOb.CodObjecto) & "'"
                                daF.BDActualizar("Objectos", ParamsData, "CodObjeto IN (" & SqL & ")")
                            End If
                        End If
                        ' Runs for every linked counter, even when no reading was inserted,
                        ' because ActualizarFMD rereads the stored readings.
                        ActualizarFMD(RegOb)
                        ' Reg is a structure passed ByVal, so this change stays inside this call.
                        ' Later iterations of the loop read only DataReg, RegDiferenca,
                        ' CodFuncionario and CodEspecialidade from Reg, and this line does not
                        ' alter them.
                        Reg.CodObjecto = RegOb.CodObjecto
                        ' The recursive call handles the counters linked to this one before the
                        ' next sibling is processed, so the chain is walked depth-first.
                        IncluirRegistoContador(Reg)
                    Next
                Catch ex As System.Exception
                End Try
            End If
            DsCont.Clear()
        End Using
    End Sub

    ''' <summary>
    ''' Depth-first search from TVObjectos. A node is returned when its Tag equals CodObjPai;
    ''' otherwise each child subtree is searched in order and the first match wins. Returns Nothing
    ''' when no node in the subtree matches. The Tag is compared late-bound against the string.
    ''' </summary>
    Public Function LocalizarPaiObjeto(TVObjectos As TreeNode, CodObjPai As String) As TreeNode
        If TVObjectos.Tag = CodObjPai Then
            Return TVObjectos
        End If

        For Each ChildNode As TreeNode In TVObjectos.Nodes
            Dim node As TreeNode = LocalizarPaiObjeto(ChildNode, CodObjPai)

            If Not (node Is Nothing) Then
                Return node
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Rewrites CodObjLng for an object and all its descendants. The object's value is the parent's
    ''' long code, a dot, and its own trimmed CodEstObj, or CodEstObj alone when CodObjectoPai is
    ''' empty. Example: root A, child 03 and grandchild 1 give A, A.03 and A.03.1. An object whose
    ''' CodEstObj is null or empty is left unchanged, and its subtree is not visited.
    ''' </summary>
    Private Sub RecodificarArvoreObjecto(ByVal CodObjecto As String, ByVal CodObjectoPai As String)
        Dim SqL As String = String.Empty
        Dim Ds As DataSet = New DataSet
        Dim DsR As DataSet = New DataSet
        Dim daF As New Functions With {.Produto = Produto}
        Dim ParamsObj(0) As Functions.Param

        SqL = "SELECT CodEstObj FROM Objectos WHERE CodObjeto = '" & daF.FixString(CodObjecto) & "'"
        DsR = daF.BDSelect(SqL)
        If DsR.Tables.Count <> 0 Then
            If DsR.Tables(0).Rows.Count <> 0 Then
                Try
                    With DsR.Tables(0).Rows(0)
                        If Not .IsNull("CodEstObj") AndAlso .Item("CodEstObj") <> "" Then
                            ParamsObj(0).Campo = "CodObjLng"
                            ParamsObj(0).Tipo = DbType.String
                            If CodObjectoPai <> "" Then
                                ParamsObj(0).Valor = CodObjectoPai.ToString.Trim & "." & .Item("CodEstObj").ToString.Trim
                            Else
                                ParamsObj(0).Valor = .Item("CodEstObj").ToString.Trim
                            End If
                            ' Children are recoded only when this update succeeds. They are
                            ' visited in CodObjeto order, each with the long code just written as
                            ' its parent prefix.
                            If daF.BDActualizar("Objectos", ParamsObj, "CodObjeto = '" & daF.FixString(CodObjecto) & "'") Then
                                SqL = "SELECT CodObjeto FROM Objectos WHERE CodPaiObj = '" & daF.FixString(CodObjecto) & "' ORDER BY CodObjeto"
                                Ds = daF.BDSelect(SqL)
                                If Ds.Tables.Count <> 0 Then
                                    For Each Row As DataRow In Ds.Tables(0).Rows
                                        If Not Row.IsNull("CodObjeto") AndAlso Row.Item("CodObjeto") <> "" Then
                                            RecodificarArvoreObjecto(Row.Item("CodObjeto"), ParamsObj(0).Valor)
                                        End If
                                    Next
                                End If
                                Ds.Clear()
                            End If
                        End If
                    End With
                Catch ex As System.Exception
                End Try
            End If
        End If
        DsR.Clear()
    End Sub

    ''' <summary>
    ''' Copies the Auxpeca rows of the source object onto the destination, keeping article,
    ''' quantity, mounting location and description. Returns False for an empty code, at the first
    ''' failed insert, or after showing an exception in the Erro dialog; rows inserted before a
    ''' failure stay. A source without rows returns True.
    ''' </summary>
    Public Function RepetirArtigosAplicados(ByVal CodObjectoOrigem As String, ByVal CodObjectoDestino As String) As Boolean
        Dim SqL As String = String.Empty
        Dim Ds As DataSet = New DataSet
        Dim daF As New Functions With {.Produto = Produto}
        Dim Cont As Integer
        Dim ParamsRf(4) As Functions.Param

        If String.IsNullOrEmpty(CodObjectoOrigem) = False And String.IsNullOrEmpty(CodObjectoDestino) = False Then
            SqL = "SELECT CodArtigo, QtdArtigo, LocMontge, DscArtigo FROM Auxpeca WHERE CodObjeto = '" & daF.FixString(CodObjectoOrigem) & "'"
            Ds = daF.BDSelect(SqL)
            If Ds.Tables.Count <> 0 Then
                If Ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        For Cont = 0 To Ds.Tables(0).Rows.Count - 1
                            With Ds.Tables(0).Rows(Cont)
                                ParamsRf(0).Campo = "CodObjeto"
                                ParamsRf(0).Tipo = DbType.String
                                ParamsRf(0).Valor = CodObjectoDestino
                                ParamsRf(1).Campo = "CodArtigo"
                                ParamsRf(1).Tipo = DbType.String
                                ParamsRf(1).Valor = If(Not .IsNull("CodArtigo"), .Item("CodArtigo"), "")
                                ParamsRf(2).Campo = "QtdArtigo"
                                ParamsRf(2).Tipo = DbType.Double
                                ParamsRf(2).Valor = If(Not .IsNull("QtdArtigo"), .Item("QtdArtigo"), 0)
                                ParamsRf(3).Campo = "LocMontge"
                                ParamsRf(3).Tipo = DbType.String
                                ParamsRf(3).Valor = If(Not .IsNull("LocMontge"), .Item("LocMontge"), "")
                                ParamsRf(4).Campo = "DscArtigo"
                                ParamsRf(4).Tipo = DbType.String
                                ParamsRf(4).Valor = If(Not .IsNull("DscArtigo"), .Item("DscArtigo"), "")
                                ' A failed insert stops the copy at once, and rows inserted
                                ' earlier are not removed.
                                If daF.BDInserir("Auxpeca", ParamsRf) = False Then
                                    Ds.Clear()
                                    Return False
                                End If
                            End With
                        Next
                    Catch ex As Exception
                        ' The exception text is shown in a modal Erro dialog before returning
                        ' False. The reading routines earlier in the class, by contrast, swallow
                        ' their exceptions.
                        Dim frmE As New Erro With {.Produto = Produto}
                        frmE.CodErro.Text = ex.Message
                        frmE.ShowDialog()
                        Ds.Clear()
                        Return False
                    End Try
                End If
            End If
            Ds.Clear()
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Copies the DocsAuto rows of the source object onto the destination, following the same
    ''' stop-and-return rules as RepetirArtigosAplicados. A null FlgActivo is written as True, and
    ''' null text or date fields are written as empty strings.
    ''' </summary>
    Public Function RepetirDocumentos(ByVal CodObjectoOrigem As String, ByVal CodObjectoDestino As String) As Boolean
        Dim SqL As String = String.Empty
        Dim Ds As DataSet = New DataSet
        Dim daF As New Functions With {.Produto = Produto}
        Dim Cont As Integer
        Dim ParamsRf(6) As Functions.Param

        If String.IsNullOrEmpty(CodObjectoOrigem) = False And String.IsNullOrEmpty(CodObjectoDestino) = False Then
            SqL = "SELECT CodDocAss, DscDocAss, DatDocAss, ObsDocAss, LnkDocAss, FlgActivo FROM DocsAuto WHERE CodObjeto = '" & daF.FixString(CodObjectoOrigem) & "'"
            Ds = daF.BDSelect(SqL)
            If Ds.Tables.Count <> 0 Then
                If Ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        For Cont = 0 To Ds.Tables(0).Rows.Count - 1
                            With Ds.Tables(0).Rows(Cont)
                                ParamsRf(0).Campo = "CodObjeto"
                                ParamsRf(0).Tipo = DbType.String
                                ParamsRf(0).Valor = CodObjectoDestino
                                ParamsRf(1).Campo = "CodDocAss"
                                ParamsRf(1).Tipo = DbType.String
                                ParamsRf(1).Valor = If(Not .IsNull("CodDocAss"), .Item("CodDocAss"), "")
                                ParamsRf(2).Campo = "DscDocAss"
                                ParamsRf(2).Tipo = DbType.String
                                ParamsRf(2).Valor = If(Not .IsNull("DscDocAss"), .Item("DscDocAss"), "")
                                ParamsRf(3).Campo = "DatDocAss"
                                ParamsRf(3).Tipo = DbType.DateTime
                                ' Typed DateTime, but a null source date is passed as an empty
                                ' string.
                                ParamsRf(3).Valor = If(Not .IsNull("DatDocAss"), .Item("DatDocAss"), "")
                                ParamsRf(4).Campo = "ObsDocAss"
                                ParamsRf(4).Tipo = DbType.String
                                ParamsRf(4).Valor = If(Not .IsNull("ObsDocAss"), .Item("ObsDocAss"), "")
                                ParamsRf(5).Campo = "LnkDocAss"
                                ParamsRf(5).Tipo = DbType.String
                                ParamsRf(5).Valor = If(Not .IsNull("LnkDocAss"), .Item("LnkDocAss"), "")
                                ParamsRf(6).Campo = "FlgActivo"
                                ParamsRf(6).Tipo = DbType.Boolean
                                ParamsRf(6).Valor = If(Not .IsNull("FlgActivo"), .Item("FlgActivo"), True)
                                If daF.BDInserir("DocsAuto", ParamsRf) = False Then
                                    Ds.Clear()
                                    Return False
                                End If
                            End With
                        Next
                    Catch ex As Exception
                        Dim frmE As New Erro With {.Produto = Produto}
                        frmE.CodErro.Text = ex.Message
                        frmE.ShowDialog()
                        Ds.Clear()
                        Return False
                    End Try
                End If
            End If
            Ds.Clear()
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Copies every ficha of the source object to the destination, keeping CodFicha_, CodFicPrx and
    ''' all texts, with a new UltAptFic from CalcularCódigoFMP. After each ficha insert it copies
    ''' tasks, forecasts, reading points, tools and document links, in that order. It returns False
    ''' at the first child copy that fails, leaving the remaining fichas uncopied. A ficha whose own
    ''' insert fails is skipped without its children and without changing the result.
    ''' </summary>
    Public Function RepetirPlanManut(ByVal CodObjectoOrigem As String, ByVal CodObjectoDestino As String) As Boolean
        Dim daF As New Functions With {.Produto = Produto}

        If String.IsNullOrEmpty(CodObjectoOrigem) = False And String.IsNullOrEmpty(CodObjectoDestino) = False Then
            Dim FMP As New FichaFMP
            ' Unlike the overload with RepFMP, this query reads CodFicPrx, so the source value is
            ' copied as is.
            Dim SqL As String = "SELECT UltAptFic, CodFicha_, DscFicha_, DscFichaBA, DscFichaBR, DscFichaCN, DscFichaCZ, DscFichaDE, DscFichaEN, DscFichaES, DscFichaFR, DscFichaHR, DscFichaHU, DscFichaIT, DscFichaNL, DscFichaNO, DscFichaPL, DscFichaRO, DscFichaRU, DscFichaSA, DscFichaSR, DscFichaTH, DscFichaVN, Tempo_Fic, PrdFicha_, NroPrdFic, TxtFicha_, TxtTarefa, TxtTarefaBA, TxtTarefaBR, TxtTarefaCN, TxtTarefaCZ, TxtTarefaDE, TxtTarefaEN, TxtTarefaES, TxtTarefaFR, TxtTarefaHR, TxtTarefaHU, TxtTarefaIT, TxtTarefaNL, TxtTarefaNO, TxtTarefaPL, TxtTarefaRO, TxtTarefaRU, TxtTarefaSA, TxtTarefaSR, TxtTarefaTH, TxtTarefaVN, CodTipTrb, NroPrdReg, NroHH_Fic, CstTotFic, CodFicPrx, CodPlnMan, FlgPlnMan, NroPlnMan, FlgActivo FROM Fichas WHERE CodObjeto = '" & daF.FixString(CodObjectoOrigem) & "'"
            Using DsF As DataSet = daF.BDSelect(SqL)
                If DsF.Tables.Count <> 0 Then
                    Try
                        For Each RowF As DataRow In DsF.Tables(0).Rows
                            ' A fresh FichaFMP is built for each row. UltAptFic is the new id
                            ' every child row is linked to, and CodFichaDestino stays Nothing, so
                            ' Prev and Doc keep the source code.
                            FMP = New FichaFMP With {.UltAptFic = daF.CalcularCódigoFMP}
                            ' The source id selects task, point and tool rows. A null id becomes
                            ' −1, which makes RepetirPlanManutTarefas return False and ends the
                            ' copy after this ficha's own row is inserted.
                            Dim UltAptFic As Integer = If(Not RowF.IsNull("UltAptFic"), RowF.Item("UltAptFic"), -1)
                            FMP.CodObjecto = CodObjectoOrigem
                            ' Fifty-eight fields, rebuilt for each ficha. Only UltAptFic and
                            ' CodObjeto differ from the source row.
                            Dim ParamsRf(57) As Functions.Param

                            ParamsRf(0).Campo = "UltAptFic"
                            ParamsRf(0).Tipo = DbType.Double
                            ParamsRf(0).Valor = FMP.UltAptFic

                            ParamsRf(1).Campo = "CodFicha_"
                            ParamsRf(1).Tipo = DbType.String
                            ParamsRf(1).Valor = If(Not RowF.IsNull("CodFicha_"), RowF.Item("CodFicha_"), "")
                            ' FMP.CodFicha keeps the source code. RepetirPlanManutPrev and
                            ' RepetirPlanManutDoc use it to select source rows and, in this
                            ' overload, also write it as the copy's CodFicha_.
                            FMP.CodFicha = If(Not RowF.IsNull("CodFicha_"), RowF.Item("CodFicha_"), "")

                            ParamsRf(2).Campo = "DscFichaBA"
                            ParamsRf(2).Tipo = DbType.String
                            ParamsRf(2).Valor = If(Not RowF.IsNull("DscFichaBA"), RowF.Item("DscFichaBA"), "")

                            ParamsRf(3).Campo = "DscFichaBR"
                            ParamsRf(3).Tipo = DbType.String
                            ParamsRf(3).Valor = If(Not RowF.IsNull("DscFichaBR"), RowF.Item("DscFichaBR"), "")

                            ParamsRf(4).Campo = "DscFichaCN"
                            ParamsRf(4).Tipo = DbType.String
                            ParamsRf(4).Valor = If(Not RowF.IsNull("DscFichaCN"), RowF.Item("DscFichaCN"), "")

                            ParamsRf(5).Campo = "DscFichaCZ"
                            ParamsRf(5).Tipo = DbType.String
                            ParamsRf(5).Valor = If(Not RowF.IsNull("DscFichaCZ"), RowF.Item("DscFichaCZ"), "")

                            ParamsRf(6).Campo = "DscFichaDE"
                            ParamsRf(6).Tipo = DbType.String
                            ParamsRf(6).Valor = If(Not RowF.IsNull("DscFichaDE"), RowF.Item("DscFichaDE"), "")

                            ParamsRf(7).Campo = "DscFichaEN"
                            ParamsRf(7).Tipo = DbType.String
                            ParamsRf(7).Valor = If(Not RowF.IsNull("DscFichaEN"), RowF.Item("DscFichaEN"), "")

                            ParamsRf(8).Campo = "DscFichaES"
                            ParamsRf(8).Tipo = DbType.String
                            ParamsRf(8).Valor = If(Not RowF.IsNull("DscFichaES"), RowF.Item("DscFichaES"), "")

                            ParamsRf(9).Campo = "DscFichaFR"
                            ParamsRf(9).Tipo = DbType.String
                            ParamsRf(9).Valor = If(Not RowF.IsNull("DscFichaFR"), RowF.Item("DscFichaFR"), "")

                            ParamsRf(10).Campo = "DscFichaHR"
                            ParamsRf(10).Tipo = DbType.String
                            ParamsRf(10).Valor = If(Not RowF.IsNull("DscFichaHR"), RowF.Item("DscFichaHR"), "")

                            ParamsRf(11).Campo = "DscFichaHU"
                            ParamsRf(11).Tipo = DbType.String
                            ParamsRf(11).Valor = If(Not RowF.IsNull("DscFichaHU"), RowF.Item("DscFichaHU"), "")

                            ParamsRf(12).Campo = "DscFichaIT"
                            ParamsRf(12).Tipo = DbType.String
                            ParamsRf(12).Valor = If(Not RowF.IsNull("DscFichaIT"), RowF.Item("DscFichaIT"), "")

                            ParamsRf(13).Campo = "DscFichaNL"
                            ParamsRf(13).Tipo = DbType.String
                            ParamsRf(13).Valor = If(Not RowF.IsNull("DscFichaNL"), RowF.Item("DscFichaNL"), "")

                            ParamsRf(14).Campo = "DscFichaNO"
                            ParamsRf(14).Tipo = DbType.String
                            ParamsRf(14).Valor = If(Not RowF.IsNull("DscFichaNO"), RowF.Item("DscFichaNO"), "")

                            ParamsRf(15).Campo = "DscFichaPL"
                            ParamsRf(15).Tipo = DbType.String
                            ParamsRf(15).Valor = If(Not RowF.IsNull("DscFichaPL"), RowF.Item("DscFichaPL"), "")

                            ParamsRf(16).Campo = "DscFicha_"
                            ParamsRf(16).Tipo = DbType.String
                            ParamsRf(16).Valor = If(Not RowF.IsNull("DscFicha_"), RowF.Item("DscFicha_"), "")

                            ParamsRf(17).Campo = "DscFichaRO"
                            ParamsRf(17).Tipo = DbType.String
                            ParamsRf(17).Valor = If(Not RowF.IsNull("DscFichaRO"), RowF.Item("DscFichaRO"), "")

                            ParamsRf(18).Campo = "DscFichaRU"
                            ParamsRf(18).Tipo = DbType.String
                            ParamsRf(18).Valor = If(Not RowF.IsNull("DscFichaRU"), RowF.Item("DscFichaRU"), "")

                            ParamsRf(19).Campo = "DscFichaSA"
                            ParamsRf(19).Tipo = DbType.String
                            ParamsRf(19).Valor = If(Not RowF.IsNull("DscFichaSA"), RowF.Item("DscFichaSA"), "")

                            ParamsRf(20).Campo = "DscFichaSR"
                            ParamsRf(20).Tipo = DbType.String
                            ParamsRf(20).Valor = If(Not RowF.IsNull("DscFichaSR"), RowF.Item("DscFichaSR"), "")

                            ParamsRf(21).Campo = "DscFichaTH"
                            ParamsRf(21).Tipo = DbType.String
                            ParamsRf(21).Valor = If(Not RowF.IsNull("DscFichaTH"), RowF.Item("DscFichaTH"), "")

                            ParamsRf(22).Campo = "DscFichaVN"
                            ParamsRf(22).Tipo = DbType.String
                            ParamsRf(22).Valor = If(Not RowF.IsNull("DscFichaVN"), RowF.Item("DscFichaVN"), "")

                            ParamsRf(23).Campo = "Tempo_Fic"
                            ParamsRf(23).Tipo = DbType.Double
                            ParamsRf(23).Valor = If(Not RowF.IsNull("Tempo_Fic"), RowF.Item("Tempo_Fic"), 0)

                            ParamsRf(24).Campo = "PrdFicha_"
                            ParamsRf(24).Tipo = DbType.Double
                            ParamsRf(24).Valor = If(Not RowF.IsNull("PrdFicha_"), RowF.Item("PrdFicha_"), -1)

                            ParamsRf(25).Campo = "NroPrdFic"
                            ParamsRf(25).Tipo = DbType.Double
                            ParamsRf(25).Valor = If(Not RowF.IsNull("NroPrdFic"), RowF.Item("NroPrdFic"), 0)

                            ParamsRf(26).Campo = "TxtFicha_"
                            ParamsRf(26).Tipo = DbType.String
                            ParamsRf(26).Valor = If(Not RowF.IsNull("TxtFicha_"), RowF.Item("TxtFicha_"), "")

                            ParamsRf(27).Campo = "TxtTarefaBA"
                            ParamsRf(27).Tipo = DbType.String
                            ParamsRf(27).Valor = If(Not RowF.IsNull("TxtTarefaBA"), RowF.Item("TxtTarefaBA"), "")

                            ParamsRf(28).Campo = "TxtTarefaBR"
                            ParamsRf(28).Tipo = DbType.String
                            ParamsRf(28).Valor = If(Not RowF.IsNull("TxtTarefaBR"), RowF.Item("TxtTarefaBR"), "")

                            ParamsRf(29).Campo = "TxtTarefaCN"
                            ParamsRf(29).Tipo = DbType.String
                            ParamsRf(29).Valor = If(Not RowF.IsNull("TxtTarefaCN"), RowF.Item("TxtTarefaCN"), "")

                            ParamsRf(30).Campo = "TxtTarefaCZ"
                            ParamsRf(30).Tipo = DbType.String
                            ParamsRf(30).Valor = If(Not RowF.IsNull("TxtTarefaCZ"), RowF.Item("TxtTarefaCZ"), "")

                            ParamsRf(31).Campo = "TxtTarefaDE"
                            ParamsRf(31).Tipo = DbType.String
                            ParamsRf(31).Valor = If(Not RowF.IsNull("TxtTarefaDE"), RowF.Item("TxtTarefaDE"), "")

                            ParamsRf(32).Campo = "TxtTarefaEN"
                            ParamsRf(32).Tipo = DbType.String
                            ParamsRf(32).Valor = If(Not RowF.IsNull("TxtTarefaEN"), RowF.Item("TxtTarefaEN"), "")

                            ParamsRf(33).Campo = "TxtTarefaES"
                            ParamsRf(33).Tipo = DbType.String
                            ParamsRf(33).Valor = If(Not RowF.IsNull("TxtTarefaES"), RowF.Item("TxtTarefaES"), "")

                            ParamsRf(34).Campo = "TxtTarefaFR"
                            ParamsRf(34).Tipo = DbType.String
                            ParamsRf(34).Valor = If(Not RowF.IsNull("TxtTarefaFR"), RowF.Item("TxtTarefaFR"), "")

                            ParamsRf(35).Campo = "TxtTarefaHR"
                            ParamsRf(35).Tipo = DbType.String
                            ParamsRf(35).Valor = If(Not RowF.IsNull("TxtTarefaHR"), RowF.Item("TxtTarefaHR"), "")

                            ParamsRf(36).Campo = "TxtTarefaHU"
                            ParamsRf(36).Tipo = DbType.String
                            ParamsRf(36).Valor = If(Not RowF.IsNull("TxtTarefaHU"), RowF.Item("TxtTarefaHU"), "")

                            ParamsRf(37).Campo = "TxtTarefaIT"
                            ParamsRf(37).Tipo = DbType.String
                            ParamsRf(37).Valor = If(Not RowF.IsNull("TxtTarefaIT"), RowF.Item("TxtTarefaIT"), "")

                            ParamsRf(38).Campo = "TxtTarefaNL"
                            ParamsRf(38).Tipo = DbType.String
                            ParamsRf(38).Valor = If(Not RowF.IsNull("TxtTarefaNL"), RowF.Item("TxtTarefaNL"), "")

                            ParamsRf(39).Campo = "TxtTarefaNO"
                            ParamsRf(39).Tipo = DbType.String
                            ParamsRf(39).Valor = If(Not RowF.IsNull("TxtTarefaNO"), RowF.Item("TxtTarefaNO"), "")

                            ParamsRf(40).Campo = "TxtTarefaPL"
                            ParamsRf(40).Tipo = DbType.String
                            ParamsRf(40).Valor = If(Not RowF.IsNull("TxtTarefaPL"), RowF.Item("TxtTarefaPL"), "")

                            ParamsRf(41).Campo = "TxtTarefa"
                            ParamsRf(41).Tipo = DbType.String
                            ParamsRf(41).Valor = If(Not RowF.IsNull("TxtTarefa"), RowF.Item("TxtTarefa"), "")

                            ParamsRf(42).Campo = "TxtTarefaRO"
                            ParamsRf(42).Tipo = DbType.String
                            ParamsRf(42).Valor = If(Not RowF.IsNull("TxtTarefaRO"), RowF.Item("TxtTarefaRO"), "")

                            ParamsRf(43).Campo = "TxtTarefaRU"
                            ParamsRf(43).Tipo = DbType.String
                            ParamsRf(43).Valor = If(Not RowF.IsNull("TxtTarefaRU"), RowF.Item("TxtTarefaRU"), "")

                            ParamsRf(44).Campo = "TxtTarefaSA"
                            ParamsRf(44).Tipo = DbType.String
                            ParamsRf(44).Valor = If(Not RowF.IsNull("TxtTarefaSA"), RowF.Item("TxtTarefaSA"), "")

                            ParamsRf(45).Campo = "TxtTarefaSR"
                            ParamsRf(45).Tipo = DbType.String
                            ParamsRf(45).Valor = If(Not RowF.IsNull("TxtTarefaSR"), RowF.Item("TxtTarefaSR"), "")

                            ParamsRf(46).Campo = "TxtTarefaTH"
                            ParamsRf(46).Tipo = DbType.String
                            ParamsRf(46).Valor = If(Not RowF.IsNull("TxtTarefaTH"), RowF.Item("TxtTarefaTH"), "")

                            ParamsRf(47).Campo = "TxtTarefaVN"
                            ParamsRf(47).Tipo = DbType.String
                            ParamsRf(47).Valor = If(Not RowF.IsNull("TxtTarefaVN"), RowF.Item("TxtTarefaVN"), "")

                            ParamsRf(48).Campo = "CodObjeto"
                            ParamsRf(48).Tipo = DbType.String
                            ParamsRf(48).Valor = CodObjectoDestino

                            ParamsRf(49).Campo = "CodTipTrb"
                            ParamsRf(49).Tipo = DbType.String
                            ParamsRf(49).Valor = If(Not RowF.IsNull("CodTipTrb"), RowF.Item("CodTipTrb"), "")

                            ParamsRf(50).Campo = "NroPrdReg"
                            ParamsRf(50).Tipo = DbType.Double
                            ParamsRf(50).Valor = If(Not RowF.IsNull("NroPrdReg"), RowF.Item("NroPrdReg"), 0)

                            ParamsRf(51).Campo = "NroHH_Fic"
                            ParamsRf(51).Tipo = DbType.Double
                            ParamsRf(51).Valor = If(Not RowF.IsNull("NroHH_Fic"), RowF.Item("NroHH_Fic"), 0)

                            ParamsRf(52).Campo = "CstTotFic"
                            ParamsRf(52).Tipo = DbType.Double
                            ParamsRf(52).Valor = If(Not RowF.IsNull("CstTotFic"), RowF.Item("CstTotFic"), 0)

                            ParamsRf(53).Campo = "CodFicPrx"
                            ParamsRf(53).Tipo = DbType.String
                            ParamsRf(53).Valor = If(Not RowF.IsNull("CodFicPrx"), RowF.Item("CodFicPrx"), "")

                            ParamsRf(54).Campo = "CodPlnMan"
                            ParamsRf(54).Tipo = DbType.String
                            ParamsRf(54).Valor = If(Not RowF.IsNull("CodPlnMan"), RowF.Item("CodPlnMan"), "")

                            ParamsRf(55).Campo = "FlgPlnMan"
                            ParamsRf(55).Tipo = DbType.Boolean
                            ParamsRf(55).Valor = If(Not RowF.IsNull("FlgPlnMan"), RowF.Item("FlgPlnMan"), False)

                            ParamsRf(56).Campo = "NroPlnMan"
                            ParamsRf(56).Tipo = DbType.Double
                            ParamsRf(56).Valor = If(Not RowF.IsNull("NroPlnMan"), RowF.Item("NroPlnMan"), "")

                            ParamsRf(57).Campo = "FlgActivo"
                            ParamsRf(57).Tipo = DbType.Boolean
                            ParamsRf(57).Valor = If(Not RowF.IsNull("FlgActivo"), RowF.Item("FlgActivo"), True)

                            ' Children run only after the ficha row exists, each bound to
                            ' FMP.UltAptFic. Tasks, points and tools select source rows by the old
                            ' id, while forecasts and links select them by object and code.
                            If daF.BDInserir("Fichas", ParamsRf) Then
                                If RepetirPlanManutTarefas(FMP, UltAptFic) = False Then
                                    DsF.Clear()
                                    Return False
                                End If
                                If RepetirPlanManutPrev(FMP, CodObjectoDestino) = False Then
                                    DsF.Clear()
                                    Return False
                                End If
                                If RepetirPlanManutLeituras(UltAptFic, FMP, CodObjectoDestino) = False Then
                                    DsF.Clear()
                                    Return False
                                End If
                                If RepetirPlanManutFerramentas(UltAptFic, FMP) = False Then
                                    DsF.Clear()
                                    Return False
                                End If
                                If RepetirPlanManutDoc(FMP, CodObjectoDestino) = False Then
                                    DsF.Clear()
                                    Return False
                                End If
                            End If
                        Next
                    Catch ex As Exception
                        Dim frmE As New Erro With {.Produto = Produto}
                        frmE.CodErro.Text = ex.Message
                        frmE.ShowDialog()
                        DsF.Clear()
                        Return False
                    End Try
                End If
                DsF.Clear()
            End Using
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Copies only the source fichas named in RepFMP, in CodFicha_ order, skipping rows without an
    ''' id, code or work type. Each copy gets a new code from CalcularCodFMP on the destination,
    ''' written both as CodFicha_ and as CodFicPrx and handed back in the matching RepFMP item, and
    ''' the insert records Utilizador. Child rows follow as in the other overload. A source code
    ''' listed in several RepFMP items is copied once per item, each time with a new code.
    ''' </summary>
    Public Function RepetirPlanManut(ByVal CodObjectoOrigem As String, ByVal CodObjectoDestino As String, ByRef RepFMP As List(Of RepetirFMP), ByVal Utilizador As Parametros.Funcionario) As Boolean
        Dim daF As New Functions With {.Produto = Produto}

        If String.IsNullOrEmpty(CodObjectoOrigem) = False And String.IsNullOrEmpty(CodObjectoDestino) = False Then
            Dim SqL As String = "SELECT UltAptFic, CodFicha_, DscFicha_, DscFichaBA, DscFichaBR, DscFichaCN, DscFichaCZ, DscFichaDE, DscFichaEN, DscFichaES, DscFichaFR, DscFichaHR, DscFichaHU, DscFichaIT, DscFichaNL, DscFichaNO, DscFichaPL, DscFichaRO, DscFichaRU, DscFichaSA, DscFichaSR, DscFichaTH, DscFichaVN, Tempo_Fic, PrdFicha_, NroPrdFic, TxtFicha_, TxtTarefa, TxtTarefaBA, TxtTarefaBR, TxtTarefaCN, TxtTarefaCZ, TxtTarefaDE, TxtTarefaEN, TxtTarefaES, TxtTarefaFR, TxtTarefaHR, TxtTarefaHU, TxtTarefaIT, TxtTarefaNL, TxtTarefaNO, TxtTarefaPL, TxtTarefaRO, TxtTarefaRU, TxtTarefaSA, TxtTarefaSR, TxtTarefaTH, TxtTarefaVN, CodTipTrb, NroPrdReg, NroHH_Fic, CstTotFic, CodPlnMan, FlgPlnMan, NroPlnMan, FlgActivo FROM Fichas WHERE CodObjeto = '" & daF.FixString(CodObjectoOrigem) & "' ORDER BY CodFicha_"
            Using DsF As DataSet = daF.BDSelect(SqL)
                If DsF.Tables.Count <> 0 Then
                    Try
                        For Each RowF As DataRow In DsF.Tables(0).Rows
                            ' A ficha is eligible only with an id, a non-empty code and a
                            ' non-empty work type, because the work type feeds CalcularCodFMP and
                            ' the code is matched against RepFMP.
                            If Not RowF.IsNull("UltAptFic") AndAlso Not RowF.IsNull("CodFicha_") AndAlso RowF.Item("CodFicha_") <> "" AndAlso Not RowF.IsNull("CodTipTrb") AndAlso RowF.Item("CodTipTrb") <> "" Then
                                For Each RepF As RepetirFMP In RepFMP
                                    ' Late-bound comparison of the row's code with the requested
                                    ' source code. Every matching item yields its own copy.
                                    If RowF.Item("CodFicha_") = RepF.CodOrigemFich Then
                                        Dim FMP As FichaFMP
                                        FMP = New FichaFMP With {.UltAptFic = daF.CalcularCódigoFMP}
                                        Dim UltAptFic As Integer = RowF.Item("UltAptFic")
                                        FMP.CodObjecto = CodObjectoOrigem
                                        FMP.CodFicha = RowF.Item("CodFicha_")
                                        Dim ParamsRf(57) As Functions.Param

                                        ParamsRf(0).Campo = "UltAptFic"
                                        ParamsRf(0).Tipo = DbType.Double
                                        ParamsRf(0).Valor = FMP.UltAptFic

                                        ParamsRf(1).Campo = "CodFicha_"
                                        ParamsRf(1).Tipo = DbType.String
                                        ' CalcularCodFMP reads the destination's Fichas each time,
                                        ' so once this copy is inserted, the next copy of the same
                                        ' work type gets the following number. Example: with T1-01
                                        ' already on the destination, two T1 copies become T1-02
                                        ' and T1-03. The code is stored before the insert, so the
                                        ' item holds it even if the insert fails.
                                        RepF.CodDestinoFich = CalcularCodFMP(RowF.Item("CodTipTrb"), CodObjectoDestino)
                                        ParamsRf(1).Valor = RepF.CodDestinoFich
                                        FMP.CodFichaDestino = RepF.CodDestinoFich

                                        ParamsRf(2).Campo = "DscFichaBA"
                                        ParamsRf(2).Tipo = DbType.String
                                        ParamsRf(2).Valor = If(Not RowF.IsNull("DscFichaBA"), RowF.Item("DscFichaBA"), "")

                                        ParamsRf(3).Campo = "DscFichaBR"
                                        ParamsRf(3).Tipo = DbType.String
                                        ParamsRf(3).Valor = If(Not RowF.IsNull("DscFichaBR"), RowF.Item("DscFichaBR"), "")

                                        ParamsRf(4).Campo = "DscFichaCN"
                                        ParamsRf(4).Tipo = DbType.String
                                        ParamsRf(4).Valor = If(Not RowF.IsNull("DscFichaCN"), RowF.Item("DscFichaCN"), "")

                                        ParamsRf(5).Campo = "DscFichaCZ"
                                        ParamsRf(5).Tipo = DbType.String
                                        ParamsRf(5).Valor = If(Not RowF.IsNull("DscFichaCZ"), RowF.Item("DscFichaCZ"), "")

                                        ParamsRf(6).Campo = "DscFichaDE"
                                        ParamsRf(6).Tipo = DbType.String
                                        ParamsRf(6).Valor = If(Not RowF.IsNull("DscFichaDE"), RowF.Item("DscFichaDE"), "")

                                        ParamsRf(7).Campo = "DscFichaEN"
                                        ParamsRf(7).Tipo = DbType.String
                                        ParamsRf(7).Valor = If(Not RowF.IsNull("DscFichaEN"), RowF.Item("DscFichaEN"), "")

                                        ParamsRf(8).Campo = "DscFichaES"
                                        ParamsRf(8).Tipo = DbType.String
                                        ParamsRf(8).Valor = If(Not RowF.IsNull("DscFichaES"), RowF.Item("DscFichaES"), "")

                                        ParamsRf(9).Campo = "DscFichaFR"
                                        ParamsRf(9).Tipo = DbType.String
                                        ParamsRf(9).Valor = If(Not RowF.IsNull("DscFichaFR"), RowF.Item("DscFichaFR"), "")

                                        ParamsRf(10).Campo = "DscFichaHR"
                                        ParamsRf(10).Tipo = DbType.String
                                        ParamsRf(10).Valor = If(Not RowF.IsNull("DscFichaHR"), RowF.Item("DscFichaHR"), "")

                                        ParamsRf(11).Campo = "DscFichaHU"
                                        ParamsRf(11).Tipo = DbType.String
                                        ParamsRf(11).Valor = If(Not RowF.IsNull("DscFichaHU"), RowF.Item("DscFichaHU"), "")

                                        ParamsRf(12).Campo = "DscFichaIT"
                                        ParamsRf(12).Tipo = DbType.String
                                        ParamsRf(12).Valor = If(Not RowF.IsNull("DscFichaIT"), RowF.Item("DscFichaIT"), "")

                                        ParamsRf(13).Campo = "DscFichaNL"
                                        ParamsRf(13).Tipo = DbType.String
                                        ParamsRf(13).Valor = If(Not RowF.IsNull("DscFichaNL"), RowF.Item("DscFichaNL"), "")

                                        ParamsRf(14).Campo = "DscFichaNO"
                                        ParamsRf(14).Tipo = DbType.String
                                        ParamsRf(14).Valor = If(Not RowF.IsNull("DscFichaNO"), RowF.Item("DscFichaNO"), "")

                                        ParamsRf(15).Campo = "DscFichaPL"
                                        ParamsRf(15).Tipo = DbType.String
                                        ParamsRf(15).Valor = If(Not RowF.IsNull("DscFichaPL"), RowF.Item("DscFichaPL"), "")

                                        ParamsRf(16).Campo = "DscFicha_"
                                        ParamsRf(16).Tipo = DbType.String
                                        ParamsRf(16).Valor = If(Not RowF.IsNull("DscFicha_"), RowF.Item("DscFicha_"), "")

                                        ParamsRf(17).Campo = "DscFichaRO"
                                        ParamsRf(17).Tipo = DbType.String
                                        ParamsRf(17).Valor = If(Not RowF.IsNull("DscFichaRO"), RowF.Item("DscFichaRO"), "")

                                        ParamsRf(18).Campo = "DscFichaRU"
                                        ParamsRf(18).Tipo = DbType.String
                                        ParamsRf(18).Valor = If(Not RowF.IsNull("DscFichaRU"), RowF.Item("DscFichaRU"), "")

                                        ParamsRf(19).Campo = "DscFichaSA"
                                        ParamsRf(19).Tipo = DbType.String
                                        ParamsRf(19).Valor = If(Not RowF.IsNull("DscFichaSA"), RowF.Item("DscFichaSA"), "")

                                        ParamsRf(20).Campo = "DscFichaSR"
                                        ParamsRf(20).Tipo = DbType.String
                                        ParamsRf(20).Valor = If(Not RowF.IsNull("DscFichaSR"), RowF.Item("DscFichaSR"), "")

                                        ParamsRf(21).Campo = "DscFichaTH"
                                        ParamsRf(21).Tipo = DbType.String
                                        ParamsRf(21).Valor = If(Not RowF.IsNull("DscFichaTH"), RowF.Item("DscFichaTH"), "")

                                        ParamsRf(22).Campo = "DscFichaVN"
                                        ParamsRf(22).Tipo = DbType.String
                                        ParamsRf(22).Valor = If(Not RowF.IsNull("DscFichaVN"), RowF.Item("DscFichaVN"), "")

                                        ParamsRf(23).Campo = "Tempo_Fic"
                                        ParamsRf(23).Tipo = DbType.Double
                                        ParamsRf(23).Valor = If(Not RowF.IsNull("Tempo_Fic"), RowF.Item("Tempo_Fic"), 0)

                                        ParamsRf(24).Campo = "PrdFicha_"
                                        ParamsRf(24).Tipo = DbType.Double
                                        ParamsRf(24).Valor = If(Not RowF.IsNull("PrdFicha_"), RowF.Item("PrdFicha_"), -1)

                                        ParamsRf(25).Campo = "NroPrdFic"
                                        ParamsRf(25).Tipo = DbType.Double
                                        ParamsRf(25).Valor = If(Not RowF.IsNull("NroPrdFic"), RowF.Item("NroPrdFic"), 0)

                                        ParamsRf(26).Campo = "TxtFicha_"
                                        ParamsRf(26).Tipo = DbType.String
                                        ParamsRf(26).Valor = If(Not RowF.IsNull("TxtFicha_"), RowF.Item("TxtFicha_"), "")

                                        ParamsRf(27).Campo = "TxtTarefaBA"
                                        ParamsRf(27).Tipo = DbType.String
                                        ParamsRf(27).Valor = If(Not RowF.IsNull("TxtTarefaBA"), RowF.Item("TxtTarefaBA"), "")

                                        ParamsRf(28).Campo = "TxtTarefaBR"
                                        ParamsRf(28).Tipo = DbType.String
                                        ParamsRf(28).Valor = If(Not RowF.IsNull("TxtTarefaBR"), RowF.Item("TxtTarefaBR"), "")

                                        ParamsRf(29).Campo = "TxtTarefaCN"
                                        ParamsRf(29).Tipo = DbType.String
                                        ParamsRf(29).Valor = If(Not RowF.IsNull("TxtTarefaCN"), RowF.Item("TxtTarefaCN"), "")

                                        ParamsRf(30).Campo = "TxtTarefaCZ"
                                        ParamsRf(30).Tipo = DbType.String
                                        ParamsRf(30).Valor = If(Not RowF.IsNull("TxtTarefaCZ"), RowF.Item("TxtTarefaCZ"), "")

                                        ParamsRf(31).Campo = "TxtTarefaDE"
                                        ParamsRf(31).Tipo = DbType.String
                                        ParamsRf(31).Valor = If(Not RowF.IsNull("TxtTarefaDE"), RowF.Item("TxtTarefaDE"), "")

                                        ParamsRf(32).Campo = "TxtTarefaEN"
                                        ParamsRf(32).Tipo = DbType.String
                                        ParamsRf(32).Valor = If(Not RowF.IsNull("TxtTarefaEN"), RowF.Item("TxtTarefaEN"), "")

                                        ParamsRf(33).Campo = "TxtTarefaES"
                                        ParamsRf(33).Tipo = DbType.String
                                        ParamsRf(33).Valor = If(Not RowF.IsNull("TxtTarefaES"), RowF.Item("TxtTarefaES"), "")

                                        ParamsRf(34).Campo = "TxtTarefaFR"
                                        ParamsRf(34).Tipo = DbType.String
                                        ParamsRf(34).Valor = If(Not RowF.IsNull("TxtTarefaFR"), RowF.Item("TxtTarefaFR"), "")

                                        ParamsRf(35).Campo = "TxtTarefaHR"
                                        ParamsRf(35).Tipo = DbType.String
                                        ParamsRf(35).Valor = If(Not RowF.IsNull("TxtTarefaHR"), RowF.Item("TxtTarefaHR"), "")

                                        ParamsRf(36).Campo = "TxtTarefaHU"
                                        ParamsRf(36).Tipo = DbType.String
                                        ParamsRf(36).Valor = If(Not RowF.IsNull("TxtTarefaHU"), RowF.Item("TxtTarefaHU"), "")

                                        ParamsRf(37).Campo = "TxtTarefaIT"
                                        ParamsRf(37).Tipo = DbType.String
                                        ParamsRf(37).Valor = If(Not RowF.IsNull("TxtTarefaIT"), RowF.Item("TxtTarefaIT"), "")

                                        ParamsRf(38).Campo = "TxtTarefaNL"
                                        ParamsRf(38).Tipo = DbType.String
                                        ParamsRf(38).Valor = If(Not RowF.IsNull("TxtTarefaNL"), RowF.Item("TxtTarefaNL"), "")

                                        ParamsRf(39).Campo = "TxtTarefaNO"
                                        ParamsRf(39).Tipo = DbType.String
                                        ParamsRf(39).Valor = If(Not RowF.IsNull("TxtTarefaNO"), RowF.Item("TxtTarefaNO"), "")

                                        ParamsRf(40).Campo = "TxtTarefaPL"
                                        ParamsRf(40).Tipo = DbType.String
                                        ParamsRf(40).Valor = If(Not RowF.IsNull("TxtTarefaPL"), RowF.Item("TxtTarefaPL"), "")

                                        ParamsRf(41).Campo = "TxtTarefa"
                                        ParamsRf(41).Tipo = DbType.String
                                        ParamsRf(41).Valor = If(Not RowF.IsNull("TxtTarefa"), RowF.Item("TxtTarefa"), "")

                                        ParamsRf(42).Campo = "TxtTarefaRO"
                                        ParamsRf(42).Tipo = DbType.String
                                        ParamsRf(42).Valor = If(Not RowF.IsNull("TxtTarefaRO"), RowF.Item("TxtTarefaRO"), "")

                                        ParamsRf(43).Campo = "TxtTarefaRU"
                                        ParamsRf(43).Tipo = DbType.String
                                        ParamsRf(43).Valor = If(Not RowF.IsNull("TxtTarefaRU"), RowF.Item("TxtTarefaRU"), "")

                                        ParamsRf(44).Campo = "TxtTarefaSA"
                                        ParamsRf(44).Tipo = DbType.String
                                        ParamsRf(44).Valor = If(Not RowF.IsNull("TxtTarefaSA"), RowF.Item("TxtTarefaSA"), "")

                                        ParamsRf(45).Campo = "TxtTarefaSR"
                                        ParamsRf(45).Tipo = DbType.String
                                        ParamsRf(45).Valor = If(Not RowF.IsNull("TxtTarefaSR"), RowF.Item("TxtTarefaSR"), "")

                                        ParamsRf(46).Campo = "TxtTarefaTH"
                                        ParamsRf(46).Tipo = DbType.String
                                        ParamsRf(46).Valor = If(Not RowF.IsNull("TxtTarefaTH"), RowF.Item("TxtTarefaTH"), "")

                                        ParamsRf(47).Campo = "TxtTarefaVN"
                                        ParamsRf(47).Tipo = DbType.String
                                        ParamsRf(47).Valor = If(Not RowF.IsNull("TxtTarefaVN"), RowF.Item("TxtTarefaVN"), "")

                                        ParamsRf(48).Campo = "CodObjeto"
                                        ParamsRf(48).Tipo = DbType.String
                                        ParamsRf(48).Valor = CodObjectoDestino

                                        ParamsRf(49).Campo = "CodTipTrb"
                                        ParamsRf(49).Tipo = DbType.String
                                        ' Copied without a null fallback, because the eligibility
                                        ' check above has made sure it is present and non-empty.
                                        ParamsRf(49).Valor = RowF.Item("CodTipTrb")

                                        ParamsRf(50).Campo = "NroPrdReg"
                                        ParamsRf(50).Tipo = DbType.Double
                                        ParamsRf(50).Valor = If(Not RowF.IsNull("NroPrdReg"), RowF.Item("NroPrdReg"), 0)

                                        ParamsRf(51).Campo = "NroHH_Fic"
                                        ParamsRf(51).Tipo = DbType.Double
                                        ParamsRf(51).Valor = If(Not RowF.IsNull("NroHH_Fic"), RowF.Item("NroHH_Fic"), 0)

                                        ParamsRf(52).Campo = "CstTotFic"
                                        ParamsRf(52).Tipo = DbType.Double
                                        ParamsRf(52).Valor = If(Not RowF.IsNull("CstTotFic"), RowF.Item("CstTotFic"), 0)

                                        ParamsRf(53).Campo = "CodFicPrx"
                                        ParamsRf(53).Tipo = DbType.String
                                        ' CodFicPrx receives the new ficha's own code rather than
                                        ' the source's CodFicPrx, which this query does not read.
                                        ParamsRf(53).Valor = RepF.CodDestinoFich

                                        ParamsRf(54).Campo = "CodPlnMan"
                                        ParamsRf(54).Tipo = DbType.String
                                        ParamsRf(54).Valor = If(Not RowF.IsNull("CodPlnMan"), RowF.Item("CodPlnMan"), "")

                                        ParamsRf(55).Campo = "FlgPlnMan"
                                        ParamsRf(55).Tipo = DbType.Boolean
                                        ParamsRf(55).Valor = If(Not RowF.IsNull("FlgPlnMan"), RowF.Item("FlgPlnMan"), False)

                                        ParamsRf(56).Campo = "NroPlnMan"
                                        ParamsRf(56).Tipo = DbType.Double
                                        ParamsRf(56).Valor = If(Not RowF.IsNull("NroPlnMan"), RowF.Item("NroPlnMan"), "")

                                        ParamsRf(57).Campo = "FlgActivo"
                                        ParamsRf(57).Tipo = DbType.Boolean
                                        ParamsRf(57).Valor = If(Not RowF.IsNull("FlgActivo"), RowF.Item("FlgActivo"), True)

                                        ' Utilizador is passed to this insert only; the child
                                        ' copies insert without it.
                                        If daF.BDInserir("Fichas", ParamsRf, Utilizador) Then
                                            ' Children still use FMP.CodFicha, the source code,
                                            ' for selecting source rows. The new destination code
                                            ' is written on the Fichas, forecast and link rows.
                                            If RepetirPlanManutTarefas(FMP, UltAptFic) = False Then
                                                DsF.Clear()
                                                Return False
                                            End If
                                            If RepetirPlanManutPrev(FMP, CodObjectoDestino) = False Then
                                                DsF.Clear()
                                                Return False
                                            End If
                                            If RepetirPlanManutLeituras(UltAptFic, FMP, CodObjectoDestino) = False Then
                                                DsF.Clear()
                                                Return False
                                            End If
                                            If RepetirPlanManutFerramentas(UltAptFic, FMP) = False Then
                                                DsF.Clear()
                                                Return False
                                            End If
                                            If RepetirPlanManutDoc(FMP, CodObjectoDestino) = False Then
                                                DsF.Clear()
                                                Return False
                                            End If
                                        End If
                                        ' The caller reads CodDestinoFich from its RepFMP items
                                        ' after the call. The value is set whether or not the
                                        ' Fichas insert succeeded.
                                        RepFMP(RepFMP.IndexOf(RepF)).CodDestinoFich = RepF.CodDestinoFich
                                    End If
                                Next
                            End If
                        Next
                    Catch ex As Exception
                        Dim frmE As New Erro With {.Produto = Produto}
                        frmE.CodErro.Text = ex.Message
                        frmE.ShowDialog()
                        DsF.Clear()
                        Return False
                    End Try
                End If
                DsF.Clear()
            End Using
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' This copies the document links of one source ficha. Source rows are selected by the source
    ''' object and the source ficha code. CodFicha_ is written as the destination code when one is
    ''' set, else the source code, and the link to the new ficha is the new UltAptFic. An empty
    ''' source object or code returns False.
    ''' </summary>
    Private Function RepetirPlanManutDoc(ByVal FMP As FichaFMP, ByVal CodObjectoDestino As String) As Boolean
        Dim daF As New Functions With {.Produto = Produto}

        If String.IsNullOrEmpty(FMP.CodObjecto) = False And String.IsNullOrEmpty(FMP.CodFicha) = False Then
            Dim SqL As String = "SELECT CodDocMto, URLDocMto, NomDocMto, UltAptTrf FROM LinksFichas WHERE CodObjeto = '" & daF.FixString(FMP.CodObjecto) & "' AND CodFicha_ = '" & daF.FixString(FMP.CodFicha) & "'"
            Using DsF As DataSet = daF.BDSelect(SqL)
                If DsF.Tables.Count <> 0 Then
                    Try
                        For Each RowF As DataRow In DsF.Tables(0).Rows
                            ' A new array is built for each link row. UltAptTrf is copied
                            ' unchanged, as are the task ids kept by RepetirPlanManutTarefas, so
                            ' the link still names the same task id under the new ficha.
                            Dim ParamsRf(6) As Functions.Param
                            ParamsRf(0).Campo = "UltAptFic"
                            ParamsRf(0).Tipo = DbType.Double
                            ParamsRf(0).Valor = FMP.UltAptFic
                            ParamsRf(1).Campo = "CodFicha_"
                            ParamsRf(1).Tipo = DbType.String
                            ParamsRf(1).Valor = If(String.IsNullOrEmpty(FMP.CodFichaDestino), FMP.CodFicha, FMP.CodFichaDestino)
                            ParamsRf(2).Campo = "CodObjeto"
                            ParamsRf(2).Tipo = DbType.String
                            ParamsRf(2).Valor = CodObjectoDestino
                            ParamsRf(3).Campo = "CodDocMto"
                            ParamsRf(3).Tipo = DbType.String
                            ParamsRf(3).Valor = If(Not RowF.IsNull("CodDocMto"), RowF.Item("CodDocMto"), "")
                            ParamsRf(4).Campo = "URLDocMto"
                            ' Typed Boolean; a null flag is written as False.
                            ParamsRf(4).Tipo = DbType.Boolean
                            ParamsRf(4).Valor = If(Not RowF.IsNull("URLDocMto"), RowF.Item("URLDocMto"), False)
                            ParamsRf(5).Campo = "NomDocMto"
                            ParamsRf(5).Tipo = DbType.String
                            ParamsRf(5).Valor = If(Not RowF.IsNull("NomDocMto"), RowF.Item("NomDocMto"), "")
                            ParamsRf(6).Campo = "UltAptTrf"
                            ParamsRf(6).Tipo = DbType.Double
                            ParamsRf(6).Valor = If(Not RowF.IsNull("UltAptTrf"), RowF.Item("UltAptTrf"), "")
                            ' Stops at the first failed insert; links inserted before it stay.
                            If daF.BDInserir("LinksFichas", ParamsRf) = False Then
                                DsF.Clear()
                                Return False
                            End If
                        Next
                    Catch ex As Exception
                        Dim frmE As New Erro With {.Produto = Produto}
                        frmE.CodErro.Text = ex.Message
                        frmE.ShowDialog()
                        DsF.Clear()
                        Return False
                    End Try
                End If
                DsF.Clear()
            End Using
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Copies the tool rows of the source ficha, found by its old id, onto the new ficha id in
    ''' FMP.UltAptFic. Each copy gets a fresh UltAptPrv from CalcularCódigoFerramentaFicha and keeps
    ''' UltAptTrf, CodTipObj and QtdFermta. Returns False for the −1 id, at the first failed insert,
    ''' or after an exception shown in the Erro dialog.
    ''' </summary>
    Private Function RepetirPlanManutFerramentas(ByVal CodFichaOrigem As Integer, ByVal FMP As FichaFMP) As Boolean
        Dim daF As New Functions With {.Produto = Produto}

        If CodFichaOrigem <> -1 Then
            Dim SqL As String = "SELECT UltAptTrf, CodTipObj, QtdFermta FROM FerrFicha WHERE UltAptFic = " & CodFichaOrigem
            Using DsF As DataSet = daF.BDSelect(SqL)
                If DsF.Tables.Count <> 0 Then
                    Try
                        For Each RowF As DataRow In DsF.Tables(0).Rows
                            Dim ParamsRf(4) As Functions.Param
                            ParamsRf(0).Campo = "UltAptPrv"
                            ParamsRf(0).Tipo = DbType.Double
                            ' A new id is drawn for each tool row, not once per ficha.
                            ParamsRf(0).Valor = daF.CalcularCódigoFerramentaFicha
                            ParamsRf(1).Campo = "UltAptFic"
                            ParamsRf(1).Tipo = DbType.Double
                            ParamsRf(1).Valor = FMP.UltAptFic
                            ParamsRf(2).Campo = "UltAptTrf"
                            ParamsRf(2).Tipo = DbType.Double
                            ParamsRf(2).Valor = If(Not RowF.IsNull("UltAptTrf"), RowF.Item("UltAptTrf"), "")
                            ParamsRf(3).Campo = "CodTipObj"
                            ParamsRf(3).Tipo = DbType.String
                            ParamsRf(3).Valor = If(Not RowF.IsNull("CodTipObj"), RowF.Item("CodTipObj"), "")
                            ParamsRf(4).Campo = "QtdFermta"
                            ParamsRf(4).Tipo = DbType.Double
                            ParamsRf(4).Valor = If(Not RowF.IsNull("QtdFermta"), RowF.Item("QtdFermta"), 0)
                            If daF.BDInserir("FerrFicha", ParamsRf) = False Then
                                DsF.Clear()
                                Return False
                            End If
                        Next
                    Catch ex As Exception
                        Dim frmE As New Erro With {.Produto = Produto}
                        frmE.CodErro.Text = ex.Message
                        frmE.ShowDialog()
                        DsF.Clear()
                        Return False
                    End Try
                End If
                DsF.Clear()
            End Using
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Copies the reading points of the source ficha. For each point code, it makes sure the
    ''' destination object has a PontosObj row, inserting one with all references set to 0 if
    ''' missing, and then links the point to the new ficha in PontosFicha. Returns False for the −1
    ''' id or an empty FMP.CodObjecto, at the first failed insert, or after an exception shown in
    ''' the Erro dialog.
    ''' </summary>
    Private Function RepetirPlanManutLeituras(ByVal CodFichaOrigem As Integer, ByVal FMP As FichaFMP, ByVal CodObjectoDestino As String) As Boolean
        Dim DsLeit As New DataSet
        Dim daF As New Functions With {.Produto = Produto}

        If CodFichaOrigem <> -1 And String.IsNullOrEmpty(FMP.CodObjecto) = False Then
            ' Point codes are read through the source ficha's old id, not through the source
            ' object.
            Dim SqL As String = "SELECT CodPonto_ FROM PontosFicha WHERE UltAptFic = " & CodFichaOrigem
            Using DsF As DataSet = daF.BDSelect(SqL)
                If DsF.Tables.Count <> 0 Then
                    If DsF.Tables(0).Rows.Count <> 0 Then
                        Try
                            ' The destination's existing points are read once, before the loop,
                            ' and are not reread after inserts. A point code listed twice on the
                            ' source ficha is therefore inserted into PontosObj each time.
                            SqL = "SELECT CodPonto_ FROM PontosObj WHERE CodObjeto = '" & daF.FixString(CodObjectoDestino) & "'"
                            DsLeit = daF.BDSelect(SqL)
                            For Each RowF As DataRow In DsF.Tables(0).Rows
                                If Not RowF.IsNull("CodPonto_") AndAlso RowF.Item("CodPonto_") <> "" Then
                                    ' When the destination query yields no table, no PontosObj row
                                    ' is added, but the PontosFicha link below is still inserted.
                                    If DsLeit.Tables.Count <> 0 Then
                                        If DsLeit.Tables(0).Select("CodPonto_ = '" & daF.FixString(RowF.Item("CodPonto_")) & "'").Length = 0 Then
                                            Dim ParamsRf(5) As Functions.Param
                                            ParamsRf(0).Campo = "CodObjeto"
                                            ParamsRf(0).Tipo = DbType.String
                                            ParamsRf(0).Valor = CodObjectoDestino
                                            ParamsRf(1).Campo = "CodPonto_"
                                            ParamsRf(1).Tipo = DbType.String
                                            ParamsRf(1).Valor = RowF.Item("CodPonto_")
                                            ParamsRf(2).Campo = "RefMaxPto"
                                            ParamsRf(2).Tipo = DbType.Double
                                            ParamsRf(2).Valor = 0
                                            ParamsRf(3).Campo = "RefMinPto"
                                            ParamsRf(3).Tipo = DbType.Double
                                            ParamsRf(3).Valor = 0
                                            ParamsRf(4).Campo = "RefAlm01_"
                                            ParamsRf(4).Tipo = DbType.Double
                                            ParamsRf(4).Valor = 0
                                            ParamsRf(5).Campo = "RefAlm02_"
                                            ParamsRf(5).Tipo = DbType.Double
                                            ParamsRf(5).Valor = 0
                                            If daF.BDInserir("PontosObj", ParamsRf) = False Then
                                                DsF.Clear()
                                                DsLeit.Clear()
                                                Return False
                                            End If
                                        End If
                                    End If
                                    ' The link row carries the new ficha id, the destination
                                    ' object and the point code.
                                    Dim ParamsR(2) As Functions.Param
                                    ParamsR(0).Campo = "UltAptFic"
                                    ParamsR(0).Tipo = DbType.Double
                                    ParamsR(0).Valor = FMP.UltAptFic
                                    ParamsR(1).Campo = "CodObjeto"
                                    ParamsR(1).Tipo = DbType.String
                                    ParamsR(1).Valor = CodObjectoDestino
                                    ParamsR(2).Campo = "CodPonto_"
                                    ParamsR(2).Tipo = DbType.String
                                    ParamsR(2).Valor = If(Not RowF.IsNull("CodPonto_"), RowF.Item("CodPonto_"), "")
                                    If daF.BDInserir("PontosFicha", ParamsR) = False Then
                                        DsF.Clear()
                                        DsLeit.Clear()
                                        Return False
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                            Dim frmE As New Erro With {.Produto = Produto}
                            frmE.CodErro.Text = ex.Message
                            frmE.ShowDialog()
                            DsF.Clear()
                            DsLeit.Clear()
                            Return False
                        End Try
                    End If
                End If
                DsF.Clear()
            End Using
            DsLeit.Clear()
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' This copies the forecast rows of one source ficha, selected by source object and source
    ''' ficha code. Each copy gets a forecast id drawn for the new ficha. CodFicha_ is written as
    ''' in RepetirPlanManutDoc.
    ''' </summary>
    Private Function RepetirPlanManutPrev(ByVal FMP As FichaFMP, ByVal CodObjectoDestino As String) As Boolean
        Dim daF As New Functions With {.Produto = Produto}

        If String.IsNullOrEmpty(FMP.CodObjecto) = False And String.IsNullOrEmpty(FMP.CodFicha) = False Then
            Dim SqL As String = "SELECT UltAptTrf, CodTipReg, CodEspCld, NroHorPrv, CstEspCld, CodArtigo, QtdArtigo, CstArtigo, CodSrvico, DscSrvico, CodForNcd, ValAptPrv, CodConta_ FROM PrevisaoFicha WHERE CodObjeto = '" & daF.FixString(FMP.CodObjecto) & "' AND CodFicha_ = '" & daF.FixString(FMP.CodFicha) & "'"
            Using DsF As DataSet = daF.BDSelect(SqL)
                If DsF.Tables.Count <> 0 Then
                    Try
                        For Each RowF As DataRow In DsF.Tables(0).Rows
                            ' A forecast id of −1 from CalcularCódigoPrevisãoFicha skips that row
                            ' without failing the copy.
                            Dim CodPrev As Integer = daF.CalcularCódigoPrevisãoFicha(FMP.UltAptFic)
                            If CodPrev <> -1 Then
                                Dim ParamsRf(16) As Functions.Param
                                ParamsRf(0).Campo = "UltAptPrv"
                                ParamsRf(0).Tipo = DbType.Double
                                ParamsRf(0).Valor = CodPrev
                                ParamsRf(1).Campo = "UltAptFic"
                                ParamsRf(1).Tipo = DbType.Double
                                ParamsRf(1).Valor = FMP.UltAptFic
                                ParamsRf(2).Campo = "CodFicha_"
                                ParamsRf(2).Tipo = DbType.String
                                ParamsRf(2).Valor = If(String.IsNullOrEmpty(FMP.CodFichaDestino), FMP.CodFicha, FMP.CodFichaDestino)
                                ParamsRf(3).Campo = "CodObjeto"
                                ParamsRf(3).Tipo = DbType.String
                                ParamsRf(3).Valor = CodObjectoDestino
                                ParamsRf(4).Campo = "UltAptTrf"
                                ParamsRf(4).Tipo = DbType.Double
                                ' UltAptTrf is copied unchanged, so the forecast keeps the same
                                ' task id as the tasks copied by RepetirPlanManutTarefas.
                                ParamsRf(4).Valor = If(Not RowF.IsNull("UltAptTrf"), RowF.Item("UltAptTrf"), "")
                                ParamsRf(5).Campo = "CodTipReg"
                                ParamsRf(5).Tipo = DbType.String
                                ParamsRf(5).Valor = If(Not RowF.IsNull("CodTipReg"), RowF.Item("CodTipReg"), "")
                                ParamsRf(6).Campo = "CodEspCld"
                                ParamsRf(6).Tipo = DbType.String
                                ParamsRf(6).Valor = If(Not RowF.IsNull("CodEspCld"), RowF.Item("CodEspCld"), "")
                                ParamsRf(7).Campo = "NroHorPrv"
                                ParamsRf(7).Tipo = DbType.Double
                                ParamsRf(7).Valor = If(Not RowF.IsNull("NroHorPrv"), RowF.Item("NroHorPrv"), 0)
                                ParamsRf(8).Campo = "CstEspCld"
                                ParamsRf(8).Tipo = DbType.Double
                                ParamsRf(8).Valor = If(Not RowF.IsNull("CstEspCld"), RowF.Item("CstEspCld"), 0)
                                ParamsRf(9).Campo = "CodArtigo"
                                ParamsRf(9).Tipo = DbType.String
                                ParamsRf(9).Valor = If(Not RowF.IsNull("CodArtigo"), RowF.Item("CodArtigo"), "")
                                ParamsRf(10).Campo = "QtdArtigo"
                                ParamsRf(10).Tipo = DbType.Double
                                ParamsRf(10).Valor = If(Not RowF.IsNull("QtdArtigo"), RowF.Item("QtdArtigo"), 0)
                                ParamsRf(11).Campo = "CstArtigo"
                                ParamsRf(11).Tipo = DbType.Double
                                ParamsRf(11).Valor = If(Not RowF.IsNull("CstArtigo"), RowF.Item("CstArtigo"), 0)
                                ParamsRf(12).Campo = "CodSrvico"
                                ParamsRf(12).Tipo = DbType.String
                                ParamsRf(12).Valor = If(Not RowF.IsNull("CodSrvico"), RowF.Item("CodSrvico"), "")
                                ParamsRf(13).Campo = "DscSrvico"
                                ParamsRf(13).Tipo = DbType.String
                                ParamsRf(13).Valor = If(Not RowF.IsNull("DscSrvico"), RowF.Item("DscSrvico"), "")
                                ParamsRf(14).Campo = "CodForNcd"
                                ParamsRf(14).Tipo = DbType.String
                                ParamsRf(14).Valor = If(Not RowF.IsNull("CodForNcd"), RowF.Item("CodForNcd"), "")
                                ParamsRf(15).Campo = "ValAptPrv"
                                ParamsRf(15).Tipo = DbType.Double
                                ParamsRf(15).Valor = If(Not RowF.IsNull("ValAptPrv"), RowF.Item("ValAptPrv"), 0)
                                '30-05-2013
                                ParamsRf(16).Campo = "CodConta_"
                                ParamsRf(16).Tipo = DbType.String
                                ParamsRf(16).Valor = If(Not RowF.IsNull("CodConta_"), RowF.Item("CodConta_"), "")
                                If daF.BDInserir("PrevisaoFicha", ParamsRf) = False Then
                                    DsF.Clear()
                                    Return False
                                End If
                            End If
                        Next
                    Catch ex As Exception
                        Dim frmE As New Erro With {.Produto = Produto}
                        frmE.CodErro.Text = ex.Message
                        frmE.ShowDialog()
                        DsF.Clear()
                        Return False
                    End Try
                End If
                DsF.Clear()
            End Using
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Copies the tasks of the source ficha, selected by its old id, onto the new ficha id, keeping
    ''' each task's UltAptTrf and all plan texts. A −1 id returns False without touching the
    ''' database. Otherwise the stop-and-return rules match the other copies.
    ''' </summary>
    Private Function RepetirPlanManutTarefas(ByVal FMP As FichaFMP, ByVal CodFichaOrigem As Integer) As Boolean
        Dim daF As New Functions With {.Produto = Produto}

        If CodFichaOrigem <> -1 Then
            Dim SqL As String = "SELECT UltAptTrf, CodTipPrp, CodPlnMan, FlgPlnMan, CodPlnPrp, DscPlnPrp, TdmPlnPrp, TxtPlnMan, TxtPlnManBA, TxtPlnManBR, TxtPlnManCN, TxtPlnManCZ, TxtPlnManDE, TxtPlnManEN, TxtPlnManES, TxtPlnManFR, TxtPlnManHR, TxtPlnManHU, TxtPlnManIT, TxtPlnManNL, TxtPlnManNO, TxtPlnManPL, TxtPlnManRO, TxtPlnManRU, TxtPlnManSA, TxtPlnManSR, TxtPlnManTH, TxtPlnManVN, NroPlnMan, FlgActivo FROM TarefasFicha WHERE UltAptFic = " & CodFichaOrigem
            Using DsF As DataSet = daF.BDSelect(SqL)
                If DsF.Tables.Count <> 0 Then
                    Try
                        For Each RowF As DataRow In DsF.Tables(0).Rows
                            Dim ParamsRf(30) As Functions.Param
                            ParamsRf(0).Campo = "UltAptTrf"
                            ParamsRf(0).Tipo = DbType.Double
                            ' The task id is copied as is rather than drawn anew, so forecasts,
                            ' tools and links copied with the same UltAptTrf stay matched to it.
                            ParamsRf(0).Valor = RowF.Item("UltAptTrf")
                            ParamsRf(1).Campo = "UltAptFic"
                            ParamsRf(1).Tipo = DbType.Double
                            ParamsRf(1).Valor = FMP.UltAptFic
                            ParamsRf(2).Campo = "CodTipPrp"
                            ParamsRf(2).Tipo = DbType.String
                            ParamsRf(2).Valor = If(Not RowF.IsNull("CodTipPrp"), RowF.Item("CodTipPrp"), "")
                            ParamsRf(3).Campo = "CodPlnMan"
                            ParamsRf(3).Tipo = DbType.String
                            ParamsRf(3).Valor = If(Not RowF.IsNull("CodPlnMan"), RowF.Item("CodPlnMan"), "")
                            ParamsRf(4).Campo = "FlgPlnMan"
                            ParamsRf(4).Tipo = DbType.Boolean
                            ParamsRf(4).Valor = If(Not RowF.IsNull("FlgPlnMan"), RowF.Item("FlgPlnMan"), False)
                            ParamsRf(5).Campo = "CodPlnPrp"
                            ParamsRf(5).Tipo = DbType.String
                            ParamsRf(5).Valor = If(Not RowF.IsNull("CodPlnPrp"), RowF.Item("CodPlnPrp"), "")
                            ParamsRf(6).Campo = "DscPlnPrp"
                            ParamsRf(6).Tipo = DbType.String
                            ParamsRf(6).Valor = If(Not RowF.IsNull("DscPlnPrp"), RowF.Item("DscPlnPrp"), "")
                            ParamsRf(7).Campo = "TdmPlnPrp"
                            ParamsRf(7).Tipo = DbType.Double
                            ParamsRf(7).Valor = If(Not RowF.IsNull("TdmPlnPrp"), RowF.Item("TdmPlnPrp"), 0)
                            ParamsRf(8).Campo = "TxtPlnManBA"
                            ParamsRf(8).Tipo = DbType.String
                            ParamsRf(8).Valor = If(Not RowF.IsNull("TxtPlnManBA"), RowF.Item("TxtPlnManBA"), "")
                            ParamsRf(9).Campo = "TxtPlnManBR"
                            ParamsRf(9).Tipo = DbType.String
                            ParamsRf(9).Valor = If(Not RowF.IsNull("TxtPlnManBR"), RowF.Item("TxtPlnManBR"), "")
                            ParamsRf(10).Campo = "TxtPlnManCN"
                            ParamsRf(10).Tipo = DbType.String
                            ParamsRf(10).Valor = If(Not RowF.IsNull("TxtPlnManCN"), RowF.Item("TxtPlnManCN"), "")
                            ParamsRf(11).Campo = "TxtPlnManCZ"
                            ParamsRf(11).Tipo = DbType.String
                            ParamsRf(11).Valor = If(Not RowF.IsNull("TxtPlnManCZ"), RowF.Item("TxtPlnManCZ"), "")
                            ParamsRf(12).Campo = "TxtPlnManDE"
                            ParamsRf(12).Tipo = DbType.String
                            ParamsRf(12).Valor = If(Not RowF.IsNull("TxtPlnManDE"), RowF.Item("TxtPlnManDE"), "")
                            ParamsRf(13).Campo = "TxtPlnManEN"
                            ParamsRf(13).Tipo = DbType.String
                            ParamsRf(13).Valor = If(Not RowF.IsNull("TxtPlnManEN"), RowF.Item("TxtPlnManEN"), "")
                            ParamsRf(14).Campo = "TxtPlnManES"
                            ParamsRf(14).Tipo = DbType.String
                            ParamsRf(14).Valor = If(Not RowF.IsNull("TxtPlnManES"), RowF.Item("TxtPlnManES"), "")
                            ParamsRf(15).Campo = "TxtPlnManFR"
                            ParamsRf(15).Tipo = DbType.String
                            ParamsRf(15).Valor = If(Not RowF.IsNull("TxtPlnManFR"), RowF.Item("TxtPlnManFR"), "")
                            ParamsRf(16).Campo = "TxtPlnManHR"
                            ParamsRf(16).Tipo = DbType.String
                            ParamsRf(16).Valor = If(Not RowF.IsNull("TxtPlnManHR"), RowF.Item("TxtPlnManHR"), "")
                            ParamsRf(17).Campo = "TxtPlnManHU"
                            ParamsRf(17).Tipo = DbType.String
                            ParamsRf(17).Valor = If(Not RowF.IsNull("TxtPlnManHU"), RowF.Item("TxtPlnManHU"), "")
                            ParamsRf(18).Campo = "TxtPlnManIT"
                            ParamsRf(18).Tipo = DbType.String
                            ParamsRf(18).Valor = If(Not RowF.IsNull("TxtPlnManIT"), RowF.Item("TxtPlnManIT"), "")
                            ParamsRf(19).Campo = "TxtPlnManNL"
                            ParamsRf(19).Tipo = DbType.String
                            ParamsRf(19).Valor = If(Not RowF.IsNull("TxtPlnManNL"), RowF.Item("TxtPlnManNL"), "")
                            ParamsRf(20).Campo = "TxtPlnManNO"
                            ParamsRf(20).Tipo = DbType.String
                            ParamsRf(20).Valor = If(Not RowF.IsNull("TxtPlnManNO"), RowF.Item("TxtPlnManNO"), "")
                            ParamsRf(21).Campo = "TxtPlnManPL"
                            ParamsRf(21).Tipo = DbType.String
                            ParamsRf(21).Valor = If(Not RowF.IsNull("TxtPlnManPL"), RowF.Item("TxtPlnManPL"), "")
                            ParamsRf(22).Campo = "TxtPlnMan"
                            ParamsRf(22).Tipo = DbType.String
                            ParamsRf(22).Valor = If(Not RowF.IsNull("TxtPlnMan"), RowF.Item("TxtPlnMan"), "")
                            ParamsRf(23).Campo = "TxtPlnManRO"
                            ParamsRf(23).Tipo = DbType.String
                            ParamsRf(23).Valor = If(Not RowF.IsNull("TxtPlnManRO"), RowF.Item("TxtPlnManRO"), "")
                            ParamsRf(24).Campo = "TxtPlnManRU"
                            ParamsRf(24).Tipo = DbType.String
                            ParamsRf(24).Valor = If(Not RowF.IsNull("TxtPlnManRU"), RowF.Item("TxtPlnManRU"), "")
                            ParamsRf(25).Campo = "TxtPlnManSA"
                            ParamsRf(25).Tipo = DbType.String
                            ParamsRf(25).Valor = If(Not RowF.IsNull("TxtPlnManSA"), RowF.Item("TxtPlnManSA"), "")
                            ParamsRf(26).Campo = "TxtPlnManSR"
                            ParamsRf(26).Tipo = DbType.String
                            ParamsRf(26).Valor = If(Not RowF.IsNull("TxtPlnManSR"), RowF.Item("TxtPlnManSR"), "")
                            ParamsRf(27).Campo = "TxtPlnManTH"
                            ParamsRf(27).Tipo = DbType.String
                            ParamsRf(27).Valor = If(Not RowF.IsNull("TxtPlnManTH"), RowF.Item("TxtPlnManTH"), "")
                            ParamsRf(28).Campo = "TxtPlnManVN"
                            ParamsRf(28).Tipo = DbType.String
                            ParamsRf(28).Valor = If(Not RowF.IsNull("TxtPlnManVN"), RowF.Item("TxtPlnManVN"), "")
                            ParamsRf(29).Campo = "NroPlnMan"
                            ParamsRf(29).Tipo = DbType.Double
                            ParamsRf(29).Valor = If(Not RowF.IsNull("NroPlnMan"), RowF.Item("NroPlnMan"), "")
                            ParamsRf(30).Campo = "FlgActivo"
                            ParamsRf(30).Tipo = DbType.Boolean
                            ParamsRf(30).Valor = If(Not RowF.IsNull("FlgActivo"), RowF.Item("FlgActivo"), True)
                            If daF.BDInserir("TarefasFicha", ParamsRf) = False Then
                                DsF.Clear()
                                Return False
                            End If
                        Next
                    Catch ex As Exception
                        Dim frmE As New Erro With {.Produto = Produto}
                        frmE.CodErro.Text = ex.Message
                        frmE.ShowDialog()
                        DsF.Clear()
                        Return False
                    End Try
                End If
                DsF.Clear()
            End Using
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Copies every PontosObj row of the source object, with its reference values, onto the
    ''' destination. Unlike RepetirPlanManutLeituras, it does not check for points the destination
    ''' already has. The False rules are the same as for the other copies.
    ''' </summary>
    Public Function RepetirPontosLeitura(ByVal CodObjectoOrigem As String, ByVal CodObjectoDestino As String) As Boolean
        Dim daF As New Functions With {.Produto = Produto}

        If String.IsNullOrEmpty(CodObjectoOrigem) = False And String.IsNullOrEmpty(CodObjectoDestino) = False Then
            Dim SqL As String = "SELECT CodPonto_, RefMaxPto, RefMinPto, RefAlm01_, RefAlm02_ FROM PontosObj WHERE CodObjeto = '" & daF.FixString(CodObjectoOrigem) & "' "
            Using DsF As DataSet = daF.BDSelect(SqL)
                If DsF.Tables.Count <> 0 Then
                    Try
                        For Each RowF As DataRow In DsF.Tables(0).Rows
                            Dim ParamsRf(5) As Functions.Param
                            ParamsRf(0).Campo = "CodObjeto"
                            ParamsRf(0).Tipo = DbType.String
                            ParamsRf(0).Valor = CodObjectoDestino
                            ParamsRf(1).Campo = "CodPonto_"
                            ParamsRf(1).Tipo = DbType.String
                            ParamsRf(1).Valor = If(Not RowF.IsNull("CodPonto_"), RowF.Item("CodPonto_"), "")
                            ParamsRf(2).Campo = "RefMaxPto"
                            ParamsRf(2).Tipo = DbType.Double
                            ParamsRf(2).Valor = If(Not RowF.IsNull("RefMaxPto"), RowF.Item("RefMaxPto"), 0)
                            ParamsRf(3).Campo = "RefMinPto"
                            ParamsRf(3).Tipo = DbType.Double
                            ParamsRf(3).Valor = If(Not RowF.IsNull("RefMinPto"), RowF.Item("RefMinPto"), 0)
                            ParamsRf(4).Campo = "RefAlm01_"
                            ParamsRf(4).Tipo = DbType.Double
                            ParamsRf(4).Valor = If(Not RowF.IsNull("RefAlm01_"), RowF.Item("RefAlm01_"), 0)
                            ParamsRf(5).Campo = "RefAlm02_"
                            ParamsRf(5).Tipo = DbType.Double
                            ParamsRf(5).Valor = If(Not RowF.IsNull("RefAlm02_"), RowF.Item("RefAlm02_"), 0)
                            If daF.BDInserir("PontosObj", ParamsRf) = False Then
                                DsF.Clear()
                                Return False
                            End If
                        Next
                    Catch ex As Exception
                        Dim frmE As New Erro With {.Produto = Produto}
                        frmE.CodErro.Text = ex.Message
                        frmE.ShowDialog()
                        DsF.Clear()
                        Return False
                    End Try
                End If
                DsF.Clear()
            End Using
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Copies the O-type TempoFunc rows of the source object onto the destination. Each row gets a
    ''' fresh UltAptTmp from CalcularCódigoTempoFunc and an empty CodSistem, while UltPaiTmp, the
    ''' date, OptAptTmp, CodObjRef and FctAptTmp are taken from the source. Because CodObjRef is
    ''' kept, the copy refers to the same reference object as the source row.
    ''' </summary>
    Public Function RepetirTF(ByVal CodObjectoOrigem As String, ByVal CodObjectoDestino As String) As Boolean
        Dim daF As New Functions With {.Produto = Produto}

        If String.IsNullOrEmpty(CodObjectoOrigem) = False And String.IsNullOrEmpty(CodObjectoDestino) = False Then
            Dim SqL As String = "SELECT UltPaiTmp, DatAptTmp, OptAptTmp, CodObjRef, FctAptTmp FROM TempoFunc WHERE CodTipReg = 'O' AND CodObjeto = '" & daF.FixString(CodObjectoOrigem) & "'"
            Using DsF As DataSet = daF.BDSelect(SqL)
                If DsF.Tables.Count <> 0 Then
                    Try
                        For Each RowF As DataRow In DsF.Tables(0).Rows
                            Dim ParamsRf(8) As Functions.Param
                            ParamsRf(0).Campo = "UltAptTmp"
                            ParamsRf(0).Tipo = DbType.Double
                            ParamsRf(0).Valor = daF.CalcularCódigoTempoFunc
                            ParamsRf(1).Campo = "UltPaiTmp"
                            ParamsRf(1).Tipo = DbType.Double
                            ParamsRf(1).Valor = If(Not RowF.IsNull("UltPaiTmp"), RowF.Item("UltPaiTmp"), "")
                            ParamsRf(2).Campo = "CodTipReg"
                            ParamsRf(2).Tipo = DbType.String
                            ' The type is written as the literal O, matching the selection filter,
                            ' and CodSistem is blanked for every copy.
                            ParamsRf(2).Valor = "O"
                            ParamsRf(3).Campo = "CodObjeto"
                            ParamsRf(3).Tipo = DbType.String
                            ParamsRf(3).Valor = CodObjectoDestino
                            ParamsRf(4).Campo = "CodSistem"
                            ParamsRf(4).Tipo = DbType.String
                            ParamsRf(4).Valor = ""
                            ParamsRf(5).Campo = "DatAptTmp"
                            ParamsRf(5).Tipo = DbType.DateTime
                            ParamsRf(5).Valor = If(Not RowF.IsNull("DatAptTmp"), RowF.Item("DatAptTmp"), "")
                            ParamsRf(6).Campo = "OptAptTmp"
                            ParamsRf(6).Tipo = DbType.Double
                            ParamsRf(6).Valor = If(Not RowF.IsNull("OptAptTmp"), RowF.Item("OptAptTmp"), 0)
                            ParamsRf(7).Campo = "CodObjRef"
                            ParamsRf(7).Tipo = DbType.String
                            ParamsRf(7).Valor = If(Not RowF.IsNull("CodObjRef"), RowF.Item("CodObjRef"), "")
                            ParamsRf(8).Campo = "FctAptTmp"
                            ParamsRf(8).Tipo = DbType.Double
                            ParamsRf(8).Valor = If(Not RowF.IsNull("FctAptTmp"), RowF.Item("FctAptTmp"), 0)
                            If daF.BDInserir("TempoFunc", ParamsRf) = False Then
                                DsF.Clear()
                                Return False
                            End If
                        Next
                    Catch ex As Exception
                        Dim frmE As New Erro With {.Produto = Produto}
                        frmE.CodErro.Text = ex.Message
                        frmE.ShowDialog()
                        DsF.Clear()
                        Return False
                    End Try
                End If
                DsF.Clear()
            End Using
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Copies the O-type TempoReq rows of the source object in the same way as RepetirTF, with a
    ''' fresh UltAptTmp from CalcularCódigoTempoReq. It copies FlgAptTmp, the seven Ini/Fim/Val
    ''' column groups and ValTmpSem. Null times become empty strings and null values become 0.
    ''' </summary>
    Public Function RepetirTRQ(ByVal CodObjectoOrigem As String, ByVal CodObjectoDestino As String) As Boolean
        Dim daF As New Functions With {.Produto = Produto}

        If String.IsNullOrEmpty(CodObjectoOrigem) = False And String.IsNullOrEmpty(CodObjectoDestino) = False Then
            Dim SqL As String = "SELECT UltPaiTmp, DatAptTmp, FlgAptTmp, SegTmpIni, SegTmpFim, SegTmpVal, TerTmpIni, TerTmpFim, TerTmpVal, QuaTmpIni, QuaTmpFim, QuaTmpVal, QuiTmpIni, QuiTmpFim, QuiTmpVal, SexTmpIni, SexTmpFim, SexTmpVal, SabTmpIni, SabTmpFim, SabTmpVal, DomTmpIni, DomTmpFim, DomTmpVal, ValTmpSem FROM TempoReq WHERE CodTipReg = 'O' AND CodObjeto = '" & daF.FixString(CodObjectoOrigem) & "'"
            Using DsF As DataSet = daF.BDSelect(SqL)
                If DsF.Tables.Count <> 0 Then
                    Try
                        For Each RowF As DataRow In DsF.Tables(0).Rows
                            Dim ParamsRf(28) As Functions.Param
                            ParamsRf(0).Campo = "UltAptTmp"
                            ParamsRf(0).Tipo = DbType.Double
                            ParamsRf(0).Valor = daF.CalcularCódigoTempoReq
                            ParamsRf(1).Campo = "UltPaiTmp"
                            ParamsRf(1).Tipo = DbType.Double
                            ParamsRf(1).Valor = If(Not RowF.IsNull("UltPaiTmp"), RowF.Item("UltPaiTmp"), "")
                            ParamsRf(2).Campo = "CodTipReg"
                            ParamsRf(2).Tipo = DbType.String
                            ParamsRf(2).Valor = "O"
                            ParamsRf(3).Campo = "CodObjeto"
                            ParamsRf(3).Tipo = DbType.String
                            ParamsRf(3).Valor = CodObjectoDestino
                            ParamsRf(4).Campo = "CodSistem"
                            ParamsRf(4).Tipo = DbType.String
                            ParamsRf(4).Valor = ""
                            ParamsRf(5).Campo = "DatAptTmp"
                            ParamsRf(5).Tipo = DbType.DateTime
                            ParamsRf(5).Valor = If(Not RowF.IsNull("DatAptTmp"), RowF.Item("DatAptTmp"), "")
                            ParamsRf(6).Campo = "FlgAptTmp"
                            ParamsRf(6).Tipo = DbType.Boolean
                            ParamsRf(6).Valor = If(Not RowF.IsNull("FlgAptTmp"), RowF.Item("FlgAptTmp"), False)
                            ParamsRf(7).Campo = "SegTmpIni"
                            ParamsRf(7).Tipo = DbType.DateTime
                            ParamsRf(7).Valor = If(Not RowF.IsNull("SegTmpIni"), RowF.Item("SegTmpIni"), "")
                            ParamsRf(8).Campo = "SegTmpFim"
                            ParamsRf(8).Tipo = DbType.DateTime
                            ParamsRf(8).Valor = If(Not RowF.IsNull("SegTmpFim"), RowF.Item("SegTmpFim"), "")
                            ParamsRf(9).Campo = "SegTmpVal"
                            ParamsRf(9).Tipo = DbType.Double
                            ParamsRf(9).Valor = If(Not RowF.IsNull("SegTmpVal"), RowF.Item("SegTmpVal"), 0)
                            ParamsRf(10).Campo = "TerTmpIni"
                            ParamsRf(10).Tipo = DbType.DateTime
                            ParamsRf(10).Valor = If(Not RowF.IsNull("TerTmpIni"), RowF.Item("TerTmpIni"), "")
                            ParamsRf(11).Campo = "TerTmpFim"
                            ParamsRf(11).Tipo = DbType.DateTime
                            ParamsRf(11).Valor = If(Not RowF.IsNull("TerTmpFim"), RowF.Item("TerTmpFim"), "")
                            ParamsRf(12).Campo = "TerTmpVal"
                            ParamsRf(12).Tipo = DbType.Double
                            ParamsRf(12).Valor = If(Not RowF.IsNull("TerTmpVal"), RowF.Item("TerTmpVal"), 0)
                            ParamsRf(13).Campo = "QuaTmpIni"
                            ParamsRf(13).Tipo = DbType.DateTime
                            ParamsRf(13).Valor = If(Not RowF.IsNull("QuaTmpIni"), RowF.Item("QuaTmpIni"), "")
                            ParamsRf(14).Campo = "QuaTmpFim"
                            ParamsRf(14).Tipo = DbType.DateTime
                            ParamsRf(14).Valor = If(Not RowF.IsNull("QuaTmpFim"), RowF.Item("QuaTmpFim"), "")
                            ParamsRf(15).Campo = "QuaTmpVal"
                            ParamsRf(15).Tipo = DbType.Double
                            ParamsRf(15).Valor = If(Not RowF.IsNull("QuaTmpVal"), RowF.Item("QuaTmpVal"), 0)
                            ParamsRf(16).Campo = "QuiTmpIni"
                            ParamsRf(16).Tipo = DbType.DateTime
                            ParamsRf(16).Valor = If(Not RowF.IsNull("QuiTmpIni"), RowF.Item("QuiTmpIni"), "")
                            ParamsRf(17).Campo = "QuiTmpFim"
                            ParamsRf(17).Tipo = DbType.DateTime
                            ParamsRf(17).Valor = If(Not RowF.IsNull("QuiTmpFim"), RowF.Item("QuiTmpFim"), "")
                            ParamsRf(18).Campo = "QuiTmpVal"
                            ParamsRf(18).Tipo = DbType.Double
                            ParamsRf(18).Valor = If(Not RowF.IsNull("QuiTmpVal"), RowF.Item("QuiTmpVal"), 0)
                            ParamsRf(19).Campo = "SexTmpIni"
                            ParamsRf(19).Tipo = DbType.DateTime
                            ParamsRf(19).Valor = If(Not RowF.IsNull("SexTmpIni"), RowF.Item("SexTmpIni"), "")
                            ParamsRf(20).Campo = "SexTmpFim"
                            ParamsRf(20).Tipo = DbType.DateTime
                            ParamsRf(20).Valor = If(Not RowF.IsNull("SexTmpFim"), RowF.Item("SexTmpFim"), "")
                            ParamsRf(21).Campo = "SexTmpVal"
                            ParamsRf(21).Tipo = DbType.Double
                            ParamsRf(21).Valor = If(Not RowF.IsNull("SexTmpVal"), RowF.Item("SexTmpVal"), 0)
                            ParamsRf(22).Campo = "SabTmpIni"
                            ParamsRf(22).Tipo = DbType.DateTime
                            ParamsRf(22).Valor = If(Not RowF.IsNull("SabTmpIni"), RowF.Item("SabTmpIni"), "")
                            ParamsRf(23).Campo = "SabTmpFim"
                            ParamsRf(23).Tipo = DbType.DateTime
                            ParamsRf(23).Valor = If(Not RowF.IsNull("SabTmpFim"), RowF.Item("SabTmpFim"), "")
                            ParamsRf(24).Campo = "SabTmpVal"
                            ParamsRf(24).Tipo = DbType.Double
                            ParamsRf(24).Valor = If(Not RowF.IsNull("SabTmpVal"), RowF.Item("SabTmpVal"), 0)
                            ParamsRf(25).Campo = "DomTmpIni"
                            ParamsRf(25).Tipo = DbType.DateTime
                            ParamsRf(25).Valor = If(Not RowF.IsNull("DomTmpIni"), RowF.Item("DomTmpIni"), "")
                            ParamsRf(26).Campo = "DomTmpFim"
                            ParamsRf(26).Tipo = DbType.DateTime
                            ParamsRf(26).Valor = If(Not RowF.IsNull("DomTmpFim"), RowF.Item("DomTmpFim"), "")
                            ParamsRf(27).Campo = "DomTmpVal"
                            ParamsRf(27).Tipo = DbType.Double
                            ParamsRf(27).Valor = If(Not RowF.IsNull("DomTmpVal"), RowF.Item("DomTmpVal"), 0)
                            ParamsRf(28).Campo = "ValTmpSem"
                            ParamsRf(28).Tipo = DbType.Double
                            ParamsRf(28).Valor = If(Not RowF.IsNull("ValTmpSem"), RowF.Item("ValTmpSem"), 0)
                            If daF.BDInserir("TempoReq", ParamsRf) = False Then
                                DsF.Clear()
                                Return False
                            End If
                        Next
                    Catch ex As Exception
                        Dim frmE As New Erro With {.Produto = Produto}
                        frmE.CodErro.Text = ex.Message
                        frmE.ShowDialog()
                        DsF.Clear()
                        Return False
                    End Try
                End If
                DsF.Clear()
            End Using
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Checks a proposed reading value Registo at time Data against the object's stored F and A
    ''' readings, using the same rule as IncluirRegistoContador. A later reading below it, a
    ''' same-instant reading that differs from it, or an earlier reading above it is a conflict.
    ''' Returns an empty string when there is none; otherwise it returns a message from
    ''' LoadString("F0785") naming the first conflicting reading in date order. An exception during
    ''' the scan also yields the empty string.
    ''' </summary>
    Public Function VerificarRegFuncionamento(RegObjecto As Functions.Objecto, Data As Date, Registo As Double, Condicao As String) As String
        Dim daF As New Functions With {.Produto = Produto}
        Dim daP As New Properties With {.Produto = Produto}
        Dim msgRet As String = String.Empty
        ' Condicao is inserted verbatim just before ORDER BY, so a non-empty value must start with
        ' AND and end with a space. An empty string leaves the query valid.
        Dim SqL As String = "SELECT DatAptReg, ObjRegAtu FROM Cadap WHERE (CodTipReg = 'F' OR CodTipReg = 'A') AND CodObjeto = '" & daF.FixString(RegObjecto.CodObjecto) & "' " & Condicao & "ORDER BY DatAptReg"
        Using DsDatas As DataSet = daF.BDSelect(SqL)
            If DsDatas.Tables.Count <> 0 Then
                Try
                    For Each RowS As DataRow In DsDatas.Tables(0).Rows
                        ' Readings with a null date or value never conflict.
                        If Not RowS.IsNull("DatAptReg") And Not RowS.IsNull("ObjRegAtu") Then
                            ' ObjRegAtu goes through Convert.ToDecimal, which keeps at most 15
                            ' significant digits of a Double, before being compared as a Double.
                            ' Data is compared late-bound with the row's date.
                            If Data < RowS.Item("DatAptReg") And Registo > CDbl(Convert.ToDecimal(RowS.Item("ObjRegAtu"))) Then
                                ' The message ends with the conflicting reading's date in the
                                ' configured date format plus hours and minutes, its formatted
                                ' value, and the object's unit.
                                msgRet = daF.LoadString("F0785") & " (" & CDate(RowS.Item("DatAptReg")).ToString(daP.DateFormat & " HH:mm") & " - " & daF.FormatarNumero(CDbl(RowS.Item("ObjRegAtu"))) & " " & RegObjecto.UndFuncionamento & ")."
                                DsDatas.Clear()
                                Return msgRet
                            ElseIf Data = RowS.Item("DatAptReg") And Registo <> CDbl(Convert.ToDecimal(RowS.Item("ObjRegAtu"))) Then
                                msgRet = daF.LoadString("F0785") & " (" & CDate(RowS.Item("DatAptReg")).ToString(daP.DateFormat & " HH:mm") & " - " & daF.FormatarNumero(CDbl(RowS.Item("ObjRegAtu"))) & " " & RegObjecto.UndFuncionamento & ")."
                                DsDatas.Clear()
                                Return msgRet
                            ElseIf Data > RowS.Item("DatAptReg") And Registo < CDbl(Convert.ToDecimal(RowS.Item("ObjRegAtu"))) Then
                                msgRet = daF.LoadString("F0785") & " (" & CDate(RowS.Item("DatAptReg")).ToString(daP.DateFormat & " HH:mm") & " - " & daF.FormatarNumero(CDbl(RowS.Item("ObjRegAtu"))) & " " & RegObjecto.UndFuncionamento & ")."
                                DsDatas.Clear()
                                Return msgRet
                            End If
                        End If
                    Next
                Catch Ex As System.Exception
                End Try
            End If
            DsDatas.Clear()
        End Using
        Return msgRet
    End Function

    ''' <summary>
    ''' Finds the topmost ancestor of an object by following CodPaiObj until it is empty, then
    ''' rebuilds CodObjLng for that ancestor's whole tree with RecodificarArvoreObjecto. An object
    ''' without a parent, or one whose code is not found, has its CodObjLng cleared first and is
    ''' then recoded as a root.
    ''' </summary>
    Public Sub VerificarPaiObjecto(ByVal CodObjecto As String)
        Dim CodInicial As String = CodObjecto
        Dim CodIntermedio As String = String.Empty
        Dim SqL As String = String.Empty
        Dim daF As New Functions With {.Produto = Produto}
        Dim ParamsObj(0) As Functions.Param

        SqL = "SELECT CodPaiObj FROM Objectos WHERE CodObjeto = '" & daF.FixString(CodObjecto) & "'"
        Using DsR As DataSet = daF.BDSelect(SqL)
            If DsR.Tables.Count <> 0 Then
                If DsR.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' A null parent counts as no parent.
                        CodIntermedio = If(Not DsR.Tables(0).Rows(0).IsNull("CodPaiObj"), DsR.Tables(0).Rows(0).Item("CodPaiObj"), "")
                    Catch ex As System.Exception
                    End Try
                End If
            End If
            DsR.Clear()
        End Using

        If String.IsNullOrEmpty(CodIntermedio) = False Then
            ' Each pass reads the parent of the current ancestor. CodInicial ends as the first
            ' object with no parent, and CodIntermedio ends empty, so the recode starts with no
            ' prefix. If a parent code has no row, the climb stops there and the recode finds
            ' nothing to update.
            While String.IsNullOrEmpty(CodIntermedio) = False
                CodInicial = CodIntermedio
                CodIntermedio = String.Empty
                SqL = "SELECT CodPaiObj FROM Objectos WHERE CodObjeto = '" & daF.FixString(CodInicial) & "'"
                Using DsS As DataSet = daF.BDSelect(SqL)
                    If DsS.Tables.Count <> 0 Then
                        If DsS.Tables(0).Rows.Count <> 0 Then
                            Try
                                CodIntermedio = If(Not DsS.Tables(0).Rows(0).IsNull("CodPaiObj"), DsS.Tables(0).Rows(0).Item("CodPaiObj"), "")
                            Catch ex As System.Exception
                            End Try
                        End If
                    End If
                    DsS.Clear()
                End Using
            End While

            If String.IsNullOrEmpty(CodInicial) = False Then
                ' Unlike the branch below, the root's CodObjLng is not cleared first, so a root
                ' with an empty CodEstObj keeps its previous value.
                RecodificarArvoreObjecto(CodInicial, CodIntermedio)
            End If
        Else
            ' Cleared before recoding because RecodificarArvoreObjecto leaves CodObjLng untouched
            ' when CodEstObj is empty. When CodEstObj is set, the recode overwrites this blank.
            ParamsObj(0).Campo = "CodObjLng"
            ParamsObj(0).Tipo = DbType.String
            ParamsObj(0).Valor = ""
            daF.BDActualizar("Objectos", ParamsObj, "CodObjeto = '" & daF.FixString(CodObjecto) & "'")
            RecodificarArvoreObjecto(CodObjecto, "")
        End If
    End Sub

End Class
