' Estimates maintenance readings and dates for objects and sums labour and lot quantities, with
' each public method building SQL text, running it through BDSelect and reading only the first row
' of the first table (or iterating rows where a list is needed). CalcularOTDataReg and
' CalcularOTRegData work as a pair: one turns a date into an estimated reading, the other turns a
' reading into an estimated date, both by linear interpolation between the nearest 'F'/'A' records
' in Cadap or extrapolation with the object's daily rate from Objectos. Read errors inside each
' row block are swallowed, so every missing or unreadable value falls back to its declared default
' (0, Date.MinValue or Date.MaxValue). CalcularQuantidadeTotalLote returns its article code and
' movement date through ByRef parameters, and CarregarAnosParametros refills a ComboBox in place
' while trying to keep the year the user had chosen.
Partial Public Class Functions

#Region "Declarações"

#End Region

#Region "Calcular"

    ''' <summary>
    ''' Estimates the reading block (total, partial, initial, counter) of an object at Data by
    ''' interpolating between the closest 'F'/'A' records on either side of Data, or by
    ''' extrapolating with a daily rate when only one side, or neither side, exists.
    ''' </summary>
    Public Function CalcularOTDataReg(ByVal CodObjeto As String, ByVal Data As Date) As ObjOT

        Dim Instr As String = vbNullString

        ' Date.MaxValue is the "no record found" marker tested in step 4; a record whose DatAptReg
        ' is null ends up looking like no record at all.
        Dim DatAptAntReg As Date = Date.MaxValue
        Dim DatAptPosReg As Date = Date.MaxValue
        ' Stays Date.MinValue when the object row or its DatObjeto is missing, and the last two
        ' branches of step 4 subtract from it.
        Dim DatObjeto As Date = Date.MinValue
        Dim ObjFunDia As Double = 0.0
        Dim rsDatRegAntes As New ObjOT
        Dim rsDatRegDepois As New ObjOT
        Dim rsDatRegPassado As New ObjOT
        Dim rsDatRegCombinado As New ObjOT
        Dim Diferenca As New TimeSpan

        ' An empty code returns an ObjOT that is not filled in, without running any query.
        If String.IsNullOrEmpty(CodObjeto) Then

            Return rsDatRegCombinado

        End If

        'PASSO 1: DATA E REGISTOS ATUAIS DO OBJETO
        Instr = "SELECT DatObjeto, ObjFunDia, ObjRegAtu, ObjRegPar, ObjRegIni, ObjRegCon " &
        " FROM Objectos " &
        "WHERE CodObjeto = '" & FixString(CodObjeto) & "'"
        ' DS is a class-level DataSet that each step reassigns and clears, so the steps must run
        ' in this order and each one must finish reading before the next assignment.
        DS = BDSelect(Instr)
        If DS.Tables.Count <> 0 Then
            '
            If DS.Tables(0).Rows.Count <> 0 Then
                'VERIFICAR SE EXISTE REGISTO NO OBJETO
                Try
                    ' Only the first row is read; if any conversion throws, the fields already
                    ' assigned keep their values and the rest keep their defaults.
                    With DS.Tables(0).Rows(0)
                        ObjFunDia = If(.IsNull("ObjFunDia"), 0.0, .Item("ObjFunDia"))
                        DatObjeto = If(.IsNull("DatObjeto"), Date.MinValue, .Item("DatObjeto"))
                        rsDatRegPassado.RegTotal = If(.IsNull("ObjRegAtu"), 0.0, .Item("ObjRegAtu"))
                        rsDatRegPassado.RegParcial = If(.IsNull("ObjRegPar"), 0.0, .Item("ObjRegPar"))
                        rsDatRegPassado.RegInicial = If(.IsNull("ObjRegIni"), 0.0, .Item("ObjRegIni"))
                        rsDatRegPassado.RegContador = If(.IsNull("ObjRegCon"), 0.0, .Item("ObjRegCon"))
                    End With
                Catch Ex As Exception

                End Try '
            End If '
        End If
        DS.Clear()

        'PASSO 2: DATA E REGISTO ANTERIOR A DATA INDICADA (PELO EXECUTANTE) NO FINAL DO APONTAMENTO DE MANUTENCAO
        Instr = "SELECT TOP 1 DatAptReg, ObjRegAtu, ObjRegPar, ObjRegIni, ObjRegCon " &
        "FROM Cadap " &
        "WHERE (CodTipReg = 'F' OR CodTipReg = 'A') AND CodObjeto = '" & FixString(CodObjeto) & "' AND DatAptReg <= " & FData(Data) &
        " ORDER BY DatAptReg DESC, ObjRegAtu DESC"
        ' TOP 1 with descending order picks the latest record on or before Data; when two share a
        ' date, the one with the higher reading wins.
        DS = BDSelect(Instr)
        If DS.Tables.Count <> 0 Then
            '
            If DS.Tables(0).Rows.Count <> 0 Then
                'VERIFICAR SE EXISTE APONTAMENTOS ANTERIOR A DATA
                Try
                    With DS.Tables(0).Rows(0)
                        DatAptAntReg = If(.IsNull("DatAptReg"), Date.MaxValue, .Item("DatAptReg"))
                        rsDatRegAntes.RegTotal = If(.IsNull("ObjRegAtu"), 0.0, .Item("ObjRegAtu"))
                        rsDatRegAntes.RegParcial = If(.IsNull("ObjRegPar"), 0.0, .Item("ObjRegPar"))
                        rsDatRegAntes.RegInicial = If(.IsNull("ObjRegIni"), 0.0, .Item("ObjRegIni"))
                        rsDatRegAntes.RegContador = If(.IsNull("ObjRegCon"), 0.0, .Item("ObjRegCon"))
                    End With
                Catch Ex As Exception

                End Try '
            End If '
        End If
        DS.Clear()

        'PASSO 3: DATA E REGISTO POSTERIOR A DATA INDICADA (PELO EXECUTANTE) NO FINAL DO APONTAMENTO DE MANUTENCAO
        Instr = "SELECT TOP 1 DatAptReg, ObjRegAtu, ObjRegPar, ObjRegIni, ObjRegCon " &
        "FROM Cadap " &
        "WHERE (CodTipReg = 'F' OR CodTipReg = 'A') AND CodObjeto = '" & FixString(CodObjeto) & "' AND DatAptReg >= " & FData(Data) &
        " ORDER BY DatAptReg, ObjRegAtu"
        ' Picks the earliest record on or after Data. When a record falls exactly on Data, this
        ' query and the previous one return the same row.
        DS = BDSelect(Instr)
        If DS.Tables.Count <> 0 Then
            '
            If DS.Tables(0).Rows.Count <> 0 Then
                'VERIFICAR SE EXISTE APONTAMENTOS POSTERIOR A DATA
                Try
                    With DS.Tables(0).Rows(0)
                        DatAptPosReg = If(.IsNull("DatAptReg"), Date.MaxValue, .Item("DatAptReg"))
                        rsDatRegDepois.RegTotal = If(.IsNull("ObjRegAtu"), 0.0, .Item("ObjRegAtu"))
                        rsDatRegDepois.RegParcial = If(.IsNull("ObjRegPar"), 0.0, .Item("ObjRegPar"))
                        rsDatRegDepois.RegInicial = If(.IsNull("ObjRegIni"), 0.0, .Item("ObjRegIni"))
                        rsDatRegDepois.RegContador = If(.IsNull("ObjRegCon"), 0.0, .Item("ObjRegCon"))
                    End With
                Catch Ex As Exception

                End Try '
            End If '
        End If
        DS.Clear()

        'PASSO 4: CALCULAR TEMPO PARA INDICADOR DE REGISTO PELO TEMPO CALCULADO NO RECFOR
        If DatAptAntReg <> Date.MaxValue And DatAptPosReg <> Date.MaxValue Then
            ' Existe data e registo antes e depois da data
            Diferenca = DatAptPosReg - DatAptAntReg
            ' Rate between the two records, for example 1000 on day D and 1300 on D+30 give 10 per
            ' day; if both queries returned the same row the span is 0 and the rate falls to 0, so
            ' the total equals the earlier reading.
            ObjFunDia = If(Diferenca.TotalDays <> 0, (rsDatRegDepois.RegTotal - rsDatRegAntes.RegTotal) / Diferenca.TotalDays, 0)
            Diferenca = Data - DatAptAntReg
            ' Continuing the example, Data = D+12 gives 1000 + 12 × 10 = 1120.
            rsDatRegCombinado.RegTotal = rsDatRegAntes.RegTotal + (Diferenca.TotalDays * ObjFunDia)
            'manter registo inicial
            rsDatRegCombinado.RegInicial = rsDatRegAntes.RegInicial
            rsDatRegCombinado.RegContador = rsDatRegAntes.RegContador
            ' The partial reading is always rebuilt as total − initial + counter, e.g. 1120 − 200
            ' + 50 = 970, and is not read from any record.
            rsDatRegCombinado.RegParcial = rsDatRegCombinado.RegTotal - rsDatRegCombinado.RegInicial + rsDatRegCombinado.RegContador

        ElseIf DatAptAntReg <> Date.MaxValue Then
            ' Existe data e registo antes da data
            Diferenca = Data - DatAptAntReg
            ' Only an earlier record exists, so the object's current reading from step 1 is
            ' advanced by the stored ObjFunDia over the days since that earlier record's date.
            rsDatRegCombinado.RegTotal = rsDatRegPassado.RegTotal + (Diferenca.TotalDays * ObjFunDia)
            'manter registo inicial
            rsDatRegCombinado.RegInicial = rsDatRegPassado.RegInicial
            rsDatRegCombinado.RegContador = rsDatRegPassado.RegContador
            rsDatRegCombinado.RegParcial = rsDatRegCombinado.RegTotal - rsDatRegCombinado.RegInicial + rsDatRegCombinado.RegContador

        ElseIf DatAptPosReg <> Date.MaxValue Then
            ' Existe data e registo depois da data
            Diferenca = DatAptPosReg - DatObjeto
            ' Only a later record exists, so the rate is that record's total spread over the days
            ' since the object's reference date, and the estimate starts from zero at that
            ' reference date.
            ObjFunDia = If(Diferenca.TotalDays <> 0, rsDatRegDepois.RegTotal / Diferenca.TotalDays, 0)
            Diferenca = Data - DatObjeto
            rsDatRegCombinado.RegTotal = (Diferenca.TotalDays * ObjFunDia)
            'manter registo inicial
            rsDatRegCombinado.RegInicial = rsDatRegPassado.RegInicial
            rsDatRegCombinado.RegContador = rsDatRegPassado.RegContador
            rsDatRegCombinado.RegParcial = rsDatRegCombinado.RegTotal - rsDatRegCombinado.RegInicial + rsDatRegCombinado.RegContador

        Else
            ' Não existe data e registo antes nem depois da data
            Diferenca = Data - DatObjeto
            ' With no records at all, the estimate is the stored daily rate times the days since
            ' the object's reference date; a date before that reference gives a negative value,
            ' which the clamp below removes.
            rsDatRegCombinado.RegTotal = (Diferenca.TotalDays * ObjFunDia)
            'manter registo inicial
            rsDatRegCombinado.RegInicial = rsDatRegPassado.RegInicial
            rsDatRegCombinado.RegContador = rsDatRegPassado.RegContador
            rsDatRegCombinado.RegParcial = rsDatRegCombinado.RegTotal - rsDatRegCombinado.RegInicial + rsDatRegCombinado.RegContador
        End If

        ' Totals and partials are never returned negative; RegInicial and RegContador are not
        ' clamped.
        If rsDatRegCombinado.RegTotal < 0 Then rsDatRegCombinado.RegTotal = 0
        If rsDatRegCombinado.RegParcial < 0 Then rsDatRegCombinado.RegParcial = 0

        Return rsDatRegCombinado

    End Function

    ''' <summary>
    ''' Sums TotMaobra over all 'H' records of work order CodOT, leaving out the records whose
    ''' UltAptReg equals CodIntRegisto, so the caller can add that registration's own value
    ''' separately.
    ''' </summary>
    Public Function CalcularOTMobHH(ByVal CodOT As String, ByVal CodIntRegisto As Integer) As Double

        Dim Instring As String

        Dim Mob As Double = 0.0

        'SOMAR TEMPOS SEM BASE DE DADOS ACTUALIZADA
        Instring = "SELECT SUM(TotMaobra) AS Total " &
        "FROM Cadap " &
        "WHERE CodTipReg = 'H' AND CodOrdClb = '" & FixString(CodOT) & "' " &
        "AND UltAptReg <> " & CodIntRegisto

        ' Unlike the method above, this uses a local DataSet disposed by the Using block, so the
        ' class-level DS is not touched.
        Using DS = BDSelect(Instring)

            If DS.Tables.Count <> 0 Then

                If DS.Tables(0).Rows.Count <> 0 Then

                    Try

                        ' SUM yields NULL when no row matches, which becomes 0.0 here.
                        Mob = If(DS.Tables(0).Rows(0).IsNull("Total"), 0.0, DS.Tables(0).Rows(0).Item("Total"))

                    Catch ex As Exception

                    End Try

                End If

            End If

            DS.Clear()

        End Using

        Return Mob

    End Function

    ''' <summary>
    ''' Inverse of CalcularOTDataReg: estimates the date on which the object reaches reading Reg,
    ''' returning Date.MaxValue when no estimate can be made.
    ''' </summary>
    Public Function CalcularOTRegData(ByVal CodObjeto As String, ByVal Reg As Double) As Date
        '
        Dim Instr As String = vbNullString
        '
        Dim DatAptAntReg As Date = Date.MaxValue
        Dim DatAptPosReg As Date = Date.MaxValue
        ' Date.MaxValue is both the initial value and the "cannot estimate" result.
        Dim DatObjeto As Date = Date.MaxValue
        Dim DatObjetoRef As Date = Date.MinValue
        Dim ObjRegAntReg As Double = 0.0
        Dim ObjRegPosReg As Double = 0.0
        Dim ObjFunDia As Double = 0.0
        Dim ObjRegObj As Double = 0.0
        '
        If String.IsNullOrEmpty(CodObjeto) Then Return Date.MaxValue
        '
        'PASSO 1: DATA E REGISTOS ATUAIS DO OBJETO
        Instr = "SELECT DatObjeto, RegObjeto, ObjFunDia, ObjRegAtu " &
        "FROM Objectos " &
        "WHERE CodObjeto = '" & FixString(CodObjeto) & "'"
        Using DS = BDSelect(Instr)
            '
            If DS.Tables.Count <> 0 Then
                '
                If DS.Tables(0).Rows.Count <> 0 Then
                    'VERIFICAR SE EXISTE C.INICIAL NO OBJETO
                    Try
                        With DS.Tables(0).Rows(0)
                            DatObjetoRef = If(.IsNull("DatObjeto"), Date.MinValue, .Item("DatObjeto"))
                            ObjRegObj = If(.IsNull("RegObjeto"), 0.0, .Item("RegObjeto"))
                            ObjFunDia = If(.IsNull("ObjFunDia"), 0.0, .Item("ObjFunDia"))
                        End With
                    Catch Ex As Exception

                    End Try '
                End If '
            End If
            DS.Clear()
        End Using
        'VERIFICAR VALOR DE REGISTO PRETENDIDO
        If Reg <= ObjRegObj Then
            Return DatObjetoRef
        End If

        'PASSO 2: DATA E REGISTO ANTERIOR A DATA INDICADA NO FINAL DO APONTAMENTO DE MANUTENCAO
        Instr = "SELECT TOP 1 DatAptReg, ObjRegAtu " &
        "FROM Cadap " &
        "WHERE (CodTipReg = 'F' OR CodTipReg = 'A') AND CodObjeto = '" & FixString(CodObjeto) & "' AND ObjRegAtu <= " & Reg.ToString(Globalization.CultureInfo.InvariantCulture) &
        " ORDER BY ObjRegAtu DESC, DatAptReg DESC"
        ' Latest record whose reading does not exceed Reg: highest reading first, then latest date
        ' among equal readings.
        Using DS = BDSelect(Instr)
            If DS.Tables.Count <> 0 Then
                '
                If DS.Tables(0).Rows.Count <> 0 Then
                    'VERIFICAR SE EXISTE APONTAMENTOS ANTERIOR A DATA
                    Try
                        With DS.Tables(0).Rows(0)
                            DatAptAntReg = If(.IsNull("DatAptReg"), Date.MaxValue, .Item("DatAptReg"))
                            ObjRegAntReg = If(.IsNull("ObjRegAtu"), 0.0, .Item("ObjRegAtu"))
                        End With
                    Catch Ex As Exception

                    End Try '
                End If '
            End If '
            DS.Clear()
        End Using

        'PASSO 3: DATA E REGISTO POSTERIOR A DATA INDICADA NO FINAL DO APONTAMENTO DE MANUTENCAO
        Instr = "SELECT TOP 1 DatAptReg, ObjRegAtu " &
        "FROM Cadap " &
        "WHERE (CodTipReg = 'F' OR CodTipReg = 'A') AND CodObjeto = '" & FixString(CodObjeto) & "' AND ObjRegAtu >= " & Reg.ToString(Globalization.CultureInfo.InvariantCulture) &
        " ORDER BY ObjRegAtu, DatAptReg DESC"
        ' First record whose reading is at least Reg: lowest reading first, then latest date among
        ' equal readings.
        Using DS = BDSelect(Instr)
            If DS.Tables.Count <> 0 Then
                '
                If DS.Tables(0).Rows.Count <> 0 Then
                    'VERIFICAR SE EXISTE APONTAMENTOS POSTERIOR A DATA
                    Try
                        With DS.Tables(0).Rows(0)
                            DatAptPosReg = If(.IsNull("DatAptReg"), Date.MaxValue, .Item("DatAptReg"))
                            ObjRegPosReg = If(.IsNull("ObjRegAtu"), 0.0, .Item("ObjRegAtu"))
                        End With
                    Catch Ex As Exception

                    End Try '
                End If '
            End If '
            DS.Clear()
        End Using

        'PASSO 4: CALCULAR DATA A PARTIR DO REGISTO INDICADO
        If DatAptAntReg <> Date.MaxValue And DatAptPosReg <> Date.MaxValue Then
            ' Existe data e registo antes e depois da data
            Dim Diferenca As TimeSpan = DatAptPosReg - DatAptAntReg
            ' Example: reading 1000 on day D and 1300 on D+30 give 10 per day, so Reg = 1150
            ' yields D + (150 / 10) = D+15.
            Dim VariacaoRegDia As Double = If(Diferenca.TotalDays <> 0, (ObjRegPosReg - ObjRegAntReg) / Diferenca.TotalDays, 0)
            If VariacaoRegDia <> 0 Then
                ' AddDays throws when the result leaves the Date range, and then the earlier
                ' record's date is used instead.
                Try
                    DatObjeto = DatAptAntReg.AddDays((Reg - ObjRegAntReg) / VariacaoRegDia)
                Catch
                    DatObjeto = DatAptAntReg
                End Try
            Else
                DatObjeto = DatAptAntReg
            End If
        ElseIf DatAptAntReg <> Date.MaxValue Then
            ' Existe data e registo antes da data
            If ObjFunDia <> 0 Then
                DatObjeto = DatAptAntReg
                Try
                    ' Extrapolates past the last record with the stored rate, e.g. 1300 on day D,
                    ' Reg 1400 and 5 per day give D+20; an out-of-range result becomes
                    ' Date.MaxValue.
                    DatObjeto = DatObjeto.AddDays((Reg - ObjRegAntReg) / ObjFunDia)
                Catch
                    DatObjeto = Date.MaxValue
                End Try
            Else
                ' Without a daily rate there is no way to project beyond the last record.
                DatObjeto = Date.MaxValue
            End If
        ElseIf ObjFunDia <> 0 Then
            ' Não exite data e registo antes, mas existe um funcionamento diário
            DatObjeto = DatObjetoRef
            Try
                ' No reading precedes Reg, so projection starts from the object's reference date
                ' and its starting reading.
                DatObjeto = DatObjeto.AddDays((Reg - ObjRegObj) / ObjFunDia)
            Catch
                DatObjeto = Date.MaxValue
            End Try
        Else
            ' Não existe nem data e registo antes, nem funcionamento diário
            DatObjeto = Date.MaxValue
        End If

        Return DatObjeto

    End Function

    ''' <summary>
    ''' Adds the inventory quantity recorded for movement CodIntMovLote to the latest QtdTotArt, on
    ''' or before that movement's date, of every other lot of the same article and warehouse.
    ''' CodArtigo and DataMov return the movement's article and date.
    ''' </summary>
    Public Function CalcularQuantidadeTotalLote(ByVal CodIntMovLote As Integer, ByRef CodArtigo As String, ByRef DataMov As Date) As Double

        Dim Instr As String = vbNullString
        Dim CodLotArt As String = ""
        Dim CodArmaze As String = ""

        Dim listLote As New List(Of String)
        Dim strCodLote As String

        Dim Prop As New Properties With {.Produto = Produto}

        Dim QtdTotLote As Double = 0
        ' The ByRef outputs are reset first, so a caller sees "" and Date.MinValue when the
        ' movement is not found.
        CodArtigo = ""
        DataMov = Date.MinValue

        'FAZER PRIMEIRO SELECT PARA IR BUSCAR OS VALORES DO REGISTO ASSOCIADO AO CodIntMovLote
        Instr = "SELECT MovLotes.DatMovMto, MovLotes.CodLotArt, MovLotes.CodArmaze, MovLotes.CodArtigo, It_Inventario.QtdInvTar " &
        "FROM (MovLotes LEFT JOIN It_Inventario ON MovLotes.UltInvTar = It_Inventario.UltInvTar " &
        "AND MovLotes.CodArtigo = It_Inventario.CodArtigo AND MovLotes.CodLotArt = It_Inventario.CodLotArt) " &
        "WHERE UltMovLot = " & CodIntMovLote
        ' The LEFT JOIN keeps the movement even with no matching inventory line; QtdInvTar is then
        ' null and the starting quantity is 0.
        Using rs As DataSet = BDSelect(Instr)
            '
            If rs.Tables.Count <> 0 Then
                '
                If rs.Tables(0).Rows.Count <> 0 Then
                    'VERIFICAR SE EXISTE DADOS
                    Try
                        With rs.Tables(0).Rows(0)
                            DataMov = If(.IsNull("DatMovMto"), Date.MinValue, .Item("DatMovMto"))
                            CodLotArt = If(.IsNull("CodLotArt"), "", .Item("CodLotArt"))
                            CodArmaze = If(.IsNull("CodArmaze"), "", .Item("CodArmaze"))
                            CodArtigo = If(.IsNull("CodArtigo"), "", .Item("CodArtigo"))
                            QtdTotLote = If(.IsNull("QtdInvTar"), 0.0, .Item("QtdInvTar"))
                        End With
                    Catch Ex As Exception

                    End Try
                End If
            End If

            rs.Clear()

        End Using

        'PROCURAR OS OUTROS LOTES DO MESMO ARTIGO E ARMAZEM DO REGISTO ASSOCIADO AO CodIntMovLote
        Instr = "SELECT CodLotArt FROM Lotes " &
       "WHERE CodArmaze = '" & FixString(CodArmaze) & "' AND CodArtigo = '" & FixString(CodArtigo) & "' AND CodLotArt <> '" & FixString(CodLotArt) & "'" &
       " ORDER BY CodLotArt"
        ' Lists the other lots of the article in the warehouse; if the first query found nothing,
        ' the codes are empty and this runs with empty filters.
        Using rsLotes As DataSet = BDSelect(Instr)
            '
            If rsLotes.Tables.Count <> 0 Then
                '
                Try
                    ' Null or empty lot codes are skipped, so they never produce a per-lot query.
                    For Each Rw As DataRow In rsLotes.Tables(0).Rows
                        'ADICIONAR LOTES NAO VAZIOS
                        If Not Rw.IsNull("CodLotArt") AndAlso Rw.Item("CodLotArt") <> "" Then listLote.Add(Rw.Item("CodLotArt"))
                    Next
                Catch
                End Try
            End If

            rsLotes.Clear()

        End Using

        'CRIAR CICLO FOR PARA QUE RECORRA A LISTA DE LOTES ENCONTRADOS
        For Each strCodLote In listLote

            'FILTRO DE LIDOS CONFORME O MOTOR DE BASE DE DADOS
            If Prop.MotorBD = "JET" Then
                ' The "read" filter is written as a boolean literal for JET and as 1 for SQL; this
                ' fragment is spliced into the query built next.
                Instr = "AND FlgCnsLid = True "
            ElseIf Prop.MotorBD = "SQL" Then
                Instr = "AND FlgCnsLid = 1 "
            End If

            'PERCORRE ESSES LOTES PROCURADOS
            'SELECT FEITO NA TABELA MOVLOTES E FAZ-SE A SOMA DA QUT DE CADA LOTE LIDO
            Instr = "SELECT TOP 1 QtdTotArt FROM MovLotes " &
            "WHERE CodLotArt = '" & FixString(strCodLote) & "' AND CodArmaze = '" & FixString(CodArmaze) & "' AND CodArtigo = '" & FixString(CodArtigo) &
            "' AND DatMovMto <= " & FData(DataMov) & " " & Instr & "ORDER BY DatMovMto DESC, UltMovMto DESC"
            ' The query text is built from the filter fragment before being assigned back to
            ' Instr, so each lot is filtered to read movements and takes its latest one (by date,
            ' then UltMovMto) on or before DataMov.
            Using rsMovLotes As DataSet = BDSelect(Instr)

                If rsMovLotes.Tables.Count <> 0 Then
                    '
                    If rsMovLotes.Tables(0).Rows.Count <> 0 Then
                        'DEVOLVE VALOR SOMADO DE CADA UM DOS LOTES ENCONTRADOS
                        Try
                            ' Example: inventory quantity 10 plus latest totals 4 and 6 from two
                            ' other lots returns 20; a lot with no qualifying movement adds
                            ' nothing.
                            QtdTotLote += If(rsMovLotes.Tables(0).Rows(0).IsNull("QtdTotArt"), 0.0, CDbl(rsMovLotes.Tables(0).Rows(0).Item("QtdTotArt")))
                        Catch Ex As Exception

                        End Try
                    End If
                End If

                rsMovLotes.Clear()

            End Using

        Next

        Return QtdTotLote

    End Function

#End Region

#Region "Carregar"

    ''' <summary>
    ''' Refills Combo with every year from the earliest to the latest year stored for the entity
    ''' (Indicadores when TipoParametro is True, UnidadeVal otherwise), widened to include the
    ''' current year, then reselects the year that was shown before.
    ''' </summary>
    Public Sub CarregarAnosParametros(ByRef Combo As ComboBox, ByVal TipoParametro As Boolean, ByVal TipoEntidade As String, ByVal Entidade As String)

        Dim Instr1 As String = vbNullString

        Dim Selecionado As Integer = 0

        Dim AnoMin As Integer = Now.Year
        Dim AnoMax As Integer = Now.Year
        Dim AnoAtual As Integer

        'GUARDAR ANO ATUAL SELECIONADO PELO UTILIZADOR
        AnoAtual = If(String.IsNullOrEmpty(Combo.Text) OrElse Not IsNumeric(Combo.Text), Now.Year, CInt(Combo.Text))
        ' The previous selection comes from the combo text, and a non-numeric or empty text falls
        ' back to the current year.
        Selecionado = AnoAtual
        'LIMPAR COMBO
        Combo.Items.Clear()
        '
        If TipoParametro Then
            'INDICADORES
            If TipoEntidade = "P" Then
                ' "P" adds no extra filter, and any code not listed leaves Instr1 as vbNullString,
                ' so only CodTipEnt filters.
                Instr1 = ""
            ElseIf TipoEntidade = "S" Then
                Instr1 = "AND CodSistem = '" & FixString(Entidade) & "' "
            ElseIf TipoEntidade = "O" Then
                Instr1 = "AND CodObjeto = '" & FixString(Entidade) & "' "
            ElseIf TipoEntidade = "C" Then
                Instr1 = "AND CodCenCst = '" & FixString(Entidade) & "' "
            ElseIf TipoEntidade = "E" Then
                Instr1 = "AND CodCliNte = '" & FixString(Entidade) & "' "
            ElseIf TipoEntidade = "M" Then
                Instr1 = "AND CodTipMan = '" & FixString(Entidade) & "' "
            ElseIf TipoEntidade = "T" Then
                Instr1 = "AND CodTipTrb = '" & FixString(Entidade) & "' "
            End If
            'ALTERADO A 15 SET 2016
            Instr1 = "SELECT AnoIndCal FROM Indicadores WHERE CodTipEnt = '" & FixString(TipoEntidade) & "' " & Instr1 &
                "GROUP BY AnoIndCal ORDER BY AnoIndCal"
            ' GROUP BY with ORDER BY returns one row per year in ascending order, so the first row
            ' gives the minimum year and the last row the maximum.
            Using rs As DataSet = BDSelect(Instr1)
                '
                If rs.Tables.Count <> 0 Then
                    '
                    If rs.Tables(0).Rows.Count <> 0 Then
                        '
                        Try
                            AnoMin = If(rs.Tables(0).Rows(0).IsNull("AnoIndCal"), Now.Year, rs.Tables(0).Rows(0).Item("AnoIndCal"))
                            AnoMax = If(rs.Tables(0).Rows(rs.Tables(0).Rows.Count - 1).IsNull("AnoIndCal"), Now.Year,
                                rs.Tables(0).Rows(rs.Tables(0).Rows.Count - 1).Item("AnoIndCal"))
                        Catch
                        End Try
                    End If
                End If

                rs.Clear()

            End Using

        Else

            'UNIDADES DE REFERENCIA
            If TipoEntidade = "P" Then
                Instr1 = ""
            ElseIf TipoEntidade = "S" Then
                Instr1 = "AND CodSistem = '" & FixString(Entidade) & "' "
            ElseIf TipoEntidade = "O" Then
                Instr1 = "AND CodObjeto = '" & FixString(Entidade) & "' "
            ElseIf TipoEntidade = "C" Then
                Instr1 = "AND CodCenCst = '" & FixString(Entidade) & "' "
            ElseIf TipoEntidade = "E" Then
                Instr1 = "AND CodCliNte = '" & FixString(Entidade) & "' "
            End If

            ' Unit values accept fewer entity types than indicators; "M" and "T" fall through to
            ' no extra filter here.
            Instr1 = "SELECT AnoUndRef FROM UnidadeVal WHERE CodTipUnd = '" & FixString(TipoEntidade) & "' " & Instr1 &
                "GROUP BY AnoUndRef ORDER BY AnoUndRef"
            Using rs As DataSet = BDSelect(Instr1)
                '
                If rs.Tables.Count <> 0 Then
                    '
                    If rs.Tables(0).Rows.Count <> 0 Then
                        '
                        Try
                            AnoMin = If(rs.Tables(0).Rows(0).IsNull("AnoUndRef"), Now.Year, rs.Tables(0).Rows(0).Item("AnoUndRef"))
                            AnoMax = If(rs.Tables(0).Rows(rs.Tables(0).Rows.Count - 1).IsNull("AnoUndRef"), Now.Year,
                                rs.Tables(0).Rows(rs.Tables(0).Rows.Count - 1).Item("AnoUndRef"))
                        Catch
                        End Try
                    End If
                End If

                rs.Clear()

            End Using

        End If
        'GARANTIR QUE O ANO ATUAL ESTA INCLUIDO
        If Now.Year < AnoMin Then AnoMin = Now.Year
        ' Example: stored years 2019–2021 in 2024 widen the range to 2019–2024; an empty table
        ' leaves just the current year.
        If Now.Year > AnoMax Then AnoMax = Now.Year

        'GERAR ANOS DA QUANTIDADE DE PARAMETROS DE PROGRAMAÇÃO
        For AnoPrg As Integer = AnoMin To AnoMax
            ' Four-digit padding keeps text sorting in numeric order and matches the format
            ' FindStringExact searches for below.
            Combo.Items.Add(AnoPrg.ToString("0000"))
        Next
        ' After sorting, the previous year is selected if it is still listed; otherwise the
        ' current year is selected, which is always in the range.
        Combo.Sorted = True

        ' Retorna para a posição inicial, conforme instância visualizada pelo utilizador
        Combo.SelectedIndex = If(Combo.FindStringExact(Selecionado.ToString("0000")) = -1, Combo.FindStringExact(Now.Year.ToString("0000")), Combo.FindStringExact(Selecionado.ToString("0000")))

    End Sub

#End Region

End Class
