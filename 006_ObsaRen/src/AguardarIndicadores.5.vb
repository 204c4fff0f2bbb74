' Background-worker handler that recalculates the yearly TIM and TIA indicators for the
' unavailability inputs queued in InputIndIndisponibilidades. For each year in those inputs it
' totals hours per month from Indisponibilidades intervals and from IndisponibilidadesTRQ entries
' passed through CalcularTempoTRQ. Totals are grouped by entity type P, M, T, S and O and held in
' RegIndicador records that ProcurarIndicador finds and ActualizarIndicador fills. It then deletes
' that year's matching rows in Indicadores and writes the nonzero records, one insert at a time on
' JET or in one SqlBulkCopy on SQL Server. A cancellation stops before a year's deletions and
' requeues the inputs.
Imports System.ComponentModel

Partial Public Class AguardarIndicadores
    Inherits System.Windows.Forms.Form

#Region "Indicadores"

    ''' <summary>
    ''' Handler for BWIndIndisponibilidades.DoWork, so everything here runs on the worker thread,
    ''' and the e.Cancel value set here is what the completion event reports as Cancelled. No
    ''' database error is handled in this method. BackgroundWorker catches the exception and passes
    ''' it to RunWorkerCompleted as the error. If the throw comes after a year's deletions, that
    ''' year keeps only the rows already written.
    ''' </summary>
    Private Sub BWIndIndisponibilidades_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BWIndIndisponibilidades.DoWork
        ' Reused throughout the method. It first holds the engine-specific flag filter, then the
        ' whole statement that ends with that filter, and later the DELETE statements.
        Dim strSQL As String = String.Empty
        ' Accumulates an OR list of system or object codes. It begins with "AND (", or "WHERE ("
        ' in the object deletion, and the statement that uses it supplies the closing parenthesis.
        ' While it is still empty, the section that depends on it is skipped.
        Dim strEstr As String = String.Empty
        ' Holds CodPaiObj, CodObjeto and CodEstObj for every object. It is read only by
        ' ProcurarCodigoEstruturadoObjeto when the object deletion filter is built, once per year.
        Dim dstObjectos As New DataSet
        ' Scratch reference shared by all sections. Each lookup either returns a record already in
        ' lstRegIndicadores or a new one that is then added there. RegIndicador is tested with Is
        ' Nothing, so it is a reference type, and updates made through this variable change the
        ' listed record itself.
        Dim regInd As New RegIndicador
        ' Holds one record per entity type, entity code and indicator code for the year being
        ' processed. It is emptied at the start of each year, which is why no lookup or key
        ' includes the year.
        Dim lstRegIndicadores As New List(Of RegIndicador)
        ' Snapshot of the queued inputs. The shared queue is emptied right after, so inputs queued
        ' while this worker runs wait for a later run. On cancellation this snapshot is appended
        ' back to the queue.
        Dim lstInputInd As New List(Of InputIndicador)
        ' Per-day TRQ results. There is one entry per date, entity code and type O or I, holding
        ' the latest TempoTRQ that CalcularTempoTRQ returned for that day. After each TRQ query
        ' the entries are summed into the monthly indicators, and the list is reset before the
        ' next TRQ query.
        Dim lstIndispTRQ As New List(Of Indisp)
        ' Running history of type I TRQ entries, handed whole to CalcularTempoTRQ. It is cleared
        ' between sections and whenever a row's date is earlier than every entry it holds.
        Dim lstIndispTRQ_Seg As New List(Of Indisp)
        ' Same as lstIndispTRQ_Seg but for type O entries, so the two types never share a history
        ' inside CalcularTempoTRQ.
        Dim lstIndispTRQ_Turnos As New List(Of Indisp)
        ' Distinct years found in the inputs. Each year triggers a full recalculation and rewrite
        ' of that year's TIM and TIA rows, processed in order of first appearance.
        Dim lstAnos As New List(Of Integer)
        ' Distinct object codes from the inputs. They limit the O reads, where codes must match
        ' exactly, and the O deletion, which can also reach dotted descendants.
        Dim lstObjectos As New List(Of String)
        ' Distinct system codes from the inputs. In the S reads and in the S deletion, each code
        ' also covers codes that begin with it followed by a dot.
        Dim lstSistemas As New List(Of String)

        'Define os objectos da class Funções e Propriedades
        Funções.Produto = Produto
        ' Both helpers receive the form's Produto before the first Funções.BDSelect, so every
        ' database call below runs with it.
        Propriedades.Produto = Produto

        'Para evitar os WaitingDialog que a cada actualização testa a Thread
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        'Mete a progress bar On
        If (BWCalcTempos.IsBusy = False And BWIndCustos.IsBusy = False And BWIndOT.IsBusy = False And BWIndPT.IsBusy = False) Then
            ' This runs on the worker thread, so the bar is changed on the UI thread through
            ' Invoke once the window has a handle (before that, Invoke throws and the bar is set
            ' here). The bar is set up only when no other indicator worker is busy.
            Dim Preparar As New MethodInvoker(Sub()
            With PBIndicadores
                ' The Tag keeps the name of the worker that set the bar up.
                .Tag = "BWIndIndisponibilidades"
                ' In Marquee style the bar animates continuously, and Value and Step have no
                ' visible effect. The bar therefore shows activity, not how far the calculation
                ' has got.
                .Style = ProgressBarStyle.Marquee
                .MarqueeAnimationSpeed = 50
                .Minimum = 0
                .Maximum = 100
                .Step = 10
                .Value = 0
            End With
            End Sub)
            NaBarra(Preparar)
        End If

        'Prepara a lista
        lstInputInd.AddRange(InputIndIndisponibilidades)

        '****************************************************************************************************

        'Limpa o array
        InputIndIndisponibilidades.Clear()

        'Determina os objectos activos
        dstObjectos = Funções.BDSelect("SELECT CodPaiObj, CodObjeto, CodEstObj FROM Objectos")

        'Obtém a lista de anos a tratar
        For Each intAno As Integer In lstInputInd.GroupBy(Function(X) New With {Key X.Ano}).Select(Function(X) X.Key.Ano).ToList
            ' GroupBy with a Key anonymous type already yields each year once, so the IndexOf test
            ' only repeats that distinctness. Example: inputs for 2022, 2023 and 2022 give lstAnos
            ' = {2022, 2023}, processed in that order.
            If lstAnos.IndexOf(intAno) = -1 Then lstAnos.Add(intAno)
        Next

        'Obtém a lista de objectos que existem nas entradas
        For Each strObj As String In lstInputInd.GroupBy(Function(X) New With {Key X.CodObjeto}).Select(Function(X) X.Key.CodObjeto).ToList
            ' Same distinct pass for objects. These codes later restrict both the O reads and the
            ' O deletion to the objects named in the inputs.
            If lstObjectos.IndexOf(strObj) = -1 Then lstObjectos.Add(strObj)
        Next

        'Obtém a lista de sistemas que existem nas entradas
        For Each strSist As String In lstInputInd.GroupBy(Function(X) New With {Key X.CodSistema}).Select(Function(X) X.Key.CodSistema).ToList
            ' Same distinct pass for systems. An input with system A1 later selects A1 and every
            ' code beginning with A1 followed by a dot in the S reads.
            If lstSistemas.IndexOf(strSist) = -1 Then lstSistemas.Add(strSist)
        Next

        'Percorre a lista anos
        For Each intAno As Integer In lstAnos

            '****************************************************************************************************

            lstRegIndicadores.Clear()

            'Determina as indisponibilidades
            If Propriedades.MotorBD = "JET" Then
                ' Keeps records whose FlgIndAct is set and whose FlgIndTrq is unset or null. JET
                ' writes the booleans as True and False, while SQL Server bit columns are compared
                ' with 1 and 0, so the fragment is written per engine.
                strSQL = "AND FlgIndAct = True AND (FlgIndTrq IS NULL OR FlgIndTrq = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                strSQL = "AND FlgIndAct = 1 AND (FlgIndTrq IS NULL OR FlgIndTrq = 0) "
            End If
            ' Reads the interval records of register type P that start or end inside intAno. The
            ' bounds are 1 January 00:00 and 31 December 23:59:59, passed through Funções.FData
            ' into the text. A record that starts before the year and ends after it meets neither
            ' range and is not read. The flag filter is appended last, after CodTipReg.
            strSQL = "SELECT CodTipInd, DatIniInd, DatFimInd " _
                    & "FROM Indisponibilidades " _
                    & "WHERE ((DatIniInd >= " & Funções.FData(New Date(intAno, 1, 1)) & " AND DatIniInd <= " & Funções.FData(New Date(intAno, 12, 31, 23, 59, 59)) & ") " _
                    & "OR (DatFimInd >= " & Funções.FData(New Date(intAno, 1, 1)) & "  AND DatFimInd <= " & Funções.FData(New Date(intAno, 12, 31, 23, 59, 59)) & ")) " _
                    & "AND CodTipReg = 'P' " _
                    & strSQL

            'Executa a declaração SQL
            Using dstSQL As DataSet = Funções.BDSelect(strSQL)

                ' An exception inside this block is passed on, so the deletions and the writes
                ' for the year do not run with partial totals.
                Try

                    'Verifica o resultados
                    If dstSQL.Tables.Count <> 0 Then
                        ' Rows are still visited after a cancel request, but each one then only
                        ' sets e.Cancel. The check placed before the deletions is what ends the
                        ' year loop.
                        For Each RegSQL As DataRow In dstSQL.Tables(0).Rows

                            'Verifica se foi cancelado
                            If BWIndIndisponibilidades.CancellationPending = False Then

                                '========================================================================================================================

                                Dim datIni As Date = If(Not RegSQL.IsNull("DatIniInd"), RegSQL.Item("DatIniInd"), Nothing)
                                ' A null start becomes Date.MinValue. That value is left as is by
                                ' this guard and fails the null test below, so such a P record is
                                ' skipped. The S and O sections have no such guard and raise a
                                ' null start to 1 January.
                                If datIni <> Nothing AndAlso datIni < New Date(intAno, 1, 1) Then datIni = New Date(intAno, 1, 1)
                                ' A null end also becomes Date.MinValue. It is never after the
                                ' year end, so the clamp leaves it alone and the null test below
                                ' drops the row.
                                Dim datFim As Date = If(Not RegSQL.IsNull("DatFimInd"), RegSQL.Item("DatFimInd"), Nothing)
                                ' An end beyond the year is cut to 31 December 23:59:59, so only
                                ' the part of the interval inside the year is counted. The start
                                ' was raised to 1 January above for the same reason.
                                If datFim > New Date(intAno, 12, 31, 23, 59, 59) Then datFim = New Date(intAno, 12, 31, 23, 59, 59)

                                '----------------

                                'Garante que as datas não são nulas
                                If datIni <> Nothing And datFim <> Nothing Then

                                    'Actualiza o indicador
                                    Do Until datIni = datFim

                                        'Determina o tempo
                                        Dim tspTempo As TimeSpan = New TimeSpan
                                        ' The interval is split at month boundaries so each month
                                        ' gets only its own hours. Example: 20 March 12:00 to 10
                                        ' May 00:00 gives 276 h to March, then 720 h to April (1
                                        ' April to 1 May), then 216 h to May. After that datIni
                                        ' equals datFim and the loop stops. If start and end are
                                        ' equal to begin with, nothing is credited.
                                        If datIni.Month = datFim.Month Then
                                            tspTempo = datFim - datIni
                                        ElseIf datIni.Month <> 12 Then
                                            ' Credits the time from datIni to midnight on the
                                            ' first of the next month to datIni's month.
                                            tspTempo = New Date(datIni.Year, datIni.Month + 1, 1) - datIni
                                        Else
                                            ' December case: the piece runs to 1 January of the
                                            ' following year, because Month + 1 would be 13 and
                                            ' New Date would throw.
                                            tspTempo = New Date(datIni.Year + 1, 1, 1) - datIni
                                        End If

                                        '----------------

                                        'Totaliza os tempos das indisponibilidades por tipo
                                        If Not RegSQL.IsNull("CodTipInd") AndAlso RegSQL.Item("CodTipInd").ToString.ToUpper = "O" Then

                                            'Totaliza o tempo da Indisponibilidade
                                            regInd = ProcurarIndicador(lstRegIndicadores, "P", "", "TIM")
                                            ' First hit of this indicator in the year. A P record
                                            ' with an empty entity code is created and listed, and
                                            ' later hits in any month reuse it through
                                            ' ProcurarIndicador.
                                            If regInd Is Nothing Then
                                                regInd = New RegIndicador
                                                regInd.CodTipEntidade = "P"
                                                regInd.CodEntidade = ""
                                                regInd.CodIndicador = "TIM"
                                                regInd.CodNamInd = "TIM"
                                                regInd.AnoIndCal = intAno
                                                ' Unit code written with the row. The amounts
                                                ' credited from intervals are TimeSpan.TotalHours.
                                                regInd.UndTipInd = "H"
                                                lstRegIndicadores.Add(regInd)
                                            End If
                                            'Actualiza o indicador
                                            ActualizarIndicador(regInd, datIni.Month, tspTempo.TotalHours)

                                        ElseIf Not RegSQL.IsNull("CodTipInd") AndAlso RegSQL.Item("CodTipInd").ToString.ToUpper = "I" Then

                                            'Totaliza o tempo da Indisponibilidade
                                            regInd = ProcurarIndicador(lstRegIndicadores, "P", "", "TIA")
                                            If regInd Is Nothing Then
                                                regInd = New RegIndicador
                                                regInd.CodTipEntidade = "P"
                                                regInd.CodEntidade = ""
                                                regInd.CodIndicador = "TIA"
                                                regInd.CodNamInd = "TIA"
                                                regInd.AnoIndCal = intAno
                                                regInd.UndTipInd = "H"
                                                lstRegIndicadores.Add(regInd)
                                            End If
                                            'Actualiza o indicador
                                            ActualizarIndicador(regInd, datIni.Month, tspTempo.TotalHours)

                                        End If

                                        '----------------

                                        'Incrementa a data
                                        If datIni.Month = datFim.Month Then
                                            ' Same month: the last piece has been credited, so
                                            ' jumping to datFim ends the loop.
                                            datIni = datFim
                                        ElseIf datIni.Month <> 12 Then
                                            ' Moves datIni to midnight on the first of the next
                                            ' month, the start of the next piece.
                                            datIni = New Date(datIni.Year, datIni.Month + 1, 1)
                                        Else
                                            ' After the December piece, the loop is ended by
                                            ' jumping to datFim.
                                            datIni = datFim
                                        End If

                                    Loop

                                End If

                                '========================================================================================================================

                            Else
                                'Cancela a operação
                                e.Cancel = True
                            End If

                        Next
                    End If

                Catch ex As Exception
                    ' Throw with no argument passes on the same exception with its original stack
                    ' trace.
                    Throw
                End Try

                'Liberta a memória
                dstSQL.Clear()

            End Using

            '****************************************************************************************************

            lstIndispTRQ.Clear()
            ' The TRQ lists start empty for each year, so entries from the previous year never
            ' reach CalcularTempoTRQ.
            lstIndispTRQ_Seg.Clear()
            lstIndispTRQ_Turnos.Clear()

            strSQL = "SELECT Indisponibilidades.CodTipInd, " _
                    & "IndisponibilidadesTRQ.DatIniInd, " _
                    & "IndisponibilidadesTRQ.ValTmpInd " _
                    & "FROM IndisponibilidadesTRQ " _
                    & "LEFT JOIN Indisponibilidades " _
                    & "ON IndisponibilidadesTRQ.UltAptInd = Indisponibilidades.UltAptInd " _
                    & "WHERE (IndisponibilidadesTRQ.DatIniInd >= " & Funções.FData(New Date(intAno, 1, 1)) & " " _
                    & "AND IndisponibilidadesTRQ.DatIniInd <= " & Funções.FData(New Date(intAno, 12, 31, 23, 59, 59)) & ") " _
                    & "AND IndisponibilidadesTRQ.CodTipReg = 'P' " _
                    & "ORDER BY Indisponibilidades.CodTipInd, IndisponibilidadesTRQ.DatIniInd"

            'Executa a declaração SQL
            Using dstSQL As DataSet = Funções.BDSelect(strSQL)

                ' Errors are passed on unchanged, as in the interval section, so no partial TRQ
                ' totals reach the write step.
                Try

                    'Verifica o resultados
                    If dstSQL.Tables.Count <> 0 Then
                        For Each RegSQL As DataRow In dstSQL.Tables(0).Rows

                            'Verifica se foi cancelado
                            If BWIndIndisponibilidades.CancellationPending = False Then

                                '========================================================================================================================

                                Dim datIni As Date = If(Not RegSQL.IsNull("DatIniInd"), RegSQL.Item("DatIniInd"), Nothing)
                                ' A null ValTmpInd counts as 0. A null DatIniInd becomes
                                ' Date.MinValue, so such an entry falls on 1 January of year 1.
                                Dim datTmp As Double = If(Not RegSQL.IsNull("ValTmpInd"), RegSQL.Item("ValTmpInd"), 0)

                                '----------------

                                If Not RegSQL.IsNull("CodTipInd") AndAlso RegSQL.Item("CodTipInd").ToString.ToUpper = "O" Then

                                    'Verifica a existência de registos no array
                                    'Se não houver nenhum apaga os restantes registos lidos
                                    If lstIndispTRQ_Turnos.FirstOrDefault(
                                        Function(X) _
                                            DateValue(datIni.ToShortDateString) >= DateValue(X.Data.ToShortDateString)) Is Nothing _
                                    Then lstIndispTRQ_Turnos.Clear()

                                    'Adiciona o tempo ao array
                                    lstIndispTRQ_Turnos.Add(New Indisp With {.CodEntidade = "", .CodIndisp = "O", .Data = datIni.Date, .Hora = datIni, .Tempo = datTmp})

                                    'Calcula o tempo que não está na calendarização
                                    Dim regDadIndisp As Indisp = CalcularTempoTRQ(lstIndispTRQ_Turnos)

                                    'Adiciona o tempo TRQ ao array
                                    If regDadIndisp.TempoTRQ <> 0 Then

                                        'Verifica o array se já existe registo na data
                                        If lstIndispTRQ.FirstOrDefault(Function(X) DateValue(datIni.ToShortDateString) = DateValue(X.Data.ToShortDateString) AndAlso X.CodIndisp = "O") Is Nothing Then
                                            ' The day has no entry yet for this type, so one is
                                            ' added with the TempoTRQ just returned. Each day is
                                            ' represented once per type in lstIndispTRQ, whatever
                                            ' the number of TRQ rows on it.
                                            lstIndispTRQ.Add(New Indisp With {.CodEntidade = "", .CodIndisp = "O", .Data = datIni.Date, .TempoTRQ = regDadIndisp.TempoTRQ})
                                        Else
                                            ' The day already has an entry, so its TempoTRQ is
                                            ' replaced, not added to. Example: entries read at
                                            ' 08:00 and 14:00 on 3 March leave 3 March with the
                                            ' value computed after the 14:00 entry.
                                            lstIndispTRQ.FirstOrDefault(Function(X) DateValue(datIni.ToShortDateString) = DateValue(X.Data.ToShortDateString) AndAlso X.CodIndisp = "O").TempoTRQ = regDadIndisp.TempoTRQ
                                        End If

                                    End If

                                ElseIf Not RegSQL.IsNull("CodTipInd") AndAlso RegSQL.Item("CodTipInd").ToString.ToUpper = "I" Then

                                    'Verifica a existência de registos no array
                                    'Se não houver nenhum apaga os restantes registos lidos
                                    If lstIndispTRQ_Seg.FirstOrDefault(Function(X) DateValue(datIni.ToShortDateString) >= DateValue(X.Data.ToShortDateString)) Is Nothing Then

                                        ' A row clears its running list only when its date is
                                        ' earlier than every entry kept. Example: with kept
                                        ' entries on 3 and 5 March, a row on 4 March keeps them
                                        ' because 4 is not before 3, while a row on 2 March clears
                                        ' them. Dates go through DateValue of the short date
                                        ' string, so time of day is ignored.
                                        lstIndispTRQ_Seg.Clear()

                                    End If

                                    'Adiciona o tempo ao array
                                    lstIndispTRQ_Seg.Add(New Indisp With {.CodEntidade = "", .CodIndisp = "I", .Data = datIni.Date, .Hora = datIni, .Tempo = datTmp})

                                    ' CalcularTempoTRQ receives the whole running list, including
                                    ' the entry just added. Only the TempoTRQ of its result is
                                    ' used, and a zero result leaves lstIndispTRQ untouched.
                                    Dim regDadIndisp As Indisp = CalcularTempoTRQ(lstIndispTRQ_Seg)

                                    'Adiciona o tempo TRQ ao array
                                    If regDadIndisp.TempoTRQ <> 0 Then

                                        'Verifica o array se já existe registo na data
                                        If lstIndispTRQ.FirstOrDefault(Function(X) DateValue(datIni.ToShortDateString) = DateValue(X.Data.ToShortDateString) AndAlso X.CodIndisp = "I") Is Nothing Then
                                            ' Matched by day and type only, since P entries carry
                                            ' an empty entity code.
                                            lstIndispTRQ.Add(New Indisp With {.CodEntidade = "", .CodIndisp = "I", .Data = datIni.Date, .TempoTRQ = regDadIndisp.TempoTRQ})
                                        Else
                                            lstIndispTRQ.FirstOrDefault(Function(X) DateValue(datIni.ToShortDateString) = DateValue(X.Data.ToShortDateString) AndAlso X.CodIndisp = "I").TempoTRQ = regDadIndisp.TempoTRQ
                                        End If
                                    End If

                                End If

                                '========================================================================================================================

                            Else
                                'Cancela a operação
                                e.Cancel = True
                            End If

                        Next
                    End If

                Catch ex As Exception
                    Throw
                End Try

                'Liberta a memória
                dstSQL.Clear()

            End Using

            '####################################################################################################################################

            For Each regDadIndisp As Indisp In lstIndispTRQ

                'Actualiza os indicadores
                regInd = ProcurarIndicador(lstRegIndicadores, "P", "", If(regDadIndisp.CodIndisp = "O", "TIM", "TIA"))
                ' Each per-day TRQ value is added to the P record of its type, in the month of its
                ' date. This is the same record the interval read filled, so both sources sum into
                ' one monthly total.
                If regInd Is Nothing Then
                    regInd = New RegIndicador
                    regInd.CodTipEntidade = "P"
                    regInd.CodEntidade = ""
                    ' In this list CodIndisp is only ever O or I, so any value other than O
                    ' selects TIA.
                    regInd.CodIndicador = If(regDadIndisp.CodIndisp = "O", "TIM", "TIA")
                    regInd.CodNamInd = If(regDadIndisp.CodIndisp = "O", "TIM", "TIA")
                    regInd.AnoIndCal = intAno
                    regInd.UndTipInd = "H"
                    lstRegIndicadores.Add(regInd)
                End If
                'Actualiza o indicador
                ActualizarIndicador(regInd, regDadIndisp.Data.Month, regDadIndisp.TempoTRQ)

            Next

            '###################################################################################################################################

            '****************************************************************************************************

            lstIndispTRQ.Clear()
            lstIndispTRQ_Seg.Clear()
            ' The M read reaches the maintenance type through Indisponibilidades.CodOrdClb, then
            ' Calibra, then TipTrabalho. The IS NOT NULL on CodTipMan keeps only rows where every
            ' join matched. No CodTipReg filter applies, so TRQ entries of every register type in
            ' the year count. Ordering by CodTipMan first groups each maintenance type's entries
            ' together, each type in date order.
            lstIndispTRQ_Turnos.Clear()

            'Organiza o resultado por Manutenção e Estado de indisponibilidade
            strSQL = "SELECT TipTrabalho.CodTipMan, " _
                    & "Indisponibilidades.CodTipInd, " _
                    & "IndisponibilidadesTRQ.DatIniInd, " _
                    & "IndisponibilidadesTRQ.ValTmpInd " _
                    & "FROM (((IndisponibilidadesTRQ " _
                    & "LEFT JOIN Indisponibilidades " _
                    & "ON IndisponibilidadesTRQ.UltAptInd = Indisponibilidades.UltAptInd) " _
                    & "LEFT JOIN Calibra " _
                    & "ON Indisponibilidades.CodOrdClb = Calibra.CodOrdClb) " _
                    & "LEFT JOIN TipTrabalho " _
                    & "ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " _
                    & "WHERE (IndisponibilidadesTRQ.DatIniInd >= " & Funções.FData(New Date(intAno, 1, 1)) & " " _
                    & "AND IndisponibilidadesTRQ.DatIniInd <= " & Funções.FData(New Date(intAno, 12, 31, 23, 59, 59)) & ") " _
                    & "AND TipTrabalho.CodTipMan IS NOT NULL " _
                    & "ORDER BY TipTrabalho.CodTipMan, Indisponibilidades.CodTipInd, IndisponibilidadesTRQ.DatIniInd"

            'Executa a declaração SQL
            Using dstSQL As DataSet = Funções.BDSelect(strSQL)

                Try

                    'Verifica o resultados
                    If dstSQL.Tables.Count <> 0 Then
                        For Each RegSQL As DataRow In dstSQL.Tables(0).Rows

                            'Verifica se foi cancelado
                            If BWIndIndisponibilidades.CancellationPending = False Then

                                '========================================================================================================================

                                Dim datIni As Date = If(Not RegSQL.IsNull("DatIniInd"), RegSQL.Item("DatIniInd"), Nothing)
                                Dim datTmp As Double = If(Not RegSQL.IsNull("ValTmpInd"), RegSQL.Item("ValTmpInd"), 0)

                                '----------------

                                If Not RegSQL.IsNull("CodTipInd") AndAlso RegSQL.Item("CodTipInd").ToString.ToUpper = "O" Then

                                    ' Entries with a null or empty maintenance type are skipped.
                                    ' The type code becomes the entity code carried through the
                                    ' running list and the per-day list.
                                    If Not RegSQL.IsNull("CodTipMan") AndAlso RegSQL.Item("CodTipMan") <> "" Then

                                        'Verifica a existência de registos no array
                                        'Se não houver nenhum apaga os restantes registos lidos
                                        If lstIndispTRQ_Turnos.FirstOrDefault(
                                            Function(X) _
                                                DateValue(datIni.ToShortDateString) >= DateValue(X.Data.ToShortDateString)) Is Nothing _
                                        Then lstIndispTRQ_Turnos.Clear()

                                        'Adiciona o tempo ao array
                                        lstIndispTRQ_Turnos.Add(New Indisp With {.CodEntidade = RegSQL.Item("CodTipMan"), .CodIndisp = "O", .Data = datIni.Date, .Hora = datIni, .Tempo = datTmp})

                                        'Calcula o tempo que não está na calendarização
                                        Dim regDadIndisp As Indisp = CalcularTempoTRQ(lstIndispTRQ_Turnos)

                                        'Adiciona o tempo TRQ ao array
                                        If regDadIndisp.TempoTRQ <> 0 Then

                                            'Verifica o array se já existe registo na data
                                            If lstIndispTRQ.FirstOrDefault(
                                                Function(X) _
                                                    DateValue(datIni.ToShortDateString) = DateValue(X.Data.ToShortDateString) _
                                                    AndAlso X.CodEntidade = RegSQL.Item("CodTipMan") AndAlso X.CodIndisp = "O" _
                                            ) Is Nothing _
                                            Then
                                                ' The per-day match also checks the entity code, so
                                                ' two maintenance types with entries on the same day
                                                ' keep separate values.
                                                lstIndispTRQ.Add(New Indisp With {.CodEntidade = RegSQL.Item("CodTipMan"), .CodIndisp = "O", .Data = datIni.Date, .TempoTRQ = regDadIndisp.TempoTRQ})
                                            Else
                                                lstIndispTRQ.FirstOrDefault(
                                                    Function(X) _
                                                        DateValue(datIni.ToShortDateString) = DateValue(X.Data.ToShortDateString) _
                                                        AndAlso X.CodEntidade = RegSQL.Item("CodTipMan") AndAlso X.CodIndisp = "O" _
                                            ).TempoTRQ = regDadIndisp.TempoTRQ
                                            End If

                                        End If

                                    End If

                                ElseIf Not RegSQL.IsNull("CodTipInd") AndAlso RegSQL.Item("CodTipInd").ToString.ToUpper = "I" Then

                                    If Not RegSQL.IsNull("CodTipMan") AndAlso RegSQL.Item("CodTipMan") <> "" Then

                                        'Verifica a existência de registos no array
                                        'Se não houver nenhum apaga os restantes registos lidos
                                        If lstIndispTRQ_Seg.FirstOrDefault(
                                            Function(X) _
                                                DateValue(datIni.ToShortDateString) >= DateValue(X.Data.ToShortDateString)) Is Nothing _
                                        Then lstIndispTRQ_Seg.Clear()

                                        'Adiciona o tempo ao array
                                        lstIndispTRQ_Seg.Add(New Indisp With {.CodEntidade = RegSQL.Item("CodTipMan"), .CodIndisp = "I", .Data = datIni.Date, .Hora = datIni, .Tempo = datTmp})

                                        'Calcula o tempo que não está na calendarização
                                        Dim regDadIndisp As Indisp = CalcularTempoTRQ(lstIndispTRQ_Seg)

                                        'Adiciona o tempo TRQ ao array
                                        If regDadIndisp.TempoTRQ <> 0 Then

                                            'Verifica o array se já existe registo na data
                                            If lstIndispTRQ.FirstOrDefault(
                                                Function(X) _
                                                    DateValue(datIni.ToShortDateString) = DateValue(X.Data.ToShortDateString) _
                                                    AndAlso X.CodEntidade = RegSQL.Item("CodTipMan") AndAlso X.CodIndisp = "I" _
                                            ) Is Nothing _
                                            Then
                                                lstIndispTRQ.Add(New Indisp With {.CodEntidade = RegSQL.Item("CodTipMan"), .CodIndisp = "I", .Data = datIni.Date, .TempoTRQ = regDadIndisp.TempoTRQ})
                                            Else
                                                lstIndispTRQ.FirstOrDefault(
                                                    Function(X) _
                                                        DateValue(datIni.ToShortDateString) = DateValue(X.Data.ToShortDateString) _
                                                        AndAlso X.CodEntidade = RegSQL.Item("CodTipMan") AndAlso X.CodIndisp = "I" _
                                                ).TempoTRQ = regDadIndisp.TempoTRQ
                                            End If
                                        End If

                                    End If

                                End If

                                '========================================================================================================================

                            Else
                                'Cancela a operação
                                e.Cancel = True
                            End If

                        Next
                    End If

                Catch ex As Exception
                    Throw
                End Try

                'Liberta a memória
                dstSQL.Clear()

            End Using

            '####################################################################################################################################

            For Each regDadIndisp As Indisp In lstIndispTRQ

                'Actualiza os indicadores
                regInd = ProcurarIndicador(lstRegIndicadores, "M", regDadIndisp.CodEntidade, If(regDadIndisp.CodIndisp = "O", "TIM", "TIA"))
                ' M records are keyed by CodTipMan, so each maintenance type gets its own TIM and
                ' TIA record, written later to the CodTipMan column.
                If regInd Is Nothing Then
                    regInd = New RegIndicador
                    regInd.CodTipEntidade = "M"
                    regInd.CodEntidade = regDadIndisp.CodEntidade
                    regInd.CodIndicador = If(regDadIndisp.CodIndisp = "O", "TIM", "TIA")
                    regInd.CodNamInd = If(regDadIndisp.CodIndisp = "O", "TIM", "TIA")
                    regInd.AnoIndCal = intAno
                    regInd.UndTipInd = "H"
                    lstRegIndicadores.Add(regInd)
                End If
                'Actualiza o indicador
                ActualizarIndicador(regInd, regDadIndisp.Data.Month, regDadIndisp.TempoTRQ)

            Next

            '###################################################################################################################################

            '****************************************************************************************************

            lstIndispTRQ.Clear()
            ' Reset before the T section, which repeats the M logic keyed by work type instead of
            ' maintenance type.
            lstIndispTRQ_Seg.Clear()
            ' The T read uses the same join path as M but selects and orders by CodTipTrb. IS NOT
            ' NULL again keeps only rows where all joins matched, and no CodTipReg filter applies.
            lstIndispTRQ_Turnos.Clear()

            'Organiza o resultado por TipTrb e Estado de indisponibilidade
            strSQL = "SELECT TipTrabalho.CodTipTrb, " _
                    & "Indisponibilidades.CodTipInd, " _
                    & "IndisponibilidadesTRQ.DatIniInd, " _
                    & "IndisponibilidadesTRQ.ValTmpInd " _
                    & "FROM (((IndisponibilidadesTRQ " _
                    & "LEFT JOIN Indisponibilidades " _
                    & "ON IndisponibilidadesTRQ.UltAptInd = Indisponibilidades.UltAptInd) " _
                    & "LEFT JOIN Calibra " _
                    & "ON Indisponibilidades.CodOrdClb = Calibra.CodOrdClb) " _
                    & "LEFT JOIN TipTrabalho " _
                    & "ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " _
                    & "WHERE (IndisponibilidadesTRQ.DatIniInd >= " & Funções.FData(New Date(intAno, 1, 1)) & " " _
                    & "AND IndisponibilidadesTRQ.DatIniInd <= " & Funções.FData(New Date(intAno, 12, 31, 23, 59, 59)) & ") " _
                    & "AND TipTrabalho.CodTipTrb IS NOT NULL " _
                    & "ORDER BY TipTrabalho.CodTipTrb, Indisponibilidades.CodTipInd, IndisponibilidadesTRQ.DatIniInd"

            'Executa a declaração SQL
            Using dstSQL As DataSet = Funções.BDSelect(strSQL)

                ' Same behaviour on exceptions as the other sections: the error is passed on.
                Try

                    'Verifica o resultados
                    If dstSQL.Tables.Count <> 0 Then
                        For Each RegSQL As DataRow In dstSQL.Tables(0).Rows

                            'Verifica se foi cancelado
                            If BWIndIndisponibilidades.CancellationPending = False Then

                                '========================================================================================================================

                                Dim datIni As Date = If(Not RegSQL.IsNull("DatIniInd"), RegSQL.Item("DatIniInd"), Nothing)
                                Dim datTmp As Double = If(Not RegSQL.IsNull("ValTmpInd"), RegSQL.Item("ValTmpInd"), 0)

                                '----------------

                                If Not RegSQL.IsNull("CodTipInd") AndAlso RegSQL.Item("CodTipInd").ToString.ToUpper = "O" Then

                                    ' Null or empty work types are skipped, and the work type
                                    ' becomes the entity code.
                                    If Not RegSQL.IsNull("CodTipTrb") AndAlso RegSQL.Item("CodTipTrb") <> "" Then

                                        'Verifica a existência de registos no array
                                        'Se não houver nenhum apaga os restantes registos lidos
                                        If lstIndispTRQ_Turnos.FirstOrDefault(
                                            Function(X) _
                                                DateValue(datIni.ToShortDateString) >= DateValue(X.Data.ToShortDateString)) Is Nothing _
                                        Then lstIndispTRQ_Turnos.Clear()

                                        'Adiciona o tempo ao array
                                        lstIndispTRQ_Turnos.Add(New Indisp With {.CodEntidade = RegSQL.Item("CodTipTrb"), .CodIndisp = "O", .Data = datIni.Date, .Hora = datIni, .Tempo = datTmp})

                                        'Calcula o tempo que não está na calendarização
                                        Dim regDadIndisp As Indisp = CalcularTempoTRQ(lstIndispTRQ_Turnos)

                                        'Adiciona o tempo TRQ ao array
                                        If regDadIndisp.TempoTRQ <> 0 Then

                                            'Verifica o array se já existe registo na data
                                            If lstIndispTRQ.FirstOrDefault(
                                                Function(X) _
                                                    DateValue(datIni.ToShortDateString) = DateValue(X.Data.ToShortDateString) _
                                                    AndAlso X.CodEntidade = RegSQL.Item("CodTipTrb") AndAlso X.CodIndisp = "O" _
                                            ) Is Nothing _
                                            Then
                                                ' Per-day entries are matched by day, work type and
                                                ' type O.
                                                lstIndispTRQ.Add(New Indisp With {.CodEntidade = RegSQL.Item("CodTipTrb"), .CodIndisp = "O", .Data = datIni.Date, .TempoTRQ = regDadIndisp.TempoTRQ})
                                            Else
                                                lstIndispTRQ.FirstOrDefault(
                                                    Function(X) _
                                                        DateValue(datIni.ToShortDateString) = DateValue(X.Data.ToShortDateString) _
                                                        AndAlso X.CodEntidade = RegSQL.Item("CodTipTrb") AndAlso X.CodIndisp = "O" _
                                                ).TempoTRQ = regDadIndisp.TempoTRQ
                                            End If

                                        End If

                                    End If

                                ElseIf Not RegSQL.IsNull("CodTipInd") AndAlso RegSQL.Item("CodTipInd").ToString.ToUpper = "I" Then

                                    If Not RegSQL.IsNull("CodTipTrb") AndAlso RegSQL.Item("CodTipTrb") <> "" Then

                                        'Verifica a existência de registos no array
                                        'Se não houver nenhum apaga os restantes registos lidos
                                        If lstIndispTRQ_Seg.FirstOrDefault(
                                            Function(X) DateValue(datIni.ToShortDateString) >= DateValue(X.Data.ToShortDateString)) Is Nothing _
                                        Then lstIndispTRQ_Seg.Clear()

                                        'Adiciona o tempo ao array
                                        lstIndispTRQ_Seg.Add(New Indisp With {.CodEntidade = RegSQL.Item("CodTipTrb"), .CodIndisp = "I", .Data = datIni.Date, .Hora = datIni, .Tempo = datTmp})

                                        'Calcula o tempo que não está na calendarização
                                        Dim regDadIndisp As Indisp = CalcularTempoTRQ(lstIndispTRQ_Seg)

                                        'Adiciona o tempo TRQ ao array
                                        If regDadIndisp.TempoTRQ <> 0 Then

                                            'Verifica o array se já existe registo na data
                                            If lstIndispTRQ.FirstOrDefault(
                                                Function(X) _
                                                    DateValue(datIni.ToShortDateString) = DateValue(X.Data.ToShortDateString) _
                                                    AndAlso X.CodEntidade = RegSQL.Item("CodTipTrb") AndAlso X.CodIndisp = "I" _
                                            ) Is Nothing _
                                            Then
                                                lstIndispTRQ.Add(New Indisp With {.CodEntidade = RegSQL.Item("CodTipTrb"), .CodIndisp = "I", .Data = datIni.Date, .TempoTRQ = regDadIndisp.TempoTRQ})

                                            Else
                                                lstIndispTRQ.FirstOrDefault(
                                                    Function(X) _
                                                        DateValue(datIni.ToShortDateString) = DateValue(X.Data.ToShortDateString) _
                                                        AndAlso X.CodEntidade = RegSQL.Item("CodTipTrb") AndAlso X.CodIndisp = "I").TempoTRQ = regDadIndisp.TempoTRQ
                                            End If

                                        End If

                                    End If

                                End If

                                '========================================================================================================================

                            Else
                                'Cancela a operação
                                e.Cancel = True
                            End If

                        Next
                    End If

                Catch ex As Exception
                    Throw
                End Try

                'Liberta a memória
                dstSQL.Clear()

            End Using

            '####################################################################################################################################

            For Each regDadIndisp As Indisp In lstIndispTRQ

                'Actualiza os indicadores
                regInd = ProcurarIndicador(lstRegIndicadores, "T", regDadIndisp.CodEntidade, If(regDadIndisp.CodIndisp = "O", "TIM", "TIA"))
                ' T records are keyed by CodTipTrb and written later to the CodTipTrb column.
                If regInd Is Nothing Then
                    regInd = New RegIndicador
                    regInd.CodTipEntidade = "T"
                    regInd.CodEntidade = regDadIndisp.CodEntidade
                    regInd.CodIndicador = If(regDadIndisp.CodIndisp = "O", "TIM", "TIA")
                    regInd.CodNamInd = If(regDadIndisp.CodIndisp = "O", "TIM", "TIA")
                    regInd.AnoIndCal = intAno
                    regInd.UndTipInd = "H"
                    lstRegIndicadores.Add(regInd)
                End If
                'Actualiza o indicador
                ActualizarIndicador(regInd, regDadIndisp.Data.Month, regDadIndisp.TempoTRQ)

            Next

            '###################################################################################################################################

            '****************************************************************************************************

            strEstr = ""

            '----------------

            'Sistema
            For Each strSistema As String In lstSistemas
                ' Each system matches itself or any code that begins with it followed by a dot.
                ' Example: A1 matches A1 and A1.02 but not A10. Every code is passed through
                ' Funções.FixString before it is placed between quotes.
                strEstr &= If(strEstr = "", "AND (", "OR ") & "CodSistem = '" & Funções.FixString(strSistema) & "' OR CodSistem LIKE '" & Funções.FixString(strSistema & ".%") & "' "
            Next
            ' With no systems in the inputs, the S interval read is skipped entirely.
            If strEstr <> "" Then

                'Determina as indisponibilidades
                If Propriedades.MotorBD = "JET" Then
                    strSQL = "AND FlgIndAct = True AND (FlgIndTrq IS NULL OR FlgIndTrq = False) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    strSQL = "AND FlgIndAct = 1 AND (FlgIndTrq IS NULL OR FlgIndTrq = 0) "
                End If

                ' Uses the same overlap and flag conditions as the P read, for register type S and
                ' restricted to the collected systems. The ") " after strEstr closes the group it
                ' opened, before the flag filter is appended.
                strSQL = "SELECT CodTipInd, CodSistem, DatIniInd, DatFimInd " _
                        & "FROM Indisponibilidades " _
                        & "WHERE ((DatIniInd >= " & Funções.FData(New Date(intAno, 1, 1)) & " AND DatIniInd <= " & Funções.FData(New Date(intAno, 12, 31, 23, 59, 59)) & ") " _
                        & "OR (DatFimInd >= " & Funções.FData(New Date(intAno, 1, 1)) & "  AND DatFimInd <= " & Funções.FData(New Date(intAno, 12, 31, 23, 59, 59)) & ")) " _
                        & "AND CodTipReg = 'S' " _
                        & strEstr & ") " _
                        & strSQL

                'Executa a declaração SQL
                Using dstSQL As DataSet = Funções.BDSelect(strSQL)

                    Try

                        'Verifica o resultados
                        If dstSQL.Tables.Count <> 0 Then
                            For Each RegSQL As DataRow In dstSQL.Tables(0).Rows

                                'Verifica se foi cancelado
                                If BWIndIndisponibilidades.CancellationPending = False Then

                                    '========================================================================================================================

                                    Dim datIni As Date = If(Not RegSQL.IsNull("DatIniInd"), RegSQL.Item("DatIniInd"), Nothing)
                                    ' There is no null guard here. A null start becomes
                                    ' Date.MinValue and is raised to 1 January, so the row counts
                                    ' from the start of the year if its end is set.
                                    If datIni < New Date(intAno, 1, 1) Then datIni = New Date(intAno, 1, 1)
                                    Dim datFim As Date = If(Not RegSQL.IsNull("DatFimInd"), RegSQL.Item("DatFimInd"), Nothing)
                                    If datFim > New Date(intAno, 12, 31, 23, 59, 59) Then datFim = New Date(intAno, 12, 31, 23, 59, 59)

                                    '----------------

                                    'Garante que as datas não são nulas
                                    If datIni <> Nothing And datFim <> Nothing Then

                                        'Actualiza o indicador
                                        Do Until datIni = datFim

                                            'Determina o tempo
                                            Dim tspTempo As TimeSpan = New TimeSpan
                                            ' Same month-by-month split as the P section, but
                                            ' credited to the row's own system.
                                            If datIni.Month = datFim.Month Then
                                                tspTempo = datFim - datIni
                                            ElseIf datIni.Month <> 12 Then
                                                tspTempo = New Date(datIni.Year, datIni.Month + 1, 1) - datIni
                                            Else
                                                tspTempo = New Date(datIni.Year + 1, 1, 1) - datIni
                                            End If

                                            '----------------

                                            'Totaliza os tempos das indisponibilidades por tipo
                                            If Not RegSQL.IsNull("CodTipInd") AndAlso RegSQL.Item("CodTipInd").ToString.ToUpper = "O" Then

                                                ' Each record is keyed by the row's own CodSistem. A
                                                ' sub-code such as A1.02, reached through LIKE,
                                                ' therefore gets its own record apart from A1.
                                                If Not RegSQL.IsNull("CodSistem") AndAlso RegSQL.Item("CodSistem") <> "" Then

                                                    'Totaliza o tempo da Indisponibilidade
                                                    regInd = ProcurarIndicador(lstRegIndicadores, "S", RegSQL.Item("CodSistem"), "TIM")
                                                    If regInd Is Nothing Then
                                                        regInd = New RegIndicador
                                                        regInd.CodTipEntidade = "S"
                                                        regInd.CodEntidade = RegSQL.Item("CodSistem")
                                                        regInd.CodIndicador = "TIM"
                                                        regInd.CodNamInd = "TIM"
                                                        regInd.AnoIndCal = intAno
                                                        regInd.UndTipInd = "H"
                                                        lstRegIndicadores.Add(regInd)
                                                    End If
                                                    'Actualiza o indicador
                                                    ActualizarIndicador(regInd, datIni.Month, tspTempo.TotalHours)

                                                End If

                                            ElseIf Not RegSQL.IsNull("CodTipInd") AndAlso RegSQL.Item("CodTipInd").ToString.ToUpper = "I" Then

                                                If Not RegSQL.IsNull("CodSistem") AndAlso RegSQL.Item("CodSistem") <> "" Then

                                                    'Totaliza o tempo da Indisponibilidade
                                                    regInd = ProcurarIndicador(lstRegIndicadores, "S", RegSQL.Item("CodSistem"), "TIA")
                                                    If regInd Is Nothing Then
                                                        regInd = New RegIndicador
                                                        regInd.CodTipEntidade = "S"
                                                        regInd.CodEntidade = RegSQL.Item("CodSistem")
                                                        regInd.CodIndicador = "TIA"
                                                        regInd.CodNamInd = "TIA"
                                                        regInd.AnoIndCal = intAno
                                                        regInd.UndTipInd = "H"
                                                        lstRegIndicadores.Add(regInd)
                                                    End If
                                                    'Actualiza o indicador
                                                    ActualizarIndicador(regInd, datIni.Month, tspTempo.TotalHours)

                                                End If

                                            End If

                                            '----------------

                                            'Incrementa a data
                                            If datIni.Month = datFim.Month Then
                                                datIni = datFim
                                            ElseIf datIni.Month <> 12 Then
                                                datIni = New Date(datIni.Year, datIni.Month + 1, 1)
                                            Else
                                                datIni = datFim
                                            End If

                                        Loop

                                    End If

                                    '========================================================================================================================

                                Else
                                    'Cancela a operação
                                    e.Cancel = True
                                End If

                            Next
                        End If

                    Catch ex As Exception
                        Throw
                    End Try

                    'Liberta a memória
                    dstSQL.Clear()

                End Using

                '****************************************************************************************************

            End If
            strEstr = ""

            '----------------

            'Sistema
            For Each strSistema As String In lstSistemas
                ' Columns are prefixed with IndisponibilidadesTRQ because the joined
                ' Indisponibilidades table also has a CodSistem column.
                strEstr &= If(strEstr = "", "AND (", "OR ") & "IndisponibilidadesTRQ.CodSistem = '" & Funções.FixString(strSistema) & "' OR IndisponibilidadesTRQ.CodSistem LIKE '" & Funções.FixString(strSistema & ".%") & "' "
            Next
            If strEstr <> "" Then

                ' Lists are reset before the S TRQ read, so histories from the T section do not
                ' carry over.
                lstIndispTRQ.Clear()
                lstIndispTRQ_Seg.Clear()
                lstIndispTRQ_Turnos.Clear()

                strSQL = "SELECT IndisponibilidadesTRQ.CodSistem, " _
                        & "Indisponibilidades.CodTipInd, " _
                        & "IndisponibilidadesTRQ.DatIniInd, " _
                        & "IndisponibilidadesTRQ.ValTmpInd " _
                        & "FROM IndisponibilidadesTRQ " _
                        & "LEFT JOIN Indisponibilidades " _
                        & "ON IndisponibilidadesTRQ.UltAptInd = Indisponibilidades.UltAptInd " _
                        & "WHERE (IndisponibilidadesTRQ.DatIniInd >= " & Funções.FData(New Date(intAno, 1, 1)) & " " _
                        & "AND IndisponibilidadesTRQ.DatIniInd <= " & Funções.FData(New Date(intAno, 12, 31, 23, 59, 59)) & ") " _
                        & "AND IndisponibilidadesTRQ.CodTipReg = 'S' " _
                        & strEstr & ") " _
                        & "ORDER BY IndisponibilidadesTRQ.CodSistem, Indisponibilidades.CodTipInd, IndisponibilidadesTRQ.DatIniInd"

                'Executa a declaração SQL
                Using dstSQL As DataSet = Funções.BDSelect(strSQL)

                    Try

                        'Verifica o resultados
                        If dstSQL.Tables.Count <> 0 Then
                            For Each RegSQL As DataRow In dstSQL.Tables(0).Rows

                                'Verifica se foi cancelado
                                If BWIndIndisponibilidades.CancellationPending = False Then

                                    '========================================================================================================================

                                    Dim datIni As Date = If(Not RegSQL.IsNull("DatIniInd"), RegSQL.Item("DatIniInd"), Nothing)
                                    Dim datTmp As Double = If(Not RegSQL.IsNull("ValTmpInd"), RegSQL.Item("ValTmpInd"), 0)

                                    '----------------

                                    If Not RegSQL.IsNull("CodTipInd") AndAlso RegSQL.Item("CodTipInd").ToString.ToUpper = "O" Then

                                        ' Null or empty system codes are skipped. The code becomes
                                        ' the entity used for the per-day match and for the S
                                        ' record.
                                        If Not RegSQL.IsNull("CodSistem") AndAlso RegSQL.Item("CodSistem") <> "" Then

                                            'Verifica a existência de registos no array
                                            'Se não houver nenhum apaga os restantes registos lidos
                                            If lstIndispTRQ_Turnos.FirstOrDefault(
                                                Function(X) _
                                                    DateValue(datIni.ToShortDateString) >= DateValue(X.Data.ToShortDateString)) Is Nothing _
                                            Then lstIndispTRQ_Turnos.Clear()

                                            'Adiciona o tempo ao array
                                            lstIndispTRQ_Turnos.Add(New Indisp With {.CodEntidade = RegSQL.Item("CodSistem"), .CodIndisp = "O", .Data = datIni.Date, .Hora = datIni, .Tempo = datTmp})

                                            'Calcula o tempo que não está na calendarização
                                            Dim regDadIndisp As Indisp = CalcularTempoTRQ(lstIndispTRQ_Turnos)

                                            'Adiciona o tempo TRQ ao array
                                            If regDadIndisp.TempoTRQ <> 0 Then

                                                'Verifica o array se já existe registo na data
                                                If lstIndispTRQ.FirstOrDefault(
                                                    Function(X) _
                                                        DateValue(datIni.ToShortDateString) = DateValue(X.Data.ToShortDateString) _
                                                        AndAlso X.CodEntidade = RegSQL.Item("CodSistem") AndAlso X.CodIndisp = "O" _
                                                ) Is Nothing _
                                                Then
                                                    lstIndispTRQ.Add(New Indisp With {.CodEntidade = RegSQL.Item("CodSistem"), .CodIndisp = "O", .Data = datIni.Date, .TempoTRQ = regDadIndisp.TempoTRQ})
                                                Else
                                                    lstIndispTRQ.FirstOrDefault(
                                                        Function(X) _
                                                            DateValue(datIni.ToShortDateString) = DateValue(X.Data.ToShortDateString) _
                                                            AndAlso X.CodEntidade = RegSQL.Item("CodSistem") AndAlso X.CodIndisp = "O" _
                                                ).TempoTRQ = regDadIndisp.TempoTRQ
                                                End If

                                            End If

                                        End If

                                    ElseIf Not RegSQL.IsNull("CodTipInd") AndAlso RegSQL.Item("CodTipInd").ToString.ToUpper = "I" Then

                                        If Not RegSQL.IsNull("CodSistem") AndAlso RegSQL.Item("CodSistem") <> "" Then

                                            'Verifica a existência de registos no array
                                            'Se não houver nenhum apaga os restantes registos lidos
                                            If lstIndispTRQ_Seg.FirstOrDefault(
                                                Function(X) _
                                                    DateValue(datIni.ToShortDateString) >= DateValue(X.Data.ToShortDateString)) Is Nothing _
                                            Then lstIndispTRQ_Seg.Clear()

                                            'Adiciona o tempo ao array
                                            lstIndispTRQ_Seg.Add(New Indisp With {.CodEntidade = RegSQL.Item("CodSistem"), .CodIndisp = "I", .Data = datIni.Date, .Hora = datIni, .Tempo = datTmp})

                                            'Calcula o tempo que não está na calendarização
                                            Dim regDadIndisp As Indisp = CalcularTempoTRQ(lstIndispTRQ_Seg)

                                            'Adiciona o tempo TRQ ao array
                                            If regDadIndisp.TempoTRQ <> 0 Then

                                                'Verifica o array se já existe registo na data
                                                If lstIndispTRQ.FirstOrDefault(
                                                    Function(X) _
                                                        DateValue(datIni.ToShortDateString) = DateValue(X.Data.ToShortDateString) _
                                                        AndAlso X.CodEntidade = RegSQL.Item("CodSistem") AndAlso X.CodIndisp = "I" _
                                                ) Is Nothing _
                                                Then
                                                    lstIndispTRQ.Add(New Indisp With {.CodEntidade = RegSQL.Item("CodSistem"), .CodIndisp = "I", .Data = datIni.Date, .TempoTRQ = regDadIndisp.TempoTRQ})
                                                Else
                                                    lstIndispTRQ.FirstOrDefault(
                                                        Function(X) _
                                                            DateValue(datIni.ToShortDateString) = DateValue(X.Data.ToShortDateString) _
                                                            AndAlso X.CodEntidade = RegSQL.Item("CodSistem") AndAlso X.CodIndisp = "I" _
                                                ).TempoTRQ = regDadIndisp.TempoTRQ
                                                End If

                                            End If

                                        End If

                                    End If

                                    '========================================================================================================================

                                Else
                                    'Cancela a operação
                                    e.Cancel = True
                                End If

                            Next
                        End If

                    Catch ex As Exception
                        Throw
                    End Try

                    'Liberta a memória
                    dstSQL.Clear()

                End Using

                '####################################################################################################################################

                For Each regDadIndisp As Indisp In lstIndispTRQ

                    'Actualiza os indicadores
                    regInd = ProcurarIndicador(lstRegIndicadores, "S", regDadIndisp.CodEntidade, If(regDadIndisp.CodIndisp = "O", "TIM", "TIA"))
                    ' S records built from TRQ entries join the records the S interval read
                    ' created for the same system code, so both sources add into the same months.
                    If regInd Is Nothing Then
                        regInd = New RegIndicador
                        regInd.CodTipEntidade = "S"
                        regInd.CodEntidade = regDadIndisp.CodEntidade
                        regInd.CodIndicador = If(regDadIndisp.CodIndisp = "O", "TIM", "TIA")
                        regInd.CodNamInd = If(regDadIndisp.CodIndisp = "O", "TIM", "TIA")
                        regInd.AnoIndCal = intAno
                        regInd.UndTipInd = "H"
                        lstRegIndicadores.Add(regInd)
                    End If
                    'Actualiza o indicador
                    ActualizarIndicador(regInd, regDadIndisp.Data.Month, regDadIndisp.TempoTRQ)

                Next

                '###################################################################################################################################

            End If

            '----------------

            'Objectos
            strEstr = ""
            For Each strObjecto As String In lstObjectos
                ' Objects are matched exactly. Unlike systems, there is no dotted-prefix match
                ' when reading.
                strEstr &= If(strEstr = "", "AND (", "OR ") & "CodObjeto = '" & Funções.FixString(strObjecto) & "' "
            Next
            If strEstr <> "" Then

                'Determina as indisponibilidades
                If Propriedades.MotorBD = "JET" Then
                    strSQL = "AND FlgIndAct = True AND (FlgIndTrq IS NULL OR FlgIndTrq = False) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    strSQL = "AND FlgIndAct = 1 AND (FlgIndTrq IS NULL OR FlgIndTrq = 0) "
                End If
                ' Same overlap and flag conditions as the other interval reads, for register type
                ' O and limited to the collected objects.
                strSQL = "SELECT CodTipInd, CodObjeto, DatIniInd, DatFimInd " _
                        & "FROM Indisponibilidades " _
                        & "WHERE ((DatIniInd >= " & Funções.FData(New Date(intAno, 1, 1)) & " AND DatIniInd <= " & Funções.FData(New Date(intAno, 12, 31, 23, 59, 59)) & ") " _
                        & "OR (DatFimInd >= " & Funções.FData(New Date(intAno, 1, 1)) & "  AND DatFimInd <= " & Funções.FData(New Date(intAno, 12, 31, 23, 59, 59)) & ")) " _
                        & "AND CodTipReg = 'O' " _
                        & strEstr & ") " _
                        & strSQL

                'Executa a declaração SQL
                Using dstSQL As DataSet = Funções.BDSelect(strSQL)

                    Try

                        'Verifica o resultados
                        If dstSQL.Tables.Count <> 0 Then
                            For Each RegSQL As DataRow In dstSQL.Tables(0).Rows

                                'Verifica se foi cancelado
                                If BWIndIndisponibilidades.CancellationPending = False Then

                                    '========================================================================================================================

                                    Dim datIni As Date = If(Not RegSQL.IsNull("DatIniInd"), RegSQL.Item("DatIniInd"), Nothing)
                                    ' As in the S section, a null start is raised to 1 January
                                    ' instead of causing the row to be skipped.
                                    If datIni < New Date(intAno, 1, 1) Then datIni = New Date(intAno, 1, 1)
                                    Dim datFim As Date = If(Not RegSQL.IsNull("DatFimInd"), RegSQL.Item("DatFimInd"), Nothing)
                                    If datFim > New Date(intAno, 12, 31, 23, 59, 59) Then datFim = New Date(intAno, 12, 31, 23, 59, 59)

                                    '----------------

                                    'Garante que as datas não são nulas
                                    If datIni <> Nothing And datFim <> Nothing Then

                                        'Actualiza o indicador
                                        Do Until datIni = datFim

                                            'Determina o tempo
                                            Dim tspTempo As TimeSpan = New TimeSpan
                                            If datIni.Month = datFim.Month Then
                                                tspTempo = datFim - datIni
                                            ElseIf datIni.Month <> 12 Then
                                                tspTempo = New Date(datIni.Year, datIni.Month + 1, 1) - datIni
                                            Else
                                                tspTempo = New Date(datIni.Year + 1, 1, 1) - datIni
                                            End If

                                            '----------------

                                            'Totaliza os tempos das indisponibilidades por tipo
                                            If Not RegSQL.IsNull("CodTipInd") AndAlso RegSQL.Item("CodTipInd").ToString.ToUpper = "O" Then

                                                ' Records are keyed by the row's CodObjeto, and null
                                                ' or empty codes are skipped.
                                                If Not RegSQL.IsNull("CodObjeto") AndAlso RegSQL.Item("CodObjeto") <> "" Then

                                                    'Totaliza o tempo da Indisponibilidade
                                                    regInd = ProcurarIndicador(lstRegIndicadores, "O", RegSQL.Item("CodObjeto"), "TIM")
                                                    If regInd Is Nothing Then
                                                        regInd = New RegIndicador
                                                        regInd.CodTipEntidade = "O"
                                                        regInd.CodEntidade = RegSQL.Item("CodObjeto")
                                                        regInd.CodIndicador = "TIM"
                                                        regInd.CodNamInd = "TIM"
                                                        regInd.AnoIndCal = intAno
                                                        regInd.UndTipInd = "H"
                                                        lstRegIndicadores.Add(regInd)
                                                    End If
                                                    'Actualiza o indicador
                                                    ActualizarIndicador(regInd, datIni.Month, tspTempo.TotalHours)

                                                End If

                                            ElseIf Not RegSQL.IsNull("CodTipInd") AndAlso RegSQL.Item("CodTipInd").ToString.ToUpper = "I" Then

                                                If Not RegSQL.IsNull("CodObjeto") AndAlso RegSQL.Item("CodObjeto") <> "" Then

                                                    'Totaliza o tempo da Indisponibilidade
                                                    regInd = ProcurarIndicador(lstRegIndicadores, "O", RegSQL.Item("CodObjeto"), "TIA")
                                                    If regInd Is Nothing Then
                                                        regInd = New RegIndicador
                                                        regInd.CodTipEntidade = "O"
                                                        regInd.CodEntidade = RegSQL.Item("CodObjeto")
                                                        regInd.CodIndicador = "TIA"
                                                        regInd.CodNamInd = "TIA"
                                                        regInd.AnoIndCal = intAno
                                                        regInd.UndTipInd = "H"
                                                        lstRegIndicadores.Add(regInd)
                                                    End If
                                                    'Actualiza o indicador
                                                    ActualizarIndicador(regInd, datIni.Month, tspTempo.TotalHours)

                                                End If

                                            End If

                                            '----------------

                                            'Incrementa a data
                                            If datIni.Month = datFim.Month Then
                                                datIni = datFim
                                            ElseIf datIni.Month <> 12 Then
                                                datIni = New Date(datIni.Year, datIni.Month + 1, 1)
                                            Else
                                                datIni = datFim
                                            End If

                                        Loop

                                    End If

                                    '========================================================================================================================

                                Else
                                    'Cancela a operação
                                    e.Cancel = True
                                End If

                            Next
                        End If

                    Catch ex As Exception
                        Throw
                    End Try

                    'Liberta a memória
                    dstSQL.Clear()

                End Using

            End If
            strEstr = ""

            '----------------

            'Objectos
            For Each strObjecto As String In lstObjectos
                ' Prefixed for the same reason as the system filter: the joined Indisponibilidades
                ' table also has a CodObjeto column.
                strEstr &= If(strEstr = "", "AND (", "OR ") & "IndisponibilidadesTRQ.CodObjeto = '" & Funções.FixString(strObjecto) & "' "
            Next
            If strEstr <> "" Then

                lstIndispTRQ.Clear()
                lstIndispTRQ_Seg.Clear()
                ' The O TRQ read below mirrors the S one: register type O, the collected objects,
                ' and ordering by object, type and time, with separate running lists per type.
                lstIndispTRQ_Turnos.Clear()

                'Accede aos registos para poder criar os indicadores TIM e TIA por objecto
                strSQL = "SELECT IndisponibilidadesTRQ.CodObjeto, " _
                        & "Indisponibilidades.CodTipInd, " _
                        & "IndisponibilidadesTRQ.DatIniInd, " _
                        & "IndisponibilidadesTRQ.ValTmpInd " _
                        & "FROM IndisponibilidadesTRQ " _
                        & "LEFT JOIN Indisponibilidades " _
                        & "ON IndisponibilidadesTRQ.UltAptInd = Indisponibilidades.UltAptInd " _
                        & "WHERE (IndisponibilidadesTRQ.DatIniInd >= " & Funções.FData(New Date(intAno, 1, 1)) & " " _
                        & "AND IndisponibilidadesTRQ.DatIniInd <= " & Funções.FData(New Date(intAno, 12, 31, 23, 59, 59)) & ") " _
                        & "AND IndisponibilidadesTRQ.CodTipReg = 'O' " _
                        & strEstr & ") " _
                        & "ORDER BY IndisponibilidadesTRQ.CodObjeto, Indisponibilidades.CodTipInd, IndisponibilidadesTRQ.DatIniInd"

                'Executa a declaração SQL
                Using dstSQL As DataSet = Funções.BDSelect(strSQL)

                    Try

                        'Verifica o resultados
                        If dstSQL.Tables.Count <> 0 Then
                            For Each RegSQL As DataRow In dstSQL.Tables(0).Rows

                                'Verifica se foi cancelado
                                If BWIndIndisponibilidades.CancellationPending = False Then

                                    '========================================================================================================================

                                    Dim datIni As Date = If(Not RegSQL.IsNull("DatIniInd"), RegSQL.Item("DatIniInd"), Nothing)
                                    Dim datTmp As Double = If(Not RegSQL.IsNull("ValTmpInd"), RegSQL.Item("ValTmpInd"), 0)

                                    '----------------

                                    If Not RegSQL.IsNull("CodTipInd") AndAlso RegSQL.Item("CodTipInd").ToString.ToUpper = "O" Then

                                        ' Null or empty object codes are skipped, and the object
                                        ' code becomes the entity code.
                                        If Not RegSQL.IsNull("CodObjeto") AndAlso RegSQL.Item("CodObjeto") <> "" Then

                                            'Verifica a existência de registos no array
                                            'Se não houver nenhum apaga os restantes registos lidos
                                            If lstIndispTRQ_Turnos.FirstOrDefault(
                                                Function(X) _
                                                    DateValue(datIni.ToShortDateString) >= DateValue(X.Data.ToShortDateString)) Is Nothing _
                                            Then lstIndispTRQ_Turnos.Clear()

                                            'Adiciona o tempo ao array
                                            lstIndispTRQ_Turnos.Add(New Indisp With {.CodEntidade = RegSQL.Item("CodObjeto"), .CodIndisp = "O", .Data = datIni.Date, .Hora = datIni, .Tempo = datTmp})

                                            'Calcula o tempo que não está na calendarização
                                            Dim regDadIndisp As Indisp = CalcularTempoTRQ(lstIndispTRQ_Turnos)

                                            'Adiciona o tempo TRQ ao array
                                            If regDadIndisp.TempoTRQ <> 0 Then

                                                'Verifica o array se já existe registo na data
                                                If lstIndispTRQ.FirstOrDefault(
                                                    Function(X) _
                                                        DateValue(datIni.ToShortDateString) = DateValue(X.Data.ToShortDateString) _
                                                        AndAlso X.CodEntidade = RegSQL.Item("CodObjeto") AndAlso X.CodIndisp = "O" _
                                                ) Is Nothing _
                                                Then
                                                    lstIndispTRQ.Add(New Indisp With {.CodEntidade = RegSQL.Item("CodObjeto"), .CodIndisp = "O", .Data = datIni.Date, .TempoTRQ = regDadIndisp.TempoTRQ})
                                                Else
                                                    lstIndispTRQ.FirstOrDefault(
                                                        Function(X) _
                                                            DateValue(datIni.ToShortDateString) = DateValue(X.Data.ToShortDateString) _
                                                            AndAlso X.CodEntidade = RegSQL.Item("CodObjeto") AndAlso X.CodIndisp = "O" _
                                                ).TempoTRQ = regDadIndisp.TempoTRQ
                                                End If

                                            End If

                                        End If

                                    ElseIf Not RegSQL.IsNull("CodTipInd") AndAlso RegSQL.Item("CodTipInd").ToString.ToUpper = "I" Then

                                        If Not RegSQL.IsNull("CodObjeto") AndAlso RegSQL.Item("CodObjeto") <> "" Then

                                            'Verifica a existência de registos no array
                                            'Se não houver nenhum apaga os restantes registos lidos
                                            If lstIndispTRQ_Seg.FirstOrDefault(
                                                Function(X) _
                                                    DateValue(datIni.ToShortDateString) >= DateValue(X.Data.ToShortDateString)) Is Nothing _
                                            Then lstIndispTRQ_Seg.Clear()

                                            'Adiciona o tempo ao array
                                            lstIndispTRQ_Seg.Add(New Indisp With {.CodEntidade = RegSQL.Item("CodObjeto"), .CodIndisp = "I", .Data = datIni.Date, .Hora = datIni, .Tempo = datTmp})

                                            'Calcula o tempo que não está na calendarização
                                            Dim regDadIndisp As Indisp = CalcularTempoTRQ(lstIndispTRQ_Seg)

                                            'Adiciona o tempo TRQ ao array
                                            If regDadIndisp.TempoTRQ <> 0 Then

                                                'Verifica o array se já existe registo na data
                                                If lstIndispTRQ.FirstOrDefault(
                                                    Function(X) _
                                                        DateValue(datIni.ToShortDateString) = DateValue(X.Data.ToShortDateString) _
                                                        AndAlso X.CodEntidade = RegSQL.Item("CodObjeto") AndAlso X.CodIndisp = "I" _
                                                ) Is Nothing _
                                                Then
                                                    lstIndispTRQ.Add(New Indisp With {.CodEntidade = RegSQL.Item("CodObjeto"), .CodIndisp = "I", .Data = datIni.Date, .TempoTRQ = regDadIndisp.TempoTRQ})
                                                Else
                                                    lstIndispTRQ.FirstOrDefault(
                                                        Function(X) _
                                                            DateValue(datIni.ToShortDateString) = DateValue(X.Data.ToShortDateString) _
                                                            AndAlso X.CodEntidade = RegSQL.Item("CodObjeto") AndAlso X.CodIndisp = "I" _
                                                ).TempoTRQ = regDadIndisp.TempoTRQ
                                                End If

                                            End If

                                        End If

                                    End If

                                    '========================================================================================================================

                                Else
                                    'Cancela a operação
                                    e.Cancel = True
                                End If

                            Next
                        End If

                    Catch ex As Exception
                        Throw
                    End Try

                    'Liberta a memória
                    dstSQL.Clear()

                End Using

                '####################################################################################################################################

                For Each regDadIndisp As Indisp In lstIndispTRQ

                    'Actualiza os indicadores
                    regInd = ProcurarIndicador(lstRegIndicadores, "O", regDadIndisp.CodEntidade, If(regDadIndisp.CodIndisp = "O", "TIM", "TIA"))
                    ' O records from TRQ entries share the records of the O interval read for the
                    ' same object.
                    If regInd Is Nothing Then
                        regInd = New RegIndicador
                        regInd.CodTipEntidade = "O"
                        regInd.CodEntidade = regDadIndisp.CodEntidade
                        regInd.CodIndicador = If(regDadIndisp.CodIndisp = "O", "TIM", "TIA")
                        regInd.CodNamInd = If(regDadIndisp.CodIndisp = "O", "TIM", "TIA")
                        regInd.AnoIndCal = intAno
                        regInd.UndTipInd = "H"
                        lstRegIndicadores.Add(regInd)
                    End If
                    'Actualiza o indicador
                    ActualizarIndicador(regInd, regDadIndisp.Data.Month, regDadIndisp.TempoTRQ)

                Next

                '###################################################################################################################################

            End If

            '****************************************************************************************************

            If BWIndIndisponibilidades.CancellationPending Then
                ' Checked once per year, after all reads. A cancel requested during the reads
                ' stops here, before this year's deletions, so the stored rows of this year and of
                ' any later years stay as they were.
                e.Cancel = True
                Exit For
            End If

            'Apaga os registos
            strSQL = "DELETE FROM Indicadores WHERE AnoIndCal = " & intAno & " AND CodTipEnt IN ('P', 'M', 'T') AND CodTipInd IN ('TIM', 'TIA')"

            'Executa a declaração SQL
            Funções.BDDelete(strSQL)

            ' By this point the P, M and T rows of the year have been removed for every entity,
            ' because those totals are rebuilt in full. S and O rows are removed only for the
            ' systems and objects in the inputs, so other entities keep their stored values.
            strEstr = ""
            For Each strSistema As String In lstSistemas
                ' Same system filter as the reads, so rows for A1 and for its dotted sub-codes are
                ' removed.
                strEstr &= If(strEstr = "", "AND (", "OR ") & "CodSistem = '" & Funções.FixString(strSistema) & "' OR CodSistem LIKE '" & Funções.FixString(strSistema & ".%") & "' "
            Next
            If strEstr <> "" Then

                ' The ") " after strEstr closes the OR group before CodTipInd is tested, so the
                ' indicator condition applies to all the systems.
                strSQL = "DELETE FROM Indicadores WHERE AnoIndCal = " & intAno & " AND CodTipEnt = 'S' " & strEstr & ") AND CodTipInd IN ('TIM', 'TIA')"

                'Executa a declaração SQL
                Funções.BDDelete(strSQL)

            End If

            '----------------

            strEstr = ""
            For Each strObjecto As String In lstObjectos
                ' ProcurarCodigoEstruturadoObjeto looks the object up in dstObjectos. When it
                ' returns a non-empty code, objects whose CodObjLng begins with that code and a
                ' dot are removed too; otherwise only the exact object is removed.
                Dim strCodEstruturado As String = ProcurarCodigoEstruturadoObjeto(dstObjectos, strObjecto)
                strEstr &= If(strEstr = "", "WHERE (", "OR ") & "CodObjeto = '" & Funções.FixString(strObjecto) & "' " _
                    & If(strCodEstruturado <> "", "OR CodObjLng LIKE '" & Funções.FixString(strCodEstruturado & ".%") & "' ", "")
            Next
            ' The first ")" closes the WHERE group of the subquery and the second closes IN (
            ' before CodTipInd is tested.
            If strEstr <> "" Then

                'Apaga os registos
                strSQL = "DELETE FROM Indicadores WHERE AnoIndCal = " & intAno & " AND CodTipEnt = 'O' AND CodObjeto IN (SELECT CodObjeto FROM Objectos " & strEstr & ")) AND CodTipInd IN ('TIM', 'TIA')"

                'Executa a declaração SQL
                Funções.BDDelete(strSQL)

            End If

            '****************************************************************************************************

            'Grava os registos
            If Propriedades.MotorBD = "JET" Then

                'Define os campos
                Dim prmIndicador(36) As Functions.Param
                ' The 37 parameter slots get their column names and types once. Inside the loop
                ' only Valor changes, and Funções.BDInserir receives the same array for every row.
                prmIndicador(0).Campo = "CodTipEnt"
                prmIndicador(0).Tipo = DbType.String
                prmIndicador(1).Campo = "CodSistem"
                prmIndicador(1).Tipo = DbType.String
                prmIndicador(2).Campo = "CodObjeto"
                prmIndicador(2).Tipo = DbType.String
                prmIndicador(3).Campo = "CodCenCst"
                prmIndicador(3).Tipo = DbType.String
                prmIndicador(4).Campo = "CodCliNte"
                prmIndicador(4).Tipo = DbType.String
                prmIndicador(5).Campo = "CodTipMan"
                prmIndicador(5).Tipo = DbType.String
                prmIndicador(6).Campo = "CodTipTrb"
                prmIndicador(6).Tipo = DbType.String
                prmIndicador(7).Campo = "CodTipInd"
                prmIndicador(7).Tipo = DbType.String
                prmIndicador(8).Campo = "CodNamInd"
                prmIndicador(8).Tipo = DbType.String
                prmIndicador(9).Campo = "AnoIndCal"
                ' The year is passed as Double, like the monthly values.
                prmIndicador(9).Tipo = DbType.Double
                prmIndicador(10).Campo = "JanIndCal"
                prmIndicador(10).Tipo = DbType.Double
                prmIndicador(11).Campo = "JanIndCalLoc"
                prmIndicador(11).Tipo = DbType.Double
                prmIndicador(12).Campo = "FevIndCal"
                prmIndicador(12).Tipo = DbType.Double
                prmIndicador(13).Campo = "FevIndCalLoc"
                prmIndicador(13).Tipo = DbType.Double
                prmIndicador(14).Campo = "MarIndCal"
                prmIndicador(14).Tipo = DbType.Double
                prmIndicador(15).Campo = "MarIndCalLoc"
                prmIndicador(15).Tipo = DbType.Double
                prmIndicador(16).Campo = "AbrIndCal"
                prmIndicador(16).Tipo = DbType.Double
                prmIndicador(17).Campo = "AbrIndCalLoc"
                prmIndicador(17).Tipo = DbType.Double
                prmIndicador(18).Campo = "MaiIndCal"
                prmIndicador(18).Tipo = DbType.Double
                prmIndicador(19).Campo = "MaiIndCalLoc"
                prmIndicador(19).Tipo = DbType.Double
                prmIndicador(20).Campo = "JunIndCal"
                prmIndicador(20).Tipo = DbType.Double
                prmIndicador(21).Campo = "JunIndCalLoc"
                prmIndicador(21).Tipo = DbType.Double
                prmIndicador(22).Campo = "JulIndCal"
                prmIndicador(22).Tipo = DbType.Double
                prmIndicador(23).Campo = "JulIndCalLoc"
                prmIndicador(23).Tipo = DbType.Double
                prmIndicador(24).Campo = "AgoIndCal"
                prmIndicador(24).Tipo = DbType.Double
                prmIndicador(25).Campo = "AgoIndCalLoc"
                prmIndicador(25).Tipo = DbType.Double
                prmIndicador(26).Campo = "SetIndCal"
                prmIndicador(26).Tipo = DbType.Double
                prmIndicador(27).Campo = "SetIndCalLoc"
                prmIndicador(27).Tipo = DbType.Double
                prmIndicador(28).Campo = "OutIndCal"
                prmIndicador(28).Tipo = DbType.Double
                prmIndicador(29).Campo = "OutIndCalLoc"
                prmIndicador(29).Tipo = DbType.Double
                prmIndicador(30).Campo = "NovIndCal"
                prmIndicador(30).Tipo = DbType.Double
                prmIndicador(31).Campo = "NovIndCalLoc"
                prmIndicador(31).Tipo = DbType.Double
                prmIndicador(32).Campo = "DezIndCal"
                prmIndicador(32).Tipo = DbType.Double
                prmIndicador(33).Campo = "DezIndCalLoc"
                prmIndicador(33).Tipo = DbType.Double
                prmIndicador(34).Campo = "TotIndCal"
                prmIndicador(34).Tipo = DbType.Double
                prmIndicador(35).Campo = "TotIndCalLoc"
                prmIndicador(35).Tipo = DbType.Double
                prmIndicador(36).Campo = "UndTipInd"
                prmIndicador(36).Tipo = DbType.String

                'Percorre a lista e coloca na BD
                For Each regIndLista As RegIndicador In lstRegIndicadores

                    ' A pending cancel skips the remaining rows but does not leave this loop or
                    ' the year loop. Rows already inserted for this year stay, and later years
                    ' stop before their deletions.
                    If Not BWIndIndisponibilidades.CancellationPending Then

                        'Calcula o total
                        regIndLista.TotIndCal = regIndLista.JanIndCal + regIndLista.FevIndCal + regIndLista.MarIndCal + regIndLista.AbrIndCal +
                            regIndLista.MaiIndCal + regIndLista.JunIndCal + regIndLista.JulIndCal + regIndLista.AgoIndCal +
                            regIndLista.SetIndCal + regIndLista.OutIndCal + regIndLista.NovIndCal + regIndLista.DezIndCal
                        ' The local totals are summed the same way as TotIndCal, over the twelve
                        ' Loc months.
                        regIndLista.TotIndCalLoc = regIndLista.JanIndCalLoc + regIndLista.FevIndCalLoc + regIndLista.MarIndCalLoc + regIndLista.AbrIndCalLoc +
                            regIndLista.MaiIndCalLoc + regIndLista.JunIndCalLoc + regIndLista.JulIndCalLoc + regIndLista.AgoIndCalLoc +
                            regIndLista.SetIndCalLoc + regIndLista.OutIndCalLoc + regIndLista.NovIndCalLoc + regIndLista.DezIndCalLoc

                        ' Records totalling zero in both sets are not written. Because the year's
                        ' old rows were already deleted, such an entity ends up with no row at
                        ' all.
                        If regIndLista.TotIndCal <> 0 Or regIndLista.TotIndCalLoc <> 0 Then

                            'Preenche os valores
                            prmIndicador(0).Valor = regIndLista.CodTipEntidade
                            ' The entity code goes only into the column of its type, and the other
                            ' code columns get empty strings. This worker never builds C or E
                            ' records, so CodCenCst and CodCliNte stay empty here.
                            prmIndicador(1).Valor = If(regIndLista.CodTipEntidade = "S", regIndLista.CodEntidade, "")
                            prmIndicador(2).Valor = If(regIndLista.CodTipEntidade = "O", regIndLista.CodEntidade, "")
                            prmIndicador(3).Valor = If(regIndLista.CodTipEntidade = "C", regIndLista.CodEntidade, "")
                            prmIndicador(4).Valor = If(regIndLista.CodTipEntidade = "E", regIndLista.CodEntidade, "")
                            prmIndicador(5).Valor = If(regIndLista.CodTipEntidade = "M", regIndLista.CodEntidade, "")
                            prmIndicador(6).Valor = If(regIndLista.CodTipEntidade = "T", regIndLista.CodEntidade, "")
                            prmIndicador(7).Valor = regIndLista.CodIndicador
                            prmIndicador(8).Valor = regIndLista.CodNamInd
                            ' intAno equals each record's AnoIndCal, since records are created
                            ' with it and the list is emptied at the start of each year.
                            prmIndicador(9).Valor = intAno
                            prmIndicador(10).Valor = regIndLista.JanIndCal
                            prmIndicador(11).Valor = regIndLista.JanIndCalLoc
                            prmIndicador(12).Valor = regIndLista.FevIndCal
                            prmIndicador(13).Valor = regIndLista.FevIndCalLoc
                            prmIndicador(14).Valor = regIndLista.MarIndCal
                            prmIndicador(15).Valor = regIndLista.MarIndCalLoc
                            prmIndicador(16).Valor = regIndLista.AbrIndCal
                            prmIndicador(17).Valor = regIndLista.AbrIndCalLoc
                            prmIndicador(18).Valor = regIndLista.MaiIndCal
                            prmIndicador(19).Valor = regIndLista.MaiIndCalLoc
                            prmIndicador(20).Valor = regIndLista.JunIndCal
                            prmIndicador(21).Valor = regIndLista.JunIndCalLoc
                            prmIndicador(22).Valor = regIndLista.JulIndCal
                            prmIndicador(23).Valor = regIndLista.JulIndCalLoc
                            prmIndicador(24).Valor = regIndLista.AgoIndCal
                            prmIndicador(25).Valor = regIndLista.AgoIndCalLoc
                            prmIndicador(26).Valor = regIndLista.SetIndCal
                            prmIndicador(27).Valor = regIndLista.SetIndCalLoc
                            prmIndicador(28).Valor = regIndLista.OutIndCal
                            prmIndicador(29).Valor = regIndLista.OutIndCalLoc
                            prmIndicador(30).Valor = regIndLista.NovIndCal
                            prmIndicador(31).Valor = regIndLista.NovIndCalLoc
                            prmIndicador(32).Valor = regIndLista.DezIndCal
                            prmIndicador(33).Valor = regIndLista.DezIndCalLoc
                            prmIndicador(34).Valor = regIndLista.TotIndCal
                            prmIndicador(35).Valor = regIndLista.TotIndCalLoc
                            prmIndicador(36).Valor = regIndLista.UndTipInd

                            'Grava o registo
                            Funções.BDInserir("Indicadores", prmIndicador)

                        End If

                    Else
                        'Cancela a operação
                        e.Cancel = True
                    End If

                Next

            ElseIf Propriedades.MotorBD = "SQL" Then

                ' One bulk copy is created per year over Propriedades.Conexão. It is closed in the
                ' Finally below whether or not the write succeeds.
                Dim sbcIndicadores As New SqlClient.SqlBulkCopy(Propriedades.Conexão)
                With sbcIndicadores
                    'Mapeia o destino
                    .ColumnMappings.Add("CodTipEnt", "CodTipEnt")
                    ' Each mapping pairs a source and a destination column of the same name, so
                    ' the DataTable from CriarTabelaIndicadores must use these column names.
                    .ColumnMappings.Add("CodSistem", "CodSistem")
                    .ColumnMappings.Add("CodObjeto", "CodObjeto")
                    .ColumnMappings.Add("CodCenCst", "CodCenCst")
                    .ColumnMappings.Add("CodCliNte", "CodCliNte")
                    .ColumnMappings.Add("CodTipMan", "CodTipMan")
                    .ColumnMappings.Add("CodTipTrb", "CodTipTrb")
                    .ColumnMappings.Add("CodTipInd", "CodTipInd")
                    .ColumnMappings.Add("CodNamInd", "CodNamInd")
                    .ColumnMappings.Add("AnoIndCal", "AnoIndCal")
                    .ColumnMappings.Add("JanIndCal", "JanIndCal")
                    .ColumnMappings.Add("JanIndCalLoc", "JanIndCalLoc")
                    .ColumnMappings.Add("FevIndCal", "FevIndCal")
                    .ColumnMappings.Add("FevIndCalLoc", "FevIndCalLoc")
                    .ColumnMappings.Add("MarIndCal", "MarIndCal")
                    .ColumnMappings.Add("MarIndCalLoc", "MarIndCalLoc")
                    .ColumnMappings.Add("AbrIndCal", "AbrIndCal")
                    .ColumnMappings.Add("AbrIndCalLoc", "AbrIndCalLoc")
                    .ColumnMappings.Add("MaiIndCal", "MaiIndCal")
                    .ColumnMappings.Add("MaiIndCalLoc", "MaiIndCalLoc")
                    .ColumnMappings.Add("JunIndCal", "JunIndCal")
                    .ColumnMappings.Add("JunIndCalLoc", "JunIndCalLoc")
                    .ColumnMappings.Add("JulIndCal", "JulIndCal")
                    .ColumnMappings.Add("JulIndCalLoc", "JulIndCalLoc")
                    .ColumnMappings.Add("AgoIndCal", "AgoIndCal")
                    .ColumnMappings.Add("AgoIndCalLoc", "AgoIndCalLoc")
                    .ColumnMappings.Add("SetIndCal", "SetIndCal")
                    .ColumnMappings.Add("SetIndCalLoc", "SetIndCalLoc")
                    .ColumnMappings.Add("OutIndCal", "OutIndCal")
                    .ColumnMappings.Add("OutIndCalLoc", "OutIndCalLoc")
                    .ColumnMappings.Add("NovIndCal", "NovIndCal")
                    .ColumnMappings.Add("NovIndCalLoc", "NovIndCalLoc")
                    .ColumnMappings.Add("DezIndCal", "DezIndCal")
                    .ColumnMappings.Add("DezIndCalLoc", "DezIndCalLoc")
                    .ColumnMappings.Add("TotIndCal", "TotIndCal")
                    .ColumnMappings.Add("TotIndCalLoc", "TotIndCalLoc")
                    .ColumnMappings.Add("UndTipInd", "UndTipInd")
                End With

                'Cria o espelho da tabela de destino
                Dim dttIND As DataTable = CriarTabelaIndicadores()

                'Percorre a lista e coloca na BD
                For Each regIndLista As RegIndicador In lstRegIndicadores

                    ' As in the JET branch, a pending cancel skips the remaining records. The rows
                    ' already added are still sent by WriteToServer below.
                    If Not BWIndIndisponibilidades.CancellationPending Then

                        'Calcula o total
                        regIndLista.TotIndCal = regIndLista.JanIndCal + regIndLista.FevIndCal + regIndLista.MarIndCal + regIndLista.AbrIndCal +
                            regIndLista.MaiIndCal + regIndLista.JunIndCal + regIndLista.JulIndCal + regIndLista.AgoIndCal +
                            regIndLista.SetIndCal + regIndLista.OutIndCal + regIndLista.NovIndCal + regIndLista.DezIndCal
                        regIndLista.TotIndCalLoc = regIndLista.JanIndCalLoc + regIndLista.FevIndCalLoc + regIndLista.MarIndCalLoc + regIndLista.AbrIndCalLoc +
                            regIndLista.MaiIndCalLoc + regIndLista.JunIndCalLoc + regIndLista.JulIndCalLoc + regIndLista.AgoIndCalLoc +
                            regIndLista.SetIndCalLoc + regIndLista.OutIndCalLoc + regIndLista.NovIndCalLoc + regIndLista.DezIndCalLoc

                        If regIndLista.TotIndCal <> 0 Or regIndLista.TotIndCalLoc <> 0 Then

                            'Cria uma nova linha
                            Dim dtrNovaLinha As DataRow = dttIND.NewRow

                            'Preenche a nova linha
                            dtrNovaLinha.Item("CodTipEnt") = regIndLista.CodTipEntidade
                            ' Same column rule as the JET branch: only the column matching the
                            ' entity's type gets the code.
                            dtrNovaLinha.Item("CodSistem") = If(regIndLista.CodTipEntidade = "S", regIndLista.CodEntidade, "")
                            dtrNovaLinha.Item("CodObjeto") = If(regIndLista.CodTipEntidade = "O", regIndLista.CodEntidade, "")
                            dtrNovaLinha.Item("CodCenCst") = If(regIndLista.CodTipEntidade = "C", regIndLista.CodEntidade, "")
                            dtrNovaLinha.Item("CodCliNte") = If(regIndLista.CodTipEntidade = "E", regIndLista.CodEntidade, "")
                            dtrNovaLinha.Item("CodTipMan") = If(regIndLista.CodTipEntidade = "M", regIndLista.CodEntidade, "")
                            dtrNovaLinha.Item("CodTipTrb") = If(regIndLista.CodTipEntidade = "T", regIndLista.CodEntidade, "")
                            dtrNovaLinha.Item("CodTipInd") = regIndLista.CodIndicador
                            dtrNovaLinha.Item("CodNamInd") = regIndLista.CodNamInd
                            dtrNovaLinha.Item("AnoIndCal") = intAno
                            dtrNovaLinha.Item("JanIndCal") = regIndLista.JanIndCal
                            dtrNovaLinha.Item("JanIndCalLoc") = regIndLista.JanIndCalLoc
                            dtrNovaLinha.Item("FevIndCal") = regIndLista.FevIndCal
                            dtrNovaLinha.Item("FevIndCalLoc") = regIndLista.FevIndCalLoc
                            dtrNovaLinha.Item("MarIndCal") = regIndLista.MarIndCal
                            dtrNovaLinha.Item("MarIndCalLoc") = regIndLista.MarIndCalLoc
                            dtrNovaLinha.Item("AbrIndCal") = regIndLista.AbrIndCal
                            dtrNovaLinha.Item("AbrIndCalLoc") = regIndLista.AbrIndCalLoc
                            dtrNovaLinha.Item("MaiIndCal") = regIndLista.MaiIndCal
                            dtrNovaLinha.Item("MaiIndCalLoc") = regIndLista.MaiIndCalLoc
                            dtrNovaLinha.Item("JunIndCal") = regIndLista.JunIndCal
                            dtrNovaLinha.Item("JunIndCalLoc") = regIndLista.JunIndCalLoc
                            dtrNovaLinha.Item("JulIndCal") = regIndLista.JulIndCal
                            dtrNovaLinha.Item("JulIndCalLoc") = regIndLista.JulIndCalLoc
                            dtrNovaLinha.Item("AgoIndCal") = regIndLista.AgoIndCal
                            dtrNovaLinha.Item("AgoIndCalLoc") = regIndLista.AgoIndCalLoc
                            dtrNovaLinha.Item("SetIndCal") = regIndLista.SetIndCal
                            dtrNovaLinha.Item("SetIndCalLoc") = regIndLista.SetIndCalLoc
                            dtrNovaLinha.Item("OutIndCal") = regIndLista.OutIndCal
                            dtrNovaLinha.Item("OutIndCalLoc") = regIndLista.OutIndCalLoc
                            dtrNovaLinha.Item("NovIndCal") = regIndLista.NovIndCal
                            dtrNovaLinha.Item("NovIndCalLoc") = regIndLista.NovIndCalLoc
                            dtrNovaLinha.Item("DezIndCal") = regIndLista.DezIndCal
                            dtrNovaLinha.Item("DezIndCalLoc") = regIndLista.DezIndCalLoc
                            dtrNovaLinha.Item("TotIndCal") = regIndLista.TotIndCal
                            dtrNovaLinha.Item("TotIndCalLoc") = regIndLista.TotIndCalLoc
                            dtrNovaLinha.Item("UndTipInd") = regIndLista.UndTipInd
                            'Adiciona a linha nova à tabela
                            dttIND.Rows.Add(dtrNovaLinha)

                        End If

                    Else
                        'Cancela a operação
                        e.Cancel = True
                    End If

                Next

                'Grava o conteúdo da tabela na tabela real
                Try
                    sbcIndicadores.DestinationTableName = "Indicadores"
                    ' All of the year's rows go in one WriteToServer call, and an empty table
                    ' writes nothing.
                    sbcIndicadores.WriteToServer(dttIND)
                Catch exc As Exception
                    Throw
                Finally
                    ' Close releases the bulk copy even when the write throws, and the exception
                    ' still propagates.
                    sbcIndicadores.Close()
                End Try

                'Liberta a memória
                dttIND.Clear()

            End If

        Next

        ' A cancelled run puts its inputs back in the queue, so the next run recalculates them.
        If e.Cancel Then InputIndIndisponibilidades.AddRange(lstInputInd)

        '####################################################################################################################################

        'Liberta a memória
        dstObjectos.Clear()
        lstAnos.Clear()
        lstObjectos.Clear()
        lstSistemas.Clear()

    End Sub

#End Region

End Class
