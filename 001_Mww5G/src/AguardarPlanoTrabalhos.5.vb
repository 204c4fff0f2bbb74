' Builds a yearly work plan in the background and writes it to the PlanoTrab table as a grid: one
' row per period (week or month) for each object-and-order line, plus one summary row per line.
' Phase one reads finished, historic and not-done orders that end inside the chosen year. Phase
' two reads scheduled and in-progress orders and, for recurring work types, projects further
' occurrences through CalcularProximaData until the year ends. Both phases append Plano entries to
' one in-memory list, and a shared counter numbers each distinct object and order pair. Phase
' three sorts that list and emits the grid and summaries either row by row through BDInserir or in
' one SqlBulkCopy write, chosen by MotorBD, while PBAguardar, LBFase and Resultado report progress
' and outcome.
Imports ObsaRen.Functions, GalteTra, System.ComponentModel

Partial Public Class AguardarPlanoTrabalhos
    Inherits Form

    ''' <summary>
    ''' Runs on the BackgroundWorker thread, so updates to this form's controls go through Invoke,
    ''' while the ImpPlanoTrabalhos inputs (year text, plan-type index) are read directly. Resultado
    ''' becomes True only when phase three finishes with a non-empty list. It stays False when no
    ''' entries were gathered or when the bulk write throws. Exceptions while reading rows in phases
    ''' one and two are swallowed, and whatever entries were already added are kept.
    ''' </summary>
    Private Sub BWPlanoTrabalhos_DoWork(sender As Object, e As DoWorkEventArgs) Handles BWPlanoTrabalhos.DoWork

        ' Object code of the last grid line written. It is empty until the first line, so the
        ' first item never triggers a flush of a previous line.
        Dim chObjectoAnt As String = String.Empty
        Dim chSQL As String = String.Empty
        Dim DataLimiteInferior As Date = Nothing
        Dim DataLimiteSuperior As Date = Nothing
        Dim DataTrabalho As Date = Nothing
        ' Next period still to be filled for the current line. After period p is written it
        ' becomes p + 1, and it returns to 1 when a new line starts.
        Dim I As Integer = 1
        ' Number of periods in the grid, set in phase three from the plan type. It stays 1 if
        ' neither plan type is selected.
        Dim Periodo As Integer = 1
        ' Line number (CodOTNumero) of the last line written. Together with chObjectoAnt it
        ' detects when the sorted list moves on to a new line.
        Dim UMobj As Integer = 1
        ' Shared counter behind CodOTNumero. It only increases, so numbers are unique across all
        ' objects rather than restarting per object.
        Dim CodOTNumeroPP As Integer = 0
        ' Collects every plan entry from phases one and two. Phase three reads it sorted and
        ' clears it at the end.
        Dim LPlanos As New List(Of Plano)
        ' One Trabalho reused for every recurring row. CalcularProximaData is given it, and the
        ' next date is then read from its DataProgramada, so its fields are reloaded at the start
        ' of each such row.
        Dim ValTrab As New Trabalho

        ' Lets this worker thread read ImpPlanoTrabalhos controls (Ano, CBPlanoTrabalhos) directly
        ' without the cross-thread check raising an exception.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        ' Starts as failure, so any early exit leaves Resultado False.
        Resultado = False

        ' MENSAGEM
        DataLimiteInferior = New Date(ImpPlanoTrabalhos.Ano.Text, 1, 1)
        ' The year in Ano.Text is converted implicitly to Integer, so a non-numeric value throws
        ' here. The upper bound is the last second of the year, so timestamps on the final day
        ' still pass the <= tests.
        DataLimiteSuperior = New Date(ImpPlanoTrabalhos.Ano.Text, 12, 31, 23, 59, 59)
        ' Phase labels 01 to 03 / 03 tell the user which of the three passes is running.
        Invoke(Sub() LBFase.Text = "01 / 03")

        ' FAZ A CARGA DA TABELAS FMPDATASET (TRABALHOS COM PRECIOSO ANEXO)
        CarregarFMPDataSet()

        ' CARREGA TODOS OS TRABALHOS ALVO SEM PRECIOSOS ANEXO (HI-------TM-----NR)
        chSQL = "SELECT Calibra.CodOrdClb, Calibra.CodOrdNxt, Calibra.StaOrdClb, Calibra.CodObjeto, Calibra.CodSistem, " _
                  & "Calibra.FlgTipEnt, Calibra.CodCenCst, Calibra.CodCliNte, Calibra.CodTipTrb, Calibra.CodFicha_, Calibra.DatFimClb " _
                & "FROM (Calibra LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " _
                & "WHERE Calibra.CodObjeto IN (SELECT Objectos.CodObjeto " & CondiçãoObjecto.Substring(CondiçãoObjecto.IndexOf("FROM")) & ") " _
                      & "AND (Calibra.StaOrdClb = 'HI' OR Calibra.StaOrdClb = 'TM' OR Calibra.StaOrdClb = 'NR') " _
                      & "AND Calibra.DatFimClb >= " & FData(DataLimiteInferior) & " " _
                      & "AND Calibra.DatFimClb <= " & FData(DataLimiteSuperior) & " " _
                      & VerificarCondicao() _
                      & "ORDER BY Calibra.CodObjeto, Calibra.DatFimClb"

        ' The object filter reuses CondiçãoObjecto from its FROM onward under SELECT
        ' Objectos.CodObjeto. CondiçãoObjecto must therefore contain FROM in upper case, or
        ' Substring(-1) throws. VerificarCondicao is pasted straight before ORDER BY, so it must
        ' return empty text or text ending in a space.
        Using dtsCalibra As DataSet = BDSelect(chSQL)
            ' When there is no table or there are no rows, the phase ends here and LPlanos is left
            ' unchanged for phase two.
            If dtsCalibra.Tables.Count <> 0 Then
                If dtsCalibra.Tables(0).Rows.Count <> 0 Then

                    ' Any exception ends this phase's loop silently, and entries added before it
                    ' remain in LPlanos.
                    Try

                        ' The bar runs from 1 to the row count and steps once per row, whether or
                        ' not the row produced an entry.
                        Invoke(Sub() PBAguardar.Minimum = 1)
                        Invoke(Sub() PBAguardar.Maximum = dtsCalibra.Tables(0).Rows.Count)
                        Invoke(Sub() PBAguardar.Step = 1)
                        Invoke(Sub() PBAguardar.Value = 1)

                        ' Rows arrive ordered by object, then end date, so a pair's number is
                        ' fixed by its first row.
                        For Each drwCalibra As DataRow In dtsCalibra.Tables(0).Rows

                            ' On cancellation the remaining rows are still iterated but skipped,
                            ' and each one sets e.Cancel.
                            If Not BWPlanoTrabalhos.CancellationPending Then

                                ' Rows missing an object, order or end date are not planned,
                                ' because the entry needs all three for its identity and period.
                                If Not drwCalibra.IsNull("CodObjeto") And Not drwCalibra.IsNull("CodOrdClb") And Not drwCalibra.IsNull("DatFimClb") Then

                                    ' HI is merged into TM in both the text state and EOT, so
                                    ' summary rows count historic and finished orders together,
                                    ' while NR stays NR. A missing entity type defaults to I, and
                                    ' other missing codes default to empty text.
                                    Dim ValPlano As New Plano With {
                                        .CodObjecto = drwCalibra.Item("CodObjeto"),
                                        .CodSistema = If(Not drwCalibra.IsNull("CodSistem"), drwCalibra.Item("CodSistem"), ""),
                                        .TipoEntidade = If(Not drwCalibra.IsNull("FlgTipEnt"), drwCalibra.Item("FlgTipEnt"), "I"),
                                        .CodCenCusto = If(Not drwCalibra.IsNull("CodCenCst"), drwCalibra.Item("CodCenCst"), ""),
                                        .CodCliente = If(Not drwCalibra.IsNull("CodCliNte"), drwCalibra.Item("CodCliNte"), ""),
                                        .CodOT = drwCalibra.Item("CodOrdClb"),
                                        .CodOTProxima = If(Not drwCalibra.IsNull("CodOrdNxt"), drwCalibra.Item("CodOrdNxt"), ""),
                                        .CodTipoTrabalho = If(Not drwCalibra.IsNull("CodTipTrb"), drwCalibra.Item("CodTipTrb"), ""),
                                        .EstadoOT = If(drwCalibra.Item("StaOrdClb") = "TM" Or drwCalibra.Item("StaOrdClb") = "HI", "TM", "NR"),
                                        .EOT = If(drwCalibra.Item("StaOrdClb") = "TM" Or drwCalibra.Item("StaOrdClb") = "HI", EstadoOT.TM, EstadoOT.NR),
                                        .CodFicha = If(Not drwCalibra.IsNull("CodFicha_"), drwCalibra.Item("CodFicha_"), ""),
                                        .Realizado = True
                                    }
                                    ' Index 0 gives a weekly plan (week from NumeroSemana) and
                                    ' index 1 a monthly plan (1 to 12). For any other index
                                    ' Periodo keeps Plano's default.
                                    If ImpPlanoTrabalhos.CBPlanoTrabalhos.SelectedIndex = 0 Then
                                        ValPlano.Periodo = NumeroSemana(drwCalibra.Item("DatFimClb"))
                                    ElseIf ImpPlanoTrabalhos.CBPlanoTrabalhos.SelectedIndex = 1 Then
                                        ValPlano.Periodo = CType(drwCalibra.Item("DatFimClb"), Date).Month
                                    End If
                                    ' A pair already in the list keeps its earlier number, so all
                                    ' entries of one order share a grid line. For example, with
                                    ' the counter at 4, a new pair gets 5, and a later entry of
                                    ' that same pair also gets 5.
                                    If LPlanos.FirstOrDefault(Function(X) X.CodObjecto = drwCalibra.Item("CodObjeto") And X.CodOT = drwCalibra.Item("CodOrdClb")) IsNot Nothing Then
                                        ValPlano.CodOTNumero = LPlanos.FirstOrDefault(Function(X) X.CodObjecto = drwCalibra.Item("CodObjeto") And X.CodOT = drwCalibra.Item("CodOrdClb")).CodOTNumero
                                    Else
                                        CodOTNumeroPP = CodOTNumeroPP + 1
                                        ValPlano.CodOTNumero = CodOTNumeroPP
                                    End If
                                    LPlanos.Add(ValPlano)

                                End If
                                ' Steps the bar for every row, including skipped ones.
                                Invoke(Sub() PBAguardar.PerformStep())
                            Else
                                ' Marks the run as cancelled for whoever handles completion, and
                                ' this repeats for each remaining row.
                                e.Cancel = True
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If
            End If
            ' Empties the dataset before Using disposes it.
            dtsCalibra.Clear()
        End Using
        ' Forces the bar full even if rows were skipped or the loop stopped early. It is then held
        ' for a second before the next phase resets it.
        Invoke(Sub() PBAguardar.Value = PBAguardar.Maximum)
        Threading.Thread.Sleep(1000)

        ' MENSAGEM
        Invoke(Sub() LBFase.Text = "02 / 03")

        ' CARREGA TODOS OS TRABALHOS ALVO COM PRECIOSO ANEXO (PR-------EM)
        chSQL = "SELECT Calibra.CodObjeto, Calibra.CodSistem, Calibra.FlgTipEnt, Calibra.CodCenCst, Calibra.CodCliNte, " _
                  & "Calibra.CodOrdClb, Calibra.CodOrdNxt, Calibra.CodTipTrb, Calibra.StaOrdClb, " _
                  & "Calibra.CodFicha_, Calibra.DatProClb, Calibra.DatIniClb, TipTrabalho.FlgSistem, Calibra.DatProCld, Calibra.RegProClb " _
                & "FROM (Calibra LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " _
                & "WHERE Calibra.CodObjeto IN (SELECT Objectos.CodObjeto " & CondiçãoObjecto.Substring(CondiçãoObjecto.IndexOf("FROM")) & ") " _
                      & "AND ((Calibra.StaOrdClb = 'PR' AND Calibra.DatProClb <= " & FData(DataLimiteSuperior) & ") " _
                          & "OR (Calibra.StaOrdClb = 'EM' AND Calibra.DatIniClb <= " & FData(DataLimiteSuperior) & ")) " _
                      & VerificarCondicao() _
                      & "ORDER BY Calibra.CodObjeto, Calibra.DatProClb, Calibra.DatIniClb"

        ' Phase two takes scheduled orders (PR) dated by DatProClb up to year end and in-progress
        ' orders (EM) started by DatIniClb up to year end. No lower bound is applied in SQL, so
        ' orders dated before the year arrive here and are filtered or projected forward below.
        ' The LEFT JOIN supplies FlgSistem, which is null when the work type has no TipTrabalho
        ' row.
        Using dtsTrabalhosProgramados As DataSet = BDSelect(chSQL)

            If dtsTrabalhosProgramados.Tables.Count <> 0 Then
                If dtsTrabalhosProgramados.Tables(0).Rows.Count <> 0 Then

                    Try

                        Invoke(Sub() PBAguardar.Minimum = 1)
                        Invoke(Sub() PBAguardar.Maximum = dtsTrabalhosProgramados.Tables(0).Rows.Count)
                        Invoke(Sub() PBAguardar.Step = 1)
                        Invoke(Sub() PBAguardar.Value = 1)

                        For Each drwTrabalhosProgramados As DataRow In dtsTrabalhosProgramados.Tables(0).Rows

                            If Not BWPlanoTrabalhos.CancellationPending Then

                                ' OBTÉM A DATA DO TRABALHO PROGRAMADO OU EM CURSO
                                If Not drwTrabalhosProgramados.IsNull("StaOrdClb") AndAlso drwTrabalhosProgramados("StaOrdClb") = "PR" Then
                                    ' A null date becomes Date.MinValue, which equals Nothing for
                                    ' Date and therefore fails the check below.
                                    DataTrabalho = If(Not drwTrabalhosProgramados.IsNull("DatProClb"), drwTrabalhosProgramados.Item("DatProClb"), Date.MinValue)
                                ElseIf Not drwTrabalhosProgramados.IsNull("StaOrdClb") AndAlso drwTrabalhosProgramados("StaOrdClb") = "EM" Then
                                    DataTrabalho = If(Not drwTrabalhosProgramados.IsNull("DatIniClb"), drwTrabalhosProgramados.Item("DatIniClb"), Date.MinValue)
                                End If

                                ' Only rows with a real reference date are planned.
                                If DataTrabalho <> Nothing Then

                                    ' A set FlgSistem marks a recurring work type, whose order is
                                    ' projected through the year. A null or false FlgSistem takes
                                    ' the single-entry branch further down.
                                    If Not drwTrabalhosProgramados.IsNull("FlgSistem") AndAlso drwTrabalhosProgramados("FlgSistem") Then

                                        ' ValTrab is loaded with this row's sheet, work type,
                                        ' object, calendar date and programmed register (-1 when
                                        ' null) before CalcularProximaData is first called for it.
                                        ValTrab.CodFicha = If(Not drwTrabalhosProgramados.IsNull("CodFicha_"), drwTrabalhosProgramados.Item("CodFicha_"), "")
                                        ValTrab.CodTipoTrabalho = If(Not drwTrabalhosProgramados.IsNull("CodTipTrb"), drwTrabalhosProgramados.Item("CodTipTrb"), "")
                                        ValTrab.CoObjecto = If(Not drwTrabalhosProgramados.IsNull("CodObjeto"), drwTrabalhosProgramados.Item("CodObjeto"), "")
                                        ValTrab.DataCalendario = If(Not drwTrabalhosProgramados.IsNull("DatProCld"), drwTrabalhosProgramados.Item("DatProCld"), Date.MinValue)
                                        ValTrab.RegProgramado = If(Not drwTrabalhosProgramados.IsNull("RegProClb"), drwTrabalhosProgramados.Item("RegProClb"), -1)

                                        ' The real order is listed only when its date is on or
                                        ' after the start of the year. An older PR or EM order is
                                        ' not listed itself; instead the loop below walks forward
                                        ' from its old date until occurrences reach the year.
                                        If DataTrabalho >= DataLimiteInferior Then
                                            If Not drwTrabalhosProgramados.IsNull("CodObjeto") And Not drwTrabalhosProgramados.IsNull("CodOrdClb") Then
                                                Dim ValPlano As New Plano With {
                                                    .CodObjecto = drwTrabalhosProgramados.Item("CodObjeto"),
                                                    .CodSistema = If(Not drwTrabalhosProgramados.IsNull("CodSistem"), drwTrabalhosProgramados.Item("CodSistem"), ""),
                                                    .TipoEntidade = If(Not drwTrabalhosProgramados.IsNull("FlgTipEnt"), drwTrabalhosProgramados.Item("FlgTipEnt"), "I"),
                                                    .CodCenCusto = If(Not drwTrabalhosProgramados.IsNull("CodCenCst"), drwTrabalhosProgramados.Item("CodCenCst"), ""),
                                                    .CodCliente = If(Not drwTrabalhosProgramados.IsNull("CodCliNte"), drwTrabalhosProgramados.Item("CodCliNte"), ""),
                                                    .CodOT = drwTrabalhosProgramados.Item("CodOrdClb"),
                                                    .CodOTProxima = If(Not drwTrabalhosProgramados.IsNull("CodOrdNxt"), drwTrabalhosProgramados.Item("CodOrdNxt"), ""),
                                                    .CodTipoTrabalho = If(Not drwTrabalhosProgramados.IsNull("CodTipTrb"), drwTrabalhosProgramados.Item("CodTipTrb"), ""),
                                                    .CodFicha = If(Not drwTrabalhosProgramados.IsNull("CodFicha_"), drwTrabalhosProgramados.Item("CodFicha_"), "")
                                                }
                                                ' The query returns only PR and EM, so one of these
                                                ' branches always sets the state.
                                                If Not drwTrabalhosProgramados.IsNull("StaOrdClb") AndAlso drwTrabalhosProgramados("StaOrdClb") = "PR" Then
                                                    ValPlano.EstadoOT = "PR"
                                                    ValPlano.EOT = EstadoOT.PR
                                                ElseIf Not drwTrabalhosProgramados.IsNull("StaOrdClb") AndAlso drwTrabalhosProgramados("StaOrdClb") = "EM" Then
                                                    ValPlano.EstadoOT = "EM"
                                                    ValPlano.EOT = EstadoOT.EM
                                                End If
                                                ValPlano.Realizado = True
                                                If ImpPlanoTrabalhos.CBPlanoTrabalhos.SelectedIndex = 0 Then
                                                    ValPlano.Periodo = NumeroSemana(DataTrabalho)
                                                ElseIf ImpPlanoTrabalhos.CBPlanoTrabalhos.SelectedIndex = 1 Then
                                                    ValPlano.Periodo = DataTrabalho.Month
                                                End If
                                                ' Reuses the pair's number when phase one already
                                                ' listed this object and order, and otherwise takes
                                                ' the next counter value.
                                                If LPlanos.FirstOrDefault(Function(X) X.CodObjecto = drwTrabalhosProgramados.Item("CodObjeto") And X.CodOT = drwTrabalhosProgramados.Item("CodOrdClb")) IsNot Nothing Then
                                                    ValPlano.CodOTNumero = LPlanos.FirstOrDefault(Function(X) X.CodObjecto = drwTrabalhosProgramados.Item("CodObjeto") And X.CodOT = drwTrabalhosProgramados.Item("CodOrdClb")).CodOTNumero
                                                Else
                                                    CodOTNumeroPP = CodOTNumeroPP + 1
                                                    ValPlano.CodOTNumero = CodOTNumeroPP
                                                End If
                                                LPlanos.Add(ValPlano)

                                                ' CALCULA A PRÓXIMA DATA DO TRABALHO DESTAS FICHAS
                                                CalcularProximaData(ValTrab)
                                                ' Moves DataTrabalho to the next occurrence after
                                                ' the real order, so the loop below starts from the
                                                ' first projected date instead of repeating this
                                                ' one.
                                                DataTrabalho = ValTrab.DataProgramada
                                            End If
                                        End If

                                        ' Repeats until the next occurrence passes year end, so it
                                        ' ends only if CalcularProximaData keeps moving
                                        ' ValTrab.DataProgramada later. For example, in a weekly
                                        ' plan whose occurrences land in weeks 14, 18 and 22,
                                        ' three FMP entries are added for those weeks, and the
                                        ' loop stops at the first date beyond the upper bound.
                                        Do While DataTrabalho <= DataLimiteSuperior

                                            ' CRIA O REGISTO DO TRABALHO
                                            If DataTrabalho >= DataLimiteInferior Then
                                                ' Projected entries need an object and a sheet code.
                                                ' They are marked FMP with state PR and Realizado
                                                ' False, so the summary counts them only in its
                                                ' total.
                                                If Not drwTrabalhosProgramados.IsNull("CodObjeto") And Not String.IsNullOrEmpty(ValTrab.CodFicha) Then
                                                    Dim ValPlano As New Plano With {
                                                        .CodObjecto = drwTrabalhosProgramados.Item("CodObjeto"),
                                                        .CodSistema = If(Not drwTrabalhosProgramados.IsNull("CodSistem"), drwTrabalhosProgramados.Item("CodSistem"), ""),
                                                        .TipoEntidade = If(Not drwTrabalhosProgramados.IsNull("FlgTipEnt"), drwTrabalhosProgramados.Item("FlgTipEnt"), "I"),
                                                        .CodCenCusto = If(Not drwTrabalhosProgramados.IsNull("CodCenCst"), drwTrabalhosProgramados.Item("CodCenCst"), ""),
                                                        .CodCliente = If(Not drwTrabalhosProgramados.IsNull("CodCliNte"), drwTrabalhosProgramados.Item("CodCliNte"), ""),
                                                        .CodOT = If(Not drwTrabalhosProgramados.IsNull("CodOrdClb"), drwTrabalhosProgramados.Item("CodOrdClb"), ""),
                                                        .CodOTProxima = If(Not drwTrabalhosProgramados.IsNull("CodOrdNxt"), drwTrabalhosProgramados.Item("CodOrdNxt"), ""),
                                                        .CodFicha = ValTrab.CodFicha,
                                                        .CodTipoTrabalho = ValTrab.CodTipoTrabalho,
                                                        .EstadoOT = "PR",
                                                        .EOT = EstadoOT.FMP,
                                                        .Realizado = False
                                                    }
                                                    ' A projection's period comes from its projected
                                                    ' date, not from the original order's date.
                                                    If ImpPlanoTrabalhos.CBPlanoTrabalhos.SelectedIndex = 0 Then
                                                        ValPlano.Periodo = NumeroSemana(DataTrabalho)
                                                    ElseIf ImpPlanoTrabalhos.CBPlanoTrabalhos.SelectedIndex = 1 Then
                                                        ValPlano.Periodo = DataTrabalho.Month
                                                    End If
                                                    ' Projections carry the same CodOT as the real
                                                    ' order, so they share its number and all
                                                    ' occurrences sit on one grid line.
                                                    If LPlanos.FirstOrDefault(Function(X) X.CodObjecto = drwTrabalhosProgramados.Item("CodObjeto") And X.CodOT = drwTrabalhosProgramados.Item("CodOrdClb")) IsNot Nothing Then
                                                        ValPlano.CodOTNumero = LPlanos.FirstOrDefault(Function(X) X.CodObjecto = drwTrabalhosProgramados.Item("CodObjeto") And X.CodOT = drwTrabalhosProgramados.Item("CodOrdClb")).CodOTNumero
                                                    Else
                                                        CodOTNumeroPP = CodOTNumeroPP + 1
                                                        ValPlano.CodOTNumero = CodOTNumeroPP
                                                    End If
                                                    ' A projected date is added only while this object
                                                    ' and order have no entry in its period, so each
                                                    ' occurrence fills its week or month once.
                                                    If LPlanos.FirstOrDefault(Function(X) X.CodObjecto = ValPlano.CodObjecto And X.CodOT = ValPlano.CodOT And X.Periodo = ValPlano.Periodo) Is Nothing Then
                                                        LPlanos.Add(ValPlano)
                                                    End If
                                                End If
                                            End If

                                            ' CALCULA A PRÓXIMA DATA DO TRABALHO DESTAS FICHAS
                                            CalcularProximaData(ValTrab)
                                            ' Advances even when nothing was added, so dates
                                            ' before the year, or rows without a sheet, still move
                                            ' toward the loop's end.
                                            DataTrabalho = ValTrab.DataProgramada

                                        Loop

                                    Else
                                        ' Non-recurring orders produce a single entry, and only
                                        ' when their date lies inside the year.
                                        If DataLimiteInferior <= DataTrabalho And DataTrabalho <= DataLimiteSuperior Then
                                            If Not drwTrabalhosProgramados.IsNull("CodObjeto") And Not drwTrabalhosProgramados.IsNull("CodOrdClb") Then
                                                Dim ValPlano As New Plano With {
                                                    .CodObjecto = drwTrabalhosProgramados.Item("CodObjeto"),
                                                    .CodSistema = If(Not drwTrabalhosProgramados.IsNull("CodSistem"), drwTrabalhosProgramados.Item("CodSistem"), ""),
                                                    .TipoEntidade = If(Not drwTrabalhosProgramados.IsNull("FlgTipEnt"), drwTrabalhosProgramados.Item("FlgTipEnt"), "I"),
                                                    .CodCenCusto = If(Not drwTrabalhosProgramados.IsNull("CodCenCst"), drwTrabalhosProgramados.Item("CodCenCst"), ""),
                                                    .CodCliente = If(Not drwTrabalhosProgramados.IsNull("CodCliNte"), drwTrabalhosProgramados.Item("CodCliNte"), ""),
                                                    .CodOT = drwTrabalhosProgramados.Item("CodOrdClb"),
                                                    .CodOTProxima = If(Not drwTrabalhosProgramados.IsNull("CodOrdNxt"), drwTrabalhosProgramados.Item("CodOrdNxt"), ""),
                                                    .CodTipoTrabalho = If(Not drwTrabalhosProgramados.IsNull("CodTipTrb"), drwTrabalhosProgramados.Item("CodTipTrb"), "")
                                                }
                                                If Not drwTrabalhosProgramados.IsNull("StaOrdClb") AndAlso drwTrabalhosProgramados("StaOrdClb") = "PR" Then
                                                    ValPlano.EstadoOT = "PR"
                                                    ValPlano.EOT = EstadoOT.PR
                                                ElseIf Not drwTrabalhosProgramados.IsNull("StaOrdClb") AndAlso drwTrabalhosProgramados("StaOrdClb") = "EM" Then
                                                    ValPlano.EstadoOT = "EM"
                                                    ValPlano.EOT = EstadoOT.EM
                                                End If
                                                ValPlano.Realizado = True
                                                If ImpPlanoTrabalhos.CBPlanoTrabalhos.SelectedIndex = 0 Then
                                                    ValPlano.Periodo = NumeroSemana(DataTrabalho)
                                                ElseIf ImpPlanoTrabalhos.CBPlanoTrabalhos.SelectedIndex = 1 Then
                                                    ValPlano.Periodo = DataTrabalho.Month
                                                End If
                                                ' Unlike the other branches, this takes a fresh
                                                ' number without looking for an existing pair, so
                                                ' each such order starts its own grid line.
                                                CodOTNumeroPP = CodOTNumeroPP + 1
                                                ValPlano.CodOTNumero = CodOTNumeroPP
                                                LPlanos.Add(ValPlano)
                                            End If
                                        End If
                                    End If

                                End If

                                ' As in phase one, the bar steps once per row, whether planned or
                                ' not.
                                Invoke(Sub() PBAguardar.PerformStep())
                            Else
                                e.Cancel = True
                            End If

                        Next

                    Catch ex As Exception
                    End Try

                End If
            End If
            dtsTrabalhosProgramados.Clear()
        End Using
        Invoke(Sub() PBAguardar.Value = PBAguardar.Maximum)
        Threading.Thread.Sleep(1000)

        ' MENSAGEM
        Invoke(Sub() LBFase.Text = "03 / 03")

        ' With no entries nothing is written and Resultado stays False.
        If LPlanos.Count <> 0 Then

            ' MENSAGEM
            Invoke(Sub() PBAguardar.Minimum = 1)
            ' The bar steps once per list entry, and only the sorting loop steps it, not the blank
            ' or summary rows.
            Invoke(Sub() PBAguardar.Maximum = LPlanos.Count)
            Invoke(Sub() PBAguardar.Step = 1)
            Invoke(Sub() PBAguardar.Value = 1)

            If ImpPlanoTrabalhos.CBPlanoTrabalhos.SelectedIndex = 0 Then
                ' The weekly grid length is the week NumeroSemana gives for the year's last
                ' moment, while the monthly grid always has 12 periods.
                Periodo = NumeroSemana(DataLimiteSuperior)
            ElseIf ImpPlanoTrabalhos.CBPlanoTrabalhos.SelectedIndex = 1 Then
                Periodo = 12
            End If

            ' CALCULAR O CÓDIGO INTERNO DESTE PLANO DE TRABALHOS
            CodIntPlano = CalcularCódigoPlanoTrabalhos()

            ' Both database engines get the same grid. JET inserts each row as it is produced,
            ' while SQL buffers the rows in a DataTable and bulk-copies them once.
            If MotorBD = "JET" Then

                ' DEFINE OS PRAMETROS
                Dim ListaParam(17) As Param
                ' Elements are assigned in place, which relies on Param being a structure. Fields
                ' 0 and 1 (plan code and year) stay fixed for the whole run, and every later write
                ' changes only the Valor of fields 2 to 17.
                ListaParam(0).Campo = "UltPlnTrb" : ListaParam(0).Tipo = DbType.Double : ListaParam(0).Valor = CodIntPlano
                ListaParam(1).Campo = "AnoPlnTrb" : ListaParam(1).Tipo = DbType.Double : ListaParam(1).Valor = ImpPlanoTrabalhos.Ano.Text
                ' Period column: it ranges over 1 to Periodo for grid rows and is 60 for summary
                ' rows.
                ListaParam(2).Campo = "PrdPlnTrb" : ListaParam(2).Tipo = DbType.Double
                ListaParam(3).Campo = "CodObjeto" : ListaParam(3).Tipo = DbType.String
                ListaParam(4).Campo = "CodObjMsc" : ListaParam(4).Tipo = DbType.String
                ListaParam(5).Campo = "CodSistem" : ListaParam(5).Tipo = DbType.String
                ListaParam(6).Campo = "FlgTipEnt" : ListaParam(6).Tipo = DbType.String
                ListaParam(7).Campo = "CodCenCst" : ListaParam(7).Tipo = DbType.String
                ListaParam(8).Campo = "CodCliNte" : ListaParam(8).Tipo = DbType.String
                ListaParam(9).Campo = "CodOrdClb" : ListaParam(9).Tipo = DbType.String
                ListaParam(10).Campo = "CodTipTrb" : ListaParam(10).Tipo = DbType.String
                ListaParam(11).Campo = "CodFicha_" : ListaParam(11).Tipo = DbType.String
                ListaParam(12).Campo = "FlgRealiz" : ListaParam(12).Tipo = DbType.Boolean
                ListaParam(13).Campo = "StaOrdClb" : ListaParam(13).Tipo = DbType.String
                ' The last four numeric columns are zero on grid rows and hold entry counts on
                ' summary rows.
                ListaParam(14).Campo = "TotHorMab" : ListaParam(14).Tipo = DbType.Double
                ListaParam(15).Campo = "CstPlnMab" : ListaParam(15).Tipo = DbType.Double
                ListaParam(16).Campo = "CstPlnMat" : ListaParam(16).Tipo = DbType.Double
                ListaParam(17).Campo = "CstPlnSrv" : ListaParam(17).Tipo = DbType.Double

                ' Sorting by object, then number, keeps each grid line's entries together. OrderBy
                ' is stable, so entries with equal keys keep the order in which they were added.
                For Each ItemPlano In LPlanos.OrderBy(Function(X) X.CodObjecto).ThenBy(Function(X) X.CodOTNumero).ThenBy(Function(X) X.CodOT)

                    If Not BWPlanoTrabalhos.CancellationPending Then

                        ' A line ends when the object changes (after the first line) or when the
                        ' number changes within the same object. Example, monthly: A.001 in
                        ' periods 3 and 7, then B.002 in period 5. Periods 1 to 2 are blank, 3 is
                        ' written, 4 to 6 are blank, and 7 is written. On reaching B, periods 8 to
                        ' 12 of A.001 are filled blank, then B gets 1 to 4 blank and 5 written,
                        ' and the trailing loop later fills 6 to 12 of B.
                        If (chObjectoAnt <> "" And chObjectoAnt <> ItemPlano.CodObjecto) Or (chObjectoAnt = ItemPlano.CodObjecto And UMobj <> ItemPlano.CodOTNumero) Then

                            ' Fills the rest of the previous line with blank rows under that
                            ' line's own object and number.
                            Do While I <= Periodo

                                ListaParam(2).Valor = I
                                ListaParam(3).Valor = chObjectoAnt
                                ListaParam(4).Valor = chObjectoAnt & "." & UMobj.ToString("000")
                                ListaParam(5).Valor = ""
                                ListaParam(6).Valor = ""
                                ListaParam(7).Valor = ""
                                ListaParam(8).Valor = ""
                                ListaParam(9).Valor = ""
                                ListaParam(10).Valor = ""
                                ListaParam(11).Valor = ""
                                ListaParam(12).Valor = False
                                ListaParam(13).Valor = ""
                                ListaParam(14).Valor = 0
                                ListaParam(15).Valor = 0
                                ListaParam(16).Valor = 0
                                ListaParam(17).Valor = 0

                                ' I advances after each insert attempt, so a failed insert (its error already shown)
                                ' leaves that period without a row instead of retrying it for ever.
                                BDInserir("PlanoTrab", ListaParam)
                                I = I + 1

                            Loop

                            ' When the object changed, UMobj takes the new line's number at once,
                            ' and the item's own successful insert sets it again either way.
                            If chObjectoAnt <> ItemPlano.CodObjecto Then
                                UMobj = ItemPlano.CodOTNumero
                            End If

                            ' The new line starts at period 1.
                            I = 1

                        End If

                        Do While I < ItemPlano.Periodo

                            ListaParam(2).Valor = I
                            ListaParam(3).Valor = ItemPlano.CodObjecto
                            ListaParam(4).Valor = ItemPlano.CodObjecto & "." & ItemPlano.CodOTNumero.ToString("000")
                            ListaParam(5).Valor = ""
                            ListaParam(6).Valor = ""
                            ListaParam(7).Valor = ""
                            ListaParam(8).Valor = ""
                            ListaParam(9).Valor = ""
                            ListaParam(10).Valor = ""
                            ListaParam(11).Valor = ""
                            ListaParam(12).Valor = False
                            ListaParam(13).Valor = ""
                            ListaParam(14).Valor = 0
                            ListaParam(15).Valor = 0
                            ListaParam(16).Valor = 0
                            ListaParam(17).Valor = 0

                            BDInserir("PlanoTrab", ListaParam)
                            I = I + 1

                        Loop

                        ' PLANO
                        ListaParam(2).Valor = ItemPlano.Periodo
                        ' The entry's own row carries its codes, state and Realizado flag, and its
                        ' numeric columns stay zero.
                        ListaParam(3).Valor = ItemPlano.CodObjecto
                        ' CodObjMsc joins object and number, padded to at least three digits. For
                        ' example, object A with number 7 gives A.007, and number 1234 gives
                        ' A.1234.
                        ListaParam(4).Valor = ItemPlano.CodObjecto & "." & ItemPlano.CodOTNumero.ToString("000")
                        ListaParam(5).Valor = ItemPlano.CodSistema
                        ListaParam(6).Valor = ItemPlano.TipoEntidade
                        ListaParam(7).Valor = ItemPlano.CodCenCusto
                        ListaParam(8).Valor = ItemPlano.CodCliente
                        ListaParam(9).Valor = ItemPlano.CodOT
                        ListaParam(10).Valor = ItemPlano.CodTipoTrabalho
                        ListaParam(11).Valor = ItemPlano.CodFicha
                        ListaParam(12).Valor = ItemPlano.Realizado
                        ListaParam(13).Valor = ItemPlano.EstadoOT
                        ListaParam(14).Valor = 0
                        ListaParam(15).Valor = 0
                        ListaParam(16).Valor = 0
                        ListaParam(17).Valor = 0

                        If BDInserir("PlanoTrab", ListaParam) Then
                            chObjectoAnt = ItemPlano.CodObjecto
                            UMobj = ItemPlano.CodOTNumero
                            I = ItemPlano.Periodo + 1
                        End If

                        Invoke(Sub() PBAguardar.PerformStep())
                    Else
                        e.Cancel = True
                    End If

                Next

                ' Closes the last line by filling its remaining periods up to Periodo.
                Do While I <= Periodo

                    ListaParam(2).Valor = I
                    ListaParam(3).Valor = chObjectoAnt
                    ListaParam(4).Valor = chObjectoAnt & "." & UMobj.ToString("000")
                    ListaParam(5).Valor = ""
                    ListaParam(6).Valor = ""
                    ListaParam(7).Valor = ""
                    ListaParam(8).Valor = ""
                    ListaParam(9).Valor = ""
                    ListaParam(10).Valor = ""
                    ListaParam(11).Valor = ""
                    ListaParam(12).Valor = False
                    ListaParam(13).Valor = ""
                    ListaParam(14).Valor = 0
                    ListaParam(15).Valor = 0
                    ListaParam(16).Valor = 0
                    ListaParam(17).Valor = 0

                    BDInserir("PlanoTrab", ListaParam)
                    I = I + 1

                Loop

                ' Resets the trackers for the summary pass. UMobj 0 never matches, because the
                ' counter starts numbering at 1.
                chObjectoAnt = ""
                UMobj = 0

                ' Uses the same object and number order as the grid, so each line's entries are
                ' adjacent and its summary is written on the first one.
                For Each ItemPlano In LPlanos.OrderBy(Function(X) X.CodObjecto).ThenBy(Function(X) X.CodOTNumero)

                    ' A recurring order has an entry per period, and its summary row is written once.
                    If chObjectoAnt = ItemPlano.CodObjecto And UMobj = ItemPlano.CodOTNumero Then Continue For
                    ListaParam(2).Valor = 60
                    ListaParam(3).Valor = ItemPlano.CodObjecto
                    ListaParam(4).Valor = ItemPlano.CodObjecto & "." & ItemPlano.CodOTNumero.ToString("000")
                    ListaParam(5).Valor = ""
                    ListaParam(6).Valor = ""
                    ListaParam(7).Valor = ""
                    ListaParam(8).Valor = ""
                    ListaParam(9).Valor = ""
                    ListaParam(10).Valor = ""
                    ListaParam(11).Valor = ""
                    ListaParam(12).Valor = False
                    ListaParam(13).Valor = ""
                    ' TotHorMab holds the line's total entry count, CstPlnMab its TM entries
                    ' (finished and historic), CstPlnMat its PR entries and CstPlnSrv its NR
                    ' entries. EM and projected FMP entries appear only in the total. For example,
                    ' a line with one TM, one PR and three FMP entries gets 5, 1, 1 and 0.
                    ListaParam(14).Valor = LPlanos.Where(Function(X) X.CodObjecto = ItemPlano.CodObjecto And X.CodOTNumero = ItemPlano.CodOTNumero).Count
                    ListaParam(15).Valor = LPlanos.Where(Function(X) X.CodObjecto = ItemPlano.CodObjecto And X.CodOTNumero = ItemPlano.CodOTNumero And X.EOT = EstadoOT.TM).Count
                    ListaParam(16).Valor = LPlanos.Where(Function(X) X.CodObjecto = ItemPlano.CodObjecto And X.CodOTNumero = ItemPlano.CodOTNumero And X.EOT = EstadoOT.PR).Count
                    ListaParam(17).Valor = LPlanos.Where(Function(X) X.CodObjecto = ItemPlano.CodObjecto And X.CodOTNumero = ItemPlano.CodOTNumero And X.EOT = EstadoOT.NR).Count

                    ' Tracking advances only when the insert succeeds, so after a failure the next
                    ' entry of the same line attempts the summary again.
                    If BDInserir("PlanoTrab", ListaParam) Then
                        chObjectoAnt = ItemPlano.CodObjecto
                        UMobj = ItemPlano.CodOTNumero
                    End If

                Next

            ElseIf MotorBD = "SQL" Then

                ' In-memory table with the PlanoTrab column layout that collects the grid and
                ' summary rows for the bulk copy.
                Dim DtPlanoTrab As New DataTable("PlanoTrab")

                ' BULK COPY
                Dim bc As New SqlClient.SqlBulkCopy(Conexão)

                ' MAPEAR AS COLUNAS DA TABELA
                With bc
                    ' Mappings are by name, so each source column name must match a PlanoTrab
                    ' column exactly. The bulk copy runs over the shared Conexão.
                    .ColumnMappings.Add("UltPlnTrb", "UltPlnTrb")
                    .ColumnMappings.Add("AnoPlnTrb", "AnoPlnTrb")
                    .ColumnMappings.Add("PrdPlnTrb", "PrdPlnTrb")
                    .ColumnMappings.Add("CodObjeto", "CodObjeto")
                    .ColumnMappings.Add("CodObjMsc", "CodObjMsc")
                    .ColumnMappings.Add("CodSistem", "CodSistem")
                    .ColumnMappings.Add("FlgTipEnt", "FlgTipEnt")
                    .ColumnMappings.Add("CodCenCst", "CodCenCst")
                    .ColumnMappings.Add("CodCliNte", "CodCliNte")
                    .ColumnMappings.Add("CodOrdClb", "CodOrdClb")
                    .ColumnMappings.Add("CodTipTrb", "CodTipTrb")
                    .ColumnMappings.Add("CodFicha_", "CodFicha_")
                    .ColumnMappings.Add("FlgRealiz", "FlgRealiz")
                    .ColumnMappings.Add("StaOrdClb", "StaOrdClb")
                    .ColumnMappings.Add("TotHorMab", "TotHorMab")
                    .ColumnMappings.Add("CstPlnMab", "CstPlnMab")
                    .ColumnMappings.Add("CstPlnMat", "CstPlnMat")
                    .ColumnMappings.Add("CstPlnSrv", "CstPlnSrv")
                End With

                ' CRIAR AS COLUNAS DA TABELA
                With DtPlanoTrab
                    ' Column types mirror the DbType choices of the JET parameters, so both paths
                    ' store the same kinds of values.
                    .Columns.Add("UltPlnTrb", GetType(Double))
                    .Columns.Add("AnoPlnTrb", GetType(Double))
                    .Columns.Add("PrdPlnTrb", GetType(Double))
                    .Columns.Add("CodObjeto", GetType(String))
                    .Columns.Add("CodObjMsc", GetType(String))
                    .Columns.Add("CodSistem", GetType(String))
                    .Columns.Add("FlgTipEnt", GetType(String))
                    .Columns.Add("CodCenCst", GetType(String))
                    .Columns.Add("CodCliNte", GetType(String))
                    .Columns.Add("CodOrdClb", GetType(String))
                    .Columns.Add("CodTipTrb", GetType(String))
                    .Columns.Add("CodFicha_", GetType(String))
                    .Columns.Add("FlgRealiz", GetType(Boolean))
                    .Columns.Add("StaOrdClb", GetType(String))
                    .Columns.Add("TotHorMab", GetType(Double))
                    .Columns.Add("CstPlnMab", GetType(Double))
                    .Columns.Add("CstPlnMat", GetType(Double))
                    .Columns.Add("CstPlnSrv", GetType(Double))
                End With

                ' CRIAR PLANO DE FICHAS E NÃO REALIZADOS
                Dim rowPlanoTrab As DataRow

                ' Uses the same ordering and line-switch rules as the JET loop.
                For Each ItemPlano In LPlanos.OrderBy(Function(X) X.CodObjecto).ThenBy(Function(X) X.CodOTNumero).ThenBy(Function(X) X.CodOT)

                    If Not BWPlanoTrabalhos.CancellationPending Then

                        If (chObjectoAnt <> "" And chObjectoAnt <> ItemPlano.CodObjecto) Or (chObjectoAnt = ItemPlano.CodObjecto And UMobj <> ItemPlano.CodOTNumero) Then

                            Do While I <= Periodo

                                ' Blank rows for the rest of the previous line.
                                rowPlanoTrab = DtPlanoTrab.NewRow
                                rowPlanoTrab.Item("UltPlnTrb") = CodIntPlano
                                ' Ano.Text is converted to Double by the typed column.
                                rowPlanoTrab.Item("AnoPlnTrb") = ImpPlanoTrabalhos.Ano.Text
                                rowPlanoTrab.Item("PrdPlnTrb") = I
                                rowPlanoTrab.Item("CodObjeto") = chObjectoAnt
                                rowPlanoTrab.Item("CodObjMsc") = chObjectoAnt & "." & UMobj.ToString("000")
                                rowPlanoTrab.Item("CodSistem") = ""
                                rowPlanoTrab.Item("FlgTipEnt") = ""
                                rowPlanoTrab.Item("CodCenCst") = ""
                                rowPlanoTrab.Item("CodCliNte") = ""
                                rowPlanoTrab.Item("CodOrdClb") = ""
                                rowPlanoTrab.Item("CodTipTrb") = ""
                                rowPlanoTrab.Item("CodFicha_") = ""
                                rowPlanoTrab.Item("FlgRealiz") = False
                                rowPlanoTrab.Item("StaOrdClb") = ""
                                rowPlanoTrab.Item("TotHorMab") = 0
                                rowPlanoTrab.Item("CstPlnMab") = 0
                                rowPlanoTrab.Item("CstPlnMat") = 0
                                rowPlanoTrab.Item("CstPlnSrv") = 0
                                DtPlanoTrab.Rows.Add(rowPlanoTrab)

                                I = I + 1

                            Loop

                            If chObjectoAnt <> ItemPlano.CodObjecto Then
                                UMobj = ItemPlano.CodOTNumero
                            End If

                            I = 1

                        End If

                        ' Blank rows before the item's period, as in the JET path.
                        Do While I < ItemPlano.Periodo

                            rowPlanoTrab = DtPlanoTrab.NewRow
                            rowPlanoTrab.Item("UltPlnTrb") = CodIntPlano
                            rowPlanoTrab.Item("AnoPlnTrb") = ImpPlanoTrabalhos.Ano.Text
                            rowPlanoTrab.Item("PrdPlnTrb") = I
                            rowPlanoTrab.Item("CodObjeto") = ItemPlano.CodObjecto
                            rowPlanoTrab.Item("CodObjMsc") = ItemPlano.CodObjecto & "." & ItemPlano.CodOTNumero.ToString("000")
                            rowPlanoTrab.Item("CodSistem") = ""
                            rowPlanoTrab.Item("FlgTipEnt") = ""
                            rowPlanoTrab.Item("CodCenCst") = ""
                            rowPlanoTrab.Item("CodCliNte") = ""
                            rowPlanoTrab.Item("CodOrdClb") = ""
                            rowPlanoTrab.Item("CodTipTrb") = ""
                            rowPlanoTrab.Item("CodFicha_") = ""
                            rowPlanoTrab.Item("FlgRealiz") = False
                            rowPlanoTrab.Item("StaOrdClb") = ""
                            rowPlanoTrab.Item("TotHorMab") = 0
                            rowPlanoTrab.Item("CstPlnMab") = 0
                            rowPlanoTrab.Item("CstPlnMat") = 0
                            rowPlanoTrab.Item("CstPlnSrv") = 0
                            DtPlanoTrab.Rows.Add(rowPlanoTrab)

                            I = I + 1

                        Loop

                        ' PLANO
                        rowPlanoTrab = DtPlanoTrab.NewRow
                        ' The item's own row, carrying its codes, state and Realizado flag.
                        rowPlanoTrab.Item("UltPlnTrb") = CodIntPlano
                        rowPlanoTrab.Item("AnoPlnTrb") = ImpPlanoTrabalhos.Ano.Text
                        rowPlanoTrab.Item("PrdPlnTrb") = ItemPlano.Periodo
                        rowPlanoTrab.Item("CodObjeto") = ItemPlano.CodObjecto
                        rowPlanoTrab.Item("CodObjMsc") = ItemPlano.CodObjecto & "." & ItemPlano.CodOTNumero.ToString("000")
                        rowPlanoTrab.Item("CodSistem") = ItemPlano.CodSistema
                        rowPlanoTrab.Item("FlgTipEnt") = ItemPlano.TipoEntidade
                        rowPlanoTrab.Item("CodCenCst") = ItemPlano.CodCenCusto
                        rowPlanoTrab.Item("CodCliNte") = ItemPlano.CodCliente
                        rowPlanoTrab.Item("CodOrdClb") = ItemPlano.CodOT
                        rowPlanoTrab.Item("CodTipTrb") = ItemPlano.CodTipoTrabalho
                        rowPlanoTrab.Item("CodFicha_") = ItemPlano.CodFicha
                        rowPlanoTrab.Item("FlgRealiz") = ItemPlano.Realizado
                        rowPlanoTrab.Item("StaOrdClb") = ItemPlano.EstadoOT
                        rowPlanoTrab.Item("TotHorMab") = 0
                        rowPlanoTrab.Item("CstPlnMab") = 0
                        rowPlanoTrab.Item("CstPlnMat") = 0
                        rowPlanoTrab.Item("CstPlnSrv") = 0
                        DtPlanoTrab.Rows.Add(rowPlanoTrab)

                        ' Trackers move on after every item, since adding to the DataTable has no
                        ' success result to wait for, unlike BDInserir on the JET path.
                        chObjectoAnt = ItemPlano.CodObjecto
                        UMobj = ItemPlano.CodOTNumero
                        I = ItemPlano.Periodo + 1

                        Invoke(Sub() PBAguardar.PerformStep())
                    Else
                        e.Cancel = True
                    End If

                Next

                ' Fills the last line up to the end of the grid.
                Do While I <= Periodo

                    rowPlanoTrab = DtPlanoTrab.NewRow
                    rowPlanoTrab.Item("UltPlnTrb") = CodIntPlano
                    rowPlanoTrab.Item("AnoPlnTrb") = ImpPlanoTrabalhos.Ano.Text
                    rowPlanoTrab.Item("PrdPlnTrb") = I
                    rowPlanoTrab.Item("CodObjeto") = chObjectoAnt
                    rowPlanoTrab.Item("CodObjMsc") = chObjectoAnt & "." & UMobj.ToString("000")
                    rowPlanoTrab.Item("CodSistem") = ""
                    rowPlanoTrab.Item("FlgTipEnt") = ""
                    rowPlanoTrab.Item("CodCenCst") = ""
                    rowPlanoTrab.Item("CodCliNte") = ""
                    rowPlanoTrab.Item("CodOrdClb") = ""
                    rowPlanoTrab.Item("CodTipTrb") = ""
                    rowPlanoTrab.Item("CodFicha_") = ""
                    rowPlanoTrab.Item("FlgRealiz") = False
                    rowPlanoTrab.Item("StaOrdClb") = ""
                    rowPlanoTrab.Item("TotHorMab") = 0
                    rowPlanoTrab.Item("CstPlnMab") = 0
                    rowPlanoTrab.Item("CstPlnMat") = 0
                    rowPlanoTrab.Item("CstPlnSrv") = 0
                    DtPlanoTrab.Rows.Add(rowPlanoTrab)

                    I = I + 1

                Loop

                ' Reset for the summary pass. UMobj 0 cannot match any number from the counter,
                ' which starts at 1.
                chObjectoAnt = ""
                UMobj = 0

                ' One summary row is added per object and number, in that order, with the same
                ' counts as the JET path.
                For Each ItemPlano In LPlanos.OrderBy(Function(X) X.CodObjecto).ThenBy(Function(X) X.CodOTNumero)

                    ' Skips later entries of a line that has already been summarised.
                    If chObjectoAnt = ItemPlano.CodObjecto And UMobj = ItemPlano.CodOTNumero Then Continue For
                    rowPlanoTrab = DtPlanoTrab.NewRow
                    rowPlanoTrab.Item("UltPlnTrb") = CodIntPlano
                    rowPlanoTrab.Item("AnoPlnTrb") = ImpPlanoTrabalhos.Ano.Text
                    ' Summary rows use the fixed period 60 and carry their counts in the four
                    ' numeric columns.
                    rowPlanoTrab.Item("PrdPlnTrb") = 60
                    rowPlanoTrab.Item("CodObjeto") = ItemPlano.CodObjecto
                    rowPlanoTrab.Item("CodObjMsc") = ItemPlano.CodObjecto & "." & ItemPlano.CodOTNumero.ToString("000")
                    rowPlanoTrab.Item("CodSistem") = ""
                    rowPlanoTrab.Item("FlgTipEnt") = ""
                    rowPlanoTrab.Item("CodCenCst") = ""
                    rowPlanoTrab.Item("CodCliNte") = ""
                    rowPlanoTrab.Item("CodOrdClb") = ""
                    rowPlanoTrab.Item("CodTipTrb") = ""
                    rowPlanoTrab.Item("CodFicha_") = ""
                    rowPlanoTrab.Item("FlgRealiz") = False
                    rowPlanoTrab.Item("StaOrdClb") = ""
                    rowPlanoTrab.Item("TotHorMab") = LPlanos.Where(Function(X) X.CodObjecto = ItemPlano.CodObjecto And X.CodOTNumero = ItemPlano.CodOTNumero).Count
                    rowPlanoTrab.Item("CstPlnMab") = LPlanos.Where(Function(X) X.CodObjecto = ItemPlano.CodObjecto And X.CodOTNumero = ItemPlano.CodOTNumero And X.EOT = EstadoOT.TM).Count
                    rowPlanoTrab.Item("CstPlnMat") = LPlanos.Where(Function(X) X.CodObjecto = ItemPlano.CodObjecto And X.CodOTNumero = ItemPlano.CodOTNumero And X.EOT = EstadoOT.PR).Count
                    rowPlanoTrab.Item("CstPlnSrv") = LPlanos.Where(Function(X) X.CodObjecto = ItemPlano.CodObjecto And X.CodOTNumero = ItemPlano.CodOTNumero And X.EOT = EstadoOT.NR).Count
                    DtPlanoTrab.Rows.Add(rowPlanoTrab)
                    chObjectoAnt = ItemPlano.CodObjecto
                    UMobj = ItemPlano.CodOTNumero

                Next

                ' Nothing reaches PlanoTrab until this single write, which sends every buffered
                ' grid and summary row at once; a cancellation skips it, and a failed write leaves
                ' Resultado False.
                Try
                    bc.DestinationTableName = "PlanoTrab"
                    If Not e.Cancel Then bc.WriteToServer(DtPlanoTrab)
                Catch ex As Exception
                    ' Return still runs Finally, which closes the bulk copy. LPlanos is then left
                    ' uncleared and the bar unfinished.
                    Return
                Finally
                    bc.Close()
                End Try

            End If

            ' Empties the list so its entries are not kept after the run.
            LPlanos.Clear()

            Invoke(Sub() PBAguardar.Value = PBAguardar.Maximum)
            Threading.Thread.Sleep(1000)

            ' Reached on both engines once writing is done. On JET, individual failed inserts do
            ' not change this outcome.
            Resultado = True

        End If

    End Sub

End Class
