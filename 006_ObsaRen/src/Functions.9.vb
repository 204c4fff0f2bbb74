' Computes work-order scheduling and energy-analysis figures for the shared Functions class.
' CalcularDataOT fills the programmed dates and counter readings of an OTPeriodicidade passed by
' reference. It uses CalcularOTRegData to turn a counter reading into a date and CalcularOTDataReg
' to turn a date into a reading, and keeps whichever of the two dates comes first.
' CalcularDisponibilidade derives available hours from a staff count. CalcularIEEListagemImpressão
' reads one analysis, sums meter consumption month by month and writes monthly and yearly indices
' per divisor through BDActualizar. Every query goes through BDSelect with its SQL text built from
' the inputs.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.DirectoryServices.AccountManagement
Imports System.Data.Objects

Partial Public Class Functions

    ''' <summary>
    ''' Calcula a data correcta de próxima execução de uma OT.
    ''' </summary>
    Public Sub CalcularDataOT(ByRef CodOT As OTPeriodicidade)
        ' Both dates start at the default Date, which equals Nothing, so the later "<> Nothing"
        ' tests tell whether a branch produced a calendar or counter date at all.
        Dim DataCalendario As New Date
        Dim DataRegisto As New Date
        ' Holds the next counter reading computed in the systematic branch before it is written
        ' back to the record.
        Dim RegistoRegisto As Double = 0

        'VARIÁVEIS
        '*********

        'NOTA: TODAS AS PERIODICIDADES SERÃO NA SUA BASE == 1
        'assim podemos multiplicar por outro número de modo a obter semanas, anos, etc...

        ''''''''''''''''''''''''
        'Se não existe objecto
        ''''''''''''''''''''''''
        If String.IsNullOrEmpty(CodOT.CodObjecto) Then
            ' Without an object there is no counter to convert, so the programmed date is simply
            ' the calendar date already on the record.
            CodOT.DataProgramada = CodOT.DataProgramadaCalendario

            ' A counter target of -1 marks "no reading", and in that case the programmed reading
            ' is reset to 0. Any other value leaves RegistoProgramado as it was.
            If CodOT.RegistoRegisto = -1 Then
                CodOT.RegistoProgramado = 0
            End If

            ' Returning here skips the whole With block, so RegistoCalendario,
            ' DataProgramadaRegisto and RegistoRegisto keep their incoming values for objectless
            ' orders.
            Exit Sub
        End If

        ' Throughout this block -1 is the marker for "no value" in readings, periodicities and
        ' units. UltimoRegisto of 0 is also treated as "no last reading" in the first case below.
        With CodOT
            '***********
            'SISTEMÁTICA*
            If .Sistematica Then

                '*******************************************************************************************
                'Se a data e o registo da última intervenção forem inexistentes (caso 1)
                If .DataUltima = Nothing And (.UltimoRegisto = 0 Or .UltimoRegisto = -1) Then

                    'DATA
                    'a data será a data de calendário programada
                    DataCalendario = .DataProgramadaCalendario

                    'REGISTO
                    'se houver registos, o registo é a data correspondente ao mesmo
                    If .RegistoRegisto <> -1 And .RegistoRegisto <> 0 Then
                        ' First execution (no last date and no last reading): a counter target
                        ' other than 0 or -1 is converted into the date at which the object is
                        ' expected to reach it.
                        DataRegisto = CalcularOTRegData(.CodObjecto, .RegistoRegisto)
                    Else
                        ' With no counter target only the calendar date can compete in the
                        ' selection step at the end.
                        DataRegisto = Nothing
                    End If

                    '*******************************************************************************************
                Else 'Se existir data última ou registo último

                    '***************************
                    'CALENDÁRIO
                    '***************************
                    If .DataUltima <> Nothing Then

                        '********************************************************************************************
                        'Se tiver periodicidade e NÂO forem introduzidos valores na lista de seguintes
                        '(caso 2)
                        If .PeriodicidadeCalendario <> -1 And Not CodOT.DataAlterada Then

                            ' Date arithmetic past the Date range, such as AddMonths beyond year
                            ' 9999, throws. The Catch turns that into "no calendar date" instead
                            ' of failing the whole calculation.
                            Try
                                ' The unit chooses the step. 0 and 3 add days, 1 and 4 add weeks,
                                ' 2 and 5 add months, and -1 and 6 give no calendar date. Any
                                ' other value leaves DataCalendario at its default, which the
                                ' selection step treats as no date.
                                Select Case .UnidadeCalendario
                                    Case -1
                                        DataCalendario = Nothing
                                    Case 0
                                        ' The day comes from the last execution and the hour and
                                        ' minute from the previously programmed date, with seconds
                                        ' set to 0. Example: last execution 10 March 14:20,
                                        ' programmed time 08:30 and period 3 give 13 March 08:30.
                                        DataCalendario = New Date(.DataUltima.Year, .DataUltima.Month, .DataUltima.Day, .DataProgramadaCalendario.Hour, .DataProgramadaCalendario.Minute, 0)
                                        DataCalendario = DataCalendario.AddDays(.PeriodicidadeCalendario)

                                    Case 1
                                        DataCalendario = New Date(.DataUltima.Year, .DataUltima.Month, .DataUltima.Day, .DataProgramadaCalendario.Hour, .DataProgramadaCalendario.Minute, 0)
                                        ' The period counts weeks. Example: a period of 2 from 1
                                        ' January 08:30 gives 15 January 08:30.
                                        DataCalendario = DataCalendario.AddDays(.PeriodicidadeCalendario * 7)

                                    Case 2
                                        DataCalendario = New Date(.DataUltima.Year, .DataUltima.Month, .DataUltima.Day, .DataProgramadaCalendario.Hour, .DataProgramadaCalendario.Minute, 0)
                                        ' AddMonths clamps to the end of the target month. For
                                        ' example, 31 January plus 1 month gives the last day of
                                        ' February.
                                        DataCalendario = DataCalendario.AddMonths(.PeriodicidadeCalendario)

                                    Case 3
                                        DataCalendario = New Date(.DataUltima.Year, .DataUltima.Month, .DataUltima.Day, .DataProgramadaCalendario.Hour, .DataProgramadaCalendario.Minute, 0)
                                        ' Same arithmetic as unit 0.
                                        DataCalendario = DataCalendario.AddDays(.PeriodicidadeCalendario)

                                    Case 4
                                        DataCalendario = New Date(.DataUltima.Year, .DataUltima.Month, .DataUltima.Day, .DataProgramadaCalendario.Hour, .DataProgramadaCalendario.Minute, 0)
                                        ' Same arithmetic as unit 1.
                                        DataCalendario = DataCalendario.AddDays(.PeriodicidadeCalendario * 7)

                                    Case 5
                                        DataCalendario = New Date(.DataUltima.Year, .DataUltima.Month, .DataUltima.Day, .DataProgramadaCalendario.Hour, .DataProgramadaCalendario.Minute, 0)
                                        ' Same arithmetic as unit 2.
                                        DataCalendario = DataCalendario.AddMonths(.PeriodicidadeCalendario)

                                    Case 6
                                        ' This unit gives no calendar date, so only the counter
                                        ' date can be chosen.
                                        DataCalendario = Nothing
                                End Select

                            Catch ex As Exception
                                ' Any failure in the date arithmetic above only empties the
                                ' calendar date. The counter part below still runs.
                                DataCalendario = Nothing
                            End Try

                            '********************************************************************************
                        Else 'Valores na lista de seguintes
                            ' Reached when the user changed the next values (DataAlterada) or
                            ' there is no calendar periodicity. The date already programmed is
                            ' kept only if a periodicity exists.
                            If .PeriodicidadeCalendario <> -1 Then
                                DataCalendario = .DataProgramadaCalendario
                            Else
                                ' A periodicity of -1 means no calendar scheduling at all.
                                DataCalendario = Nothing
                            End If
                        End If

                    End If

                    '***************************
                    'REGISTO
                    '***************************
                    If .UltimoRegisto <> -1 Then

                        '***********************************************************************************
                        'Se não tiver nada na lista de seguintes valores de registo da unidade de referência
                        'e mediição e tiver um registo último
                        If .PeriodicidadeRegistos <> -1 And Not CodOT.DataAlterada Then

                            ' A counter date is computed only when the unit is at or above
                            ' Utilizacoes. Lower units leave the counter date empty even when a
                            ' counter periodicity exists.
                            If .UnidadeCalendario >= OTPeriodicidade.UnidadeCadencia.Utilizacoes Then
                                ' The next reading is the last reading plus the period. Example:
                                ' 12500 plus 500 gives 13000. If the sum does not stay below
                                ' Int64.MaxValue, the previously programmed reading is reused so
                                ' that CLng cannot overflow.
                                If .UltimoRegisto <> -1 AndAlso .UltimoRegisto + .PeriodicidadeRegistos < Int64.MaxValue Then
                                    ' CLng rounds to a whole number, with halves going to the even
                                    ' neighbour. For example, 13000.5 becomes 13000.
                                    RegistoRegisto = CLng(.UltimoRegisto + .PeriodicidadeRegistos)
                                Else
                                    RegistoRegisto = .RegistoProgramado
                                End If
                                ' This converts the target reading into the date at which the
                                ' object is expected to reach it.
                                DataRegisto = CalcularOTRegData(.CodObjecto, RegistoRegisto)
                                ' The new target is written back so that the selection step below
                                ' can report it as the programmed reading.
                                .RegistoRegisto = RegistoRegisto
                            Else
                                ' With a unit below Utilizacoes there is no counter date, and
                                ' RegistoRegisto is later set to -1.
                                DataRegisto = Nothing
                            End If

                            '**************************************************************************************************
                        Else 'Existe algo na lista de seguintes valores de registo da unidade de referência e medição
                            ' This mirrors the calendar rule: after a user edit, or when there is
                            ' no periodicity, the programmed counter date is kept only if a
                            ' counter periodicity exists.
                            If .PeriodicidadeRegistos <> -1 Then
                                DataRegisto = .DataProgramadaRegisto
                            Else
                                DataRegisto = Nothing
                            End If
                        End If
                    End If

                    '******************

                End If

                '*********************
                'Para ocorrências*
                '*********************
            Else

                ''''''''''''''''
                'DATA CALENDÁRIO
                ''''''''''''''''
                If .DataProgramadaCalendario <> Nothing Then
                    ' An occurrence has no periodicity. The calendar date is the one already
                    ' programmed, and if there is none DataCalendario stays at its default.
                    DataCalendario = .DataProgramadaCalendario
                End If

                ''''''''''''''''
                'DATA REGISTO
                ''''''''''''''''
                If .RegistoRegisto <> -1 Then
                    ' Values below Int64.MaxValue are rounded to a whole reading. Larger ones are
                    ' passed on unchanged because CLng would overflow on them.
                    If .RegistoRegisto < Int64.MaxValue Then
                        RegistoRegisto = CLng(.RegistoRegisto)
                    Else
                        RegistoRegisto = .RegistoRegisto
                    End If
                    ' The occurrence's own counter target is converted to a date, just as in the
                    ' first execution case.
                    DataRegisto = CalcularOTRegData(.CodObjecto, RegistoRegisto)
                Else
                    DataRegisto = Nothing
                End If

            End If

            '*********************
            'ELECÇÃO DAS DATAS***
            '*********************

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'A Data e o Registo só são programados conforme o que for mais prioritário
            'NOTA: Conta para o registo do calendário porque sempre que o utilizador
            'põe um registo também poe uma data. Se pôr um registo é porque tem 
            'periodicidade no registo e a data tem de corresponder ao mesmo
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            .DataProgramadaCalendario = If(DataCalendario <> Nothing, DataCalendario, Nothing)
            ' CalcularOTDataReg runs only when there is a calendar date, because If evaluates just
            ' the chosen branch. RegTotal is the reading expected at that date.
            .RegistoCalendario = If(DataCalendario <> Nothing, CalcularOTDataReg(.CodObjecto, DataCalendario).RegTotal, Nothing)

            ' The counter date is stored even when it loses the comparison, so both candidate
            ' dates remain visible on the record.
            If DataRegisto <> Nothing Then
                .DataProgramadaRegisto = DataRegisto
            Else
                .DataProgramadaRegisto = Nothing
                ' -1 marks the absence of a counter target. The checks at the top of this method
                ' and in the first case read it that way on the next call.
                .RegistoRegisto = -1
            End If

            ' The earlier of the two dates wins, and ties go to the calendar date. Example:
            ' calendar 1 June and counter 20 May give DataProgramada 20 May and RegistoProgramado
            ' = RegistoRegisto.
            If DataCalendario <> Nothing Then
                If DataRegisto <> Nothing Then
                    ' Both If expressions repeat the same comparison, so the chosen date and the
                    ' chosen reading always come from the same source.
                    .DataProgramada = If(DataCalendario <= DataRegisto, DataCalendario, DataRegisto)
                    .RegistoProgramado = If(DataCalendario <= DataRegisto, .RegistoCalendario, .RegistoRegisto)
                Else
                    .DataProgramada = DataCalendario
                    .RegistoProgramado = .RegistoCalendario
                End If
            Else
                ' Without a calendar date the counter date is used if present. With neither date,
                ' the programmed date is the default Date and the reading is 0.
                .DataProgramada = If(DataRegisto <> Nothing, DataRegisto, Nothing)
                .RegistoProgramado = If(DataRegisto <> Nothing, .RegistoRegisto, 0)
            End If

            ' This rounds the programmed reading to a whole value whenever it fits in Int64.
            ' Larger values are left as they are.
            If .RegistoProgramado < Int64.MaxValue Then
                .RegistoProgramado = CLng(.RegistoProgramado)
            End If

        End With
    End Sub
    ''' <summary>
    ''' Calcula a disponibilidade horária de uma dada entidade
    ''' </summary>
    ''' <returns>Horas disponíveis</returns>
    Public Function CalcularDisponibilidade(ByVal Especialidade As String) As Double
        ' Stays 0 when the query returns no table.
        Dim Resultado As Double = 0

        ' This counts the employees whose speciality code equals the argument. FixString is
        ' applied to the argument before it is placed between the quotes.
        Dim Tabela As String = "SELECT CodFunCnr FROM Funcionario WHERE CodEspCld = '" & FixString(Especialidade) & "'"

        Using DS As DataSet = BDSelect(Tabela)
            If DS.Tables.Count <> 0 Then
                ' Each employee counts as 0.66 hours. Example: 3 matching rows give 1.98, and no
                ' rows give 0.
                Resultado = DS.Tables(0).Rows.Count * 0.66
            End If

            ' The rows are cleared before Using disposes the DataSet at End Using.
            DS.Clear()
        End Using

        Return Resultado
    End Function
    ''' <summary>
    ''' Executa a listagem da informação a imprimir a Análise Energética
    ''' </summary>
    ''' <param name="CodAnalise">Número da Análise Energética</param>
    Public Sub CalcularIEEListagemImpressão(ByVal CodAnalise As Integer)
        ' Reads the year and global factor of the analysis, builds the monthly consumption of
        ' every meter, adds these up month by month, and then writes monthly and yearly indices
        ' into each GestEngDivisor row of the analysis. Any exception after the first query ends
        ' the work and is passed on to the caller, and rows already updated stay updated.
        Dim AnlEnergética As AnlEnergética
        ' A single AnlEnergética value carries the analysis code and year, and it is refilled with
        ' each meter's code, conversion factor and unit cost before being passed to
        ' CalcularConsumoMensalObjecto.
        AnlEnergética = Nothing
        Dim Tabela As String = String.Empty
        Dim Inserir As String = String.Empty
        Dim DSO As New DataSet
        Dim DSU As New DataSet
        ' Assigning Nothing to a Double gives 0. The real factor is read from FacGblCor below.
        Dim Factor As Double = Nothing
        Dim QdlConsumo As Integer = 0
        ' There are 13 slots: 0 to 11 hold January to December and 12 holds the yearly total. They
        ' match the 13 Kgp columns read below.
        Dim ConsumoXX(12) As Double
        Dim i As Integer = 0
        ' These are the 13 Param entries sent to BDActualizar. Each one holds a column name, a
        ' type and a value for one IEE column of GestEngDivisor.
        Dim Campos(12) As Param

        Dim UndReferência As UndReferência
        UndReferência = Nothing
        Dim SomaMedição As Double = 0
        Dim SomaReferência As Double = 0
        Dim Valor As Double = 0

        ''''''''''''''''''''''''''''''''''''''''''''''''
        'Obter o ano e o factor da Gestão de Energia
        ''''''''''''''''''''''''''''''''''''''''''''''''
        Tabela = "SELECT AnoAnlEng, FacGblCor FROM GestEnergia WHERE UltAnlEng = " & CodAnalise


        ' Only the first returned row is read. If no GestEnergia row matches the code, nothing
        ' below runs and the method only clears the datasets.
        DS = BDSelect(Tabela)

        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try


                    With DS.Tables(0).Rows(0)
                        AnlEnergética.CodAnálise = CodAnalise
                        ' Null columns become 0. A null year passes 0 on to the reference-unit
                        ' load below.
                        AnlEnergética.Ano = IIf(Not .IsNull("AnoAnlEng"), .Item("AnoAnlEng"), 0)
                        Factor = IIf(Not .IsNull("FacGblCor"), .Item("FacGblCor"), 0)
                    End With

                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    'Obter todos os Valores de Consumo com a Análise Energética em Causa
                    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    Tabela = "SELECT CodObjeto, FacCovEng, CstUntEng " &
                             "FROM GestEngContador " &
                             "WHERE UltAnlEng = " & AnlEnergética.CodAnálise

                    ' This gets one row per meter of the analysis, with its conversion factor and
                    ' unit cost.
                    DSO = BDSelect(Tabela)

                    If DSO.Tables.Count <> 0 Then
                        If DSO.Tables(0).Rows.Count <> 0 Then
                            With DSO.Tables(0)
                                ' Each iteration overwrites CodObjecto, Kgep and Custo. Only the
                                ' code, year and these three fields are set on the shared value
                                ' before each call.
                                For i = 0 To .Rows.Count - 1
                                    With .Rows(i)
                                        AnlEnergética.CodObjecto = IIf(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")
                                        AnlEnergética.Kgep = IIf(Not .IsNull("FacCovEng"), .Item("FacCovEng"), 0)
                                        AnlEnergética.Custo = IIf(Not .IsNull("CstUntEng"), .Item("CstUntEng"), 0)
                                        ' All meters are processed here before the query below
                                        ' reads the monthly Kgp columns of the same
                                        ' GestEngContador rows.
                                        CalcularConsumoMensalObjecto(AnlEnergética)
                                    End With
                                Next
                            End With
                        End If
                    End If
                    ' DSO is cleared before it is reused for the second query.
                    DSO.Clear()

                    ' All 13 totals start at zero before the sums across meters.
                    For i = 0 To 12
                        ConsumoXX(i) = 0
                    Next

                    Tabela = "SELECT JanObjKgp, FevObjKgp, MarObjKgp, AbrObjKgp, MaiObjKgp, JunObjKgp, JulObjKgp, AgoObjKgp, SetObjKgp, OutObjKgp, NovObjKgp, DezObjKgp, TotObjKgp " &
                             "FROM GestEngContador " &
                             "WHERE UltAnlEng = " & AnlEnergética.CodAnálise

                    ' This re-reads the same meter rows, now for their monthly and total Kgp
                    ' values, and sums each column across all meters.
                    DSO = BDSelect(Tabela)

                    If DSO.Tables.Count <> 0 Then
                        If DSO.Tables(0).Rows.Count <> 0 Then
                            With DSO.Tables(0)
                                For i = 0 To .Rows.Count - 1
                                    With .Rows(i)
                                        Valor = IIf(Not .IsNull("JanObjKgp"), .Item("JanObjKgp"), 0)
                                        ' Null cells count as 0. Example: two meters with January
                                        ' values 120 and 80 give ConsumoXX(0) = 200.
                                        ConsumoXX(0) += Valor

                                        Valor = IIf(Not .IsNull("FevObjKgp"), .Item("FevObjKgp"), 0)
                                        ConsumoXX(1) += Valor

                                        Valor = IIf(Not .IsNull("MarObjKgp"), .Item("MarObjKgp"), 0)
                                        ConsumoXX(2) += Valor

                                        Valor = IIf(Not .IsNull("AbrObjKgp"), .Item("AbrObjKgp"), 0)
                                        ConsumoXX(3) += Valor

                                        Valor = IIf(Not .IsNull("MaiObjKgp"), .Item("MaiObjKgp"), 0)
                                        ConsumoXX(4) += Valor

                                        Valor = IIf(Not .IsNull("JunObjKgp"), .Item("JunObjKgp"), 0)
                                        ConsumoXX(5) += Valor

                                        Valor = IIf(Not .IsNull("JulObjKgp"), .Item("JulObjKgp"), 0)
                                        ConsumoXX(6) += Valor

                                        Valor = IIf(Not .IsNull("AgoObjKgp"), .Item("AgoObjKgp"), 0)
                                        ConsumoXX(7) += Valor

                                        Valor = IIf(Not .IsNull("SetObjKgp"), .Item("SetObjKgp"), 0)
                                        ConsumoXX(8) += Valor

                                        Valor = IIf(Not .IsNull("OutObjKgp"), .Item("OutObjKgp"), 0)
                                        ConsumoXX(9) += Valor

                                        Valor = IIf(Not .IsNull("NovObjKgp"), .Item("NovObjKgp"), 0)
                                        ConsumoXX(10) += Valor

                                        Valor = IIf(Not .IsNull("DezObjKgp"), .Item("DezObjKgp"), 0)
                                        ConsumoXX(11) += Valor

                                        Valor = IIf(Not .IsNull("TotObjKgp"), .Item("TotObjKgp"), 0)
                                        ' The stored yearly totals are added up as well, but the
                                        ' yearly index below is built from the monthly sums, not
                                        ' from this slot.
                                        ConsumoXX(12) += Valor
                                    End With
                                Next
                            End With
                        End If
                    End If
                    ' From here on ConsumoXX holds the consumption of the whole analysis, and each
                    ' divisor below is compared against it.
                    DSO.Clear()

                    ''''''''''''''''''''''''''''''''''''''
                    'Cálculo das Unidade de Referência
                    ''''''''''''''''''''''''''''''''''''''
                    Tabela = "SELECT CodUndRef, FmlUndRef FROM GestEngDivisor WHERE UltAnlEng = " & AnlEnergética.CodAnálise

                    ' This returns one row per reference unit (divisor) of the analysis, together
                    ' with the formula that chooses how its indices are built.
                    DSU = BDSelect(Tabela)

                    If DSU.Tables.Count <> 0 Then
                        If DSU.Tables(0).Rows.Count <> 0 Then
                            With DSU.Tables(0)
                                For i = 0 To .Rows.Count - 1
                                    With .Rows(i)
                                        If Not .IsNull("CodUndRef") Then
                                            ' Rows whose CodUndRef is null are skipped and keep
                                            ' their stored indices. The monthly reference values
                                            ' of the unit are read from UndReferência after it is
                                            ' loaded for the analysis year, with entity type "P".
                                            UndReferência.CodUnidade = .Item("CodUndRef")
                                            UndReferência.Ano = AnlEnergética.Ano
                                            UndReferência.TipoEntidade = "P"
                                            ' After this call the code reads the monthly fields
                                            ' from Janeiro to Dezembro of UndReferência as the
                                            ' denominators.
                                            CarregarUnidadeReferência(UndReferência)

                                            ' Null gives 0 here.
                                            QdlConsumo = IIf(Not .IsNull("FmlUndRef"), .Item("FmlUndRef"), 0) 'QdlConsumo é a formula a utilizar para os consumos

                                            ' Only 0 (a separate index per month) and 1 (a running
                                            ' sum) are recognised. Any other value falls back to
                                            ' 0.
                                            If QdlConsumo <> 0 And QdlConsumo <> 1 Then QdlConsumo = 0

                                            'Verificação do Haver Valores para proteger o cálculo
                                            'Calcular Janeiro
                                            Valor = UndReferência.Janeiro
                                            ' SomaReferência and SomaMedição restart here for each
                                            ' divisor, so the yearly ratio covers only this unit's
                                            ' reference values.
                                            SomaReferência = Valor

                                            Campos(0).Campo = "JanIeeDiv"
                                            Campos(0).Tipo = DbType.Double
                                            If Valor <> 0 Then
                                                ' January's index is consumption over reference
                                                ' times the factor. Example: 200 over 50 with a
                                                ' factor of 1.5 gives 6. A zero reference gives 0
                                                ' instead of dividing by zero.
                                                Campos(0).Valor = ConsumoXX(0) / Valor * Factor
                                            Else
                                                Campos(0).Valor = 0
                                            End If
                                            SomaMedição = ConsumoXX(0)

                                            'Acumular Fevereiro
                                            Valor = UndReferência.Fevereiro
                                            ' From February on, formula 1 adds the month's own
                                            ' ratio to the previous month's index. Example:
                                            ' January 6, then February 300 over 100 times 1.5 adds
                                            ' 4.5, giving 10.5.
                                            SomaReferência += Valor
                                            Campos(1).Campo = "FevIeeDiv"
                                            Campos(1).Tipo = DbType.Double
                                            If QdlConsumo = 1 Then
                                                If Valor <> 0 Then
                                                    Campos(1).Valor = CDbl(Campos(0).Valor) + ConsumoXX(1) / Valor * Factor
                                                Else
                                                    ' In the running sum a month with zero reference
                                                    ' carries the previous index forward unchanged, so
                                                    ' it never falls back to 0.
                                                    Campos(1).Valor = Campos(0).Valor
                                                End If
                                            Else
                                                If Valor <> 0 Then
                                                    ' With formula 0 each month stands alone, and a zero
                                                    ' reference gives 0 for that month.
                                                    Campos(1).Valor = ConsumoXX(1) / Valor * Factor
                                                Else
                                                    Campos(1).Valor = 0
                                                End If
                                            End If
                                            SomaMedição += ConsumoXX(1)

                                            'Calcular Março
                                            Valor = UndReferência.Março
                                            ' March and each later month repeat the February rule.
                                            ' Under formula 1, Campos(k) is built from
                                            ' Campos(k-1), so the months must be computed in
                                            ' calendar order.
                                            SomaReferência += Valor
                                            Campos(2).Campo = "MarIeeDiv"
                                            Campos(2).Tipo = DbType.Double
                                            If QdlConsumo = 1 Then
                                                If Valor <> 0 Then
                                                    Campos(2).Valor = CDbl(Campos(1).Valor) + ConsumoXX(2) / Valor * Factor
                                                Else
                                                    Campos(2).Valor = Campos(1).Valor
                                                End If
                                            Else
                                                If Valor <> 0 Then
                                                    Campos(2).Valor = ConsumoXX(2) / Valor * Factor
                                                Else
                                                    Campos(2).Valor = 0
                                                End If
                                            End If
                                            SomaMedição += ConsumoXX(2)

                                            'Calcular Abril
                                            Valor = UndReferência.Abril
                                            ' April follows the same pattern, and the reference
                                            ' and consumption sums keep growing for the yearly
                                            ' figure.
                                            SomaReferência += Valor
                                            Campos(3).Campo = "AbrIeeDiv"
                                            Campos(3).Tipo = DbType.Double
                                            If QdlConsumo = 1 Then
                                                If Valor <> 0 Then
                                                    Campos(3).Valor = CDbl(Campos(2).Valor) + ConsumoXX(3) / Valor * Factor
                                                Else
                                                    Campos(3).Valor = Campos(2).Valor
                                                End If
                                            Else
                                                If Valor <> 0 Then
                                                    Campos(3).Valor = ConsumoXX(3) / Valor * Factor
                                                Else
                                                    Campos(3).Valor = 0
                                                End If
                                            End If
                                            SomaMedição += ConsumoXX(3)

                                            'Calcular Maio
                                            Valor = UndReferência.Maio
                                            SomaReferência += Valor
                                            Campos(4).Campo = "MaiIeeDiv"
                                            Campos(4).Tipo = DbType.Double
                                            If QdlConsumo = 1 Then
                                                If Valor <> 0 Then
                                                    Campos(4).Valor = CDbl(Campos(3).Valor) + ConsumoXX(4) / Valor * Factor
                                                Else
                                                    Campos(4).Valor = Campos(3).Valor
                                                End If
                                            Else
                                                If Valor <> 0 Then
                                                    Campos(4).Valor = ConsumoXX(4) / Valor * Factor
                                                Else
                                                    Campos(4).Valor = 0
                                                End If
                                            End If
                                            SomaMedição += ConsumoXX(4)

                                            'Calcular Junho
                                            Valor = UndReferência.Junho
                                            SomaReferência += Valor
                                            Campos(5).Campo = "JunIeeDiv"
                                            Campos(5).Tipo = DbType.Double
                                            If QdlConsumo = 1 Then
                                                If Valor <> 0 Then
                                                    Campos(5).Valor = CDbl(Campos(4).Valor) + ConsumoXX(5) / Valor * Factor
                                                Else
                                                    Campos(5).Valor = Campos(4).Valor
                                                End If
                                            Else
                                                If Valor <> 0 Then
                                                    Campos(5).Valor = ConsumoXX(5) / Valor * Factor
                                                Else
                                                    Campos(5).Valor = 0
                                                End If
                                            End If
                                            SomaMedição += ConsumoXX(5)

                                            'Calcular Julho
                                            Valor = UndReferência.Julho
                                            SomaReferência += Valor
                                            Campos(6).Campo = "JulIeeDiv"
                                            Campos(6).Tipo = DbType.Double
                                            If QdlConsumo = 1 Then
                                                If Valor <> 0 Then
                                                    Campos(6).Valor = CDbl(Campos(5).Valor) + ConsumoXX(6) / Valor * Factor
                                                Else
                                                    Campos(6).Valor = Campos(5).Valor
                                                End If
                                            Else
                                                If Valor <> 0 Then
                                                    Campos(6).Valor = ConsumoXX(6) / Valor * Factor
                                                Else
                                                    Campos(6).Valor = 0
                                                End If
                                            End If
                                            SomaMedição += ConsumoXX(6)

                                            'Calcular Agosto
                                            Valor = UndReferência.Agosto
                                            SomaReferência += Valor
                                            Campos(7).Campo = "AgoIeeDiv"
                                            Campos(7).Tipo = DbType.Double
                                            If QdlConsumo = 1 Then
                                                If Valor <> 0 Then
                                                    Campos(7).Valor = CDbl(Campos(6).Valor) + ConsumoXX(7) / Valor * Factor
                                                Else
                                                    Campos(7).Valor = Campos(6).Valor
                                                End If
                                            Else
                                                If Valor <> 0 Then
                                                    Campos(7).Valor = ConsumoXX(7) / Valor * Factor
                                                Else
                                                    Campos(7).Valor = 0
                                                End If
                                            End If
                                            SomaMedição += ConsumoXX(7)

                                            'Calcular Setembro
                                            Valor = UndReferência.Setembro
                                            SomaReferência += Valor
                                            Campos(8).Campo = "SetIeeDiv"
                                            Campos(8).Tipo = DbType.Double
                                            If QdlConsumo = 1 Then
                                                If Valor <> 0 Then
                                                    Campos(8).Valor = CDbl(Campos(7).Valor) + ConsumoXX(8) / Valor * Factor
                                                Else
                                                    Campos(8).Valor = Campos(7).Valor
                                                End If
                                            Else
                                                If Valor <> 0 Then
                                                    Campos(8).Valor = ConsumoXX(8) / Valor * Factor
                                                Else
                                                    Campos(8).Valor = 0
                                                End If
                                            End If
                                            SomaMedição += ConsumoXX(8)

                                            'Calcular Outubro
                                            Valor = UndReferência.Outubro
                                            SomaReferência += Valor
                                            Campos(9).Campo = "OutIeeDiv"
                                            Campos(9).Tipo = DbType.Double
                                            If QdlConsumo = 1 Then
                                                If Valor <> 0 Then
                                                    Campos(9).Valor = CDbl(Campos(8).Valor) + ConsumoXX(9) / Valor * Factor
                                                Else
                                                    Campos(9).Valor = Campos(8).Valor
                                                End If
                                            Else
                                                If Valor <> 0 Then
                                                    Campos(9).Valor = ConsumoXX(9) / Valor * Factor
                                                Else
                                                    Campos(9).Valor = 0
                                                End If
                                            End If
                                            SomaMedição += ConsumoXX(9)

                                            'Calcular Novembro
                                            Valor = UndReferência.Novembro
                                            SomaReferência += Valor
                                            Campos(10).Campo = "NovIeeDiv"
                                            Campos(10).Tipo = DbType.Double
                                            If QdlConsumo = 1 Then
                                                If Valor <> 0 Then
                                                    Campos(10).Valor = CDbl(Campos(9).Valor) + ConsumoXX(10) / Valor * Factor
                                                Else
                                                    Campos(10).Valor = Campos(9).Valor
                                                End If
                                            Else
                                                If Valor <> 0 Then
                                                    Campos(10).Valor = ConsumoXX(10) / Valor * Factor
                                                Else
                                                    Campos(10).Valor = 0
                                                End If
                                            End If
                                            SomaMedição += ConsumoXX(10)

                                            'Calcular Dezembro
                                            Valor = UndReferência.Dezembro
                                            SomaReferência += Valor
                                            Campos(11).Campo = "DezIeeDiv"
                                            Campos(11).Tipo = DbType.Double
                                            If QdlConsumo = 1 Then
                                                If Valor <> 0 Then
                                                    Campos(11).Valor = CDbl(Campos(10).Valor) + ConsumoXX(11) / Valor * Factor
                                                Else
                                                    Campos(11).Valor = Campos(10).Valor
                                                End If
                                            Else
                                                If Valor <> 0 Then
                                                    Campos(11).Valor = ConsumoXX(11) / Valor * Factor
                                                Else
                                                    Campos(11).Valor = 0
                                                End If
                                            End If
                                            SomaMedição += ConsumoXX(11)

                                            'Calcular TOTAL
                                            Campos(12).Campo = "TotIeeDiv"
                                            Campos(12).Tipo = DbType.Double
                                            If QdlConsumo = 1 Then
                                                ' Under formula 1 the yearly index is December's
                                                ' running sum. SomaMedição and SomaReferência are
                                                ' accumulated in this mode too, but they go unused.
                                                Campos(12).Valor = Campos(11).Valor
                                            Else
                                                If SomaReferência <> 0 Then
                                                    ' Otherwise the yearly value is total consumption
                                                    ' over total reference, times the factor. For example,
                                                    ' 10000 over 4000 with a factor of 1 gives 2.5. A zero
                                                    ' total reference gives 0.
                                                    Campos(12).Valor = SomaMedição / SomaReferência * Factor
                                                Else
                                                    Campos(12).Valor = 0
                                                End If
                                            End If

                                            ' This condition selects the divisor row of this
                                            ' analysis and unit code. FixString is applied to the
                                            ' code before it is quoted.
                                            Inserir = "UltAnlEng = " & AnlEnergética.CodAnálise & " AND CodUndRef = '" & FixString(.Item("CodUndRef")) & "'"
                                            ' All 13 entries of Campos are rewritten for each
                                            ' divisor before this update, so no value from the
                                            ' previous divisor reaches the next row.
                                            BDActualizar("GestEngDivisor", Campos, Inserir)
                                        End If
                                    End With
                                Next
                            End With
                        End If
                    End If


                Catch ex As Exception
                    Throw
                End Try
            End If
        End If

        ' This clears all three datasets whether or not any rows were processed. An exception
        ' rethrown above skips this cleanup.
        DS.Clear()
        DSO.Clear()
        DSU.Clear()
    End Sub
End Class
