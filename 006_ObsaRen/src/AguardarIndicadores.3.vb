' Recalculates the yearly cost and labour-hour indicators of calibration work on a
' BackgroundWorker thread and replaces the matching rows of the Indicadores table.
' BWIndCustos_DoWork copies the requests queued in InputIndCustos and turns each requested system,
' object and cost centre into the top of its tree, using in-memory copies of the three hierarchy
' tables. It then handles each requested year on its own: hour records are split by calendar
' month, other cost records are summed by month, and every amount is added into RegIndicador
' accumulators kept in two lists. ProcurarIndicador finds each accumulator, and
' ActualizarIndicador or ActualizarIndicadorLoc adds the amounts to it. Only after all of a year's
' reading are its old rows deleted and the accumulators written, one row at a time on Jet or with
' SqlBulkCopy on SQL Server. A cancel seen after a year's passes stops the run before that year's
' delete, and a cancelled run puts its whole snapshot back into InputIndCustos.
Imports System.ComponentModel
Imports System.Data.SqlClient

Partial Public Class AguardarIndicadores
    Inherits Form

    ''' <summary>
    ''' Worker body for the cost indicators. For each year in the queued requests it does four
    ''' things. It reads the calibration hour records (CodTipReg 'H') and the other calibration cost
    ''' records ('M', 'O', 'U'). It totals them by month into in-memory accumulators. It deletes the
    ''' year's stored cost and hour indicators for the affected entities, and then writes the new
    ''' ones. Reg1 holds the money indicators, carrying the unit from Propriedades.UnidadeMonetária.
    ''' Reg2 holds the hour indicators, carrying the unit "H". Entity types used in CodTipEntidade:
    ''' P for the whole plant, M maintenance type, T task type, S system, O object, C cost centre
    ''' and E client. Only S, O, C and E entities are limited to what was requested; P, M and T are
    ''' always rebuilt from all of the year's records.
    ''' </summary>
    Private Sub BWIndCustos_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles BWIndCustos.DoWork
        ' Sql is reused for every query and every delete of the run. Each pass assigns the
        ' complete text before it calls Funções.BDSelect or Funções.BDDelete, so no pass adds to
        ' the text left by another.
        Dim Sql As String = String.Empty
        ' The four filter strings are rebuilt from the top-code lists before every read and every
        ' delete. The read filters put Cadap. in front of each column, the delete filters name the
        ' Indicadores columns directly, and the object delete needs its own WHERE inside a
        ' subquery, so one text cannot serve all of them.
        Dim sFiltroSis As String = String.Empty
        Dim sFiltroObj As String = String.Empty
        Dim sFiltroCC As String = String.Empty
        Dim sFiltroCli As String = String.Empty
        ' These three variables are reassigned from Funções.BDSelect before the first lookup. The
        ' DataSets they then hold serve every year of the run and are emptied only at the very
        ' end.
        Dim tDadosSis As New DataSet
        Dim tDadosObj As New DataSet
        Dim tDadosCC As New DataSet
        ' RegIndicador must be a reference type, because accumulators are tested with Is Nothing.
        ' RegInd therefore points at the same object that is stored in Reg1 or Reg2, and an update
        ' made through RegInd changes the listed accumulator without any copy back.
        Dim RegInd As New RegIndicador
        ' Each list holds at most one accumulator per entity type, entity code and indicator code,
        ' because a new one is added only after ProcurarIndicador finds none with that key. The
        ' write phase turns each accumulator into one Indicadores row, unless both of its yearly
        ' totals are zero.
        Dim Reg1 As New List(Of RegIndicador)
        Dim Reg2 As New List(Of RegIndicador)
        ' After the snapshot, RegInp is the only source of request data. Each InputIndicador
        ' supplies its Ano, its CodObjeto and its CodSistema. Depending on FlgTipEntidade, its
        ' CodEntidade is also used as a cost centre or as a client.
        Dim RegInp As New List(Of InputIndicador)
        Dim sUnidade As String = String.Empty
        ' Holds the distinct years in the order they first appear, and the year loop follows this
        ' order. Example: if the requests name year Y2 before year Y1, then Y2 is read, deleted
        ' and written before Y1 is touched.
        Dim AnosAnaliseCustos As New List(Of Integer)
        ' lPai, lObjPai and lCcPai hold distinct tree tops, and the filters expand each top to its
        ' whole tree, by code prefix or by structured code. lCliPai holds the requested client
        ' codes as they are, since clients have no tree.
        Dim lPai As New List(Of String)
        Dim lObjPai As New List(Of String)
        Dim lCcPai As New List(Of String)
        Dim lCliPai As New List(Of String)

        ' Both shared modules receive Produto before the first Funções or Propriedades call in
        ' this method.
        Funções.Produto = Produto
        Propriedades.Produto = Produto

        ' Setting this shared property turns off, for every control in the process, the check that
        ' throws InvalidOperationException when a control is used from a thread other than the one
        ' that created it. DoWork runs on a thread-pool thread, not on the form's thread.
        Control.CheckForIllegalCrossThreadCalls = False

        ' Read once, so every money indicator created in this run carries the same unit.
        sUnidade = Propriedades.UnidadeMonetária

        'Garante que não estão em curso outras Threads
        If Not BWCalcTempos.IsBusy And
           Not BWIndIndisponibilidades.IsBusy And
           Not BWIndOT.IsBusy And
           Not BWIndPT.IsBusy Then
            ' The progress bar is only set up when none of the other indicator workers is running.
            ' Otherwise it keeps whatever another worker set. Tag records which worker configured
            ' it. Invoke needs the window's handle, so before the window is first shown the bar is
            ' set on this thread.
            Dim Preparar As New MethodInvoker(Sub()
                ' The lambda captures PBIndicadores from the form, so the settings below apply to
                ' the one progress bar that the indicator workers share.
                With PBIndicadores
                    .Tag = "BWIndCustos"
                    ' In Marquee style the bar animates continuously and does not display Value.
                    .Style = ProgressBarStyle.Marquee
                    ' MarqueeAnimationSpeed is the delay in milliseconds between marquee updates,
                    ' so 50 moves the block about twenty times a second.
                    .MarqueeAnimationSpeed = 50
                    ' The range, step and value are set even though Marquee style does not show
                    ' them. The bar is thereby left at 0 within a 0 to 100 range, whatever an
                    ' earlier run set.
                    .Minimum = 0
                    .Maximum = 100
                    ' Step is the amount that PerformStep adds. With a 0 to 100 range, ten steps
                    ' of 10 fill the bar.
                    .Step = 10
                    ' Value goes back to 0, the minimum set just above, so no position from an
                    ' earlier run is left on the bar.
                    .Value = 0
                End With
            End Sub)
            ' NaBarra receives the whole setup as one MethodInvoker. The call is inside the If, so
            ' while another indicator worker is busy nothing about the bar changes here.
            NaBarra(Preparar)
        End If

        ' Takes a snapshot of the queued requests and empties the shared list. Everything below
        ' reads only RegInp, so requests queued after this point are not part of this run.
        RegInp.AddRange(InputIndCustos)

        ' Clearing right after the copy leaves the shared queue empty for later requests. The copy
        ' in RegInp is added back to it only when the run ends with e.Cancel set.
        InputIndCustos.Clear()

        ' The three hierarchy tables are read once and reused for every year. All parent and
        ' structured-code lookups in the year loop go against these copies. Changes made to
        ' Objectos, Sistemas or Cencusto while the worker runs are therefore not seen.
        tDadosObj = Funções.BDSelect("SELECT CodPaiObj, CodObjeto, CodEstObj FROM Objectos")
        ' Sistemas is read with CodGraGrp and CodSistem, and this copy is what every
        ' ProcurarPaiSistema call receives. It serves the climb to the top systems and the
        ' roll-ups of both system passes.
        tDadosSis = Funções.BDSelect("SELECT CodGraGrp, CodSistem FROM Sistemas")
        ' Cencusto supplies CodCenPai and CodCenCst to ProcurarPaiCentroCusto. This copy serves
        ' the climb to the top cost centres and the roll-ups of both cost-centre passes.
        tDadosCC = Funções.BDSelect("SELECT CodCenPai, CodCenCst FROM Cencusto")

        'Lista de anos necessários calcular
        For Each lano In RegInp.GroupBy(Function(X) New With {X.Ano}).Select(Function(X) X.Key.Ano).ToList
            ' The grouping key is an anonymous type with no Key field, so Visual Basic compares
            ' those keys by reference and every request forms a group of its own. This IndexOf
            ' test is therefore what makes the year list distinct. Years keep the order in which
            ' they first appear in the requests.
            If AnosAnaliseCustos.IndexOf(lano) = -1 Then AnosAnaliseCustos.Add(lano)
        Next

        'Lista de objectos necessários calcular
        For Each obj In RegInp.GroupBy(Function(X) New With {X.CodObjeto}).Select(Function(X) X.Key.CodObjeto).ToList
            ' Climbs from the requested object to its topmost ancestor. Example: if the parent of
            ' X is Y and Y has no parent, obj ends as Y; an object with no parent stays as it is.
            ' Only these top codes are kept. The read filter, the roll-up and the delete below all
            ' cover the whole tree under each top code. So every node of a requested tree is
            ' recalculated, not only the code that was requested.
            Dim Aux As String = obj

            ' The loop stops when the lookup returns an empty string or Nothing. obj keeps the
            ' last non-empty code that was seen, which is the top of its tree.
            While Not String.IsNullOrEmpty(Aux)
                ' Each call moves one level up the tree. Example: X under Y under Z takes three
                ' calls, which return Y, then Z, then an empty result, so obj ends as Z.
                Aux = ProcurarPaiObjecto(tDadosObj, Aux)
                ' In Visual Basic a Nothing string compares equal to "". A Nothing result
                ' therefore also leaves obj unchanged, and IsNullOrEmpty then ends the loop.
                If Aux <> "" Then obj = Aux
            End While

            ' Repeated objects survive the grouping, as with the years. Several requested objects
            ' can also share one top ancestor. This test keeps each top code once, so each tree is
            ' read and deleted only once per year.
            If lObjPai.IndexOf(obj) = -1 Then lObjPai.Add(obj)
        Next

        'Lista de sistemas necessários calcular
        For Each sis In RegInp.GroupBy(Function(X) New With {X.CodSistema}).Select(Function(X) X.Key.CodSistema).ToList
            ' The same climb for systems: lPai ends up holding the distinct top-level systems of
            ' all requested system codes.
            Dim Aux As String = sis

            ' If CodSistema is empty or Nothing, the While never runs, and sis keeps the value it
            ' had in the request.
            While Not String.IsNullOrEmpty(Aux)
                ' The same one-level step, for systems. Example: a request for A.1.3, whose parent
                ' is A.1, whose parent is A, ends with sis = A after three calls, the last of
                ' which returns nothing.
                Aux = ProcurarPaiSistema(tDadosSis, Aux)
                ' The same comparison with "" as for objects keeps sis at the last real system
                ' code found.
                If Aux <> "" Then sis = Aux
            End While

            ' Same de-duplication for the top systems. Several requested systems can share one top
            ' ancestor.
            If lPai.IndexOf(sis) = -1 Then lPai.Add(sis)
        Next

        'Lista de centros de custos necessários calcular
        For Each cctr In RegInp.Where(Function(x) x.FlgTipEntidade = "I").GroupBy(Function(X) New With {X.CodEntidade}).Select(Function(X) X.Key.CodEntidade).ToList
            ' Only requests whose entity flag is 'I' are treated as cost centres. Their codes are
            ' climbed to the top cost centre in the same way.
            Dim Aux As String = cctr

            ' Only codes from 'I' requests reach this loop. 'E' requests are taken as clients
            ' below, and a request with any other flag adds neither a cost centre nor a client.
            While Not String.IsNullOrEmpty(Aux)
                ' One level up the cost-centre tree per call, using the Cencusto copy read before
                ' these loops.
                Aux = ProcurarPaiCentroCusto(tDadosCC, Aux)
                ' cctr ends as the top cost centre. Example: C.2 under C takes two calls, and cctr
                ' = C.
                If Aux <> "" Then cctr = Aux
            End While

            ' Keeps each top cost centre once.
            If lCcPai.IndexOf(cctr) = -1 Then lCcPai.Add(cctr)
        Next

        'Lista de clientes necessários calcular
        For Each cli In RegInp.Where(Function(x) x.FlgTipEntidade = "E").GroupBy(Function(X) New With {X.CodEntidade}).Select(Function(X) X.Key.CodEntidade).ToList
            ' Requests flagged 'E' are clients. There is no parent lookup for clients, so each
            ' requested code is used as it is, and this test removes repeats.
            If lCliPai.IndexOf(cli) = -1 Then lCliPai.Add(cli)
        Next

        ' Everything from here to the end of the loop is per year: read, total, delete the year's
        ' old rows and insert the new ones. Years do not share accumulators and do not depend on
        ' each other.
        For Each Ano In AnosAnaliseCustos
            ' Emptied per year because every accumulator is created with the current year in
            ' AnoIndCal and is written only for that year.
            Reg1.Clear()
            ' ProcurarIndicador is not given the year. Without this clear, an accumulator from the
            ' year before would match the same key and would take this year's amounts as well.
            Reg2.Clear()

            ' The Jet and SQL Server texts must select the same rows and columns. They differ only
            ' in dialect: Jet uses quoted 'H' and 'N' intervals and IIF with IS NULL, while SQL
            ' Server uses HH and N with ISNULL.
            If Propriedades.MotorBD = "JET" Then
                ' Plant, maintenance-type and task-type pass. It reads every calibration hour
                ' record of the year, not only those of the requested entities. Records with a
                ' null or empty CodOrdClb are left out. DataReg is the record date plus its start
                ' minutes and start hours, with a null part counting as 0. Example: DatAptReg 10
                ' Mar 00:00 with MinIniMab 30 and HorIniMab 8 gives 10 Mar 08:30. The year bounds
                ' apply to DatAptReg, not to DataReg. The LEFT JOINs keep records whose
                ' calibration order or work type is not found; those return empty type codes and
                ' both flags 0. Jet does not resolve the DataReg alias in ORDER BY, so the whole
                ' expression is repeated there.
                Sql = "SELECT " & _
                         "DATEADD('H', IIF(Cadap.HorIniMab IS NULL, 0, Cadap.HorIniMab), DATEADD('N', IIF(Cadap.MinIniMab IS NULL, 0, Cadap.MinIniMab), Cadap.DatAptReg)) AS DataReg, " & _
                         "Cadap.TotMaobra, " & _
                         "Cadap.CodFactor, " & _
                         "Cadap.CstMaobra, " & _
                         "Cadap.CstMaobraLoc, " & _
                         "IIF(TipTrabalho.FlgPlando IS NULL, 0, TipTrabalho.FlgPlando) AS Planeado, " & _
                         "IIF(TipTrabalho.FlgSistem IS NULL, 0, TipTrabalho.FlgSistem) AS Sistematico, " & _
                         "TipTrabalho.CodTipMan, " & _
                         "TipTrabalho.CodTipTrb " & _
                     "FROM " & _
                         "((Cadap " & _
                     "LEFT JOIN " & _
                         "Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
                     "LEFT JOIN " & _
                         "TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " & _
                     "WHERE " & _
                         "Cadap.CodTipReg = 'H' " & _
                         "AND Cadap.DatAptReg >= " & Funções.FData(New Date(Ano, 1, 1)) & " " & _
                         "AND Cadap.DatAptReg <= " & Funções.FData(New Date(Ano, 12, 31, 23, 59, 59)) & " " & _
                         "AND Cadap.CodOrdClb IS NOT NULL " & _
                         "AND Cadap.CodOrdClb <> '' " & _
                     "ORDER BY " & _
                         "DATEADD('H', IIF(Cadap.HorIniMab IS NULL, 0, Cadap.HorIniMab), DATEADD('N', IIF(Cadap.MinIniMab IS NULL, 0, Cadap.MinIniMab), Cadap.DatAptReg))"
            ElseIf Propriedades.MotorBD = "SQL" Then
                ' Same selection as the Jet text. SQL Server accepts the DataReg alias in ORDER
                ' BY.
                Sql = "SELECT " & _
                         "DATEADD(HH, ISNULL(Cadap.HorIniMab, 0), DATEADD(N, ISNULL(Cadap.MinIniMab, 0), Cadap.DatAptReg)) AS DataReg, " & _
                         "Cadap.TotMaobra, " & _
                         "Cadap.CodFactor, " & _
                         "Cadap.CstMaobra, " & _
                         "Cadap.CstMaobraLoc, " & _
                         "ISNULL(TipTrabalho.FlgPlando, 0) AS Planeado, " & _
                         "ISNULL(TipTrabalho.FlgSistem, 0) AS Sistematico, " & _
                         "TipTrabalho.CodTipMan, " & _
                         "TipTrabalho.CodTipTrb " & _
                     "FROM " & _
                         "((Cadap " & _
                     "LEFT JOIN " & _
                         "Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
                     "LEFT JOIN " & _
                         "TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " & _
                     "WHERE " & _
                         "Cadap.CodTipReg = 'H' " & _
                         "AND Cadap.DatAptReg >= " & Funções.FData(New Date(Ano, 1, 1)) & " " & _
                         "AND Cadap.DatAptReg <= " & Funções.FData(New Date(Ano, 12, 31, 23, 59, 59)) & " " & _
                         "AND Cadap.CodOrdClb IS NOT NULL " & _
                         "AND Cadap.CodOrdClb <> '' " & _
                     "ORDER BY " & _
                         "DataReg"
            End If

            ' Rows come ordered by DataReg, so each accumulator is created when the first record
            ' that feeds it appears. The same list order is the order in which rows are written at
            ' the end of the year.
            Using tDados = Funções.BDSelect(Sql)
                ' The whole row loop sits inside this Try. An exception on any row goes to the
                ' empty Catch below, which ends this pass for the year. Whatever earlier rows
                ' booked stays in the accumulators, and the next pass still runs.
                Try
                    ' If the DataSet holds no table, this pass books nothing and the method moves
                    ' on to the system pass.
                    If tDados.Tables.Count <> 0 Then
                        For Each Reg As DataRow In tDados.Tables(0).Rows
                            ' These locals are declared inside the row loop and assigned before
                            ' use in every row, so no value carries over from one record to the
                            ' next. The month slicing also moves DatAptReg and TotAptReg forward
                            ' within the same record.
                            Dim CodTipMan As String
                            Dim CodTipTrb As String
                            Dim DatAptReg As Date
                            Dim TotAptReg As Double
                            Dim ValAptReg As Double
                            Dim ValAptRegLoc As Double

                            ' CancellationPending is read once per row, before any field of the
                            ' row is read. A cancel that arrives while a record is being sliced
                            ' lets that record finish all of its months.
                            If Not BWIndCustos.CancellationPending Then
                                ' Null columns become neutral values: empty type codes and zero
                                ' hours or rates. With zero hours the record produces no slice.
                                ' With both rates zero it still counts its hours but books no
                                ' cost.
                                CodTipMan = If(Not Reg.IsNull("CodTipMan"), Reg("CodTipMan"), "")
                                ' CodTipTrb is the work type reached through Calibra, and it keys
                                ' the T accumulators, while CodTipMan keys the M ones. Both come
                                ' from the same TipTrabalho row.
                                CodTipTrb = If(Not Reg.IsNull("CodTipTrb"), Reg("CodTipTrb"), "")
                                ' DataReg is the start with its hour and minute parts added, which
                                ' is what lets the slicing begin at the real time of day. With
                                ' DatAptReg alone every record would start at midnight.
                                DatAptReg = If(Not Reg.IsNull("DataReg"), Reg("DataReg"), Date.MinValue)
                                ' TotMaobra is treated as a number of hours, since AddHours and
                                ' TotalHours work in hours, and fractions count. Example: 1.5 is
                                ' one hour and thirty minutes.
                                TotAptReg = If(Not Reg.IsNull("TotMaobra"), Reg("TotMaobra"), 0)
                                ' CstMaobra is used as a rate per hour. The amount booked for a
                                ' slice is this rate times the hours of that slice.
                                ValAptReg = If(Not Reg.IsNull("CstMaobra"), Reg("CstMaobra"), 0)
                                ' CstMaobraLoc is the second rate. It is handled exactly like
                                ' CstMaobra and reaches only the Loc side, through
                                ' ActualizarIndicadorLoc.
                                ValAptRegLoc = If(Not Reg.IsNull("CstMaobraLoc"), Reg("CstMaobraLoc"), 0)

                                ' CodFactor is a percentage surcharge applied to both rates. A
                                ' null or zero factor leaves them unchanged. Example: CstMaobra 20
                                ' with CodFactor 25 gives 20 × (1 + 25 / 100) = 25. The adjusted
                                ' value is used below as a rate per hour, multiplied by the hours
                                ' of each slice.
                                If Not Reg.IsNull("CodFactor") Then
                                    ' CDbl accepts whatever numeric type the column has. Skipping
                                    ' a zero factor gives the same rates as applying it, since 1 +
                                    ' 0 / 100 = 1.
                                    If CDbl(Reg("CodFactor")) <> 0 Then
                                        ' The factor can also lower the rate. Example: −10 gives
                                        ' 20 × 0.9 = 18.
                                        ValAptReg *= (1 + (CDbl(Reg("CodFactor")) / 100))
                                        ' The Loc rate gets the same percentage, so the two rates
                                        ' keep their ratio. Example: 20 and 30 with factor 25
                                        ' become 25 and 37.5.
                                        ValAptRegLoc *= (1 + (CDbl(Reg("CodFactor")) / 100))
                                    End If
                                End If

                                'Determina a duração da primeira parcela
                                Dim TotValor As TimeSpan = TimeSpan.Zero

                                ' First slice: the part of the duration that falls in the start
                                ' month. If start plus TotAptReg hours ends in the same month, the
                                ' slice is the whole duration. Otherwise it runs from the start to
                                ' midnight at the beginning of the next month. Example: 31 Jan
                                ' 22:00 with 5 hours ends 1 Feb 03:00, so the first slice is 2
                                ' hours. A duration of 0 gives a zero slice, the loop below never
                                ' runs, and the record adds nothing.
                                If DatAptReg.Month = DatAptReg.AddHours(TotAptReg).Month Then
                                    ' Example: a start of 10 Mar 08:30 with 2.5 hours ends 10 Mar
                                    ' 11:00, still in March. The slice is then the full 2 h 30
                                    ' min, and the loop below makes one pass.
                                    TotValor = DatAptReg.AddHours(TotAptReg) - DatAptReg
                                Else
                                    ' December has no following month in the same year, so the
                                    ' boundary becomes midnight on 1 January of the next year.
                                    If DatAptReg.Month <> 12 Then
                                        ' The boundary date is built from Ano, the year being
                                        ' processed, and the month after the slice's month.
                                        ' Example: a slice starting 15 Mar 20:00 that runs past
                                        ' the month gets 1 Apr 00:00 as its end, a slice of 16
                                        ' days and 4 hours.
                                        TotValor = New Date(Ano, DatAptReg.Month + 1, 1) - DatAptReg
                                    Else
                                        ' The boundary is midnight at the start of year Ano + 1.
                                        ' Example: a start of 31 Dec 21:00 with 5 hours gives a
                                        ' first slice of 3 hours, booked in month 12.
                                        TotValor = New Date(Ano + 1, 1, 1) - DatAptReg
                                    End If
                                End If

                                ' One pass per calendar month the record touches. Each pass books
                                ' the current slice in the slice's month, then moves the start to
                                ' the end of the slice and cuts the next one. Continuing the
                                ' example: pass one books 2 hours in January, and pass two books
                                ' the remaining 3 hours in February. At that point the slice
                                ' equals what is left, and the loop ends. Cost and hours are
                                ' always booked against DatAptReg.Month as it stands in that pass.
                                While TotValor <> TimeSpan.Zero
                                    'Calcula as parcelas correspondentes à aparação inicial
                                    If Not (TotValor.TotalHours * ValAptReg = 0 And
                                            TotValor.TotalHours * ValAptRegLoc = 0) Then
                                        'Total de Custos por Unidade na Data Inicial
                                        RegInd = ProcurarIndicador(Reg1, "P", "", "CM")
                                        ' A Nothing result means this entity type, entity code and
                                        ' indicator code have no accumulator in Reg1 yet, so one
                                        ' is created and added. Later slices and records with the
                                        ' same key reuse it. Money indicators are only touched
                                        ' when the slice costs something under at least one of the
                                        ' two rates.
                                        If RegInd Is Nothing Then
                                            ' The P accumulator sets no CodEntidade. The write
                                            ' phase fills the six code columns only for the types
                                            ' S, O, C, E, M and T, so a P row gets "" in all of
                                            ' them.
                                            RegInd = New RegIndicador With {
                                                .CodTipEntidade = "P",
                                                .CodIndicador = "CM",
                                                .CodNamInd = "CM",
                                                .AnoIndCal = Ano,
                                                .UndTipInd = sUnidade
                                            }

                                            ' The accumulator is added only once. Later slices of
                                            ' any record in this pass, and the other-cost groups
                                            ' further down, find it through ProcurarIndicador and
                                            ' add to it.
                                            Reg1.Add(RegInd)
                                        End If

                                        ' The month's amount is the slice's hours times the
                                        ' adjusted rate. Example: a 2-hour slice at 25 per hour
                                        ' gives 50. The Loc amount uses the Loc rate the same way,
                                        ' so both figures stay proportional to the same hours.
                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                        ' The Loc amount goes to the same accumulator and month. A
                                        ' slice with CstMaobra 0 and a non-zero CstMaobraLoc still
                                        ' passes the zero test above, so it books 0 on the main
                                        ' side and a real amount on the Loc side.
                                        ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)

                                        'Total de Custos por Tipo de Manutenção na Data Inicial
                                        RegInd = ProcurarIndicador(Reg1, "M", CodTipMan, "CM")
                                        ' A record whose work type is not found has CodTipMan =
                                        ' "". Its amounts therefore collect under an M entity with
                                        ' an empty code.
                                        If RegInd Is Nothing Then
                                            ' M accumulators carry the maintenance type in
                                            ' CodEntidade, and the write phase puts it in the
                                            ' CodTipMan column.
                                            RegInd = New RegIndicador With {
                                                .CodTipEntidade = "M",
                                                .CodEntidade = CodTipMan,
                                                .CodIndicador = "CM",
                                                .CodNamInd = "CM",
                                                .AnoIndCal = Ano,
                                                .UndTipInd = sUnidade
                                            }

                                            Reg1.Add(RegInd)
                                        End If

                                        ' Each amount booked on P CM is also booked on exactly one
                                        ' M accumulator and exactly one T accumulator. The M rows
                                        ' of a year therefore add up to the P row, and so do the T
                                        ' rows.
                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                        ' Example: a 2-hour slice with adjusted rates 25 and 37.5
                                        ' adds 50 on the main side and 75 on the Loc side of this
                                        ' M accumulator.
                                        ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)

                                        'Total de Custos por Tipo de Tarefa
                                        RegInd = ProcurarIndicador(Reg1, "T", CodTipTrb, "CM")
                                        ' Likewise, a record with an unknown task type collects
                                        ' under a T entity with an empty code.
                                        If RegInd Is Nothing Then
                                            ' T accumulators carry the work type in CodEntidade,
                                            ' and the write phase puts it in the CodTipTrb column.
                                            RegInd = New RegIndicador With {
                                                .CodTipEntidade = "T",
                                                .CodEntidade = CodTipTrb,
                                                .CodIndicador = "CM",
                                                .CodNamInd = "CM",
                                                .AnoIndCal = Ano,
                                                .UndTipInd = sUnidade
                                            }

                                            ' A work type seen for the first time gets its own T
                                            ' accumulator here. Each distinct work type in the
                                            ' year's records gives at most one CM row.
                                            Reg1.Add(RegInd)
                                        End If

                                        ' Same month and same amounts as the P and M calls above,
                                        ' which keeps the T rows adding up to the P total.
                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                        ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)

                                        'Total de Custos com Prestadores Internos
                                        'Total de Custos por Unidade na Data Inicial
                                        RegInd = ProcurarIndicador(Reg1, "P", "", "CPI")
                                        ' In this pass CPI receives exactly the same amounts as
                                        ' CM.
                                        If RegInd Is Nothing Then
                                            ' CPI has its own accumulators with the same entity
                                            ' keys as CM. Only its indicator code separates the
                                            ' two in ProcurarIndicador.
                                            RegInd = New RegIndicador With {
                                                .CodTipEntidade = "P",
                                                .CodIndicador = "CPI",
                                                .CodNamInd = "CPI",
                                                .AnoIndCal = Ano,
                                                .UndTipInd = sUnidade
                                            }

                                            Reg1.Add(RegInd)
                                        End If

                                        ' Example: the 2-hour slice at 25 adds 50 to CPI, exactly
                                        ' as it did to CM. The two differ only because the
                                        ' other-cost groups later add to CM alone.
                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                        ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)

                                        'Total de Custos por Tipo de Manutenção na Data Inicial
                                        RegInd = ProcurarIndicador(Reg1, "M", CodTipMan, "CPI")
                                        If RegInd Is Nothing Then
                                            ' The CPI accumulator for the maintenance type is
                                            ' created with the unit read once at the start of the
                                            ' run, like every money accumulator.
                                            RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "M",
                                                            .CodEntidade = CodTipMan,
                                                            .CodIndicador = "CPI",
                                                            .CodNamInd = "CPI",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                            Reg1.Add(RegInd)
                                        End If

                                        ' The CPI amount per maintenance type matches the CM
                                        ' amount of the same slice.
                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                        ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)

                                        'Total de Custos por Tipo de Tarefa
                                        RegInd = ProcurarIndicador(Reg1, "T", CodTipTrb, "CPI")
                                        If RegInd Is Nothing Then
                                            ' The CPI accumulator per work type is created only
                                            ' after a slice that costs something, since the whole
                                            ' block sits under the zero-cost test.
                                            RegInd = New RegIndicador With {
                                                .CodTipEntidade = "T",
                                                .CodEntidade = CodTipTrb,
                                                .CodIndicador = "CPI",
                                                .CodNamInd = "CPI",
                                                .AnoIndCal = Ano,
                                                .UndTipInd = sUnidade
                                            }

                                            Reg1.Add(RegInd)
                                        End If

                                        ' Amounts are booked in DatAptReg.Month, the month of this
                                        ' slice, so a record that crosses a month puts each part
                                        ' in its own month.
                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                        ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)
                                    End If

                                    ' Hour indicators go to Reg2 and are touched for any non-zero
                                    ' slice, whatever the cost. A slice with both rates zero still
                                    ' counts its hours.
                                    If TotValor.TotalHours <> 0 Then
                                        'Total de Horas Totais na Data Inicial
                                        RegInd = ProcurarIndicador(Reg2, "P", "", "HHT")
                                        ' Hour accumulators carry the unit "H" instead of the
                                        ' money unit.
                                        If RegInd Is Nothing Then
                                            ' Hour accumulators use the same key shape as money
                                            ' ones but live in Reg2. A P CM in Reg1 and a P HHT in
                                            ' Reg2 therefore never meet in a lookup, even though
                                            ' both have entity type P.
                                            RegInd = New RegIndicador With {
                                                        .CodTipEntidade = "P",
                                                        .CodIndicador = "HHT",
                                                        .CodNamInd = "HHT",
                                                        .AnoIndCal = Ano,
                                                        .UndTipInd = "H"
                                                    }

                                            ' Reg2 accumulators are written after every Reg1
                                            ' accumulator of the same year.
                                            Reg2.Add(RegInd)
                                        End If

                                        ' Only the main value is passed for hours. This method
                                        ' never passes a Loc amount to an hour indicator.
                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)

                                        'Total de Horas por Tipo de Manutenção na Data Inicial
                                        RegInd = ProcurarIndicador(Reg2, "M", CodTipMan, "HHT")
                                        If RegInd Is Nothing Then
                                            ' The hour accumulator per maintenance type has the
                                            ' same entity code as its CM counterpart, so both rows
                                            ' of a maintenance type carry the same CodTipMan.
                                            RegInd = New RegIndicador With {
                                                        .CodTipEntidade = "M",
                                                        .CodEntidade = CodTipMan,
                                                        .CodIndicador = "HHT",
                                                        .CodNamInd = "HHT",
                                                        .AnoIndCal = Ano,
                                                        .UndTipInd = "H"
                                                    }

                                            Reg2.Add(RegInd)
                                        End If

                                        ' Example: a 3-hour slice in February adds 3 to February
                                        ' of the P, M and T HHT accumulators alike.
                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)

                                        'Total de Horas por Tipo de Tarefa
                                        RegInd = ProcurarIndicador(Reg2, "T", CodTipTrb, "HHT")
                                        If RegInd Is Nothing Then
                                            ' The HHT accumulator per work type. A record whose
                                            ' work type is not found still counts its hours here,
                                            ' under the empty code.
                                            RegInd = New RegIndicador With {
                                                .CodTipEntidade = "T",
                                                .CodEntidade = CodTipTrb,
                                                .CodIndicador = "HHT",
                                                .CodNamInd = "HHT",
                                                .AnoIndCal = Ano,
                                                .UndTipInd = "H"
                                            }

                                            Reg2.Add(RegInd)
                                        End If

                                        ' The T hour rows also add up to the P HHT row, because
                                        ' each slice adds the same hours to both.
                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)
                                    End If

                                    'Calcula as parcelas correspondentes à restantes aparações
                                    If CBool(Reg("Planeado")) And
                                       CBool(Reg("Sistematico")) Then
                                        ' Each slice is classified by its work type. Planned and
                                        ' systematic goes to CMP and HHMP. Planned but not
                                        ' systematic goes to CMCD and HHMN. Everything else goes
                                        ' to CMC and HHMC, including records with no work type,
                                        ' whose flags come back as 0. Every slice lands in exactly
                                        ' one of the three groups, on top of CM, CPI and HHT
                                        ' above.
                                        If Not (TotValor.TotalHours * ValAptReg = 0 And
                                                TotValor.TotalHours * ValAptRegLoc = 0) Then
                                            'Total de Custos Preventivos por Unidade
                                            RegInd = ProcurarIndicador(Reg1, "P", "", "CMP")
                                            If RegInd Is Nothing Then
                                                ' CMP accumulators are created only in the
                                                ' planned-and-systematic branch. A year with no such
                                                ' work has no CMP accumulator and so writes no CMP
                                                ' row, while the delete still removes the year's old
                                                ' CMP rows.
                                                RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "P",
                                                            .CodIndicador = "CMP",
                                                            .CodNamInd = "CMP",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                Reg1.Add(RegInd)
                                            End If

                                            ' Example: the 2-hour slice at 25 and 37.5 adds 50 and
                                            ' 75 to CMP in the slice's month, the same amounts
                                            ' that CM received.
                                            ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                            ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)

                                            'Total de Custos Preventivos por Tipo de Manutenção
                                            RegInd = ProcurarIndicador(Reg1, "M", CodTipMan, "CMP")
                                            If RegInd Is Nothing Then
                                                ' CMP per maintenance type. Since every slice lands
                                                ' in one of the three work-type groups, for each
                                                ' maintenance type its CMP, CMCD and CMC together
                                                ' equal its CM from the hour pass.
                                                RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "M",
                                                            .CodEntidade = CodTipMan,
                                                            .CodIndicador = "CMP",
                                                            .CodNamInd = "CMP",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                Reg1.Add(RegInd)
                                            End If

                                            ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                            ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)

                                            'Total de Custos Preventivos por Tipo de Tarefa
                                            RegInd = ProcurarIndicador(Reg1, "T", CodTipTrb, "CMP")
                                            If RegInd Is Nothing Then
                                                ' CMP per work type. One work type always carries
                                                ' one pair of flags, so all of its slices fall in
                                                ' the same group.
                                                RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "T",
                                                            .CodEntidade = CodTipTrb,
                                                            .CodIndicador = "CMP",
                                                            .CodNamInd = "CMP",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                Reg1.Add(RegInd)
                                            End If

                                            ' The same slice amounts as for P and M CMP, so the T
                                            ' CMP rows add up to the P CMP row.
                                            ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                            ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)
                                        End If

                                        If TotValor.TotalHours <> 0 Then
                                            'Total de Horas Totais Preventivos
                                            RegInd = ProcurarIndicador(Reg2, "P", "", "HHMP")
                                            If RegInd Is Nothing Then
                                                ' HHMP is the hour side of CMP. It is created for
                                                ' any slice in this branch, including slices that
                                                ' cost nothing.
                                                RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "P",
                                                            .CodIndicador = "HHMP",
                                                            .CodNamInd = "HHMP",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = "H"
                                                        }

                                                Reg2.Add(RegInd)
                                            End If

                                            ' Example: a 4-hour slice of planned systematic work
                                            ' adds 4 to HHMP and also 4 to HHT, so HHT covers
                                            ' HHMP, HHMN and HHMC together.
                                            ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)

                                            'Total de Horas por Tipo de Manutenção Preventivos
                                            RegInd = ProcurarIndicador(Reg2, "M", CodTipMan, "HHMP")
                                            If RegInd Is Nothing Then
                                                ' HHMP per maintenance type is keyed like the CMP
                                                ' accumulator for the same maintenance type, but it
                                                ' lives in Reg2.
                                                RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "M",
                                                            .CodEntidade = CodTipMan,
                                                            .CodIndicador = "HHMP",
                                                            .CodNamInd = "HHMP",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = "H"
                                                        }

                                                Reg2.Add(RegInd)
                                            End If

                                            ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)

                                            'Total de Horas por Tipo de Tarefa Preventivos
                                            RegInd = ProcurarIndicador(Reg2, "T", CodTipTrb, "HHMP")
                                            If RegInd Is Nothing Then
                                                ' HHMP per work type is created the first time a
                                                ' planned systematic slice of that work type appears
                                                ' in the year.
                                                RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "T",
                                                            .CodEntidade = CodTipTrb,
                                                            .CodIndicador = "HHMP",
                                                            .CodNamInd = "HHMP",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = "H"
                                                        }

                                                Reg2.Add(RegInd)
                                            End If

                                            ' The slice's hours go into the month of this slice
                                            ' only. Hours that run past the end of a month are
                                            ' booked in a later pass of the While.
                                            ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)
                                        End If
                                    ElseIf CBool(Reg("Planeado")) And Not CBool(Reg("Sistematico")) Then
                                        ' The same zero-cost test as in the first branch. A slice
                                        ' with both rates zero only reaches the HHMN accumulators
                                        ' further down.
                                        If Not (TotValor.TotalHours * ValAptReg = 0 And
                                                TotValor.TotalHours * ValAptRegLoc = 0) Then
                                            'Total de Custos de Calibração por Unidade
                                            RegInd = ProcurarIndicador(Reg1, "P", "", "CMCD")
                                            If RegInd Is Nothing Then
                                                ' CMCD gets planned work whose systematic flag is 0.
                                                ' It has no accumulator until such a slice costs
                                                ' something.
                                                RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "P",
                                                            .CodIndicador = "CMCD",
                                                            .CodNamInd = "CMCD",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                Reg1.Add(RegInd)
                                            End If

                                            ' Example: a planned, non-systematic 1.5-hour slice at
                                            ' 40 adds 60 to CMCD, on top of the 60 that CM and CPI
                                            ' received.
                                            ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                            ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)

                                            'Total de Custos de Calibração por Tipo de Manutenção
                                            RegInd = ProcurarIndicador(Reg1, "M", CodTipMan, "CMCD")
                                            If RegInd Is Nothing Then
                                                ' CMCD per maintenance type has the same key shape
                                                ' as CMP, and only the indicator code differs.
                                                RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "M",
                                                            .CodEntidade = CodTipMan,
                                                            .CodIndicador = "CMCD",
                                                            .CodNamInd = "CMCD",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                Reg1.Add(RegInd)
                                            End If

                                            ' The main amount and the Loc amount are both hours
                                            ' times rate, so a change to either rate changes only
                                            ' its own side.
                                            ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                            ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)

                                            'Total de Custos de Calibração por Tipo de Tarefa
                                            RegInd = ProcurarIndicador(Reg1, "T", CodTipTrb, "CMCD")
                                            If RegInd Is Nothing Then
                                                ' CMCD per work type. One work type cannot appear in
                                                ' both CMP and CMCD, because its flags decide the
                                                ' branch.
                                                RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "T",
                                                            .CodEntidade = CodTipTrb,
                                                            .CodIndicador = "CMCD",
                                                            .CodNamInd = "CMCD",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                Reg1.Add(RegInd)
                                            End If

                                            ' This completes the money side for planned,
                                            ' non-systematic slices. The hour side follows under
                                            ' its own zero test.
                                            ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                            ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)
                                        End If

                                        If TotValor.TotalHours <> 0 Then
                                            'Total de Horas Totais de Calibração
                                            RegInd = ProcurarIndicador(Reg2, "P", "", "HHMN")
                                            If RegInd Is Nothing Then
                                                ' HHMN is the hour side of CMCD and carries the unit
                                                ' "H".
                                                RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "P",
                                                            .CodIndicador = "HHMN",
                                                            .CodNamInd = "HHMN",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = "H"
                                                        }

                                                Reg2.Add(RegInd)
                                            End If

                                            ' Example: 1.5 hours go to HHMN in the slice's month
                                            ' and, above, to HHT in the same month.
                                            ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)

                                            'Total de Horas por Tipo de Manutenção de Calibração
                                            RegInd = ProcurarIndicador(Reg2, "M", CodTipMan, "HHMN")
                                            If RegInd Is Nothing Then
                                                ' HHMN per maintenance type, created on the first
                                                ' planned, non-systematic slice of that maintenance
                                                ' type.
                                                RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "M",
                                                            .CodEntidade = CodTipMan,
                                                            .CodIndicador = "HHMN",
                                                            .CodNamInd = "HHMN",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = "H"
                                                        }

                                                Reg2.Add(RegInd)
                                            End If

                                            ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)

                                            'Total de Horas por Tipo de Tarefa de Calibração
                                            RegInd = ProcurarIndicador(Reg2, "T", CodTipTrb, "HHMN")
                                            If RegInd Is Nothing Then
                                                ' HHMN per work type, created the first time a
                                                ' planned, non-systematic slice of that work type
                                                ' appears.
                                                RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "T",
                                                            .CodEntidade = CodTipTrb,
                                                            .CodIndicador = "HHMN",
                                                            .CodNamInd = "HHMN",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = "H"
                                                        }

                                                Reg2.Add(RegInd)
                                            End If

                                            ' The hours added here plus the HHMP and HHMC hours
                                            ' give the month's HHT for each key.
                                            ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)
                                        End If
                                    Else
                                        ' Neither planned case applies. This branch also takes
                                        ' records whose work type is missing.
                                        If Not (TotValor.TotalHours * ValAptReg = 0 And
                                                TotValor.TotalHours * ValAptRegLoc = 0) Then
                                            'Total de Custos Correctivos por Unidade
                                            RegInd = ProcurarIndicador(Reg1, "P", "", "CMC")
                                            If RegInd Is Nothing Then
                                                ' CMC takes every slice whose flags are not both set
                                                ' and not planned-only. Because both flags default
                                                ' to 0, unmatched records also end up in this group.
                                                RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "P",
                                                            .CodIndicador = "CMC",
                                                            .CodNamInd = "CMC",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                Reg1.Add(RegInd)
                                            End If

                                            ' Example: an unplanned 2-hour slice at 25 adds 50 to
                                            ' CMC, and also 50 to CM and CPI above.
                                            ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                            ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)

                                            'Total de Custos Correctivos por Tipo de Manutenção
                                            RegInd = ProcurarIndicador(Reg1, "M", CodTipMan, "CMC")
                                            If RegInd Is Nothing Then
                                                ' CMC per maintenance type. Records with an unknown
                                                ' work type collect under the empty maintenance-type
                                                ' code.
                                                RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "M",
                                                            .CodEntidade = CodTipMan,
                                                            .CodIndicador = "CMC",
                                                            .CodNamInd = "CMC",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                Reg1.Add(RegInd)
                                            End If

                                            ' These amounts complete the rule that CMP, CMCD and
                                            ' CMC together equal the hour part of CM for each key.
                                            ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                            ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)

                                            'Total de Custos Correctivos por Tipo de Tarefa
                                            RegInd = ProcurarIndicador(Reg1, "T", CodTipTrb, "CMC")
                                            If RegInd Is Nothing Then
                                                ' CMC per work type, created when the first costed
                                                ' slice of that work type in this branch appears.
                                                RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "T",
                                                            .CodEntidade = CodTipTrb,
                                                            .CodIndicador = "CMC",
                                                            .CodNamInd = "CMC",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                Reg1.Add(RegInd)
                                            End If

                                            ' The month passed is the month of the slice, not the
                                            ' month of the record's original start.
                                            ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                            ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)
                                        End If

                                        If TotValor.TotalHours <> 0 Then
                                            'Total de Horas Totais Correctivos
                                            RegInd = ProcurarIndicador(Reg2, "P", "", "HHMC")
                                            If RegInd Is Nothing Then
                                                ' HHMC is the hour side of CMC, carrying "H" like
                                                ' every Reg2 accumulator.
                                                RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "P",
                                                            .CodIndicador = "HHMC",
                                                            .CodNamInd = "HHMC",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = "H"
                                                        }

                                                Reg2.Add(RegInd)
                                            End If

                                            ' Example: the unplanned 2-hour slice adds 2 to HHMC
                                            ' in its month, and 2 to HHT.
                                            ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)

                                            'Total de Horas por Tipo de Manutenção Correctivos
                                            RegInd = ProcurarIndicador(Reg2, "M", CodTipMan, "HHMC")
                                            If RegInd Is Nothing Then
                                                ' HHMC per maintenance type, created the first time
                                                ' a slice in this branch appears for that
                                                ' maintenance type.
                                                RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "M",
                                                            .CodEntidade = CodTipMan,
                                                            .CodIndicador = "HHMC",
                                                            .CodNamInd = "HHMC",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = "H"
                                                        }

                                                Reg2.Add(RegInd)
                                            End If

                                            ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)

                                            'Total de Horas por Tipo de Tarefa Correctivos
                                            RegInd = ProcurarIndicador(Reg2, "T", CodTipTrb, "HHMC")
                                            If RegInd Is Nothing Then
                                                ' HHMC per work type, with the same rule.
                                                RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "T",
                                                            .CodEntidade = CodTipTrb,
                                                            .CodIndicador = "HHMC",
                                                            .CodNamInd = "HHMC",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = "H"
                                                        }

                                                Reg2.Add(RegInd)
                                            End If

                                            ' After this the slice has been booked in every group
                                            ' it belongs to, and the code below moves on to the
                                            ' next slice.
                                            ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)
                                        End If
                                    End If

                                    ' Ends the loop when the slice just booked was everything that
                                    ' was left. Otherwise the start moves forward by the slice and
                                    ' the remaining hours drop by the same amount. The next slice
                                    ' is then cut with the same month rule as the first one.
                                    If TotValor.TotalHours = TotAptReg Then
                                        ' Setting TotValor to zero is the only way out of the
                                        ' While. The last slice always equals TotAptReg, because
                                        ' TotAptReg is reduced by every earlier slice. Example: 5
                                        ' hours split as 2 then 3 ends when the 3-hour slice
                                        ' equals the 3 hours left.
                                        TotValor = TimeSpan.Zero
                                    Else
                                        ' The start moves to the end of the slice, which is the
                                        ' midnight opening the next month when the slice was cut
                                        ' at a month boundary. Example: 31 Jan 22:00 plus 2 hours
                                        ' gives 1 Feb 00:00.
                                        DatAptReg = DatAptReg.AddHours(TotValor.TotalHours)
                                        ' TotAptReg now holds only the hours still to be booked.
                                        ' Example: 5 − 2 leaves 3.
                                        TotAptReg -= TotValor.TotalHours

                                        ' Same month rule as for the first slice, applied to the
                                        ' start and hours that remain.
                                        If DatAptReg.Month = DatAptReg.AddHours(TotAptReg).Month Then
                                            ' Example: 1 Feb 00:00 plus the 3 remaining hours
                                            ' stays in February, so the next slice is those 3
                                            ' hours and the equality test then ends the loop.
                                            TotValor = DatAptReg.AddHours(TotAptReg) - DatAptReg
                                        Else
                                            If DatAptReg.Month <> 12 Then
                                                ' Long records take one pass per month. Example: 50
                                                ' days from 20 Mar 00:00 give 12 days in March, then
                                                ' 30 days in April, then the last 8 days in May.
                                                TotValor = New Date(Ano, DatAptReg.Month + 1, 1) - DatAptReg
                                            Else
                                                ' The December rule applies to the later slices too,
                                                ' so a slice that starts in December never runs past
                                                ' the midnight opening Ano + 1.
                                                TotValor = New Date(Ano + 1, 1, 1) - DatAptReg
                                            End If
                                        End If
                                    End If
                                End While
                            Else
                                ' With a cancel pending, each remaining row is skipped and
                                ' e.Cancel is set. The loop itself still runs to the end of the
                                ' rows.
                                e.Cancel = True
                            End If
                        Next
                    End If
                Catch ex As Exception
                End Try

                ' DataSet.Clear removes the rows of every table it holds before the Using block
                ' disposes of it. The hierarchy copies are separate DataSets and keep their rows.
                tDados.Clear()
            End Using

            'Sistemas
            sFiltroSis = ""

            ' Builds the extra WHERE condition for the system pass. The first term opens a
            ' parenthesis with "AND (" and later terms join with "OR ". The closing parenthesis is
            ' appended where the text is used, so the OR list cannot bind with the AND conditions
            ' before it. Example for top systems A and B: AND (Cadap.CodSistem = 'A' OR
            ' Cadap.CodSistem LIKE 'A.%' OR Cadap.CodSistem = 'B' OR Cadap.CodSistem LIKE 'B.%' ).
            ' Descendants are recognised by a code that starts with the top code followed by a
            ' dot.
            For Each sis In lPai
                ' Each code, and the LIKE pattern built from it, passes through Funções.FixString
                ' before being put between quotes. The pattern keeps the dot, so top code A
                ' matches A.1 and A.1.2 but not AB.
                sFiltroSis &= If(sFiltroSis = "", "AND (", "OR ") &
                              "Cadap.CodSistem = '" & Funções.FixString(sis) & "' " &
                              "OR Cadap.CodSistem LIKE '" & Funções.FixString(sis & ".%") & "' "
            Next

            ' With no requested systems, the whole system pass is skipped for this year, and so is
            ' the deletion of S indicators further down.
            If sFiltroSis <> "" Then
                ' MotorBD is read again for every query, so the two texts below must be kept in
                ' step. A column added to only one of them changes what the row loop finds on that
                ' engine alone.
                If Propriedades.MotorBD = "JET" Then
                    ' System pass: the same hour records as the plant pass, limited to the
                    ' requested system trees, and returning each record's own system code. The
                    ' closing parenthesis after sFiltroSis belongs to the "AND (" that starts the
                    ' filter.
                    Sql = "SELECT " & _
                         "Cadap.CodSistem, " & _
                         "DATEADD('H', IIF(Cadap.HorIniMab IS NULL, 0, Cadap.HorIniMab), DATEADD('N', IIF(Cadap.MinIniMab IS NULL, 0, Cadap.MinIniMab), Cadap.DatAptReg)) AS DataReg, " & _
                         "Cadap.TotMaobra, " & _
                         "Cadap.CodFactor, " & _
                         "Cadap.CstMaobra, " & _
                         "Cadap.CstMaobraLoc, " & _
                         "IIF(TipTrabalho.FlgPlando IS NULL, 0, TipTrabalho.FlgPlando) AS Planeado, " & _
                         "IIF(TipTrabalho.FlgSistem IS NULL, 0, TipTrabalho.FlgSistem) AS Sistematico " & _
                     "FROM " & _
                         "((Cadap " & _
                     "LEFT JOIN " & _
                         "Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
                     "LEFT JOIN " & _
                         "TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " & _
                     "WHERE " & _
                         "Cadap.CodTipReg = 'H' " & _
                         "AND Cadap.DatAptReg >= " & Funções.FData(New Date(Ano, 1, 1)) & " " & _
                         "AND Cadap.DatAptReg <= " & Funções.FData(New Date(Ano, 12, 31, 23, 59, 59)) & " " & _
                         "AND Cadap.CodOrdClb IS NOT NULL " & _
                         "AND Cadap.CodOrdClb <> '' " & _
                         sFiltroSis & ") " & _
                     "ORDER BY " & _
                         "DATEADD('H', IIF(Cadap.HorIniMab IS NULL, 0, Cadap.HorIniMab), DATEADD('N', IIF(Cadap.MinIniMab IS NULL, 0, Cadap.MinIniMab), Cadap.DatAptReg))"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    ' The SQL Server text selects the same eight columns, in the same order, as
                    ' the Jet text, so the row loop below reads either result by the same column
                    ' names.
                    Sql = "SELECT " & _
                         "Cadap.CodSistem, " & _
                         "DATEADD(HH, ISNULL(Cadap.HorIniMab, 0), DATEADD(N, ISNULL(Cadap.MinIniMab, 0), Cadap.DatAptReg)) AS DataReg, " & _
                         "Cadap.TotMaobra, " & _
                         "Cadap.CodFactor, " & _
                         "Cadap.CstMaobra, " & _
                         "Cadap.CstMaobraLoc, " & _
                         "ISNULL(TipTrabalho.FlgPlando, 0) AS Planeado, " & _
                         "ISNULL(TipTrabalho.FlgSistem, 0) AS Sistematico " & _
                     "FROM " & _
                         "((Cadap " & _
                     "LEFT JOIN " & _
                         "Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
                     "LEFT JOIN " & _
                         "TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " & _
                     "WHERE " & _
                         "Cadap.CodTipReg = 'H' " & _
                         "AND Cadap.DatAptReg >= " & Funções.FData(New Date(Ano, 1, 1)) & " " & _
                         "AND Cadap.DatAptReg <= " & Funções.FData(New Date(Ano, 12, 31, 23, 59, 59)) & " " & _
                         "AND Cadap.CodOrdClb IS NOT NULL " & _
                         "AND Cadap.CodOrdClb <> '' " & _
                         sFiltroSis & ") " & _
                     "ORDER BY " & _
                         "DataReg"
                End If

                ' This pass reads its own rows and slices every record again. It books only S
                ' accumulators, because its query returns no maintenance type or task type.
                Using tDados = Funções.BDSelect(Sql)
                    ' As in the plant pass, an exception on any row ends only this pass, and
                    ' whatever has already been booked stays.
                    Try
                        ' With no result table the system pass books nothing, and the object
                        ' filter is built next.
                        If tDados.Tables.Count <> 0 Then
                            ' Records from every requested system tree come in one result, sorted
                            ' by DataReg and not grouped by system.
                            For Each Reg As DataRow In tDados.Tables(0).Rows
                                ' The per-row cancel check means a cancel between rows stops
                                ' further booking but still lets the row loop run to its end.
                                If Not BWIndCustos.CancellationPending Then
                                    ' Unlike in the plant pass, these values are declared where
                                    ' they are first used inside each row, with the same null
                                    ' defaults.
                                    Dim DatAptReg As Date = If(Not Reg.IsNull("DataReg"), Reg("DataReg"), Date.MinValue)
                                    ' The same hour count as in the plant pass, so one record
                                    ' gives the same slices here as there.
                                    Dim TotAptReg As Double = If(Not Reg.IsNull("TotMaobra"), Reg("TotMaobra"), 0)
                                    ' The rate per hour, later raised by CodFactor exactly as in
                                    ' the plant pass.
                                    Dim ValAptReg As Double = If(Not Reg.IsNull("CstMaobra"), Reg("CstMaobra"), 0)
                                    Dim ValAptRegLoc As Double = If(Not Reg.IsNull("CstMaobraLoc"), Reg("CstMaobraLoc"), 0)

                                    ' The factor is applied in each pass that reads hour records,
                                    ' so the S amounts of a record equal its P amounts.
                                    If Not Reg.IsNull("CodFactor") Then
                                        If CDbl(Reg("CodFactor")) <> 0 Then
                                            ' Example: CstMaobra 20 with CodFactor 25 becomes 25
                                            ' here too, so the system and plant figures for this
                                            ' record match.
                                            ValAptReg *= (1 + (CDbl(Reg("CodFactor")) / 100))
                                            ValAptRegLoc *= (1 + (CDbl(Reg("CodFactor")) / 100))
                                        End If
                                    End If

                                    'Determina a duração da primeira parcela
                                    Dim TotValor As TimeSpan = TimeSpan.Zero

                                    ' Same month slicing as in the plant pass. Each dimension
                                    ' reads the records again, so the slicing is repeated per
                                    ' pass.
                                    If DatAptReg.Month = DatAptReg.AddHours(TotAptReg).Month Then
                                        ' Same first-slice rule. Example: 31 Jan 22:00 with 5
                                        ' hours gives 2 hours here as well, booked in January.
                                        TotValor = DatAptReg.AddHours(TotAptReg) - DatAptReg
                                    Else
                                        If DatAptReg.Month <> 12 Then
                                            ' The boundary is again built from Ano, the year being
                                            ' processed, and the month after the slice's month.
                                            TotValor = New Date(Ano, DatAptReg.Month + 1, 1) - DatAptReg
                                        Else
                                            ' A slice that starts in December ends no later than
                                            ' the midnight opening Ano + 1.
                                            TotValor = New Date(Ano + 1, 1, 1) - DatAptReg
                                        End If
                                    End If

                                    'Calcula as parcelas de cada mês
                                    While TotValor <> TimeSpan.Zero
                                        ' A record without a system code books nothing in this
                                        ' pass. Its slices are still stepped through below, so the
                                        ' loop ends.
                                        If Not Reg.IsNull("CodSistem") AndAlso Reg("CodSistem") <> "" Then
                                            ' CStr makes the code a String, so the roll-up can
                                            ' hand it to ProcurarPaiSistema and store it as
                                            ' CodEntidade.
                                            Dim lSistAux As String = CStr(Reg("CodSistem"))

                                            ' Roll-up: the slice is booked on the record's own
                                            ' system and then on each ancestor in turn, up to the
                                            ' top system. A parent's figures therefore include the
                                            ' records of all its descendants. Example: a record on
                                            ' system C whose parent is B and grandparent is A adds
                                            ' the same amount to C, to B and to A.
                                            While Not String.IsNullOrEmpty(lSistAux)
                                                'Custos por Sistema na Data Inicial
                                                If Not (TotValor.TotalHours * ValAptReg = 0 And
                                                        TotValor.TotalHours * ValAptRegLoc = 0) Then
                                                    'Total de Custos por Sistema
                                                    RegInd = ProcurarIndicador(Reg1, "S", lSistAux, "CM")
                                                    If RegInd Is Nothing Then
                                                        ' S accumulators are keyed by each system on the
                                                        ' roll-up path, so one record can create one
                                                        ' accumulator per level of its tree.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "S",
                                                            .CodEntidade = lSistAux,
                                                            .CodIndicador = "CM",
                                                            .CodNamInd = "CM",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                        ' Once added, the accumulator of a system collects
                                                        ' the slices of every record in its tree, whether
                                                        ' the record sits on that system or below it.
                                                        Reg1.Add(RegInd)
                                                    End If

                                                    ' Example with C under B under A: a 2-hour slice at
                                                    ' 25 adds 50 to the CM of C, then of B, then of A,
                                                    ' so A's CM is the sum over its whole tree.
                                                    ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                                    ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)

                                                    'Total de Custos por Sistema com Prestadores Internos
                                                    RegInd = ProcurarIndicador(Reg1, "S", lSistAux, "CPI")
                                                    ' For systems too, CPI receives the same amounts as
                                                    ' CM.
                                                    If RegInd Is Nothing Then
                                                        ' CPI per system is created together with CM per
                                                        ' system, under the same zero-cost test.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "S",
                                                            .CodEntidade = lSistAux,
                                                            .CodIndicador = "CPI",
                                                            .CodNamInd = "CPI",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                        Reg1.Add(RegInd)
                                                    End If

                                                    ' The same amount as the CM call above, so S CPI and
                                                    ' S CM differ only by the other costs added later to
                                                    ' CM.
                                                    ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                                    ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)
                                                End If

                                                If TotValor.TotalHours <> 0 Then
                                                    'Total de Horas por Sistema
                                                    RegInd = ProcurarIndicador(Reg2, "S", lSistAux, "HHT")
                                                    If RegInd Is Nothing Then
                                                        ' HHT per system is kept in Reg2 with the unit "H".
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "S",
                                                            .CodEntidade = lSistAux,
                                                            .CodIndicador = "HHT",
                                                            .CodNamInd = "HHT",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = "H"
                                                        }

                                                        Reg2.Add(RegInd)
                                                    End If

                                                    ' Example: a 3-hour slice on C under B adds 3 hours
                                                    ' to HHT for C and then for B.
                                                    ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)
                                                End If

                                                ' The same three-way split by work type as in the
                                                ' plant pass, applied at every level of the roll-up.
                                                If CBool(Reg("Planeado")) And CBool(Reg("Sistematico")) Then
                                                    ' Zero-cost test for the planned systematic group.
                                                    ' Only a slice with a cost under at least one rate
                                                    ' creates CMP for a system.
                                                    If Not (TotValor.TotalHours * ValAptReg = 0 And
                                                            TotValor.TotalHours * ValAptRegLoc = 0) Then
                                                        'Total de Custos Preventivos por Sistema
                                                        RegInd = ProcurarIndicador(Reg1, "S", lSistAux, "CMP")
                                                        If RegInd Is Nothing Then
                                                            ' CMP per system, created at each level of the
                                                            ' roll-up the first time such a slice reaches it.
                                                            RegInd = New RegIndicador With {
                                                                .CodTipEntidade = "S",
                                                                .CodEntidade = lSistAux,
                                                                .CodIndicador = "CMP",
                                                                .CodNamInd = "CMP",
                                                                .AnoIndCal = Ano,
                                                                .UndTipInd = sUnidade
                                                            }

                                                            Reg1.Add(RegInd)
                                                        End If

                                                        ' The system's CMP grows by the same amount as its
                                                        ' CM for this slice.
                                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                                        ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)
                                                    End If

                                                    ' Hours of planned systematic slices are counted
                                                    ' whatever their cost.
                                                    If TotValor.TotalHours <> 0 Then
                                                        'Total de Horas Preventivos por Sistema
                                                        RegInd = ProcurarIndicador(Reg2, "S", lSistAux, "HHMP")
                                                        If RegInd Is Nothing Then
                                                            ' HHMP per system, one accumulator per system on the
                                                            ' path.
                                                            RegInd = New RegIndicador With {
                                                                .CodTipEntidade = "S",
                                                                .CodEntidade = lSistAux,
                                                                .CodIndicador = "HHMP",
                                                                .CodNamInd = "HHMP",
                                                                .AnoIndCal = Ano,
                                                                .UndTipInd = "H"
                                                            }

                                                            Reg2.Add(RegInd)
                                                        End If

                                                        ' Example: 2 planned systematic hours on C under A
                                                        ' add 2 to HHMP for C and for A.
                                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)
                                                    End If
                                                ElseIf CBool(Reg("Planeado")) And Not CBool(Reg("Sistematico")) Then
                                                    ' The planned, non-systematic group for systems
                                                    ' starts with the same zero-cost test.
                                                    If Not (TotValor.TotalHours * ValAptReg = 0 And
                                                           TotValor.TotalHours * ValAptRegLoc = 0) Then
                                                        'Total de Custos de Calibração por Sistema
                                                        RegInd = ProcurarIndicador(Reg1, "S", lSistAux, "CMCD")
                                                        If RegInd Is Nothing Then
                                                            ' CMCD per system, created at each level the first
                                                            ' time such a slice reaches it.
                                                            RegInd = New RegIndicador With {
                                                                .CodTipEntidade = "S",
                                                                .CodEntidade = lSistAux,
                                                                .CodIndicador = "CMCD",
                                                                .CodNamInd = "CMCD",
                                                                .AnoIndCal = Ano,
                                                                .UndTipInd = sUnidade
                                                            }

                                                            Reg1.Add(RegInd)
                                                        End If

                                                        ' The CMCD amount is the hours of this slice times
                                                        ' each rate.
                                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                                        ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)
                                                    End If

                                                    ' Hours for planned, non-systematic slices, counted
                                                    ' whatever their cost.
                                                    If TotValor.TotalHours <> 0 Then
                                                        'Total de Horas de Calibração por Sistema
                                                        RegInd = ProcurarIndicador(Reg2, "S", lSistAux, "HHMN")
                                                        If RegInd Is Nothing Then
                                                            ' HHMN per system, one accumulator per level of the
                                                            ' tree.
                                                            RegInd = New RegIndicador With {
                                                                .CodTipEntidade = "S",
                                                                .CodEntidade = lSistAux,
                                                                .CodIndicador = "HHMN",
                                                                .CodNamInd = "HHMN",
                                                                .AnoIndCal = Ano,
                                                                .UndTipInd = "H"
                                                            }

                                                            Reg2.Add(RegInd)
                                                        End If

                                                        ' The month comes from the slice, so a record
                                                        ' crossing a month splits its HHMN hours across both
                                                        ' months at every level.
                                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)
                                                    End If
                                                Else
                                                    ' The corrective group for systems takes every slice
                                                    ' that is neither of the two planned cases.
                                                    If Not (TotValor.TotalHours * ValAptReg = 0 And
                                                            TotValor.TotalHours * ValAptRegLoc = 0) Then
                                                        'Total de Custos Correctivos por Sistema
                                                        RegInd = ProcurarIndicador(Reg1, "S", lSistAux, "CMC")
                                                        If RegInd Is Nothing Then
                                                            ' CMC per system, created at each level when the
                                                            ' first costed slice in this group arrives.
                                                            RegInd = New RegIndicador With {
                                                                .CodTipEntidade = "S",
                                                                .CodEntidade = lSistAux,
                                                                .CodIndicador = "CMC",
                                                                .CodNamInd = "CMC",
                                                                .AnoIndCal = Ano,
                                                                .UndTipInd = sUnidade
                                                            }

                                                            Reg1.Add(RegInd)
                                                        End If

                                                        ' For each system, CMP, CMCD and CMC together equal
                                                        ' the hour part of its CM.
                                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                                        ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)
                                                    End If

                                                    ' Hours for this group are counted even when the
                                                    ' slice costs nothing.
                                                    If TotValor.TotalHours <> 0 Then
                                                        'Total de Horas Correctivos por Sistema
                                                        RegInd = ProcurarIndicador(Reg2, "S", lSistAux, "HHMC")
                                                        If RegInd Is Nothing Then
                                                            ' HHMC per system, created per level of the roll-up.
                                                            RegInd = New RegIndicador With {
                                                                .CodTipEntidade = "S",
                                                                .CodEntidade = lSistAux,
                                                                .CodIndicador = "HHMC",
                                                                .CodNamInd = "HHMC",
                                                                .AnoIndCal = Ano,
                                                                .UndTipInd = "H"
                                                            }

                                                            Reg2.Add(RegInd)
                                                        End If

                                                        ' After this call the slice has been booked in every
                                                        ' group of this system level, and the climb to the
                                                        ' parent follows.
                                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)
                                                    End If
                                                End If

                                                ' Moves one level up the system tree. An empty
                                                ' result ends the roll-up once the top system has
                                                ' been booked.
                                                lSistAux = ProcurarPaiSistema(tDadosSis, lSistAux)
                                            End While
                                        End If

                                        ' The slice advance runs whether or not the record had a
                                        ' system code, which is what lets the loop finish.
                                        If TotValor.TotalHours = TotAptReg Then
                                            ' The loop ends when the last slice of the record has
                                            ' been booked, whether or not any of it was booked.
                                            TotValor = TimeSpan.Zero
                                        Else
                                            ' Example: 31 Jan 22:00 plus a 2-hour slice moves the
                                            ' start to 1 Feb 00:00.
                                            DatAptReg = DatAptReg.AddHours(TotValor.TotalHours)
                                            ' The hours left drop by the slice. Example: 5 − 2
                                            ' leaves 3.
                                            TotAptReg -= TotValor.TotalHours

                                            If DatAptReg.Month = DatAptReg.AddHours(TotAptReg).Month Then
                                                ' The remaining hours fit in the new month, so this
                                                ' slice is the last one.
                                                TotValor = DatAptReg.AddHours(TotAptReg) - DatAptReg
                                            Else
                                                If DatAptReg.Month <> 12 Then
                                                    ' The remaining hours run past the new month, so the
                                                    ' slice is cut again at the next boundary.
                                                    TotValor = New Date(Ano, DatAptReg.Month + 1, 1) - DatAptReg
                                                Else
                                                    ' December boundary for the later slices, as for the
                                                    ' first one.
                                                    TotValor = New Date(Ano + 1, 1, 1) - DatAptReg
                                                End If
                                            End If
                                        End If
                                    End While
                                Else
                                    ' With a cancel pending, each remaining row is skipped and
                                    ' e.Cancel is set.
                                    e.Cancel = True
                                End If
                            Next
                        End If
                    Catch ex As Exception
                    End Try

                    ' Releases this pass's rows before the object filter is built.
                    tDados.Clear()
                End Using
            End If

            'Objectos
            sFiltroObj = ""

            ' Object filter. Objects are matched by their own code or, when the top object has a
            ' structured code, by Objectos.CodObjLng starting with that code and a dot. Example:
            ' for top object X whose structured code is L, the term is Cadap.CodObjeto = 'X' OR
            ' Objectos.CodObjLng LIKE 'L.%'. A top object with an empty structured code only
            ' matches its own records. This is why the object queries also join Objectos.
            For Each obj In lObjPai
                ' ObjLng is read from the object copy. When it is empty, only records that carry
                ' the top code itself match, so read and delete follow the same rule and what is
                ' read is what is removed.
                Dim ObjLng = ProcurarCodigoEstruturadoObjeto(tDadosObj, obj)

                ' Codes and patterns pass through Funções.FixString before being quoted. Each top
                ' object adds an equality term and, when it has a structured code, a LIKE term on
                ' Objectos.CodObjLng.
                sFiltroObj &= If(sFiltroObj = "", "AND (", "OR ") &
                               "Cadap.CodObjeto = '" & Funções.FixString(obj) & "' " &
                               If(ObjLng <> "", "OR Objectos.CodObjLng LIKE '" & Funções.FixString(ObjLng & ".%") & "' ", "")
            Next

            ' With no requested objects, the object pass and the deletion of O indicators are both
            ' skipped for this year.
            If sFiltroObj <> "" Then
                ' The object pass needs Objectos in the FROM clause, because its filter tests
                ' CodObjLng and not a Cadap column.
                If Propriedades.MotorBD = "JET" Then
                    ' Object pass: like the system pass, but joined to Objectos so the filter can
                    ' test CodObjLng. The roll-up below climbs with ProcurarPaiObjecto.
                    Sql = "SELECT " & _
                         "Cadap.CodObjeto, " & _
                         "DATEADD('H', IIF(Cadap.HorIniMab IS NULL, 0, Cadap.HorIniMab), DATEADD('N', IIF(Cadap.MinIniMab IS NULL, 0, Cadap.MinIniMab), Cadap.DatAptReg)) AS DataReg, " & _
                         "Cadap.TotMaobra, " & _
                         "Cadap.CodFactor, " & _
                         "Cadap.CstMaobra, " & _
                         "Cadap.CstMaobraLoc, " & _
                         "IIF(TipTrabalho.FlgPlando IS NULL, 0, TipTrabalho.FlgPlando) AS Planeado, " & _
                         "IIF(TipTrabalho.FlgSistem IS NULL, 0, TipTrabalho.FlgSistem) AS Sistematico " & _
                     "FROM " & _
                         "(((Cadap " & _
                     "LEFT JOIN " & _
                         "Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
                     "LEFT JOIN " & _
                         "Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) " & _
                     "LEFT JOIN " & _
                         "TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " & _
                     "WHERE " & _
                         "Cadap.CodTipReg = 'H' " & _
                         "AND Cadap.DatAptReg >= " & Funções.FData(New Date(Ano, 1, 1)) & " " & _
                         "AND Cadap.DatAptReg <= " & Funções.FData(New Date(Ano, 12, 31, 23, 59, 59)) & " " & _
                         "AND Cadap.CodOrdClb IS NOT NULL " & _
                         "AND Cadap.CodOrdClb <> '' " & _
                         sFiltroObj & ") " & _
                     "ORDER BY " & _
                         "DATEADD('H', IIF(Cadap.HorIniMab IS NULL, 0, Cadap.HorIniMab), DATEADD('N', IIF(Cadap.MinIniMab IS NULL, 0, Cadap.MinIniMab), Cadap.DatAptReg))"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    ' The same eight columns as the Jet text, with CodObjeto first, so the row
                    ' loop reads either result without change.
                    Sql = "SELECT " & _
                         "Cadap.CodObjeto, " & _
                         "DATEADD(HH, ISNULL(Cadap.HorIniMab, 0), DATEADD(N, ISNULL(Cadap.MinIniMab, 0), Cadap.DatAptReg)) AS DataReg, " & _
                         "Cadap.TotMaobra, " & _
                         "Cadap.CodFactor, " & _
                         "Cadap.CstMaobra, " & _
                         "Cadap.CstMaobraLoc, " & _
                         "ISNULL(TipTrabalho.FlgPlando, 0) AS Planeado, " & _
                         "ISNULL(TipTrabalho.FlgSistem, 0) AS Sistematico " & _
                     "FROM " & _
                         "(((Cadap " & _
                     "LEFT JOIN " & _
                         "Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
                     "LEFT JOIN " & _
                         "Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) " & _
                     "LEFT JOIN " & _
                         "TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " & _
                     "WHERE " & _
                         "Cadap.CodTipReg = 'H' " & _
                         "AND Cadap.DatAptReg >= " & Funções.FData(New Date(Ano, 1, 1)) & " " & _
                         "AND Cadap.DatAptReg <= " & Funções.FData(New Date(Ano, 12, 31, 23, 59, 59)) & " " & _
                         "AND Cadap.CodOrdClb IS NOT NULL " & _
                         "AND Cadap.CodOrdClb <> '' " & _
                         sFiltroObj & ") " & _
                     "ORDER BY " & _
                         "DataReg"
                End If

                ' The object pass reads its own rows and slices them again, booking only O
                ' accumulators.
                Using tDados = Funções.BDSelect(Sql)
                    ' As in the other passes, an exception on a row ends only the object pass for
                    ' this year.
                    Try
                        If tDados.Tables.Count <> 0 Then
                            For Each Reg As DataRow In tDados.Tables(0).Rows
                                ' A cancel between rows stops any more booking on objects.
                                If Not BWIndCustos.CancellationPending Then
                                    ' The start with hours and minutes added, as in every hour
                                    ' pass.
                                    Dim DatAptReg As Date = If(Not Reg.IsNull("DataReg"), Reg("DataReg"), Date.MinValue)
                                    ' Hours as a Double, so fractional durations are sliced
                                    ' exactly as in the plant pass.
                                    Dim TotAptReg As Double = If(Not Reg.IsNull("TotMaobra"), Reg("TotMaobra"), 0)
                                    Dim ValAptReg As Double = If(Not Reg.IsNull("CstMaobra"), Reg("CstMaobra"), 0)
                                    Dim ValAptRegLoc As Double = If(Not Reg.IsNull("CstMaobraLoc"), Reg("CstMaobraLoc"), 0)

                                    ' The same factor rule, so the O amounts of a record equal its
                                    ' P amounts.
                                    If Not Reg.IsNull("CodFactor") Then
                                        If CDbl(Reg("CodFactor")) <> 0 Then
                                            ' Example: a factor of 50 turns a rate of 20 into 30.
                                            ValAptReg *= (1 + (CDbl(Reg("CodFactor")) / 100))
                                            ValAptRegLoc *= (1 + (CDbl(Reg("CodFactor")) / 100))
                                        End If
                                    End If

                                    'Determina a duração da primeira parcela
                                    Dim TotValor As TimeSpan = TimeSpan.Zero

                                    ' Same month slicing as in the plant pass.
                                    If DatAptReg.Month = DatAptReg.AddHours(TotAptReg).Month Then
                                        ' The first slice is the whole duration when the end stays
                                        ' in the start month.
                                        TotValor = DatAptReg.AddHours(TotAptReg) - DatAptReg
                                    Else
                                        If DatAptReg.Month <> 12 Then
                                            ' Otherwise the first slice ends at the midnight
                                            ' opening the next month of Ano.
                                            TotValor = New Date(Ano, DatAptReg.Month + 1, 1) - DatAptReg
                                        Else
                                            ' A December start is cut at the midnight opening Ano
                                            ' + 1.
                                            TotValor = New Date(Ano + 1, 1, 1) - DatAptReg
                                        End If
                                    End If

                                    'Calcula as parcelas de cada mês
                                    While TotValor <> TimeSpan.Zero
                                        ' A record without an object code books nothing here, but
                                        ' its slices still advance.
                                        If Not Reg.IsNull("CodObjeto") AndAlso Reg("CodObjeto") <> "" Then
                                            ' The record's own object starts the climb. Its code
                                            ' need not be a top code, because the filter also
                                            ' matched descendants through CodObjLng.
                                            Dim lObjAux As String = CStr(Reg("CodObjeto"))

                                            ' Roll-up over the object tree: the record's own
                                            ' object first, then each ancestor up to the top.
                                            While Not String.IsNullOrEmpty(lObjAux)
                                                'Total de Custos por Objecto na Data Inicial
                                                If Not (TotValor.TotalHours * ValAptReg = 0 And
                                                        TotValor.TotalHours * ValAptRegLoc = 0) Then
                                                    'Total de Custos por Objecto
                                                    RegInd = ProcurarIndicador(Reg1, "O", lObjAux, "CM")
                                                    If RegInd Is Nothing Then
                                                        ' O accumulators are keyed by each object on the
                                                        ' path from the record's object to its top.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "O",
                                                            .CodEntidade = lObjAux,
                                                            .CodIndicador = "CM",
                                                            .CodNamInd = "CM",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                        Reg1.Add(RegInd)
                                                    End If

                                                    ' Example: a record on object Q whose parent is P
                                                    ' adds the same cost to Q and to P.
                                                    ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                                    ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)

                                                    'Total de Custos por Objecto com Prestadores Internos
                                                    RegInd = ProcurarIndicador(Reg1, "O", lObjAux, "CPI")
                                                    If RegInd Is Nothing Then
                                                        ' CPI per object, under the same zero-cost test as
                                                        ' CM per object.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "O",
                                                            .CodEntidade = lObjAux,
                                                            .CodIndicador = "CPI",
                                                            .CodNamInd = "CPI",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                        Reg1.Add(RegInd)
                                                    End If

                                                    ' Same amounts as CM per object for this slice.
                                                    ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                                    ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)
                                                End If

                                                If TotValor.TotalHours <> 0 Then
                                                    'Total de Horas por Objecto
                                                    RegInd = ProcurarIndicador(Reg2, "O", lObjAux, "HHT")
                                                    If RegInd Is Nothing Then
                                                        ' HHT per object, in Reg2.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "O",
                                                            .CodEntidade = lObjAux,
                                                            .CodIndicador = "HHT",
                                                            .CodNamInd = "HHT",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = "H"
                                                        }

                                                        Reg2.Add(RegInd)
                                                    End If

                                                    ' The hours of this slice go to every object on the
                                                    ' path.
                                                    ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)
                                                End If

                                                ' The flags come from TipTrabalho and are converted
                                                ' with CBool, so any non-zero value counts as set.
                                                If CBool(Reg("Planeado")) And CBool(Reg("Sistematico")) Then
                                                    If Not (TotValor.TotalHours * ValAptReg = 0 And
                                                            TotValor.TotalHours * ValAptRegLoc = 0) Then
                                                        'Total de Custos Preventivos por Objecto
                                                        RegInd = ProcurarIndicador(Reg1, "O", lObjAux, "CMP")
                                                        If RegInd Is Nothing Then
                                                            ' CMP per object, created at each level the first
                                                            ' time a costed planned systematic slice reaches it.
                                                            RegInd = New RegIndicador With {
                                                                .CodTipEntidade = "O",
                                                                .CodEntidade = lObjAux,
                                                                .CodIndicador = "CMP",
                                                                .CodNamInd = "CMP",
                                                                .AnoIndCal = Ano,
                                                                .UndTipInd = sUnidade
                                                            }

                                                            Reg1.Add(RegInd)
                                                        End If

                                                        ' For each object, CMP grows by the same amount as
                                                        ' CM for this slice.
                                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                                        ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)
                                                    End If

                                                    If TotValor.TotalHours <> 0 Then
                                                        'Total de Horas Preventivos por Objecto
                                                        RegInd = ProcurarIndicador(Reg2, "O", lObjAux, "HHMP")
                                                        If RegInd Is Nothing Then
                                                            ' HHMP per object.
                                                            RegInd = New RegIndicador With {
                                                                .CodTipEntidade = "O",
                                                                .CodEntidade = lObjAux,
                                                                .CodIndicador = "HHMP",
                                                                .CodNamInd = "HHMP",
                                                                .AnoIndCal = Ano,
                                                                .UndTipInd = "H"
                                                            }

                                                            Reg2.Add(RegInd)
                                                        End If

                                                        ' Example: 2 planned systematic hours on Q under P
                                                        ' add 2 to HHMP for Q and for P.
                                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)
                                                    End If
                                                ElseIf CBool(Reg("Planeado")) And Not CBool(Reg("Sistematico")) Then
                                                    If Not (TotValor.TotalHours * ValAptReg = 0 And
                                                            TotValor.TotalHours * ValAptRegLoc = 0) Then
                                                        'Total de Custos de Calibração por Objecto
                                                        RegInd = ProcurarIndicador(Reg1, "O", lObjAux, "CMCD")
                                                        If RegInd Is Nothing Then
                                                            ' CMCD per object, for planned work whose systematic
                                                            ' flag is 0.
                                                            RegInd = New RegIndicador With {
                                                                .CodTipEntidade = "O",
                                                                .CodEntidade = lObjAux,
                                                                .CodIndicador = "CMCD",
                                                                .CodNamInd = "CMCD",
                                                                .AnoIndCal = Ano,
                                                                .UndTipInd = sUnidade
                                                            }

                                                            Reg1.Add(RegInd)
                                                        End If

                                                        ' The CMCD amount is the slice's hours times each
                                                        ' rate.
                                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                                        ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)
                                                    End If

                                                    If TotValor.TotalHours <> 0 Then
                                                        'Total de Horas de Calibração por Objecto
                                                        RegInd = ProcurarIndicador(Reg2, "O", lObjAux, "HHMN")
                                                        If RegInd Is Nothing Then
                                                            ' HHMN per object.
                                                            RegInd = New RegIndicador With {
                                                                .CodTipEntidade = "O",
                                                                .CodEntidade = lObjAux,
                                                                .CodIndicador = "HHMN",
                                                                .CodNamInd = "HHMN",
                                                                .AnoIndCal = Ano,
                                                                .UndTipInd = "H"
                                                            }

                                                            Reg2.Add(RegInd)
                                                        End If

                                                        ' Planned, non-systematic hours are booked in the
                                                        ' slice's month at each level.
                                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)
                                                    End If
                                                Else
                                                    If Not (TotValor.TotalHours * ValAptReg = 0 And
                                                            TotValor.TotalHours * ValAptRegLoc = 0) Then
                                                        'Total de Custos Correctivos por Objecto
                                                        RegInd = ProcurarIndicador(Reg1, "O", lObjAux, "CMC")
                                                        If RegInd Is Nothing Then
                                                            ' CMC per object, for every slice that is not
                                                            ' planned.
                                                            RegInd = New RegIndicador With {
                                                                .CodTipEntidade = "O",
                                                                .CodEntidade = lObjAux,
                                                                .CodIndicador = "CMC",
                                                                .CodNamInd = "CMC",
                                                                .AnoIndCal = Ano,
                                                                .UndTipInd = sUnidade
                                                            }

                                                            Reg1.Add(RegInd)
                                                        End If

                                                        ' For each object, CMP, CMCD and CMC together equal
                                                        ' the hour part of its CM.
                                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                                        ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)
                                                    End If

                                                    If TotValor.TotalHours <> 0 Then
                                                        'Total de Horas Correctivos por Objecto
                                                        RegInd = ProcurarIndicador(Reg2, "O", lObjAux, "HHMC")
                                                        If RegInd Is Nothing Then
                                                            ' HHMC per object.
                                                            RegInd = New RegIndicador With {
                                                                .CodTipEntidade = "O",
                                                                .CodEntidade = lObjAux,
                                                                .CodIndicador = "HHMC",
                                                                .CodNamInd = "HHMC",
                                                                .AnoIndCal = Ano,
                                                                .UndTipInd = "H"
                                                            }

                                                            Reg2.Add(RegInd)
                                                        End If

                                                        ' Unplanned hours, booked in the slice's month at
                                                        ' each level.
                                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)
                                                    End If
                                                End If

                                                ' One level up the object tree. An empty result ends
                                                ' the climb.
                                                lObjAux = ProcurarPaiObjecto(tDadosObj, lObjAux)
                                            End While
                                        End If

                                        ' The slice advance is outside the CodObjeto test, so a
                                        ' record with no object still reaches this point and ends
                                        ' its loop.
                                        If TotValor.TotalHours = TotAptReg Then
                                            TotValor = TimeSpan.Zero
                                        Else
                                            ' Example: 31 Jan 22:00 plus 2 hours moves the start
                                            ' to 1 Feb 00:00.
                                            DatAptReg = DatAptReg.AddHours(TotValor.TotalHours)
                                            ' The hours left drop by the hours just booked.
                                            TotAptReg -= TotValor.TotalHours

                                            If DatAptReg.Month = DatAptReg.AddHours(TotAptReg).Month Then
                                                ' The rest fits in the new month, so this is the
                                                ' last slice.
                                                TotValor = DatAptReg.AddHours(TotAptReg) - DatAptReg
                                            Else
                                                If DatAptReg.Month <> 12 Then
                                                    ' The rest runs past the new month, so the slice is
                                                    ' cut at the next boundary of Ano.
                                                    TotValor = New Date(Ano, DatAptReg.Month + 1, 1) - DatAptReg
                                                Else
                                                    ' A December slice is cut at the midnight opening
                                                    ' Ano + 1.
                                                    TotValor = New Date(Ano + 1, 1, 1) - DatAptReg
                                                End If
                                            End If
                                        End If
                                    End While
                                Else
                                    ' Sets e.Cancel for each remaining row, which makes the check
                                    ' after all passes and the requeue at the end apply.
                                    e.Cancel = True
                                End If
                            Next
                        End If
                    Catch ex As Exception
                    End Try

                    ' Releases the object pass's rows before the cost-centre filter is built.
                    tDados.Clear()
                End Using
            End If

            'Centros de Custos
            sFiltroCC = ""

            ' Cost-centre filter. It also limits the records to FlgTipEnt = 'I', matching the 'I'
            ' requests that built lCcPai. The parenthesis opened after that condition is closed
            ' where the text is used. Descendants are matched by the code prefix plus a dot, as
            ' for systems.
            For Each cc In lCcPai
                ' The FlgTipEnt condition is written only once, before the opening parenthesis.
                ' Example for tops C and D: AND Cadap.FlgTipEnt = 'I' AND (Cadap.CodCenCst = 'C'
                ' OR Cadap.CodCenCst LIKE 'C.%' OR Cadap.CodCenCst = 'D' OR Cadap.CodCenCst LIKE
                ' 'D.%' ).
                sFiltroCC &= If(sFiltroCC = "", "AND Cadap.FlgTipEnt = 'I' AND (", "OR ") &
                             "Cadap.CodCenCst = '" & Funções.FixString(cc) & "' " &
                             "OR Cadap.CodCenCst LIKE '" & Funções.FixString(cc & ".%") & "' "
            Next

            ' With no 'I' requests there is no cost-centre pass and no deletion of C indicators
            ' for this year.
            If sFiltroCC <> "" Then
                ' The cost-centre query needs no join to Cencusto, because the filter tests
                ' Cadap.CodCenCst directly by prefix.
                If Propriedades.MotorBD = "JET" Then
                    ' Cost-centre pass: hour records of internal entities under the requested
                    ' cost-centre trees.
                    Sql = "SELECT " & _
                             "Cadap.CodCenCst, " & _
                             "DATEADD('H', IIF(Cadap.HorIniMab IS NULL, 0, Cadap.HorIniMab), DATEADD('N', IIF(Cadap.MinIniMab IS NULL, 0, Cadap.MinIniMab), Cadap.DatAptReg)) AS DataReg, " & _
                             "Cadap.TotMaobra, " & _
                             "Cadap.CodFactor, " & _
                             "Cadap.CstMaobra, " & _
                             "Cadap.CstMaobraLoc, " & _
                             "IIF(TipTrabalho.FlgPlando IS NULL, 0, TipTrabalho.FlgPlando) AS Planeado, " & _
                             "IIF(TipTrabalho.FlgSistem IS NULL, 0, TipTrabalho.FlgSistem) AS Sistematico " & _
                         "FROM " & _
                             "((Cadap " & _
                         "LEFT JOIN " & _
                             "Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
                         "LEFT JOIN " & _
                             "TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " & _
                         "WHERE " & _
                             "Cadap.CodTipReg = 'H' " & _
                             "AND Cadap.DatAptReg >= " & Funções.FData(New Date(Ano, 1, 1)) & " " & _
                             "AND Cadap.DatAptReg <= " & Funções.FData(New Date(Ano, 12, 31, 23, 59, 59)) & " " & _
                             "AND Cadap.CodOrdClb IS NOT NULL " & _
                             "AND Cadap.CodOrdClb <> '' " & _
                             sFiltroCC & ") " & _
                         "ORDER BY " & _
                             "DATEADD('H', IIF(Cadap.HorIniMab IS NULL, 0, Cadap.HorIniMab), DATEADD('N', IIF(Cadap.MinIniMab IS NULL, 0, Cadap.MinIniMab), Cadap.DatAptReg))"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    ' The same eight columns as the Jet text, with CodCenCst first.
                    Sql = "SELECT " & _
                             "Cadap.CodCenCst, " & _
                             "DATEADD(HH, ISNULL(Cadap.HorIniMab, 0), DATEADD(N, ISNULL(Cadap.MinIniMab, 0), Cadap.DatAptReg)) AS DataReg, " & _
                             "Cadap.TotMaobra, " & _
                             "Cadap.CodFactor, " & _
                             "Cadap.CstMaobra, " & _
                             "Cadap.CstMaobraLoc, " & _
                             "ISNULL(TipTrabalho.FlgPlando, 0) AS Planeado, " & _
                             "ISNULL(TipTrabalho.FlgSistem, 0) AS Sistematico " & _
                         "FROM " & _
                             "((Cadap " & _
                         "LEFT JOIN " & _
                             "Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
                         "LEFT JOIN " & _
                             "TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " & _
                         "WHERE " & _
                             "Cadap.CodTipReg = 'H' " & _
                             "AND Cadap.DatAptReg >= " & Funções.FData(New Date(Ano, 1, 1)) & " " & _
                             "AND Cadap.DatAptReg <= " & Funções.FData(New Date(Ano, 12, 31, 23, 59, 59)) & " " & _
                             "AND Cadap.CodOrdClb IS NOT NULL " & _
                             "AND Cadap.CodOrdClb <> '' " & _
                             sFiltroCC & ") " & _
                         "ORDER BY " & _
                             "DataReg"
                End If

                ' The cost-centre pass reads its own rows and books only C accumulators.
                Using tDados = Funções.BDSelect(Sql)
                    Try
                        If tDados.Tables.Count <> 0 Then
                            For Each Reg As DataRow In tDados.Tables(0).Rows
                                ' The per-row cancel check, as in the earlier passes.
                                If Not BWIndCustos.CancellationPending Then
                                    ' The start with hours and minutes added.
                                    Dim DatAptReg As Date = If(Not Reg.IsNull("DataReg"), Reg("DataReg"), Date.MinValue)
                                    ' Hours as a Double, so fractional durations are sliced as in
                                    ' the plant pass.
                                    Dim TotAptReg As Double = If(Not Reg.IsNull("TotMaobra"), Reg("TotMaobra"), 0)
                                    Dim ValAptReg As Double = If(Not Reg.IsNull("CstMaobra"), Reg("CstMaobra"), 0)
                                    Dim ValAptRegLoc As Double = If(Not Reg.IsNull("CstMaobraLoc"), Reg("CstMaobraLoc"), 0)

                                    ' The same factor rule, so the C amounts of a record equal its
                                    ' P amounts.
                                    If Not Reg.IsNull("CodFactor") Then
                                        If CDbl(Reg("CodFactor")) <> 0 Then
                                            ValAptReg *= (1 + (CDbl(Reg("CodFactor")) / 100))
                                            ValAptRegLoc *= (1 + (CDbl(Reg("CodFactor")) / 100))
                                        End If
                                    End If

                                    'Determina a duração da primeira parcela
                                    Dim TotValor As TimeSpan = TimeSpan.Zero

                                    ' Same month slicing as in the plant pass.
                                    If DatAptReg.Month = DatAptReg.AddHours(TotAptReg).Month Then
                                        ' The whole duration, if it ends in the start month.
                                        TotValor = DatAptReg.AddHours(TotAptReg) - DatAptReg
                                    Else
                                        If DatAptReg.Month <> 12 Then
                                            ' Otherwise, the part up to the midnight opening the
                                            ' next month of Ano.
                                            TotValor = New Date(Ano, DatAptReg.Month + 1, 1) - DatAptReg
                                        Else
                                            ' December is cut at the midnight opening Ano + 1.
                                            TotValor = New Date(Ano + 1, 1, 1) - DatAptReg
                                        End If
                                    End If

                                    'Calcula as parcelas de cada mês
                                    While TotValor <> TimeSpan.Zero
                                        ' A record without a cost-centre code books nothing here,
                                        ' but its slices still advance.
                                        If Not Reg.IsNull("CodCenCst") AndAlso Reg("CodCenCst") <> "" Then
                                            ' The record's own cost centre starts the climb, and
                                            ' each ancestor up to the top is booked in turn.
                                            Dim lCcAux As String = CStr(Reg("CodCenCst"))

                                            ' Roll-up over the cost-centre tree, as for systems.
                                            While Not String.IsNullOrEmpty(lCcAux)
                                                'Custos por Centro de Custo na Data Inicial
                                                If Not (TotValor.TotalHours * ValAptReg = 0 And
                                                        TotValor.TotalHours * ValAptRegLoc = 0) Then
                                                    'Total de Custos por Centro de Custo
                                                    RegInd = ProcurarIndicador(Reg1, "C", lCcAux, "CM")
                                                    If RegInd Is Nothing Then
                                                        ' C accumulators are keyed by each cost centre on
                                                        ' the path.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "C",
                                                            .CodEntidade = lCcAux,
                                                            .CodIndicador = "CM",
                                                            .CodNamInd = "CM",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                        Reg1.Add(RegInd)
                                                    End If

                                                    ' Example: a 2-hour slice at 25 on C.2 under C adds
                                                    ' 50 to CM for C.2 and for C.
                                                    ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                                    ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)

                                                    'Total de Custos por Centro de Custo com Prestadores Internos
                                                    RegInd = ProcurarIndicador(Reg1, "C", lCcAux, "CPI")
                                                    If RegInd Is Nothing Then
                                                        ' CPI per cost centre, under the same zero-cost
                                                        ' test.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "C",
                                                            .CodEntidade = lCcAux,
                                                            .CodIndicador = "CPI",
                                                            .CodNamInd = "CPI",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                        Reg1.Add(RegInd)
                                                    End If

                                                    ' Same amounts as CM per cost centre for this slice.
                                                    ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                                    ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)
                                                End If

                                                If TotValor.TotalHours <> 0 Then
                                                    'Total de Horas por Centro de Custo
                                                    RegInd = ProcurarIndicador(Reg2, "C", lCcAux, "HHT")
                                                    If RegInd Is Nothing Then
                                                        ' HHT per cost centre.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "C",
                                                            .CodEntidade = lCcAux,
                                                            .CodIndicador = "HHT",
                                                            .CodNamInd = "HHT",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = "H"
                                                        }

                                                        Reg2.Add(RegInd)
                                                    End If

                                                    ' The hours of this slice go to every cost centre on
                                                    ' the path.
                                                    ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)
                                                End If

                                                ' Same three-way split by work type, at each level
                                                ' of the cost-centre roll-up.
                                                If CBool(Reg("Planeado")) And CBool(Reg("Sistematico")) Then
                                                    If Not (TotValor.TotalHours * ValAptReg = 0 And
                                                            TotValor.TotalHours * ValAptRegLoc = 0) Then
                                                        'Total de Custos Preventivos por Centro de Custo
                                                        RegInd = ProcurarIndicador(Reg1, "C", lCcAux, "CMP")
                                                        If RegInd Is Nothing Then
                                                            ' CMP per cost centre.
                                                            RegInd = New RegIndicador With {
                                                                .CodTipEntidade = "C",
                                                                .CodEntidade = lCcAux,
                                                                .CodIndicador = "CMP",
                                                                .CodNamInd = "CMP",
                                                                .AnoIndCal = Ano,
                                                                .UndTipInd = sUnidade
                                                            }

                                                            Reg1.Add(RegInd)
                                                        End If

                                                        ' For each cost centre, CMP grows by the same amount
                                                        ' as CM for this slice.
                                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                                        ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)
                                                    End If

                                                    If TotValor.TotalHours <> 0 Then
                                                        'Total de Horas Preventivos por Centro de Custo
                                                        RegInd = ProcurarIndicador(Reg2, "C", lCcAux, "HHMP")
                                                        If RegInd Is Nothing Then
                                                            ' HHMP per cost centre.
                                                            RegInd = New RegIndicador With {
                                                                .CodTipEntidade = "C",
                                                                .CodEntidade = lCcAux,
                                                                .CodIndicador = "HHMP",
                                                                .CodNamInd = "HHMP",
                                                                .AnoIndCal = Ano,
                                                                .UndTipInd = "H"
                                                            }

                                                            Reg2.Add(RegInd)
                                                        End If

                                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)
                                                    End If
                                                ElseIf CBool(Reg("Planeado")) And Not CBool(Reg("Sistematico")) Then
                                                    If Not (TotValor.TotalHours * ValAptReg = 0 And
                                                            TotValor.TotalHours * ValAptRegLoc = 0) Then
                                                        'Total de Custos de Calibração por Centro de Custo
                                                        RegInd = ProcurarIndicador(Reg1, "C", lCcAux, "CMCD")
                                                        If RegInd Is Nothing Then
                                                            ' CMCD per cost centre.
                                                            RegInd = New RegIndicador With {
                                                                .CodTipEntidade = "C",
                                                                .CodEntidade = lCcAux,
                                                                .CodIndicador = "CMCD",
                                                                .CodNamInd = "CMCD",
                                                                .AnoIndCal = Ano,
                                                                .UndTipInd = sUnidade
                                                            }

                                                            Reg1.Add(RegInd)
                                                        End If

                                                        ' The CMCD amount is the slice's hours times each
                                                        ' rate.
                                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                                        ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)
                                                    End If

                                                    If TotValor.TotalHours <> 0 Then
                                                        'Total de Horas de Calibração por Centro de Custo
                                                        RegInd = ProcurarIndicador(Reg2, "C", lCcAux, "HHMN")
                                                        If RegInd Is Nothing Then
                                                            ' HHMN per cost centre.
                                                            RegInd = New RegIndicador With {
                                                                .CodTipEntidade = "C",
                                                                .CodEntidade = lCcAux,
                                                                .CodIndicador = "HHMN",
                                                                .CodNamInd = "HHMN",
                                                                .AnoIndCal = Ano,
                                                                .UndTipInd = "H"
                                                            }

                                                            Reg2.Add(RegInd)
                                                        End If

                                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)
                                                    End If
                                                Else
                                                    If Not (TotValor.TotalHours * ValAptReg = 0 And
                                                            TotValor.TotalHours * ValAptRegLoc = 0) Then
                                                        'Total de Custos Correctivos por Centro de Custo
                                                        RegInd = ProcurarIndicador(Reg1, "C", lCcAux, "CMC")
                                                        If RegInd Is Nothing Then
                                                            ' CMC per cost centre.
                                                            RegInd = New RegIndicador With {
                                                                .CodTipEntidade = "C",
                                                                .CodEntidade = lCcAux,
                                                                .CodIndicador = "CMC",
                                                                .CodNamInd = "CMC",
                                                                .AnoIndCal = Ano,
                                                                .UndTipInd = sUnidade
                                                            }

                                                            Reg1.Add(RegInd)
                                                        End If

                                                        ' For each cost centre, CMP, CMCD and CMC together
                                                        ' equal the hour part of its CM.
                                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                                        ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)
                                                    End If

                                                    If TotValor.TotalHours <> 0 Then
                                                        'Total de Horas Correctivos por Centro de Custo
                                                        RegInd = ProcurarIndicador(Reg2, "C", lCcAux, "HHMC")
                                                        If RegInd Is Nothing Then
                                                            ' HHMC per cost centre.
                                                            RegInd = New RegIndicador With {
                                                                .CodTipEntidade = "C",
                                                                .CodEntidade = lCcAux,
                                                                .CodIndicador = "HHMC",
                                                                .CodNamInd = "HHMC",
                                                                .AnoIndCal = Ano,
                                                                .UndTipInd = "H"
                                                            }

                                                            Reg2.Add(RegInd)
                                                        End If

                                                        ' This completes the booking for the current level
                                                        ' before the climb to the parent.
                                                        ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)
                                                    End If
                                                End If

                                                ' One level up the cost-centre tree.
                                                lCcAux = ProcurarPaiCentroCusto(tDadosCC, lCcAux)
                                            End While
                                        End If

                                        ' The slice advance runs whether or not the record had a
                                        ' cost centre, so the loop always ends.
                                        If TotValor.TotalHours = TotAptReg Then
                                            TotValor = TimeSpan.Zero
                                        Else
                                            ' The start moves to the end of the slice.
                                            DatAptReg = DatAptReg.AddHours(TotValor.TotalHours)
                                            ' The hours left drop by the slice just booked.
                                            TotAptReg -= TotValor.TotalHours

                                            If DatAptReg.Month = DatAptReg.AddHours(TotAptReg).Month Then
                                                ' Last slice: the remaining hours fit in the new
                                                ' month.
                                                TotValor = DatAptReg.AddHours(TotAptReg) - DatAptReg
                                            Else
                                                If DatAptReg.Month <> 12 Then
                                                    ' The remaining hours run past the new month, so the
                                                    ' slice is cut at the next boundary.
                                                    TotValor = New Date(Ano, DatAptReg.Month + 1, 1) - DatAptReg
                                                Else
                                                    ' December boundary for later slices.
                                                    TotValor = New Date(Ano + 1, 1, 1) - DatAptReg
                                                End If
                                            End If
                                        End If
                                    End While
                                Else
                                    ' Marks the run as cancelled for each remaining row.
                                    e.Cancel = True
                                End If
                            Next
                        End If
                    Catch ex As Exception
                    End Try

                    ' Releases the cost-centre pass's rows before the client filter is built.
                    tDados.Clear()
                End Using
            End If

            'Clientes
            sFiltroCli = ""

            ' Client filter: FlgTipEnt = 'E' plus an exact match on each client code. Clients have
            ' no hierarchy, so there is no LIKE term. Example for clients K1 and K2: AND
            ' Cadap.FlgTipEnt = 'E' AND (Cadap.CodCliNte = 'K1' OR Cadap.CodCliNte = 'K2' ).
            For Each cli In lCliPai
                ' Only the first term carries FlgTipEnt = 'E' and opens the parenthesis, which is
                ' closed where the filter is used in the query.
                sFiltroCli &= If(sFiltroCli = "", "AND Cadap.FlgTipEnt = 'E' AND (", "OR ") &
                              "Cadap.CodCliNte = '" & Funções.FixString(cli) & "' "
            Next

            ' With no 'E' requests there is no client pass and no deletion of E indicators for
            ' this year.
            If sFiltroCli <> "" Then
                ' The client query tests Cadap.CodCliNte directly and needs no extra join.
                If Propriedades.MotorBD = "JET" Then
                    ' Client pass: hour records of external entities for the requested clients
                    ' only.
                    Sql = "SELECT " & _
                             "Cadap.CodCliNte, " & _
                             "DATEADD('H', IIF(Cadap.HorIniMab IS NULL, 0, Cadap.HorIniMab), DATEADD('N', IIF(Cadap.MinIniMab IS NULL, 0, Cadap.MinIniMab), Cadap.DatAptReg)) AS DataReg, " & _
                             "Cadap.TotMaobra, " & _
                             "Cadap.CodFactor, " & _
                             "Cadap.CstMaobra, " & _
                             "Cadap.CstMaobraLoc, " & _
                             "IIF(TipTrabalho.FlgPlando IS NULL, 0, TipTrabalho.FlgPlando) AS Planeado, " & _
                             "IIF(TipTrabalho.FlgSistem IS NULL, 0, TipTrabalho.FlgSistem) AS Sistematico " & _
                         "FROM " & _
                             "((Cadap " & _
                         "LEFT JOIN " & _
                             "Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
                         "LEFT JOIN " & _
                             "TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " & _
                         "WHERE " & _
                             "Cadap.CodTipReg = 'H' " & _
                             "AND Cadap.DatAptReg >= " & Funções.FData(New Date(Ano, 1, 1)) & " " & _
                             "AND Cadap.DatAptReg <= " & Funções.FData(New Date(Ano, 12, 31, 23, 59, 59)) & " " & _
                             "AND Cadap.CodOrdClb IS NOT NULL " & _
                             "AND Cadap.CodOrdClb <> '' " & _
                             sFiltroCli & ") " & _
                         "ORDER BY " & _
                             "DATEADD('H', IIF(Cadap.HorIniMab IS NULL, 0, Cadap.HorIniMab), DATEADD('N', IIF(Cadap.MinIniMab IS NULL, 0, Cadap.MinIniMab), Cadap.DatAptReg))"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    ' The same eight columns as the Jet text, with CodCliNte first.
                    Sql = "SELECT " & _
                             "Cadap.CodCliNte, " & _
                             "DATEADD(HH, ISNULL(Cadap.HorIniMab, 0), DATEADD(N, ISNULL(Cadap.MinIniMab, 0), Cadap.DatAptReg)) AS DataReg, " & _
                             "Cadap.TotMaobra, " & _
                             "Cadap.CodFactor, " & _
                             "Cadap.CstMaobra, " & _
                             "Cadap.CstMaobraLoc, " & _
                             "ISNULL(TipTrabalho.FlgPlando, 0) AS Planeado, " & _
                             "ISNULL(TipTrabalho.FlgSistem, 0) AS Sistematico " & _
                         "FROM " & _
                             "((Cadap " & _
                         "LEFT JOIN " & _
                             "Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
                         "LEFT JOIN " & _
                             "TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " & _
                         "WHERE " & _
                             "Cadap.CodTipReg = 'H' " & _
                             "AND Cadap.DatAptReg >= " & Funções.FData(New Date(Ano, 1, 1)) & " " & _
                             "AND Cadap.DatAptReg <= " & Funções.FData(New Date(Ano, 12, 31, 23, 59, 59)) & " " & _
                             "AND Cadap.CodOrdClb IS NOT NULL " & _
                             "AND Cadap.CodOrdClb <> '' " & _
                             sFiltroCli & ") " & _
                         "ORDER BY " & _
                             "DataReg"
                End If

                ' The client pass reads its own rows and books only E accumulators.
                Using tDados = Funções.BDSelect(Sql)
                    Try
                        If tDados.Tables.Count <> 0 Then
                            For Each Reg As DataRow In tDados.Tables(0).Rows
                                ' The per-row cancel check.
                                If Not BWIndCustos.CancellationPending Then
                                    ' The start with hours and minutes added.
                                    Dim DatAptReg As Date = If(Not Reg.IsNull("DataReg"), Reg("DataReg"), Date.MinValue)
                                    ' Hours as a Double.
                                    Dim TotAptReg As Double = If(Not Reg.IsNull("TotMaobra"), Reg("TotMaobra"), 0)
                                    Dim ValAptReg As Double = If(Not Reg.IsNull("CstMaobra"), Reg("CstMaobra"), 0)
                                    Dim ValAptRegLoc As Double = If(Not Reg.IsNull("CstMaobraLoc"), Reg("CstMaobraLoc"), 0)

                                    ' The same factor rule, so the E amounts of a record equal its
                                    ' P amounts.
                                    If Not Reg.IsNull("CodFactor") Then
                                        If CDbl(Reg("CodFactor")) <> 0 Then
                                            ValAptReg *= (1 + (CDbl(Reg("CodFactor")) / 100))
                                            ValAptRegLoc *= (1 + (CDbl(Reg("CodFactor")) / 100))
                                        End If
                                    End If

                                    'Determina a duração da primeira parcela
                                    Dim TotValor As TimeSpan = TimeSpan.Zero

                                    ' Same month slicing as in the plant pass.
                                    If DatAptReg.Month = DatAptReg.AddHours(TotAptReg).Month Then
                                        ' The whole duration, if it ends in the start month.
                                        TotValor = DatAptReg.AddHours(TotAptReg) - DatAptReg
                                    Else
                                        If DatAptReg.Month <> 12 Then
                                            ' Otherwise, the part up to the midnight opening the
                                            ' next month of Ano.
                                            TotValor = New Date(Ano, DatAptReg.Month + 1, 1) - DatAptReg
                                        Else
                                            ' December is cut at the midnight opening Ano + 1.
                                            TotValor = New Date(Ano + 1, 1, 1) - DatAptReg
                                        End If
                                    End If

                                    'Calcula as parcelas de cada mês
                                    While TotValor <> TimeSpan.Zero
                                        ' No roll-up for clients: each slice is booked on the
                                        ' record's own client only.
                                        If Not Reg.IsNull("CodCliNte") AndAlso Reg("CodCliNte") <> "" Then
                                            ' The client code is used as it stands. Each slice is
                                            ' booked once, on this one code.
                                            Dim lCliAux As String = CStr(Reg("CodCliNte"))

                                            If Not (TotValor.TotalHours * ValAptReg = 0 And
                                                    TotValor.TotalHours * ValAptRegLoc = 0) Then
                                                'Total de Custos por Cliente
                                                RegInd = ProcurarIndicador(Reg1, "E", lCliAux, "CM")
                                                If RegInd Is Nothing Then
                                                    ' E accumulators are keyed by client code.
                                                    RegInd = New RegIndicador With {
                                                        .CodTipEntidade = "E",
                                                        .CodEntidade = lCliAux,
                                                        .CodIndicador = "CM",
                                                        .CodNamInd = "CM",
                                                        .AnoIndCal = Ano,
                                                        .UndTipInd = sUnidade
                                                    }

                                                    Reg1.Add(RegInd)
                                                End If

                                                ' Example: a 2-hour slice at 25 for client K1 adds
                                                ' 50 to CM for K1 and to nothing else in this pass.
                                                ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                                ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)

                                                'Total de Custos por Cliente com Prestadores Internos
                                                RegInd = ProcurarIndicador(Reg1, "E", lCliAux, "CPI")
                                                If RegInd Is Nothing Then
                                                    ' CPI per client, under the same zero-cost test.
                                                    RegInd = New RegIndicador With {
                                                        .CodTipEntidade = "E",
                                                        .CodEntidade = lCliAux,
                                                        .CodIndicador = "CPI",
                                                        .CodNamInd = "CPI",
                                                        .AnoIndCal = Ano,
                                                        .UndTipInd = sUnidade
                                                    }

                                                    Reg1.Add(RegInd)
                                                End If

                                                ' Same amounts as CM per client.
                                                ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                                ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)
                                            End If

                                            If TotValor.TotalHours <> 0 Then
                                                'Total de Horas por Cliente
                                                RegInd = ProcurarIndicador(Reg2, "E", lCliAux, "HHT")
                                                If RegInd Is Nothing Then
                                                    ' HHT per client.
                                                    RegInd = New RegIndicador With {
                                                        .CodTipEntidade = "E",
                                                        .CodEntidade = lCliAux,
                                                        .CodIndicador = "HHT",
                                                        .CodNamInd = "HHT",
                                                        .AnoIndCal = Ano,
                                                        .UndTipInd = "H"
                                                    }

                                                    Reg2.Add(RegInd)
                                                End If

                                                ' The slice's hours go to the client's HHT in the
                                                ' slice's month.
                                                ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)
                                            End If

                                            ' The same three-way split by work type, applied once
                                            ' per slice.
                                            If CBool(Reg("Planeado")) And CBool(Reg("Sistematico")) Then
                                                If Not (TotValor.TotalHours * ValAptReg = 0 And
                                                        TotValor.TotalHours * ValAptRegLoc = 0) Then
                                                    'Total de Custos Preventivos por Cliente
                                                    RegInd = ProcurarIndicador(Reg1, "E", lCliAux, "CMP")
                                                    If RegInd Is Nothing Then
                                                        ' CMP per client.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "E",
                                                            .CodEntidade = lCliAux,
                                                            .CodIndicador = "CMP",
                                                            .CodNamInd = "CMP",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                        Reg1.Add(RegInd)
                                                    End If

                                                    ' The client's CMP grows by the same amount as its
                                                    ' CM for this slice.
                                                    ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                                    ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)
                                                End If

                                                If TotValor.TotalHours <> 0 Then
                                                    'Total de Horas Preventivos por Cliente
                                                    RegInd = ProcurarIndicador(Reg2, "E", lCliAux, "HHMP")
                                                    If RegInd Is Nothing Then
                                                        ' HHMP per client.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "E",
                                                            .CodEntidade = lCliAux,
                                                            .CodIndicador = "HHMP",
                                                            .CodNamInd = "HHMP",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = "H"
                                                        }

                                                        Reg2.Add(RegInd)
                                                    End If

                                                    ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)
                                                End If
                                            ElseIf CBool(Reg("Planeado")) And Not CBool(Reg("Sistematico")) Then
                                                If Not (TotValor.TotalHours * ValAptReg = 0 And
                                                        TotValor.TotalHours * ValAptRegLoc = 0) Then
                                                    'Total de Custos de Calibração por Cliente
                                                    RegInd = ProcurarIndicador(Reg1, "E", lCliAux, "CMCD")
                                                    If RegInd Is Nothing Then
                                                        ' CMCD per client.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "E",
                                                            .CodEntidade = lCliAux,
                                                            .CodIndicador = "CMCD",
                                                            .CodNamInd = "CMCD",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                        Reg1.Add(RegInd)
                                                    End If

                                                    ' The CMCD amount is the slice's hours times each
                                                    ' rate.
                                                    ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                                    ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)
                                                End If

                                                If TotValor.TotalHours <> 0 Then
                                                    'Total de Horas de Calibração por Cliente
                                                    RegInd = ProcurarIndicador(Reg2, "E", lCliAux, "HHMN")
                                                    If RegInd Is Nothing Then
                                                        ' HHMN per client.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "E",
                                                            .CodEntidade = lCliAux,
                                                            .CodIndicador = "HHMN",
                                                            .CodNamInd = "HHMN",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = "H"
                                                        }

                                                        Reg2.Add(RegInd)
                                                    End If

                                                    ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)
                                                End If
                                            Else
                                                If Not (TotValor.TotalHours * ValAptReg = 0 And
                                                        TotValor.TotalHours * ValAptRegLoc = 0) Then
                                                    'Total de Custos Correctivos por Cliente
                                                    RegInd = ProcurarIndicador(Reg1, "E", lCliAux, "CMC")
                                                    If RegInd Is Nothing Then
                                                        ' CMC per client.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "E",
                                                            .CodEntidade = lCliAux,
                                                            .CodIndicador = "CMC",
                                                            .CodNamInd = "CMC",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                        Reg1.Add(RegInd)
                                                    End If

                                                    ' For each client, CMP, CMCD and CMC together equal
                                                    ' the hour part of its CM.
                                                    ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptReg)
                                                    ActualizarIndicadorLoc(RegInd, DatAptReg.Month, TotValor.TotalHours * ValAptRegLoc)
                                                End If

                                                If TotValor.TotalHours <> 0 Then
                                                    'Total de Horas Correctivos por Cliente
                                                    RegInd = ProcurarIndicador(Reg2, "E", lCliAux, "HHMC")
                                                    If RegInd Is Nothing Then
                                                        ' HHMC per client.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "E",
                                                            .CodEntidade = lCliAux,
                                                            .CodIndicador = "HHMC",
                                                            .CodNamInd = "HHMC",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = "H"
                                                        }

                                                        Reg2.Add(RegInd)
                                                    End If

                                                    ActualizarIndicador(RegInd, DatAptReg.Month, TotValor.TotalHours)
                                                End If
                                            End If
                                        End If

                                        ' The slice advance is outside the CodCliNte test, so a
                                        ' record with no client code still ends its loop.
                                        If TotValor.TotalHours = TotAptReg Then
                                            TotValor = TimeSpan.Zero
                                        Else
                                            ' The start moves to the end of the slice.
                                            DatAptReg = DatAptReg.AddHours(TotValor.TotalHours)
                                            ' The hours left drop by the slice just booked.
                                            TotAptReg -= TotValor.TotalHours

                                            If DatAptReg.Month = DatAptReg.AddHours(TotAptReg).Month Then
                                                ' Last slice: the remaining hours fit in the new
                                                ' month.
                                                TotValor = DatAptReg.AddHours(TotAptReg) - DatAptReg
                                            Else
                                                If DatAptReg.Month <> 12 Then
                                                    ' The remaining hours run past the new month, so the
                                                    ' slice is cut at the next boundary of Ano.
                                                    TotValor = New Date(Ano, DatAptReg.Month + 1, 1) - DatAptReg
                                                Else
                                                    ' December boundary for later slices.
                                                    TotValor = New Date(Ano + 1, 1, 1) - DatAptReg
                                                End If
                                            End If
                                        End If
                                    End While
                                Else
                                    ' Marks the run as cancelled for each remaining row.
                                    e.Cancel = True
                                End If
                            Next
                        End If
                    Catch ex As Exception
                    End Try

                    ' Releases the client pass's rows before the other-cost query runs.
                    tDados.Clear()
                End Using
            End If

            'Outros custos totais
            If Propriedades.MotorBD = "JET" Then
                ' Other cost records of the year: CodTipReg 'M', 'O' or 'U' on calibration orders.
                ' Unlike the hour records these are already amounts. The SQL sums ValAptReg and
                ' ValAptRegLoc per record type, calendar month of DatAptReg, work-type flags,
                ' maintenance type and task type. Each result row therefore belongs to exactly one
                ' value of each. A null amount counts as 0. Nothing is split across months and no
                ' hours are derived from these rows.
                Sql = "SELECT " & _
                     "Cadap.CodTipReg, " & _
                     "MONTH(Cadap.DatAptReg) AS Mes, " & _
                     "IIF(TipTrabalho.FlgPlando IS NULL, 0, TipTrabalho.FlgPlando) AS Planeado, " & _
                     "IIF(TipTrabalho.FlgSistem IS NULL, 0, TipTrabalho.FlgSistem) AS Sistematico, " & _
                     "TipTrabalho.CodTipMan, " & _
                     "TipTrabalho.CodTipTrb, " & _
                     "SUM(IIF(Cadap.ValAptReg IS NULL, 0, Cadap.ValAptReg)) AS Total, " & _
                     "SUM(IIF(Cadap.ValAptRegLoc IS NULL, 0, Cadap.ValAptRegLoc)) AS TotalLoc " & _
                 "FROM " & _
                     "((Cadap " & _
                 "LEFT JOIN " & _
                     "Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
                 "LEFT JOIN " & _
                     "TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " & _
                 "WHERE " & _
                     "Cadap.CodTipReg IN ('M', 'O', 'U') " & _
                     "AND Cadap.DatAptReg >= " & Funções.FData(New Date(Ano, 1, 1)) & " " & _
                     "AND Cadap.DatAptReg <= " & Funções.FData(New Date(Ano, 12, 31, 23, 59, 59)) & " " & _
                     "AND Cadap.CodOrdClb IS NOT NULL " & _
                     "And Cadap.CodOrdClb <> '' " & _
                 "GROUP BY " & _
                     "Cadap.CodTipReg, " & _
                     "MONTH(Cadap.DatAptReg), " & _
                     "IIF(TipTrabalho.FlgPlando IS NULL, 0, TipTrabalho.FlgPlando), " & _
                     "IIF(TipTrabalho.FlgSistem IS NULL, 0, TipTrabalho.FlgSistem), " & _
                     "TipTrabalho.CodTipMan, " & _
                     "TipTrabalho.CodTipTrb " & _
                 "ORDER BY " & _
                     "Cadap.CodTipReg, " & _
                     "MONTH(Cadap.DatAptReg)"
            ElseIf Propriedades.MotorBD = "SQL" Then
                ' Same grouping in SQL Server syntax.
                Sql = "SELECT " & _
                     "Cadap.CodTipReg, " & _
                     "MONTH(Cadap.DatAptReg) AS Mes, " & _
                     "ISNULL(TipTrabalho.FlgPlando, 0) AS Planeado, " & _
                     "ISNULL(TipTrabalho.FlgSistem, 0) AS Sistematico, " & _
                     "TipTrabalho.CodTipMan, " & _
                     "TipTrabalho.CodTipTrb, " & _
                     "SUM(ISNULL(Cadap.ValAptReg, 0)) AS Total, " & _
                     "SUM(ISNULL(Cadap.ValAptRegLoc, 0)) AS TotalLoc " & _
                 "FROM " & _
                     "((Cadap " & _
                 "LEFT JOIN " & _
                     "Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
                 "LEFT JOIN " & _
                     "TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " & _
                 "WHERE " & _
                     "Cadap.CodTipReg IN ('M', 'O', 'U') " & _
                     "AND Cadap.DatAptReg >= " & Funções.FData(New Date(Ano, 1, 1)) & " " & _
                     "AND Cadap.DatAptReg <= " & Funções.FData(New Date(Ano, 12, 31, 23, 59, 59)) & " " & _
                     "AND Cadap.CodOrdClb IS NOT NULL " & _
                     "And Cadap.CodOrdClb <> '' " & _
                 "GROUP BY " & _
                     "Cadap.CodTipReg, " & _
                     "MONTH(Cadap.DatAptReg), " & _
                     "ISNULL(TipTrabalho.FlgPlando, 0), " & _
                     "ISNULL(TipTrabalho.FlgSistem, 0), " & _
                     "TipTrabalho.CodTipMan, " & _
                     "TipTrabalho.CodTipTrb " & _
                 "ORDER BY " & _
                     "Cadap.CodTipReg, " & _
                     "MONTH(Cadap.DatAptReg)"
            End If

            ' The other-cost query returns sums per group, so one result row can stand for many
            ' records, and the zero test below applies to each group's sums.
            Using tDados = Funções.BDSelect(Sql)
                ' An exception on any group ends only this other-cost pass for the year, and the
                ' amounts already added stay.
                Try
                    ' With no result table no other cost is added, and the system other-cost
                    ' filter is built next.
                    If tDados.Tables.Count <> 0 Then
                        For Each Reg As DataRow In tDados.Tables(0).Rows
                            ' The cancel check runs once per group, not once per record.
                            If Not BWIndCustos.CancellationPending Then
                                ' A group whose two sums are both zero is skipped and creates no
                                ' accumulator.
                                If Not (CDbl(Reg("Total")) = 0 And CDbl(Reg("TotalLoc")) = 0) Then
                                    ' A group whose work type is not found has a null CodTipMan,
                                    ' which becomes "" here and keys the same empty-code M
                                    ' accumulator used in the hour pass.
                                    Dim CodTipMan As String = If(Not Reg.IsNull("CodTipMan"), Reg("CodTipMan"), "")
                                    ' A null CodTipTrb becomes "", so these amounts join the T
                                    ' accumulator with the empty code.
                                    Dim CodTipTrb As String = If(Not Reg.IsNull("CodTipTrb"), Reg("CodTipTrb"), "")

                                    'Total de Custos por Unidade
                                    RegInd = ProcurarIndicador(Reg1, "P", "", "CM")
                                    ' Other-cost groups add to the same CM accumulators that the
                                    ' hour slices filled above, so CM ends up as labour time plus
                                    ' other costs. CPI is fed only by hour records and gets
                                    ' nothing from here.
                                    If RegInd Is Nothing Then
                                        ' If the hour pass found no costed slice, CM per plant is
                                        ' first created here, this time with CodEntidade set to
                                        ' "".
                                        RegInd = New RegIndicador With {
                                            .CodTipEntidade = "P",
                                            .CodEntidade = "",
                                            .CodIndicador = "CM",
                                            .CodNamInd = "CM",
                                            .AnoIndCal = Ano,
                                            .UndTipInd = sUnidade
                                        }

                                        Reg1.Add(RegInd)
                                    End If

                                    ' Mes comes from MONTH() on DatAptReg and is always 1 to 12.
                                    ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                    ' The Loc sum goes to the same month. Example: a group with
                                    ' Total 120 and TotalLoc 150 in month 4 adds 120 and 150 to
                                    ' April.
                                    ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))

                                    'Total de Custos por Tipo de Manutenção
                                    RegInd = ProcurarIndicador(Reg1, "M", CodTipMan, "CM")
                                    If RegInd Is Nothing Then
                                        RegInd = New RegIndicador With {
                                            .CodTipEntidade = "M",
                                            .CodEntidade = CodTipMan,
                                            .CodIndicador = "CM",
                                            .CodNamInd = "CM",
                                            .AnoIndCal = Ano,
                                            .UndTipInd = sUnidade
                                        }

                                        Reg1.Add(RegInd)
                                    End If

                                    ' M CM also receives the other-cost groups, which keeps the M
                                    ' rows adding up to the P row.
                                    ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                    ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))

                                    'Total de Custos por Tipo de Tarefa
                                    RegInd = ProcurarIndicador(Reg1, "T", CodTipTrb, "CM")
                                    If RegInd Is Nothing Then
                                        RegInd = New RegIndicador With {
                                            .CodTipEntidade = "T",
                                            .CodEntidade = CodTipTrb,
                                            .CodIndicador = "CM",
                                            .CodNamInd = "CM",
                                            .AnoIndCal = Ano,
                                            .UndTipInd = sUnidade
                                        }

                                        Reg1.Add(RegInd)
                                    End If

                                    ' T CM likewise receives every group, so the T rows still add
                                    ' up to the P row.
                                    ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                    ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))

                                    ' The record type picks the sub-total: 'M' goes to CLM, 'O'
                                    ' and 'U' go to CSE. Upper-casing makes the comparison ignore
                                    ' the case of the stored type code.
                                    If Reg("CodTipReg").ToString.ToUpper = "M" Then
                                        'Total de Custos Líquidos de Mão de Obra por Unidade
                                        RegInd = ProcurarIndicador(Reg1, "P", "", "CLM")
                                        If RegInd Is Nothing Then
                                            ' CLM receives only 'M' groups. Each group has a
                                            ' single record type, because CodTipReg is part of the
                                            ' grouping.
                                            RegInd = New RegIndicador With {
                                                .CodTipEntidade = "P",
                                                .CodEntidade = "",
                                                .CodIndicador = "CLM",
                                                .CodNamInd = "CLM",
                                                .AnoIndCal = Ano,
                                                .UndTipInd = sUnidade
                                            }

                                            Reg1.Add(RegInd)
                                        End If

                                        ' Example: an 'M' group with Total 80 in month 6 adds 80
                                        ' to June of CLM and, above, 80 to June of CM.
                                        ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                        ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))

                                        'Total de Custos Líquidos de Mão de Obra por Tipo de Manutenção
                                        RegInd = ProcurarIndicador(Reg1, "M", CodTipMan, "CLM")
                                        If RegInd Is Nothing Then
                                            ' CLM per maintenance type.
                                            RegInd = New RegIndicador With {
                                                .CodTipEntidade = "M",
                                                .CodEntidade = CodTipMan,
                                                .CodIndicador = "CLM",
                                                .CodNamInd = "CLM",
                                                .AnoIndCal = Ano,
                                                .UndTipInd = sUnidade
                                            }

                                            Reg1.Add(RegInd)
                                        End If

                                        ' The same 'M' amount goes to the maintenance type's CLM.
                                        ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                        ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))

                                        'Total de Custos Líquidos de Mão de Obra por Tipo de Tarefa
                                        RegInd = ProcurarIndicador(Reg1, "T", CodTipTrb, "CLM")
                                        If RegInd Is Nothing Then
                                            ' CLM per work type.
                                            RegInd = New RegIndicador With {
                                                .CodTipEntidade = "T",
                                                .CodEntidade = CodTipTrb,
                                                .CodIndicador = "CLM",
                                                .CodNamInd = "CLM",
                                                .AnoIndCal = Ano,
                                                .UndTipInd = sUnidade
                                            }

                                            Reg1.Add(RegInd)
                                        End If

                                        ' The CLM rows of M and T each add up to the P CLM row,
                                        ' because every 'M' group is booked once on each.
                                        ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                        ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))
                                    ElseIf Reg("CodTipReg").ToString.ToUpper = "O" Or
                                           Reg("CodTipReg").ToString.ToUpper = "U" Then
                                        'Total de Custos de Outras Entidades por Unidade
                                        RegInd = ProcurarIndicador(Reg1, "P", "", "CSE")
                                        If RegInd Is Nothing Then
                                            ' CSE collects the 'O' and 'U' groups. Since the query
                                            ' only reads 'M', 'O' and 'U', every group goes to
                                            ' exactly one of CLM and CSE.
                                            RegInd = New RegIndicador With {
                                                .CodTipEntidade = "P",
                                                .CodEntidade = "",
                                                .CodIndicador = "CSE",
                                                .CodNamInd = "CSE",
                                                .AnoIndCal = Ano,
                                                .UndTipInd = sUnidade
                                            }

                                            Reg1.Add(RegInd)
                                        End If

                                        ' Example: an 'O' group of 200 and a 'U' group of 50 in
                                        ' the same month both add to CSE, giving 250.
                                        ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                        ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))

                                        'Total de Custos de Outras Entidades por Tipo de Manutenção
                                        RegInd = ProcurarIndicador(Reg1, "M", CodTipMan, "CSE")
                                        If RegInd Is Nothing Then
                                            ' CSE per maintenance type.
                                            RegInd = New RegIndicador With {
                                                .CodTipEntidade = "M",
                                                .CodEntidade = CodTipMan,
                                                .CodIndicador = "CSE",
                                                .CodNamInd = "CSE",
                                                .AnoIndCal = Ano,
                                                .UndTipInd = sUnidade
                                            }

                                            Reg1.Add(RegInd)
                                        End If

                                        ' The same amount goes to the maintenance type's CSE.
                                        ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                        ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))

                                        'Total de Custos de Outras Entidades por Tipo de Tarefa
                                        RegInd = ProcurarIndicador(Reg1, "T", CodTipTrb, "CSE")
                                        If RegInd Is Nothing Then
                                            ' CSE per work type.
                                            RegInd = New RegIndicador With {
                                                .CodTipEntidade = "T",
                                                .CodEntidade = CodTipTrb,
                                                .CodIndicador = "CSE",
                                                .CodNamInd = "CSE",
                                                .AnoIndCal = Ano,
                                                .UndTipInd = sUnidade
                                            }

                                            Reg1.Add(RegInd)
                                        End If

                                        ' With CLM and CSE together covering every group, CM
                                        ' equals the hour costs plus CLM plus CSE for each key.
                                        ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                        ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))
                                    End If

                                    ' Then the same three-way work-type split as for the hours,
                                    ' into CMP, CMCD or CMC. A group with no work type has both
                                    ' flags 0 and goes to CMC.
                                    If CBool(Reg("Planeado")) And CBool(Reg("Sistematico")) Then
                                        'Total de Custos Preventivos por Unidade
                                        RegInd = ProcurarIndicador(Reg1, "P", "", "CMP")
                                        If RegInd Is Nothing Then
                                            ' CMP per plant also receives the other costs of
                                            ' planned, systematic groups.
                                            RegInd = New RegIndicador With {
                                                .CodTipEntidade = "P",
                                                .CodEntidade = "",
                                                .CodIndicador = "CMP",
                                                .CodNamInd = "CMP",
                                                .AnoIndCal = Ano,
                                                .UndTipInd = sUnidade
                                            }

                                            Reg1.Add(RegInd)
                                        End If

                                        ' Example: a planned, systematic 'M' group of 80 adds 80
                                        ' to CMP, CLM and CM in the same month.
                                        ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                        ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))

                                        'Total de Custos Preventivos por Tipo de Manutenção
                                        RegInd = ProcurarIndicador(Reg1, "M", CodTipMan, "CMP")
                                        If RegInd Is Nothing Then
                                            ' CMP per maintenance type for other costs.
                                            RegInd = New RegIndicador With {
                                                .CodTipEntidade = "M",
                                                .CodEntidade = CodTipMan,
                                                .CodIndicador = "CMP",
                                                .CodNamInd = "CMP",
                                                .AnoIndCal = Ano,
                                                .UndTipInd = sUnidade
                                            }

                                            Reg1.Add(RegInd)
                                        End If

                                        ' The same amounts go to the maintenance type's CMP.
                                        ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                        ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))

                                        'Total de Custos Preventivos por Tipo de Tarefa
                                        RegInd = ProcurarIndicador(Reg1, "T", CodTipTrb, "CMP")
                                        If RegInd Is Nothing Then
                                            ' CMP per work type for other costs.
                                            RegInd = New RegIndicador With {
                                                .CodTipEntidade = "T",
                                                .CodEntidade = CodTipTrb,
                                                .CodIndicador = "CMP",
                                                .CodNamInd = "CMP",
                                                .AnoIndCal = Ano,
                                                .UndTipInd = sUnidade
                                            }

                                            Reg1.Add(RegInd)
                                        End If

                                        ' CMP for the work type grows by the group's sums.
                                        ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                        ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))
                                    ElseIf CBool(Reg("Planeado")) And Not CBool(Reg("Sistematico")) Then
                                        'Total de Custos de Calibração por Unidade
                                        RegInd = ProcurarIndicador(Reg1, "P", "", "CMCD")
                                        If RegInd Is Nothing Then
                                            ' CMCD per plant also receives the other costs of
                                            ' planned, non-systematic groups.
                                            RegInd = New RegIndicador With {
                                                .CodTipEntidade = "P",
                                                .CodEntidade = "",
                                                .CodIndicador = "CMCD",
                                                .CodNamInd = "CMCD",
                                                .AnoIndCal = Ano,
                                                .UndTipInd = sUnidade
                                            }

                                            Reg1.Add(RegInd)
                                        End If

                                        ' The group's sums are added as they are, since these rows
                                        ' are amounts and not hours.
                                        ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                        ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))

                                        'Total de Custos de Calibração por Tipo de Manutenção
                                        RegInd = ProcurarIndicador(Reg1, "M", CodTipMan, "CMCD")
                                        If RegInd Is Nothing Then
                                            ' CMCD per maintenance type for other costs.
                                            RegInd = New RegIndicador With {
                                                .CodTipEntidade = "M",
                                                .CodEntidade = CodTipMan,
                                                .CodIndicador = "CMCD",
                                                .CodNamInd = "CMCD",
                                                .AnoIndCal = Ano,
                                                .UndTipInd = sUnidade
                                            }

                                            Reg1.Add(RegInd)
                                        End If

                                        ' The same amounts go to the maintenance type's CMCD.
                                        ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                        ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))

                                        'Total de Custos de Calibração por Tipo de Tarefa
                                        RegInd = ProcurarIndicador(Reg1, "T", CodTipTrb, "CMCD")
                                        If RegInd Is Nothing Then
                                            ' CMCD per work type for other costs.
                                            RegInd = New RegIndicador With {
                                                .CodTipEntidade = "T",
                                                .CodEntidade = CodTipTrb,
                                                .CodIndicador = "CMCD",
                                                .CodNamInd = "CMCD",
                                                .AnoIndCal = Ano,
                                                .UndTipInd = sUnidade
                                            }

                                            Reg1.Add(RegInd)
                                        End If

                                        ' CMCD for the work type grows by the group's sums.
                                        ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                        ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))
                                    Else
                                        'Total de Custos Correctivos por Unidade
                                        RegInd = ProcurarIndicador(Reg1, "P", "", "CMC")
                                        If RegInd Is Nothing Then
                                            ' CMC per plant also receives every other-cost group
                                            ' that is not planned.
                                            RegInd = New RegIndicador With {
                                                .CodTipEntidade = "P",
                                                .CodEntidade = "",
                                                .CodIndicador = "CMC",
                                                .CodNamInd = "CMC",
                                                .AnoIndCal = Ano,
                                                .UndTipInd = sUnidade
                                            }

                                            Reg1.Add(RegInd)
                                        End If

                                        ' Example: an unplanned 'U' group of 30 adds 30 to CMC,
                                        ' CSE and CM in its month.
                                        ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                        ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))

                                        'Total de Custos Correctivos por Tipo de Manutenção
                                        RegInd = ProcurarIndicador(Reg1, "M", CodTipMan, "CMC")
                                        If RegInd Is Nothing Then
                                            ' CMC per maintenance type for other costs.
                                            RegInd = New RegIndicador With {
                                                .CodTipEntidade = "M",
                                                .CodEntidade = CodTipMan,
                                                .CodIndicador = "CMC",
                                                .CodNamInd = "CMC",
                                                .AnoIndCal = Ano,
                                                .UndTipInd = sUnidade
                                            }

                                            Reg1.Add(RegInd)
                                        End If

                                        ' The same amounts go to the maintenance type's CMC.
                                        ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                        ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))

                                        'Total de Custos Correctivos por Tipo de Tarefa
                                        RegInd = ProcurarIndicador(Reg1, "T", CodTipTrb, "CMC")
                                        If RegInd Is Nothing Then
                                            ' CMC per work type for other costs.
                                            RegInd = New RegIndicador With {
                                                .CodTipEntidade = "T",
                                                .CodEntidade = CodTipTrb,
                                                .CodIndicador = "CMC",
                                                .CodNamInd = "CMC",
                                                .AnoIndCal = Ano,
                                                .UndTipInd = sUnidade
                                            }

                                            Reg1.Add(RegInd)
                                        End If

                                        ' After this the other costs keep the rule that CMP, CMCD
                                        ' and CMC together equal CM for each key.
                                        ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                        ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))
                                    End If
                                End If
                            Else
                                ' Sets e.Cancel for each remaining group.
                                e.Cancel = True
                            End If
                        Next
                    End If
                Catch ex As Exception
                End Try

                ' Releases the other-cost rows before the system filter is rebuilt.
                tDados.Clear()
            End Using

            'Sistemas Visíveis
            sFiltroSis = ""

            ' The filter is rebuilt from lPai exactly as for the system hour pass, so both system
            ' passes cover the same trees.
            For Each sis In lPai
                ' Funções.FixString is applied to each top code and pattern, as in the first
                ' system filter.
                sFiltroSis &= If(sFiltroSis = "", "AND (", "OR ") &
                               "Cadap.CodSistem = '" & Funções.FixString(sis) & "' " &
                               "OR Cadap.CodSistem LIKE '" & Funções.FixString(sis & ".%") & "' "
            Next

            ' With no requested systems there are no other costs by system, and no S rows are
            ' deleted.
            If sFiltroSis <> "" Then
                ' No join to Sistemas is needed, because the filter tests Cadap.CodSistem by
                ' prefix.
                If Propriedades.MotorBD = "JET" Then
                    ' Other costs by system, grouped per record type, system code, month and
                    ' flags. A row therefore has a single record type, and the CLM or CSE branch
                    ' applies to the whole row.
                    Sql = "SELECT " & _
                         "Cadap.CodTipReg, " & _
                         "Cadap.CodSistem, " & _
                         "MONTH(Cadap.DatAptReg) AS Mes, " & _
                         "IIF(TipTrabalho.FlgPlando IS NULL, 0, TipTrabalho.FlgPlando) AS Planeado, " & _
                         "IIF(TipTrabalho.FlgSistem IS NULL, 0, TipTrabalho.FlgSistem) AS Sistematico, " & _
                         "SUM(IIF(Cadap.ValAptReg IS NULL, 0, Cadap.ValAptReg)) AS Total, " & _
                         "SUM(IIF(Cadap.ValAptRegLoc IS NULL, 0, Cadap.ValAptRegLoc)) AS TotalLoc " & _
                     "FROM " & _
                         "((Cadap " & _
                     "LEFT JOIN " & _
                         "Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
                     "LEFT JOIN " & _
                         "TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " & _
                     "WHERE " & _
                         "Cadap.CodTipReg IN ('M', 'O', 'U') " & _
                         "AND Cadap.DatAptReg >= " & Funções.FData(New Date(Ano, 1, 1)) & " " & _
                         "AND Cadap.DatAptReg <= " & Funções.FData(New Date(Ano, 12, 31, 23, 59, 59)) & " " & _
                         "AND Cadap.CodOrdClb IS NOT NULL " & _
                         "And Cadap.CodOrdClb <> '' " & _
                         sFiltroSis & ") " & _
                     "GROUP BY " & _
                         "Cadap.CodTipReg, " & _
                         "Cadap.CodSistem, " & _
                         "MONTH(Cadap.DatAptReg), " & _
                         "IIF(TipTrabalho.FlgPlando IS NULL, 0, TipTrabalho.FlgPlando), " & _
                         "IIF(TipTrabalho.FlgSistem IS NULL, 0, TipTrabalho.FlgSistem) " & _
                     "ORDER BY " & _
                         "Cadap.CodTipReg, " & _
                         "Cadap.CodSistem, " & _
                         "MONTH(Cadap.DatAptReg)"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    ' The same columns and grouping as the Jet text, so each row is one record
                    ' type, system, month and flag pair.
                    Sql = "SELECT " & _
                         "Cadap.CodTipReg, " & _
                         "Cadap.CodSistem, " & _
                         "MONTH(Cadap.DatAptReg) AS Mes, " & _
                         "ISNULL(TipTrabalho.FlgPlando, 0) AS Planeado, " & _
                         "ISNULL(TipTrabalho.FlgSistem, 0) AS Sistematico, " & _
                         "SUM(ISNULL(Cadap.ValAptReg, 0)) AS Total, " & _
                         "SUM(ISNULL(Cadap.ValAptRegLoc, 0)) AS TotalLoc " & _
                     "FROM " & _
                         "((Cadap " & _
                     "LEFT JOIN " & _
                         "Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
                     "LEFT JOIN " & _
                         "TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " & _
                     "WHERE " & _
                         "Cadap.CodTipReg IN ('M', 'O', 'U') " & _
                         "AND Cadap.DatAptReg >= " & Funções.FData(New Date(Ano, 1, 1)) & " " & _
                         "AND Cadap.DatAptReg <= " & Funções.FData(New Date(Ano, 12, 31, 23, 59, 59)) & " " & _
                         "AND Cadap.CodOrdClb IS NOT NULL " & _
                         "And Cadap.CodOrdClb <> '' " & _
                         sFiltroSis & ") " & _
                     "GROUP BY " & _
                         "Cadap.CodTipReg, " & _
                         "Cadap.CodSistem, " & _
                         "MONTH(Cadap.DatAptReg), " & _
                         "ISNULL(TipTrabalho.FlgPlando, 0), " & _
                         "ISNULL(TipTrabalho.FlgSistem, 0) " & _
                     "ORDER BY " & _
                         "Cadap.CodTipReg, " & _
                         "Cadap.CodSistem, " & _
                         "MONTH(Cadap.DatAptReg)"
                End If

                ' The other costs by system are read per system code, so every group can be rolled
                ' up from its own system.
                Using tDados = Funções.BDSelect(Sql)
                    ' An exception on a group ends only this pass for the year.
                    Try
                        If tDados.Tables.Count <> 0 Then
                            For Each Reg As DataRow In tDados.Tables(0).Rows
                                ' The cancel check runs once per group.
                                If Not BWIndCustos.CancellationPending Then
                                    ' Groups without a system code are skipped.
                                    If Not Reg.IsNull("CodSistem") AndAlso Reg("CodSistem") <> "" Then
                                        ' A group whose sums are both zero is skipped before the
                                        ' roll-up, so it creates no S accumulator.
                                        If Not (CDbl(Reg("Total")) = 0 And CDbl(Reg("TotalLoc")) = 0) Then
                                            'Traço por Sistema
                                            Dim lSistAux As String = CStr(Reg("CodSistem"))

                                            ' Each group is rolled up through every ancestor of
                                            ' its system, as in the hour pass.
                                            While Not String.IsNullOrEmpty(lSistAux)
                                                'Total de Custos por Sistema
                                                RegInd = ProcurarIndicador(Reg1, "S", lSistAux, "CM")
                                                ' The CM accumulator per system, shared with the
                                                ' hour pass for systems.
                                                If RegInd Is Nothing Then
                                                    RegInd = New RegIndicador With {
                                                        .CodTipEntidade = "S",
                                                        .CodEntidade = lSistAux,
                                                        .CodIndicador = "CM",
                                                        .CodNamInd = "CM",
                                                        .AnoIndCal = Ano,
                                                        .UndTipInd = sUnidade
                                                    }

                                                    Reg1.Add(RegInd)
                                                End If

                                                ' Example: a group of 100 on C under A adds 100 to
                                                ' CM for C and then for A.
                                                ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                                ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))

                                                ' CodTipReg is part of the grouping, so the whole
                                                ' group goes to CLM or to CSE.
                                                If Reg("CodTipReg").ToString.ToUpper = "M" Then
                                                    'Total de Custos Líquidos de Mão de Obra por Sistema
                                                    RegInd = ProcurarIndicador(Reg1, "S", lSistAux, "CLM")
                                                    If RegInd Is Nothing Then
                                                        ' CLM per system.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "S",
                                                            .CodEntidade = lSistAux,
                                                            .CodIndicador = "CLM",
                                                            .CodNamInd = "CLM",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                        Reg1.Add(RegInd)
                                                    End If

                                                    ' The 'M' amount at this level of the tree.
                                                    ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                                    ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))
                                                ElseIf Reg("CodTipReg").ToString.ToUpper = "O" Or
                                                       Reg("CodTipReg").ToString.ToUpper = "U" Then
                                                    'Total de Custos de Outras Entidades por Sistema
                                                    RegInd = ProcurarIndicador(Reg1, "S", lSistAux, "CSE")
                                                    If RegInd Is Nothing Then
                                                        ' CSE per system.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "S",
                                                            .CodEntidade = lSistAux,
                                                            .CodIndicador = "CSE",
                                                            .CodNamInd = "CSE",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                        Reg1.Add(RegInd)
                                                    End If

                                                    ' The 'O' or 'U' amount at this level of the tree.
                                                    ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                                    ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))
                                                End If

                                                ' The same work-type split as in the plant
                                                ' other-cost pass.
                                                If CBool(Reg("Planeado")) And CBool(Reg("Sistematico")) Then
                                                    'Total de Custos Preventivos por Sistema
                                                    RegInd = ProcurarIndicador(Reg1, "S", lSistAux, "CMP")
                                                    If RegInd Is Nothing Then
                                                        ' CMP per system for other costs.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "S",
                                                            .CodEntidade = lSistAux,
                                                            .CodIndicador = "CMP",
                                                            .CodNamInd = "CMP",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                        Reg1.Add(RegInd)
                                                    End If

                                                    ' Planned, systematic other costs at this level.
                                                    ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                                    ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))
                                                ElseIf CBool(Reg("Planeado")) And Not CBool(Reg("Sistematico")) Then
                                                    'Total de Custos de Calibração por Sistema
                                                    RegInd = ProcurarIndicador(Reg1, "S", lSistAux, "CMCD")
                                                    If RegInd Is Nothing Then
                                                        ' CMCD per system for other costs.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "S",
                                                            .CodEntidade = lSistAux,
                                                            .CodIndicador = "CMCD",
                                                            .CodNamInd = "CMCD",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                        Reg1.Add(RegInd)
                                                    End If

                                                    ' Planned, non-systematic other costs at this level.
                                                    ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                                    ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))
                                                Else
                                                    'Total de Custos Correctivos por Sistema
                                                    RegInd = ProcurarIndicador(Reg1, "S", lSistAux, "CMC")
                                                    If RegInd Is Nothing Then
                                                        ' CMC per system for other costs.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "S",
                                                            .CodEntidade = lSistAux,
                                                            .CodIndicador = "CMC",
                                                            .CodNamInd = "CMC",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                        Reg1.Add(RegInd)
                                                    End If

                                                    ' Unplanned other costs at this level.
                                                    ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                                    ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))
                                                End If

                                                ' One level up the system tree.
                                                lSistAux = ProcurarPaiSistema(tDadosSis, lSistAux)
                                            End While
                                        End If
                                    End If
                                Else
                                    ' Marks the run as cancelled for each remaining group.
                                    e.Cancel = True
                                End If
                            Next
                        End If
                    Catch ex As Exception
                    End Try

                    ' Releases the system other-cost rows.
                    tDados.Clear()
                End Using
            End If

            'Objectos Visíveis
            sFiltroObj = ""

            ' Same object filter as in the object hour pass.
            For Each obj In lObjPai
                ' The same structured-code lookup as for the object hour pass, so both object
                ' passes read the same records.
                Dim ObjLng = ProcurarCodigoEstruturadoObjeto(tDadosObj, obj)

                ' Each top object adds an equality term and, if it has a structured code, a LIKE
                ' term on Objectos.CodObjLng.
                sFiltroObj &= If(sFiltroObj = "", "AND (", "OR ") &
                               "Cadap.CodObjeto = '" & Funções.FixString(obj) & "' " &
                               If(ObjLng <> "", "OR Objectos.CodObjLng LIKE '" & Funções.FixString(ObjLng & ".%") & "' ", "")
            Next

            ' With no requested objects there are no other costs by object, and no O rows are
            ' deleted.
            If sFiltroObj <> "" Then
                ' Objects are grouped by Cadap.CodObjeto, so each group is rolled up from the
                ' record's own object.
                If Propriedades.MotorBD = "JET" Then
                    ' Other costs by object. Objectos is joined only so the filter can test
                    ' CodObjLng.
                    Sql = "SELECT " & _
                         "Cadap.CodTipReg, " & _
                         "Cadap.CodObjeto, " & _
                         "MONTH(Cadap.DatAptReg) AS Mes, " & _
                         "IIF(TipTrabalho.FlgPlando IS NULL, 0, TipTrabalho.FlgPlando) AS Planeado, " & _
                         "IIF(TipTrabalho.FlgSistem IS NULL, 0, TipTrabalho.FlgSistem) AS Sistematico, " & _
                         "SUM(IIF(Cadap.ValAptReg IS NULL, 0, Cadap.ValAptReg)) AS Total, " & _
                         "SUM(IIF(Cadap.ValAptRegLoc IS NULL, 0, Cadap.ValAptRegLoc)) AS TotalLoc " & _
                     "FROM " & _
                         "(((Cadap " & _
                     "LEFT JOIN " & _
                         "Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
                     "LEFT JOIN " & _
                         "Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) " & _
                     "LEFT JOIN " & _
                         "TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " & _
                     "WHERE " & _
                         "Cadap.CodTipReg IN ('M', 'O', 'U') " & _
                         "AND Cadap.DatAptReg >= " & Funções.FData(New Date(Ano, 1, 1)) & " " & _
                         "AND Cadap.DatAptReg <= " & Funções.FData(New Date(Ano, 12, 31, 23, 59, 59)) & " " & _
                         "AND Cadap.CodOrdClb IS NOT NULL " & _
                         "And Cadap.CodOrdClb <> '' " & _
                         sFiltroObj & ") " & _
                     "GROUP BY " & _
                         "Cadap.CodTipReg, " & _
                         "Cadap.CodObjeto, " & _
                         "MONTH(Cadap.DatAptReg), " & _
                         "IIF(TipTrabalho.FlgPlando IS NULL, 0, TipTrabalho.FlgPlando), " & _
                         "IIF(TipTrabalho.FlgSistem IS NULL, 0, TipTrabalho.FlgSistem) " & _
                     "ORDER BY " & _
                         "Cadap.CodTipReg, " & _
                         "Cadap.CodObjeto, " & _
                         "MONTH(Cadap.DatAptReg)"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    ' The same columns and grouping as the Jet text.
                    Sql = "SELECT " & _
                         "Cadap.CodTipReg, " & _
                         "Cadap.CodObjeto, " & _
                         "MONTH(Cadap.DatAptReg) AS Mes, " & _
                         "ISNULL(TipTrabalho.FlgPlando, 0) AS Planeado, " & _
                         "ISNULL(TipTrabalho.FlgSistem, 0) AS Sistematico, " & _
                         "SUM(ISNULL(Cadap.ValAptReg, 0)) AS Total, " & _
                         "SUM(ISNULL(Cadap.ValAptRegLoc, 0)) AS TotalLoc " & _
                     "FROM " & _
                         "(((Cadap " & _
                     "LEFT JOIN " & _
                         "Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
                     "LEFT JOIN " & _
                         "Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) " & _
                     "LEFT JOIN " & _
                         "TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " & _
                     "WHERE " & _
                         "Cadap.CodTipReg IN ('M', 'O', 'U') " & _
                         "AND Cadap.DatAptReg >= " & Funções.FData(New Date(Ano, 1, 1)) & " " & _
                         "AND Cadap.DatAptReg <= " & Funções.FData(New Date(Ano, 12, 31, 23, 59, 59)) & " " & _
                         "AND Cadap.CodOrdClb IS NOT NULL " & _
                         "And Cadap.CodOrdClb <> '' " & _
                         sFiltroObj & ") " & _
                     "GROUP BY " & _
                         "Cadap.CodTipReg, " & _
                         "Cadap.CodObjeto, " & _
                         "MONTH(Cadap.DatAptReg), " & _
                         "ISNULL(TipTrabalho.FlgPlando, 0), " & _
                         "ISNULL(TipTrabalho.FlgSistem, 0) " & _
                     "ORDER BY " & _
                         "Cadap.CodTipReg, " & _
                         "Cadap.CodObjeto, " & _
                         "MONTH(Cadap.DatAptReg)"
                End If

                ' The other costs by object are read per object code.
                Using tDados = Funções.BDSelect(Sql)
                    ' An exception on a group ends only this pass for the year.
                    Try
                        If tDados.Tables.Count <> 0 Then
                            For Each Reg As DataRow In tDados.Tables(0).Rows
                                ' The cancel check runs once per group.
                                If Not BWIndCustos.CancellationPending Then
                                    ' Groups without an object code are skipped.
                                    If Not Reg.IsNull("CodObjeto") AndAlso Reg("CodObjeto") <> "" Then
                                        ' A group whose sums are both zero creates no O
                                        ' accumulator.
                                        If Not (CDbl(Reg("Total")) = 0 And CDbl(Reg("TotalLoc")) = 0) Then
                                            'Traço por Objecto
                                            Dim lObjAux As String = CStr(Reg("CodObjeto"))

                                            ' Roll-up over the object tree for each other-cost
                                            ' group.
                                            While Not String.IsNullOrEmpty(lObjAux)
                                                'Total de Custos por Objecto
                                                RegInd = ProcurarIndicador(Reg1, "O", lObjAux, "CM")
                                                If RegInd Is Nothing Then
                                                    ' The CM accumulator per object, shared with the
                                                    ' object hour pass.
                                                    RegInd = New RegIndicador With {
                                                        .CodTipEntidade = "O",
                                                        .CodEntidade = lObjAux,
                                                        .CodIndicador = "CM",
                                                        .CodNamInd = "CM",
                                                        .AnoIndCal = Ano,
                                                        .UndTipInd = sUnidade
                                                    }

                                                    Reg1.Add(RegInd)
                                                End If

                                                ' Example: a group of 60 on Q under P adds 60 to CM
                                                ' for Q and for P.
                                                ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                                ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))

                                                ' One record type per group decides between CLM and
                                                ' CSE.
                                                If Reg("CodTipReg").ToString.ToUpper = "M" Then
                                                    'Total de Custos Líquidos de Mão de Obra por Objecto
                                                    RegInd = ProcurarIndicador(Reg1, "O", lObjAux, "CLM")
                                                    If RegInd Is Nothing Then
                                                        ' CLM per object.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "O",
                                                            .CodEntidade = lObjAux,
                                                            .CodIndicador = "CLM",
                                                            .CodNamInd = "CLM",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                        Reg1.Add(RegInd)
                                                    End If

                                                    ' The 'M' amount at this level.
                                                    ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                                    ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))
                                                ElseIf Reg("CodTipReg").ToString.ToUpper = "O" Or
                                                       Reg("CodTipReg").ToString.ToUpper = "U" Then
                                                    'Total de Custos de Outras Entidades por Objecto
                                                    RegInd = ProcurarIndicador(Reg1, "O", lObjAux, "CSE")
                                                    If RegInd Is Nothing Then
                                                        ' CSE per object.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "O",
                                                            .CodEntidade = lObjAux,
                                                            .CodIndicador = "CSE",
                                                            .CodNamInd = "CSE",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                        Reg1.Add(RegInd)
                                                    End If

                                                    ' The 'O' or 'U' amount at this level.
                                                    ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                                    ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))
                                                End If

                                                ' The same work-type split as for systems.
                                                If CBool(Reg("Planeado")) And CBool(Reg("Sistematico")) Then
                                                    'Total de Custos Preventivos por Objecto
                                                    RegInd = ProcurarIndicador(Reg1, "O", lObjAux, "CMP")
                                                    If RegInd Is Nothing Then
                                                        ' CMP per object for other costs.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "O",
                                                            .CodEntidade = lObjAux,
                                                            .CodIndicador = "CMP",
                                                            .CodNamInd = "CMP",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                        Reg1.Add(RegInd)
                                                    End If

                                                    ' Planned, systematic other costs at this level.
                                                    ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                                    ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))
                                                ElseIf CBool(Reg("Planeado")) And Not CBool(Reg("Sistematico")) Then
                                                    'Total de Custos de Calibração por Objecto
                                                    RegInd = ProcurarIndicador(Reg1, "O", lObjAux, "CMCD")
                                                    If RegInd Is Nothing Then
                                                        ' CMCD per object for other costs.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "O",
                                                            .CodEntidade = lObjAux,
                                                            .CodIndicador = "CMCD",
                                                            .CodNamInd = "CMCD",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                        Reg1.Add(RegInd)
                                                    End If

                                                    ' Planned, non-systematic other costs at this level.
                                                    ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                                    ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))
                                                Else
                                                    'Total de Custos Correctivos por Objecto
                                                    RegInd = ProcurarIndicador(Reg1, "O", lObjAux, "CMC")
                                                    If RegInd Is Nothing Then
                                                        ' CMC per object for other costs.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "O",
                                                            .CodEntidade = lObjAux,
                                                            .CodIndicador = "CMC",
                                                            .CodNamInd = "CMC",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                        Reg1.Add(RegInd)
                                                    End If

                                                    ' Unplanned other costs at this level.
                                                    ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                                    ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))
                                                End If

                                                ' One level up the object tree. An empty result ends
                                                ' the roll-up after the top object.
                                                lObjAux = ProcurarPaiObjecto(tDadosObj, lObjAux)
                                            End While
                                        End If
                                    End If
                                Else
                                    ' Marks the run as cancelled for each remaining group.
                                    e.Cancel = True
                                End If
                            Next
                        End If
                    Catch ex As Exception
                    End Try

                    ' Releases the object other-cost rows.
                    tDados.Clear()
                End Using
            End If

            'Centros de Custos Visíveis
            sFiltroCC = ""

            ' Same cost-centre filter as in the hour pass, including FlgTipEnt = 'I'.
            For Each cc In lCcPai
                ' The first term again carries FlgTipEnt = 'I' and opens the parenthesis that the
                ' query closes.
                sFiltroCC &= If(sFiltroCC = "", "AND Cadap.FlgTipEnt = 'I' AND (", "OR ") &
                             "Cadap.CodCenCst = '" & Funções.FixString(cc) & "' " &
                             "OR Cadap.CodCenCst LIKE '" & Funções.FixString(cc & ".%") & "' "
            Next

            ' With no 'I' requests there are no other costs by cost centre.
            If sFiltroCC <> "" Then
                If Propriedades.MotorBD = "JET" Then
                    ' Groups are per record type, cost centre, month and flag pair.
                    Sql = "SELECT " & _
                             "Cadap.CodTipReg, " & _
                             "Cadap.CodCenCst, " & _
                             "MONTH(Cadap.DatAptReg) AS Mes, " & _
                             "IIF(TipTrabalho.FlgPlando IS NULL, 0, TipTrabalho.FlgPlando) AS Planeado, " & _
                             "IIF(TipTrabalho.FlgSistem IS NULL, 0, TipTrabalho.FlgSistem) AS Sistematico, " & _
                             "SUM(IIF(Cadap.ValAptReg IS NULL, 0, Cadap.ValAptReg)) AS Total, " & _
                             "SUM(IIF(Cadap.ValAptRegLoc IS NULL, 0, Cadap.ValAptRegLoc)) AS TotalLoc " & _
                         "FROM " & _
                             "((Cadap " & _
                         "LEFT JOIN " & _
                             "Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
                         "LEFT JOIN " & _
                             "TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " & _
                         "WHERE " & _
                             "Cadap.CodTipReg IN ('M', 'O', 'U') " & _
                             "AND Cadap.DatAptReg >= " & Funções.FData(New Date(Ano, 1, 1)) & " " & _
                             "AND Cadap.DatAptReg <= " & Funções.FData(New Date(Ano, 12, 31, 23, 59, 59)) & " " & _
                             "AND Cadap.CodOrdClb IS NOT NULL " & _
                             "And Cadap.CodOrdClb <> '' " & _
                             sFiltroCC & ") " & _
                         "GROUP BY " & _
                             "Cadap.CodTipReg, " & _
                             "Cadap.CodCenCst, " & _
                             "MONTH(Cadap.DatAptReg), " & _
                             "IIF(TipTrabalho.FlgPlando IS NULL, 0, TipTrabalho.FlgPlando), " & _
                             "IIF(TipTrabalho.FlgSistem IS NULL, 0, TipTrabalho.FlgSistem) " & _
                         "ORDER BY " & _
                             "Cadap.CodTipReg, " & _
                             "Cadap.CodCenCst, " & _
                             "MONTH(Cadap.DatAptReg)"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    ' The same columns and grouping as the Jet text.
                    Sql = "SELECT " & _
                             "Cadap.CodTipReg, " & _
                             "Cadap.CodCenCst, " & _
                             "MONTH(Cadap.DatAptReg) AS Mes, " & _
                             "ISNULL(TipTrabalho.FlgPlando, 0) AS Planeado, " & _
                             "ISNULL(TipTrabalho.FlgSistem, 0) AS Sistematico, " & _
                             "SUM(ISNULL(Cadap.ValAptReg, 0)) AS Total, " & _
                             "SUM(ISNULL(Cadap.ValAptRegLoc, 0)) AS TotalLoc " & _
                         "FROM " & _
                             "((Cadap " & _
                         "LEFT JOIN " & _
                             "Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
                         "LEFT JOIN " & _
                             "TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " & _
                         "WHERE " & _
                             "Cadap.CodTipReg IN ('M', 'O', 'U') " & _
                             "AND Cadap.DatAptReg >= " & Funções.FData(New Date(Ano, 1, 1)) & " " & _
                             "AND Cadap.DatAptReg <= " & Funções.FData(New Date(Ano, 12, 31, 23, 59, 59)) & " " & _
                             "AND Cadap.CodOrdClb IS NOT NULL " & _
                             "And Cadap.CodOrdClb <> '' " & _
                             sFiltroCC & ") " & _
                         "GROUP BY " & _
                             "Cadap.CodTipReg, " & _
                             "Cadap.CodCenCst, " & _
                             "MONTH(Cadap.DatAptReg), " & _
                             "ISNULL(TipTrabalho.FlgPlando, 0), " & _
                             "ISNULL(TipTrabalho.FlgSistem, 0) " & _
                         "ORDER BY " & _
                             "Cadap.CodTipReg, " & _
                             "Cadap.CodCenCst, " & _
                             "MONTH(Cadap.DatAptReg)"
                End If

                ' The other costs by cost centre, read per cost-centre code.
                Using tDados = Funções.BDSelect(Sql)
                    ' An exception on a group ends only this pass for the year.
                    Try
                        If tDados.Tables.Count <> 0 Then
                            For Each Reg As DataRow In tDados.Tables(0).Rows
                                ' The cancel check runs once per group.
                                If Not BWIndCustos.CancellationPending Then
                                    ' Groups without a cost-centre code are skipped.
                                    If Not Reg.IsNull("CodCenCst") AndAlso Reg("CodCenCst") <> "" Then
                                        ' A group whose sums are both zero creates no C
                                        ' accumulator.
                                        If Not (CDbl(Reg("Total")) = 0 And CDbl(Reg("TotalLoc")) = 0) Then
                                            'Traço por Centro de Custo
                                            Dim lCcAux As String = CStr(Reg("CodCenCst"))

                                            ' Roll-up over the cost-centre tree for each
                                            ' other-cost group.
                                            While Not String.IsNullOrEmpty(lCcAux)
                                                'Total de Custos por Centro de Custo
                                                RegInd = ProcurarIndicador(Reg1, "C", lCcAux, "CM")
                                                If RegInd Is Nothing Then
                                                    ' The CM accumulator per cost centre, shared with
                                                    ' the cost-centre hour pass.
                                                    RegInd = New RegIndicador With {
                                                        .CodTipEntidade = "C",
                                                        .CodEntidade = lCcAux,
                                                        .CodIndicador = "CM",
                                                        .CodNamInd = "CM",
                                                        .AnoIndCal = Ano,
                                                        .UndTipInd = sUnidade
                                                    }

                                                    Reg1.Add(RegInd)
                                                End If

                                                ' Example: a group of 90 on C.2 under C adds 90 to
                                                ' CM for C.2 and for C.
                                                ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                                ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))

                                                ' One record type per group decides between CLM and
                                                ' CSE.
                                                If Reg("CodTipReg").ToString.ToUpper = "M" Then
                                                    'Total de Custos Líquidos de Mão de Obra por Centro de Custo
                                                    RegInd = ProcurarIndicador(Reg1, "C", lCcAux, "CLM")
                                                    If RegInd Is Nothing Then
                                                        ' CLM per cost centre.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "C",
                                                            .CodEntidade = lCcAux,
                                                            .CodIndicador = "CLM",
                                                            .CodNamInd = "CLM",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                        Reg1.Add(RegInd)
                                                    End If

                                                    ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                                    ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))
                                                ElseIf Reg("CodTipReg").ToString.ToUpper = "O" Or
                                                       Reg("CodTipReg").ToString.ToUpper = "U" Then
                                                    'Total de Custos de Outras Entidades por Centro de Custo
                                                    RegInd = ProcurarIndicador(Reg1, "C", lCcAux, "CSE")
                                                    If RegInd Is Nothing Then
                                                        ' CSE per cost centre.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "C",
                                                            .CodEntidade = lCcAux,
                                                            .CodIndicador = "CSE",
                                                            .CodNamInd = "CSE",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                        Reg1.Add(RegInd)
                                                    End If

                                                    ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                                    ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))
                                                End If

                                                ' The same work-type split as for systems and
                                                ' objects.
                                                If CBool(Reg("Planeado")) And CBool(Reg("Sistematico")) Then
                                                    'Total de Custos Preventivos por Centro de Custo
                                                    RegInd = ProcurarIndicador(Reg1, "C", lCcAux, "CMP")
                                                    If RegInd Is Nothing Then
                                                        ' CMP per cost centre for other costs.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "C",
                                                            .CodEntidade = lCcAux,
                                                            .CodIndicador = "CMP",
                                                            .CodNamInd = "CMP",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                        Reg1.Add(RegInd)
                                                    End If

                                                    ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                                    ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))
                                                ElseIf CBool(Reg("Planeado")) And Not CBool(Reg("Sistematico")) Then
                                                    'Total de Custos de Calibração por Centro de Custo
                                                    RegInd = ProcurarIndicador(Reg1, "C", lCcAux, "CMCD")
                                                    If RegInd Is Nothing Then
                                                        ' CMCD per cost centre for other costs.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "C",
                                                            .CodEntidade = lCcAux,
                                                            .CodIndicador = "CMCD",
                                                            .CodNamInd = "CMCD",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                        Reg1.Add(RegInd)
                                                    End If

                                                    ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                                    ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))
                                                Else
                                                    'Total de Custos Correctivos por Centro de Custo
                                                    RegInd = ProcurarIndicador(Reg1, "C", lCcAux, "CMC")
                                                    If RegInd Is Nothing Then
                                                        ' CMC per cost centre for other costs.
                                                        RegInd = New RegIndicador With {
                                                            .CodTipEntidade = "C",
                                                            .CodEntidade = lCcAux,
                                                            .CodIndicador = "CMC",
                                                            .CodNamInd = "CMC",
                                                            .AnoIndCal = Ano,
                                                            .UndTipInd = sUnidade
                                                        }

                                                        Reg1.Add(RegInd)
                                                    End If

                                                    ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                                    ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))
                                                End If

                                                ' One level up the cost-centre tree. An empty result
                                                ' ends the roll-up.
                                                lCcAux = ProcurarPaiCentroCusto(tDadosCC, lCcAux)
                                            End While
                                        End If
                                    End If
                                Else
                                    ' Marks the run as cancelled for each remaining group.
                                    e.Cancel = True
                                End If
                            Next
                        End If
                    Catch ex As Exception
                    End Try

                    ' Releases the cost-centre other-cost rows.
                    tDados.Clear()
                End Using
            End If

            'Clientes Visíveis
            sFiltroCli = ""

            ' Same client filter as in the hour pass, including FlgTipEnt = 'E'.
            For Each cli In lCliPai
                ' The first term carries FlgTipEnt = 'E' and opens the parenthesis that the query
                ' closes.
                sFiltroCli &= If(sFiltroCli = "", "AND Cadap.FlgTipEnt = 'E' AND (", "OR ") &
                              "Cadap.CodCliNte = '" & Funções.FixString(cli) & "' "
            Next

            ' With no 'E' requests there are no other costs by client.
            If sFiltroCli <> "" Then
                If Propriedades.MotorBD = "JET" Then
                    ' Groups are per record type, client, month and flag pair.
                    Sql = "SELECT " & _
                             "Cadap.CodTipReg, " & _
                             "Cadap.CodCliNte, " & _
                             "MONTH(Cadap.DatAptReg) AS Mes, " & _
                             "IIF(TipTrabalho.FlgPlando IS NULL, 0, TipTrabalho.FlgPlando) AS Planeado, " & _
                             "IIF(TipTrabalho.FlgSistem IS NULL, 0, TipTrabalho.FlgSistem) AS Sistematico, " & _
                             "SUM(IIF(Cadap.ValAptReg IS NULL, 0, Cadap.ValAptReg)) AS Total, " & _
                             "SUM(IIF(Cadap.ValAptRegLoc IS NULL, 0, Cadap.ValAptRegLoc)) AS TotalLoc " & _
                         "FROM " & _
                             "((Cadap " & _
                         "LEFT JOIN " & _
                             "Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
                         "LEFT JOIN " & _
                             "TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " & _
                         "WHERE " & _
                             "Cadap.CodTipReg IN ('M', 'O', 'U') " & _
                             "AND Cadap.DatAptReg >= " & Funções.FData(New Date(Ano, 1, 1)) & " " & _
                             "AND Cadap.DatAptReg <= " & Funções.FData(New Date(Ano, 12, 31, 23, 59, 59)) & " " & _
                             "AND Cadap.CodOrdClb IS NOT NULL " & _
                             "And Cadap.CodOrdClb <> '' " & _
                             sFiltroCli & ") " & _
                         "GROUP BY " & _
                             "Cadap.CodTipReg, " & _
                             "Cadap.CodCliNte, " & _
                             "MONTH(Cadap.DatAptReg), " & _
                             "IIF(TipTrabalho.FlgPlando IS NULL, 0, TipTrabalho.FlgPlando), " & _
                             "IIF(TipTrabalho.FlgSistem IS NULL, 0, TipTrabalho.FlgSistem) " & _
                         "ORDER BY " & _
                             "Cadap.CodTipReg, " & _
                             "Cadap.CodCliNte, " & _
                             "MONTH(Cadap.DatAptReg)"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    ' The same columns and grouping as the Jet text.
                    Sql = "SELECT " & _
                             "Cadap.CodTipReg, " & _
                             "Cadap.CodCliNte, " & _
                             "MONTH(Cadap.DatAptReg) AS Mes, " & _
                             "ISNULL(TipTrabalho.FlgPlando, 0) AS Planeado, " & _
                             "ISNULL(TipTrabalho.FlgSistem, 0) AS Sistematico, " & _
                             "SUM(ISNULL(Cadap.ValAptReg, 0)) AS Total, " & _
                             "SUM(ISNULL(Cadap.ValAptRegLoc, 0)) AS TotalLoc " & _
                         "FROM " & _
                             "((Cadap " & _
                         "LEFT JOIN " & _
                             "Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
                         "LEFT JOIN " & _
                             "TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " & _
                         "WHERE " & _
                             "Cadap.CodTipReg IN ('M', 'O', 'U') " & _
                             "AND Cadap.DatAptReg >= " & Funções.FData(New Date(Ano, 1, 1)) & " " & _
                             "AND Cadap.DatAptReg <= " & Funções.FData(New Date(Ano, 12, 31, 23, 59, 59)) & " " & _
                             "AND Cadap.CodOrdClb IS NOT NULL " & _
                             "And Cadap.CodOrdClb <> '' " & _
                             sFiltroCli & ") " & _
                         "GROUP BY " & _
                             "Cadap.CodTipReg, " & _
                             "Cadap.CodCliNte, " & _
                             "MONTH(Cadap.DatAptReg), " & _
                             "ISNULL(TipTrabalho.FlgPlando, 0), " & _
                             "ISNULL(TipTrabalho.FlgSistem, 0) " & _
                         "ORDER BY " & _
                             "Cadap.CodTipReg, " & _
                             "Cadap.CodCliNte, " & _
                             "MONTH(Cadap.DatAptReg)"
                End If

                ' The other costs by client, read per client code.
                Using tDados = Funções.BDSelect(Sql)
                    Try
                        If tDados.Tables.Count <> 0 Then
                            For Each Reg As DataRow In tDados.Tables(0).Rows
                                ' The cancel check runs once per group.
                                If Not BWIndCustos.CancellationPending Then
                                    ' Groups without a client code are skipped. There is no
                                    ' roll-up for clients.
                                    If Not Reg.IsNull("CodCliNte") AndAlso Reg("CodCliNte") <> "" Then
                                        ' A group whose sums are both zero creates no E
                                        ' accumulator.
                                        If Not (CDbl(Reg("Total")) = 0 And CDbl(Reg("TotalLoc")) = 0) Then
                                            ' The client code is used as it stands, with no
                                            ' roll-up.
                                            Dim lCliAux As String = CStr(Reg("CodCliNte"))

                                            'Total de Custos por Cliente
                                            RegInd = ProcurarIndicador(Reg1, "E", lCliAux, "CM")
                                            If RegInd Is Nothing Then
                                                ' The CM accumulator per client, shared with the
                                                ' client hour pass.
                                                RegInd = New RegIndicador With {
                                                    .CodTipEntidade = "E",
                                                    .CodEntidade = lCliAux,
                                                    .CodIndicador = "CM",
                                                    .CodNamInd = "CM",
                                                    .AnoIndCal = Ano,
                                                    .UndTipInd = sUnidade
                                                }

                                                Reg1.Add(RegInd)
                                            End If

                                            ' Example: a group of 40 for client K1 adds 40 to CM
                                            ' for K1 only.
                                            ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                            ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))

                                            ' One record type per group decides between CLM and
                                            ' CSE.
                                            If Reg("CodTipReg").ToString.ToUpper = "M" Then
                                                'Total de Custos Líquidos de Mão de Obra por Cliente
                                                RegInd = ProcurarIndicador(Reg1, "E", lCliAux, "CLM")
                                                If RegInd Is Nothing Then
                                                    ' CLM per client.
                                                    RegInd = New RegIndicador With {
                                                        .CodTipEntidade = "E",
                                                        .CodEntidade = lCliAux,
                                                        .CodIndicador = "CLM",
                                                        .CodNamInd = "CLM",
                                                        .AnoIndCal = Ano,
                                                        .UndTipInd = sUnidade
                                                    }

                                                    Reg1.Add(RegInd)
                                                End If

                                                ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                                ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))
                                            ElseIf Reg("CodTipReg").ToString.ToUpper = "O" Or
                                                   Reg("CodTipReg").ToString.ToUpper = "U" Then
                                                'Total de Custos de Outras Entidades por Cliente
                                                RegInd = ProcurarIndicador(Reg1, "E", lCliAux, "CSE")
                                                If RegInd Is Nothing Then
                                                    ' CSE per client.
                                                    RegInd = New RegIndicador With {
                                                        .CodTipEntidade = "E",
                                                        .CodEntidade = lCliAux,
                                                        .CodIndicador = "CSE",
                                                        .CodNamInd = "CSE",
                                                        .AnoIndCal = Ano,
                                                        .UndTipInd = sUnidade
                                                    }

                                                    Reg1.Add(RegInd)
                                                End If

                                                ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                                ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))
                                            End If

                                            ' The same work-type split, once per group.
                                            If CBool(Reg("Planeado")) And CBool(Reg("Sistematico")) Then
                                                'Total de Custos Preventivos por Cliente
                                                RegInd = ProcurarIndicador(Reg1, "E", lCliAux, "CMP")
                                                If RegInd Is Nothing Then
                                                    ' CMP per client for other costs.
                                                    RegInd = New RegIndicador With {
                                                        .CodTipEntidade = "E",
                                                        .CodEntidade = lCliAux,
                                                        .CodIndicador = "CMP",
                                                        .CodNamInd = "CMP",
                                                        .AnoIndCal = Ano,
                                                        .UndTipInd = sUnidade
                                                    }

                                                    Reg1.Add(RegInd)
                                                End If

                                                ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                                ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))
                                            ElseIf CBool(Reg("Planeado")) And Not CBool(Reg("Sistematico")) Then
                                                'Total de Custos de Calibração por Cliente
                                                RegInd = ProcurarIndicador(Reg1, "E", lCliAux, "CMCD")
                                                If RegInd Is Nothing Then
                                                    ' CMCD per client for other costs.
                                                    RegInd = New RegIndicador With {
                                                        .CodTipEntidade = "E",
                                                        .CodEntidade = lCliAux,
                                                        .CodIndicador = "CMCD",
                                                        .CodNamInd = "CMCD",
                                                        .AnoIndCal = Ano,
                                                        .UndTipInd = sUnidade
                                                    }

                                                    Reg1.Add(RegInd)
                                                End If

                                                ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                                ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))
                                            Else
                                                'Total de Custos Correctivos por Cliente
                                                RegInd = ProcurarIndicador(Reg1, "E", lCliAux, "CMC")
                                                If RegInd Is Nothing Then
                                                    ' CMC per client for other costs.
                                                    RegInd = New RegIndicador With {
                                                        .CodTipEntidade = "E",
                                                        .CodEntidade = lCliAux,
                                                        .CodIndicador = "CMC",
                                                        .CodNamInd = "CMC",
                                                        .AnoIndCal = Ano,
                                                        .UndTipInd = sUnidade
                                                    }

                                                    Reg1.Add(RegInd)
                                                End If

                                                ActualizarIndicador(RegInd, Reg("Mes"), CDbl(Reg("Total")))
                                                ActualizarIndicadorLoc(RegInd, Reg("Mes"), CDbl(Reg("TotalLoc")))
                                            End If
                                        End If
                                    End If
                                Else
                                    ' Marks the run as cancelled for each remaining group.
                                    e.Cancel = True
                                End If
                            Next
                        End If
                    Catch ex As Exception
                    End Try

                    ' Releases the client other-cost rows, which ends the reading for this year.
                    tDados.Clear()
                End Using
            End If

            ' This check comes after all reads of the year and before any delete.
            If BWIndCustos.CancellationPending Then
                ' Marks the run as cancelled, so that the requeue at the end takes place.
                e.Cancel = True
                ' Leaving the year loop here skips the deletes and writes of this year and of
                ' every later year, so their stored indicators keep the values they had before the
                ' run.
                Exit For
            End If

            'Elimina parte dos dados
            'Custos Totais
            Sql = "DELETE FROM Indicadores " &
                  "WHERE AnoIndCal = " & Ano & " " &
                      "AND CodTipEnt IN ('P', 'M', 'T') " &
                      "AND CodTipInd IN ('CM', 'CMP', 'CMCD', 'CMC', 'CPI', 'CLM', 'CSE', " &
                      "'HHT', 'HHMP', 'HHMN', 'HHMC')"
            ' Removes every stored P, M and T cost and hour indicator of the year. This matches
            ' the plant pass, which reads every calibration record of the year rather than only
            ' the requested ones. The year's deletes run only after all of its reading and
            ' totalling is done, just before the new rows go in. The IN list must name every
            ' indicator code this method creates. Nothing else in this method removes old rows for
            ' a code left out of it.
            Funções.BDDelete(Sql)

            'Custos por Sistema
            sFiltroSis = ""

            ' Delete filter for systems: the same top codes and dot-prefix rule as the read
            ' filter, applied to the CodSistem column of Indicadores.
            For Each sis In lPai
                ' The delete filter uses the same top codes and the same prefix rule as the read
                ' filters, so exactly the recalculated system trees are cleared.
                sFiltroSis &= If(sFiltroSis = "", "AND (", "OR ") &
                               "CodSistem = '" & Funções.FixString(sis) & "' " &
                               "OR CodSistem LIKE '" & Funções.FixString(sis & ".%") & "' "
            Next

            ' Only the system trees recalculated in this run are cleared. Stored S indicators of
            ' other systems keep their values.
            If sFiltroSis <> "" Then
                ' The closing parenthesis after sFiltroSis belongs to the "AND (" that starts the
                ' filter. The AnoIndCal and CodTipEnt conditions stay outside it.
                Sql = "DELETE FROM Indicadores " &
                      "WHERE AnoIndCal = " & Ano & " " &
                          "AND CodTipEnt = 'S' " &
                          sFiltroSis & ") " &
                          "AND CodTipInd IN ('CM', 'CMP', 'CMCD', 'CMC', 'CPI', 'CLM', 'CSE', " &
                          "'HHT', 'HHMP', 'HHMN', 'HHMC')"
                ' Deletes only S rows of this year whose CodSistem lies in a requested tree.
                Funções.BDDelete(Sql)
            End If

            ' The object delete filter starts with "WHERE (" because it becomes the WHERE of a
            ' subquery on Objectos. The "))" appended after it closes first this parenthesis and
            ' then the IN subquery.
            sFiltroObj = ""

            ' Rebuilds the object filter for the subquery, with plain Objectos column names
            ' instead of the Cadap ones used in the read filters.
            For Each obj In lObjPai
                ' The same structured-code lookup as the read filters, so the delete removes the
                ' same set of objects that was read.
                Dim ObjLng = ProcurarCodigoEstruturadoObjeto(tDadosObj, obj)

                ' Example for top object X with structured code L: WHERE (CodObjeto = 'X' OR
                ' CodObjLng LIKE 'L.%' ).
                sFiltroObj &= If(sFiltroObj = "", "WHERE (", "OR ") &
                               "CodObjeto = '" & Funções.FixString(obj) & "' " &
                               If(ObjLng <> "", "OR CodObjLng LIKE '" & Funções.FixString(ObjLng & ".%") & "' ", "")
            Next

            'Custos por Objecto
            If sFiltroObj <> "" Then
                ' Stored O indicators are found through Objectos. Those deleted are the ones whose
                ' object is a top code or lies under that code's structured code, the same set the
                ' object pass read.
                Sql = "DELETE FROM Indicadores " &
                      "WHERE AnoIndCal = " & Ano & " " &
                          "AND CodTipEnt = 'O' " &
                          "AND CodObjeto IN (SELECT CodObjeto FROM Objectos " & sFiltroObj & ")) " &
                          "AND CodTipInd IN ('CM', 'CMP', 'CMCD', 'CMC', 'CPI', 'CLM', 'CSE', " &
                          "'HHT', 'HHMP', 'HHMN', 'HHMC')"
                ' Deletes only O rows of this year whose object is in the subquery's set.
                Funções.BDDelete(Sql)
            End If

            'Custos por Centro de Custo
            sFiltroCC = ""

            ' The cost-centre delete uses the same tree rule. It has no FlgTipEnt condition
            ' because the rows are picked by CodTipEnt = 'C'.
            For Each cc In lCcPai
                ' Cost centres are matched by code and dot prefix, as in the read filters.
                sFiltroCC &= If(sFiltroCC = "", "AND (", "OR ") &
                              "CodCenCst = '" & Funções.FixString(cc) & "' " &
                              "OR CodCenCst LIKE '" & Funções.FixString(cc & ".%") & "' "
            Next

            If sFiltroCC <> "" Then
                ' The parenthesis after sFiltroCC closes the "AND (" of the filter, keeping the OR
                ' terms grouped.
                Sql = "DELETE FROM Indicadores " &
                      "WHERE AnoIndCal = " & Ano & " " &
                          "AND CodTipEnt = 'C' " &
                          sFiltroCC & ") " &
                          "AND CodTipInd IN ('CM', 'CMP', 'CMCD', 'CMC', 'CPI', 'CLM', 'CSE', " &
                          "'HHT', 'HHMP', 'HHMN', 'HHMC')"
                ' Deletes only C rows of this year under the requested cost-centre trees.
                Funções.BDDelete(Sql)
            End If

            'Custos por Cliente
            sFiltroCli = ""

            ' Clients are deleted by exact code only, matching the exact-code read.
            For Each cli In lCliPai
                ' Each client code gives an equality term on the CodCliNte column of Indicadores.
                sFiltroCli &= If(sFiltroCli = "", "AND (", "OR ") &
                              "CodCliNte = '" & Funções.FixString(cli) & "' "
            Next

            If sFiltroCli <> "" Then
                ' The parenthesis after sFiltroCli closes the "AND (" of the filter.
                Sql = "DELETE FROM Indicadores " &
                      "WHERE AnoIndCal = " & Ano & " " &
                          "AND CodTipEnt = 'E' " &
                          sFiltroCli & ") " &
                          "AND CodTipInd IN ('CM', 'CMP', 'CMCD', 'CMC', 'CPI', 'CLM', 'CSE', " &
                          "'HHT', 'HHMP', 'HHMN', 'HHMC')"
                ' Deletes only E rows of this year for the requested clients.
                Funções.BDDelete(Sql)
            End If

            ' Jet writes one row at a time through BDInserir, while SQL Server sends whole tables
            ' with SqlBulkCopy. Both paths write the same 37 columns from the same accumulators.
            If Propriedades.MotorBD = "JET" Then
                'Custos Totais
                Dim Param1(36) As Functions.Param

                ' Param1(36) gives indices 0 to 36, one per Indicadores column. Names and types
                ' are set once here, and only Valor is overwritten for each row. Every index must
                ' therefore get a value in every row, or it would keep the previous row's value.
                Param1(0).Campo = "CodTipEnt" : Param1(0).Tipo = DbType.String
                ' Column 1 is CodSistem, and the entity code goes here only for S rows.
                Param1(1).Campo = "CodSistem" : Param1(1).Tipo = DbType.String
                Param1(2).Campo = "CodObjeto" : Param1(2).Tipo = DbType.String
                Param1(3).Campo = "CodCenCst" : Param1(3).Tipo = DbType.String
                Param1(4).Campo = "CodCliNte" : Param1(4).Tipo = DbType.String
                Param1(5).Campo = "CodTipMan" : Param1(5).Tipo = DbType.String
                Param1(6).Campo = "CodTipTrb" : Param1(6).Tipo = DbType.String
                Param1(7).Campo = "CodTipInd" : Param1(7).Tipo = DbType.String
                Param1(8).Campo = "CodNamInd" : Param1(8).Tipo = DbType.String
                ' The year is sent as DbType.Double, like every amount column.
                Param1(9).Campo = "AnoIndCal" : Param1(9).Tipo = DbType.Double
                ' Each month has a pair of columns, the main amount and then its Loc counterpart.
                Param1(10).Campo = "JanIndCal" : Param1(10).Tipo = DbType.Double
                Param1(11).Campo = "JanIndCalLoc" : Param1(11).Tipo = DbType.Double
                Param1(12).Campo = "FevIndCal" : Param1(12).Tipo = DbType.Double
                Param1(13).Campo = "FevIndCalLoc" : Param1(13).Tipo = DbType.Double
                Param1(14).Campo = "MarIndCal" : Param1(14).Tipo = DbType.Double
                Param1(15).Campo = "MarIndCalLoc" : Param1(15).Tipo = DbType.Double
                Param1(16).Campo = "AbrIndCal" : Param1(16).Tipo = DbType.Double
                Param1(17).Campo = "AbrIndCalLoc" : Param1(17).Tipo = DbType.Double
                Param1(18).Campo = "MaiIndCal" : Param1(18).Tipo = DbType.Double
                Param1(19).Campo = "MaiIndCalLoc" : Param1(19).Tipo = DbType.Double
                Param1(20).Campo = "JunIndCal" : Param1(20).Tipo = DbType.Double
                Param1(21).Campo = "JunIndCalLoc" : Param1(21).Tipo = DbType.Double
                Param1(22).Campo = "JulIndCal" : Param1(22).Tipo = DbType.Double
                Param1(23).Campo = "JulIndCalLoc" : Param1(23).Tipo = DbType.Double
                Param1(24).Campo = "AgoIndCal" : Param1(24).Tipo = DbType.Double
                Param1(25).Campo = "AgoIndCalLoc" : Param1(25).Tipo = DbType.Double
                Param1(26).Campo = "SetIndCal" : Param1(26).Tipo = DbType.Double
                Param1(27).Campo = "SetIndCalLoc" : Param1(27).Tipo = DbType.Double
                Param1(28).Campo = "OutIndCal" : Param1(28).Tipo = DbType.Double
                Param1(29).Campo = "OutIndCalLoc" : Param1(29).Tipo = DbType.Double
                Param1(30).Campo = "NovIndCal" : Param1(30).Tipo = DbType.Double
                Param1(31).Campo = "NovIndCalLoc" : Param1(31).Tipo = DbType.Double
                Param1(32).Campo = "DezIndCal" : Param1(32).Tipo = DbType.Double
                Param1(33).Campo = "DezIndCalLoc" : Param1(33).Tipo = DbType.Double
                ' TotIndCal and TotIndCalLoc hold the yearly sums computed just before each row is
                ' written.
                Param1(34).Campo = "TotIndCal" : Param1(34).Tipo = DbType.Double
                Param1(35).Campo = "TotIndCalLoc" : Param1(35).Tipo = DbType.Double
                ' UndTipInd is the last column. It holds either the money unit read at the start
                ' or "H".
                Param1(36).Campo = "UndTipInd" : Param1(36).Tipo = DbType.String

                ' Money indicators are written first, then hours.
                For Each Reg As RegIndicador In Reg1
                    ' The cancel check runs once per accumulator.
                    If Not BWIndCustos.CancellationPending Then
                        ' Yearly totals are the sums of the twelve months. They are computed here,
                        ' after all passes, so they include every slice and every other-cost group
                        ' booked for the year.
                        Reg.TotIndCal = Reg.JanIndCal +
                                        Reg.FevIndCal +
                                        Reg.MarIndCal +
                                        Reg.AbrIndCal +
                                        Reg.MaiIndCal +
                                        Reg.JunIndCal +
                                        Reg.JulIndCal +
                                        Reg.AgoIndCal +
                                        Reg.SetIndCal +
                                        Reg.OutIndCal +
                                        Reg.NovIndCal +
                                        Reg.DezIndCal

                        ' TotIndCalLoc is the sum of the twelve Loc months. Example: Loc amounts
                        ' of 75 in January and 25 in March give 100.
                        Reg.TotIndCalLoc = Reg.JanIndCalLoc +
                                           Reg.FevIndCalLoc +
                                           Reg.MarIndCalLoc +
                                           Reg.AbrIndCalLoc +
                                           Reg.MaiIndCalLoc +
                                           Reg.JunIndCalLoc +
                                           Reg.JulIndCalLoc +
                                           Reg.AgoIndCalLoc +
                                           Reg.SetIndCalLoc +
                                           Reg.OutIndCalLoc +
                                           Reg.NovIndCalLoc +
                                           Reg.DezIndCalLoc

                        ' Rows whose two yearly totals are both zero are not written, even if
                        ' single months are non-zero.
                        If Not (Reg.TotIndCal = 0 And Reg.TotIndCalLoc = 0) Then
                            ' CodTipEntidade is written in column 0 and also decides which code
                            ' column gets the entity code.
                            Param1(0).Valor = Reg.CodTipEntidade
                            ' The entity code goes only to the column for its type, and the other
                            ' code columns get "". Example: entity S with code A.1 gives CodSistem
                            ' = A.1 and empty CodObjeto, CodCenCst, CodCliNte, CodTipMan and
                            ' CodTipTrb. P rows leave all six code columns empty.
                            Param1(1).Valor = If(Reg.CodTipEntidade = "S", Reg.CodEntidade, "")
                            ' Only O rows get a CodObjeto, so no other row of this table can match
                            ' the object delete.
                            Param1(2).Valor = If(Reg.CodTipEntidade = "O", Reg.CodEntidade, "")
                            ' Only C rows get a CodCenCst.
                            Param1(3).Valor = If(Reg.CodTipEntidade = "C", Reg.CodEntidade, "")
                            ' Only E rows get a CodCliNte.
                            Param1(4).Valor = If(Reg.CodTipEntidade = "E", Reg.CodEntidade, "")
                            ' Only M rows get a CodTipMan, and a maintenance type found empty
                            ' stays "" here.
                            Param1(5).Valor = If(Reg.CodTipEntidade = "M", Reg.CodEntidade, "")
                            ' Only T rows get a CodTipTrb.
                            Param1(6).Valor = If(Reg.CodTipEntidade = "T", Reg.CodEntidade, "")
                            ' The indicator code written is the one ProcurarIndicador keyed the
                            ' accumulator on.
                            Param1(7).Valor = Reg.CodIndicador
                            ' CodNamInd is set equal to CodIndicador when each accumulator is
                            ' created.
                            Param1(8).Valor = Reg.CodNamInd
                            ' The year written is Ano, the same value every accumulator was
                            ' created with.
                            Param1(9).Valor = Ano
                            ' The month amounts go into the array in pairs, main then Loc, in the
                            ' index order set above.
                            Param1(10).Valor = Reg.JanIndCal
                            Param1(11).Valor = Reg.JanIndCalLoc
                            Param1(12).Valor = Reg.FevIndCal
                            Param1(13).Valor = Reg.FevIndCalLoc
                            Param1(14).Valor = Reg.MarIndCal
                            Param1(15).Valor = Reg.MarIndCalLoc
                            Param1(16).Valor = Reg.AbrIndCal
                            Param1(17).Valor = Reg.AbrIndCalLoc
                            Param1(18).Valor = Reg.MaiIndCal
                            Param1(19).Valor = Reg.MaiIndCalLoc
                            Param1(20).Valor = Reg.JunIndCal
                            Param1(21).Valor = Reg.JunIndCalLoc
                            Param1(22).Valor = Reg.JulIndCal
                            Param1(23).Valor = Reg.JulIndCalLoc
                            Param1(24).Valor = Reg.AgoIndCal
                            Param1(25).Valor = Reg.AgoIndCalLoc
                            Param1(26).Valor = Reg.SetIndCal
                            Param1(27).Valor = Reg.SetIndCalLoc
                            Param1(28).Valor = Reg.OutIndCal
                            Param1(29).Valor = Reg.OutIndCalLoc
                            Param1(30).Valor = Reg.NovIndCal
                            Param1(31).Valor = Reg.NovIndCalLoc
                            Param1(32).Valor = Reg.DezIndCal
                            Param1(33).Valor = Reg.DezIndCalLoc
                            ' The yearly total computed above for this accumulator.
                            Param1(34).Valor = Reg.TotIndCal
                            Param1(35).Valor = Reg.TotIndCalLoc
                            ' The unit given to the accumulator when it was created.
                            Param1(36).Valor = Reg.UndTipInd

                            ' One insert per accumulator, using every index of Param1.
                            Funções.BDInserir("Indicadores", Param1)
                        End If
                    Else
                        ' With a cancel pending, the remaining accumulators of this list are not
                        ' written.
                        e.Cancel = True
                    End If
                Next

                'Número de Horas
                For Each Reg As RegIndicador In Reg2
                    ' The cancel check runs once per hour accumulator.
                    If Not BWIndCustos.CancellationPending Then
                        ' Hour accumulators: the Loc total is summed as well, although this method
                        ' never passes Loc amounts to them.
                        Reg.TotIndCal = Reg.JanIndCal +
                                        Reg.FevIndCal +
                                        Reg.MarIndCal +
                                        Reg.AbrIndCal +
                                        Reg.MaiIndCal +
                                        Reg.JunIndCal +
                                        Reg.JulIndCal +
                                        Reg.AgoIndCal +
                                        Reg.SetIndCal +
                                        Reg.OutIndCal +
                                        Reg.NovIndCal +
                                        Reg.DezIndCal

                        ' The Loc months of hour accumulators are summed as well.
                        Reg.TotIndCalLoc = Reg.JanIndCalLoc +
                                           Reg.FevIndCalLoc +
                                           Reg.MarIndCalLoc +
                                           Reg.AbrIndCalLoc +
                                           Reg.MaiIndCalLoc +
                                           Reg.JunIndCalLoc +
                                           Reg.JulIndCalLoc +
                                           Reg.AgoIndCalLoc +
                                           Reg.SetIndCalLoc +
                                           Reg.OutIndCalLoc +
                                           Reg.NovIndCalLoc +
                                           Reg.DezIndCalLoc

                        ' For hour rows, whether the row is written depends on TotIndCal.
                        If Not (Reg.TotIndCal = 0 And Reg.TotIndCalLoc = 0) Then
                            ' The hour rows use the same column rules as the money rows.
                            Param1(0).Valor = Reg.CodTipEntidade
                            Param1(1).Valor = If(Reg.CodTipEntidade = "S", Reg.CodEntidade, "")
                            Param1(2).Valor = If(Reg.CodTipEntidade = "O", Reg.CodEntidade, "")
                            Param1(3).Valor = If(Reg.CodTipEntidade = "C", Reg.CodEntidade, "")
                            Param1(4).Valor = If(Reg.CodTipEntidade = "E", Reg.CodEntidade, "")
                            Param1(5).Valor = If(Reg.CodTipEntidade = "M", Reg.CodEntidade, "")
                            Param1(6).Valor = If(Reg.CodTipEntidade = "T", Reg.CodEntidade, "")
                            Param1(7).Valor = Reg.CodIndicador
                            Param1(8).Valor = Reg.CodNamInd
                            ' The year written is Ano for hour rows too.
                            Param1(9).Valor = Ano
                            Param1(10).Valor = Reg.JanIndCal
                            Param1(11).Valor = Reg.JanIndCalLoc
                            Param1(12).Valor = Reg.FevIndCal
                            Param1(13).Valor = Reg.FevIndCalLoc
                            Param1(14).Valor = Reg.MarIndCal
                            Param1(15).Valor = Reg.MarIndCalLoc
                            Param1(16).Valor = Reg.AbrIndCal
                            Param1(17).Valor = Reg.AbrIndCalLoc
                            Param1(18).Valor = Reg.MaiIndCal
                            Param1(19).Valor = Reg.MaiIndCalLoc
                            Param1(20).Valor = Reg.JunIndCal
                            Param1(21).Valor = Reg.JunIndCalLoc
                            Param1(22).Valor = Reg.JulIndCal
                            Param1(23).Valor = Reg.JulIndCalLoc
                            Param1(24).Valor = Reg.AgoIndCal
                            Param1(25).Valor = Reg.AgoIndCalLoc
                            Param1(26).Valor = Reg.SetIndCal
                            Param1(27).Valor = Reg.SetIndCalLoc
                            Param1(28).Valor = Reg.OutIndCal
                            Param1(29).Valor = Reg.OutIndCalLoc
                            Param1(30).Valor = Reg.NovIndCal
                            Param1(31).Valor = Reg.NovIndCalLoc
                            Param1(32).Valor = Reg.DezIndCal
                            Param1(33).Valor = Reg.DezIndCalLoc
                            Param1(34).Valor = Reg.TotIndCal
                            Param1(35).Valor = Reg.TotIndCalLoc
                            ' Hour rows carry "H" in UndTipInd.
                            Param1(36).Valor = Reg.UndTipInd

                            ' One insert per hour accumulator.
                            Funções.BDInserir("Indicadores", Param1)
                        End If
                    Else
                        ' Marks the run as cancelled for each remaining hour accumulator.
                        e.Cancel = True
                    End If
                Next
            ElseIf Propriedades.MotorBD = "SQL" Then
                'Custos Totais
                Dim Bulk = New SqlBulkCopy(Propriedades.Conexão)
                ' Mappings are by column name, so CriarTabelaIndicadores must provide columns with
                ' exactly these names. The trailing numbers mirror the Param1 indices of the Jet
                ' path.
                With Bulk
                    ' Each mapping pairs a DataTable column with the Indicadores column of the
                    ' same name.
                    .ColumnMappings.Add("CodTipEnt", "CodTipEnt") '0
                    .ColumnMappings.Add("CodSistem", "CodSistem") '1
                    .ColumnMappings.Add("CodObjeto", "CodObjeto") '2
                    .ColumnMappings.Add("CodCenCst", "CodCenCst") '3
                    .ColumnMappings.Add("CodCliNte", "CodCliNte") '4
                    .ColumnMappings.Add("CodTipMan", "CodTipMan") '5
                    .ColumnMappings.Add("CodTipTrb", "CodTipTrb") '6
                    .ColumnMappings.Add("CodTipInd", "CodTipInd") '7
                    .ColumnMappings.Add("CodNamInd", "CodNamInd") '8
                    ' The year column is mapped like any other column.
                    .ColumnMappings.Add("AnoIndCal", "AnoIndCal") '9
                    .ColumnMappings.Add("JanIndCal", "JanIndCal") '10
                    .ColumnMappings.Add("JanIndCalLoc", "JanIndCalLoc") '11
                    .ColumnMappings.Add("FevIndCal", "FevIndCal") '12
                    .ColumnMappings.Add("FevIndCalLoc", "FevIndCalLoc") '13
                    .ColumnMappings.Add("MarIndCal", "MarIndCal") '14
                    .ColumnMappings.Add("MarIndCalLoc", "MarIndCalLoc") '15
                    .ColumnMappings.Add("AbrIndCal", "AbrIndCal") '16
                    .ColumnMappings.Add("AbrIndCalLoc", "AbrIndCalLoc") '17
                    .ColumnMappings.Add("MaiIndCal", "MaiIndCal") '18
                    .ColumnMappings.Add("MaiIndCalLoc", "MaiIndCalLoc") '19
                    .ColumnMappings.Add("JunIndCal", "JunIndCal") '20
                    .ColumnMappings.Add("JunIndCalLoc", "JunIndCalLoc") '21
                    .ColumnMappings.Add("JulIndCal", "JulIndCal") '22
                    .ColumnMappings.Add("JulIndCalLoc", "JulIndCalLoc") '23
                    .ColumnMappings.Add("AgoIndCal", "AgoIndCal") '24
                    .ColumnMappings.Add("AgoIndCalLoc", "AgoIndCalLoc") '25
                    .ColumnMappings.Add("SetIndCal", "SetIndCal") '26
                    .ColumnMappings.Add("SetIndCalLoc", "SetIndCalLoc") '27
                    .ColumnMappings.Add("OutIndCal", "OutIndCal") '28
                    .ColumnMappings.Add("OutIndCalLoc", "OutIndCalLoc") '29
                    .ColumnMappings.Add("NovIndCal", "NovIndCal") '30
                    .ColumnMappings.Add("NovIndCalLoc", "NovIndCalLoc") '31
                    .ColumnMappings.Add("DezIndCal", "DezIndCal") '32
                    .ColumnMappings.Add("DezIndCalLoc", "DezIndCalLoc") '33
                    .ColumnMappings.Add("TotIndCal", "TotIndCal") '34
                    .ColumnMappings.Add("TotIndCalLoc", "TotIndCalLoc") '35
                    ' The unit column completes the 37 mappings, the same set the Jet path writes.
                    .ColumnMappings.Add("UndTipInd", "UndTipInd") '36
                End With

                ' Money rows and hour rows are built in separate tables. DataTable2 is only
                ' created after the first table has been sent.
                Dim DataTable1 As DataTable = CriarTabelaIndicadores()
                ' DataTable2 is only assigned after the money rows have been sent.
                Dim DataTable2 As DataTable

                ' The money accumulators go first, as on Jet.
                For Each Reg As RegIndicador In Reg1
                    ' The cancel check runs once per accumulator.
                    If Not BWIndCustos.CancellationPending Then
                        Reg.TotIndCal = Reg.JanIndCal +
                                        Reg.FevIndCal +
                                        Reg.MarIndCal +
                                        Reg.AbrIndCal +
                                        Reg.MaiIndCal +
                                        Reg.JunIndCal +
                                        Reg.JulIndCal +
                                        Reg.AgoIndCal +
                                        Reg.SetIndCal +
                                        Reg.OutIndCal +
                                        Reg.NovIndCal +
                                        Reg.DezIndCal

                        Reg.TotIndCalLoc = Reg.JanIndCalLoc +
                                           Reg.FevIndCalLoc +
                                           Reg.MarIndCalLoc +
                                           Reg.AbrIndCalLoc +
                                           Reg.MaiIndCalLoc +
                                           Reg.JunIndCalLoc +
                                           Reg.JulIndCalLoc +
                                           Reg.AgoIndCalLoc +
                                           Reg.SetIndCalLoc +
                                           Reg.OutIndCalLoc +
                                           Reg.NovIndCalLoc +
                                           Reg.DezIndCalLoc

                        ' Example: a row with +10 in March and −10 in May has both totals at zero
                        ' and is not written.
                        If Not (Reg.TotIndCal = 0 And Reg.TotIndCalLoc = 0) Then
                            ' Each row is built with the same column rules as the Jet path.
                            Dim DR As DataRow = DataTable1.NewRow

                            ' The type code is written, and the same test below decides which code
                            ' column gets the entity code.
                            DR("CodTipEnt") = Reg.CodTipEntidade
                            ' Only S rows get a CodSistem.
                            DR("CodSistem") = If(Reg.CodTipEntidade = "S", Reg.CodEntidade, "")
                            DR("CodObjeto") = If(Reg.CodTipEntidade = "O", Reg.CodEntidade, "")
                            DR("CodCenCst") = If(Reg.CodTipEntidade = "C", Reg.CodEntidade, "")
                            DR("CodCliNte") = If(Reg.CodTipEntidade = "E", Reg.CodEntidade, "")
                            DR("CodTipMan") = If(Reg.CodTipEntidade = "M", Reg.CodEntidade, "")
                            DR("CodTipTrb") = If(Reg.CodTipEntidade = "T", Reg.CodEntidade, "")
                            DR("CodTipInd") = Reg.CodIndicador
                            DR("CodNamInd") = Reg.CodNamInd
                            ' The year written is Ano.
                            DR("AnoIndCal") = Ano
                            DR("JanIndCal") = Reg.JanIndCal
                            DR("JanIndCalLoc") = Reg.JanIndCalLoc
                            DR("FevIndCal") = Reg.FevIndCal
                            DR("FevIndCalLoc") = Reg.FevIndCalLoc
                            DR("MarIndCal") = Reg.MarIndCal
                            DR("MarIndCalLoc") = Reg.MarIndCalLoc
                            DR("AbrIndCal") = Reg.AbrIndCal
                            DR("AbrIndCalLoc") = Reg.AbrIndCalLoc
                            DR("MaiIndCal") = Reg.MaiIndCal
                            DR("MaiIndCalLoc") = Reg.MaiIndCalLoc
                            DR("JunIndCal") = Reg.JunIndCal
                            DR("JunIndCalLoc") = Reg.JunIndCalLoc
                            DR("JulIndCal") = Reg.JulIndCal
                            DR("JulIndCalLoc") = Reg.JulIndCalLoc
                            DR("AgoIndCal") = Reg.AgoIndCal
                            DR("AgoIndCalLoc") = Reg.AgoIndCalLoc
                            DR("SetIndCal") = Reg.SetIndCal
                            DR("SetIndCalLoc") = Reg.SetIndCalLoc
                            DR("OutIndCal") = Reg.OutIndCal
                            DR("OutIndCalLoc") = Reg.OutIndCalLoc
                            DR("NovIndCal") = Reg.NovIndCal
                            DR("NovIndCalLoc") = Reg.NovIndCalLoc
                            DR("DezIndCal") = Reg.DezIndCal
                            DR("DezIndCalLoc") = Reg.DezIndCalLoc
                            DR("TotIndCal") = Reg.TotIndCal
                            DR("TotIndCalLoc") = Reg.TotIndCalLoc
                            ' The accumulator's unit.
                            DR("UndTipInd") = Reg.UndTipInd
                            ' The row joins the money table that is sent in one bulk write below.
                            DataTable1.Rows.Add(DR)
                        End If
                    Else
                        ' Marks the run as cancelled for each remaining accumulator.
                        e.Cancel = True
                    End If
                Next

                ' All money rows of the year go to Indicadores in one bulk write. The hour rows
                ' follow in a second write with the same mappings.
                Dim ErroBulk As Exception = Nothing

                ' A failure of the money write is held in ErroBulk, so the hour write below is
                ' still attempted.
                Try
                    Bulk.DestinationTableName = "Indicadores"
                    ' Sends every money row of the year in one write.
                    Bulk.WriteToServer(DataTable1)
                Catch ex As Exception
                    ' The exception is kept and thrown only after the hour write and the Close.
                    ErroBulk = ex
                End Try

                ' Empties the money table after the write.
                DataTable1.Clear()

                'Número de Horas
                DataTable2 = CriarTabelaIndicadores()

                ' Same totals and same zero test as for the money rows.
                For Each Reg As RegIndicador In Reg2
                    ' The cancel check runs once per hour accumulator.
                    If Not BWIndCustos.CancellationPending Then
                        Reg.TotIndCal = Reg.JanIndCal +
                                        Reg.FevIndCal +
                                        Reg.MarIndCal +
                                        Reg.AbrIndCal +
                                        Reg.MaiIndCal +
                                        Reg.JunIndCal +
                                        Reg.JulIndCal +
                                        Reg.AgoIndCal +
                                        Reg.SetIndCal +
                                        Reg.OutIndCal +
                                        Reg.NovIndCal +
                                        Reg.DezIndCal

                        Reg.TotIndCalLoc = Reg.JanIndCalLoc +
                                           Reg.FevIndCalLoc +
                                           Reg.MarIndCalLoc +
                                           Reg.AbrIndCalLoc +
                                           Reg.MaiIndCalLoc +
                                           Reg.JunIndCalLoc +
                                           Reg.JulIndCalLoc +
                                           Reg.AgoIndCalLoc +
                                           Reg.SetIndCalLoc +
                                           Reg.OutIndCalLoc +
                                           Reg.NovIndCalLoc +
                                           Reg.DezIndCalLoc

                        ' The same zero test as for the money rows.
                        If Not (Reg.TotIndCal = 0 And Reg.TotIndCalLoc = 0) Then
                            ' Each hour row is built with the same column rules as the money rows.
                            Dim DR As DataRow = DataTable2.NewRow

                            DR("CodTipEnt") = Reg.CodTipEntidade
                            DR("CodSistem") = If(Reg.CodTipEntidade = "S", Reg.CodEntidade, "")
                            DR("CodObjeto") = If(Reg.CodTipEntidade = "O", Reg.CodEntidade, "")
                            DR("CodCenCst") = If(Reg.CodTipEntidade = "C", Reg.CodEntidade, "")
                            DR("CodCliNte") = If(Reg.CodTipEntidade = "E", Reg.CodEntidade, "")
                            DR("CodTipMan") = If(Reg.CodTipEntidade = "M", Reg.CodEntidade, "")
                            DR("CodTipTrb") = If(Reg.CodTipEntidade = "T", Reg.CodEntidade, "")
                            DR("CodTipInd") = Reg.CodIndicador
                            DR("CodNamInd") = Reg.CodNamInd
                            DR("AnoIndCal") = Ano
                            DR("JanIndCal") = Reg.JanIndCal
                            DR("JanIndCalLoc") = Reg.JanIndCalLoc
                            DR("FevIndCal") = Reg.FevIndCal
                            DR("FevIndCalLoc") = Reg.FevIndCalLoc
                            DR("MarIndCal") = Reg.MarIndCal
                            DR("MarIndCalLoc") = Reg.MarIndCalLoc
                            DR("AbrIndCal") = Reg.AbrIndCal
                            DR("AbrIndCalLoc") = Reg.AbrIndCalLoc
                            DR("MaiIndCal") = Reg.MaiIndCal
                            DR("MaiIndCalLoc") = Reg.MaiIndCalLoc
                            DR("JunIndCal") = Reg.JunIndCal
                            DR("JunIndCalLoc") = Reg.JunIndCalLoc
                            DR("JulIndCal") = Reg.JulIndCal
                            DR("JulIndCalLoc") = Reg.JulIndCalLoc
                            DR("AgoIndCal") = Reg.AgoIndCal
                            DR("AgoIndCalLoc") = Reg.AgoIndCalLoc
                            DR("SetIndCal") = Reg.SetIndCal
                            DR("SetIndCalLoc") = Reg.SetIndCalLoc
                            DR("OutIndCal") = Reg.OutIndCal
                            DR("OutIndCalLoc") = Reg.OutIndCalLoc
                            DR("NovIndCal") = Reg.NovIndCal
                            DR("NovIndCalLoc") = Reg.NovIndCalLoc
                            DR("DezIndCal") = Reg.DezIndCal
                            DR("DezIndCalLoc") = Reg.DezIndCalLoc
                            DR("TotIndCal") = Reg.TotIndCal
                            DR("TotIndCalLoc") = Reg.TotIndCalLoc
                            DR("UndTipInd") = Reg.UndTipInd
                            ' The row joins the hour table that is sent below.
                            DataTable2.Rows.Add(DR)
                        End If
                    Else
                        e.Cancel = True
                    End If
                Next

                ' The hour write uses the same mappings and destination.
                Try
                    Bulk.DestinationTableName = "Indicadores"
                    ' Sends every hour row of the year in one write.
                    Bulk.WriteToServer(DataTable2)
                Catch ex As Exception
                    ' Throw passes the original exception on with its stack, after the Finally
                    ' block has closed Bulk.
                    Throw
                Finally
                    ' Bulk is closed whether or not the hour write succeeded, and a new one is
                    ' created for the next year.
                    Bulk.Close()
                End Try

                ' Empties the hour table after the write.
                DataTable2.Clear()

                ' If the money write failed, its exception leaves the method here.
                ' BackgroundWorker then reports it in RunWorkerCompletedEventArgs.Error, and no
                ' later year is processed.
                If ErroBulk IsNot Nothing Then Throw ErroBulk
            End If
        Next

        ' A cancelled run puts its inputs back in the queue, so the next run recalculates them.
        If e.Cancel Then InputIndCustos.AddRange(RegInp)

        'Limpa tabelas
        tDadosSis.Clear()
        ' The hierarchy tables are released only after the last year, since every year used them.
        tDadosObj.Clear()
        ' Empties the hierarchy copies of systems, objects and cost centres once no year needs
        ' them any more.
        tDadosCC.Clear()

        ' The per-run lists are emptied once every year has been processed.
        AnosAnaliseCustos.Clear()
        ' Empties the list of top objects.
        lObjPai.Clear()
        ' Empties the list of top systems.
        lPai.Clear()
        ' Empties the list of top cost centres.
        lCcPai.Clear()
        ' Empties the list of client codes.
        lCliPai.Clear()
    End Sub
End Class
